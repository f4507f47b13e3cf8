Option Explicit On

Imports Word = Microsoft.Office.Interop.Word

Public Class cWordPrintNet
	Public Const TYPENAME_APPLICATION As String = "Application"
	Public Const TYPENAME_OBJECT As String = "Object"
	Public Const TYPENAME_WORKBOOK As String = "Workbook"
	Public Const TYPENAME_DOCUMENT As String = "Document"
	Public Const ERR_SERVER_BUSY As Integer = -2147418111
	Public Structure ColInfo
		Friend nWidth As Single
		Friend sCaption As String
		Friend uFormatInfo As FormatInfo
	End Structure
	Public Structure FormatInfo
		Friend sFont As String
		Friend bBold As Boolean
		Friend lColor As Long
		Friend nSize As Single
		Friend iAlignment As Int32
		Friend bItalic As Boolean
		Friend nPicWidth As Single
		Friend nPicHeight As Single
	End Structure
	Private mnPageWidth As Single
	Private mnPageHeight As Single
	Public mwrdApp As Word.Application
	Public mwrdDoc As Word.Document
	Private mnLeftMargin As Single
	Private mnRightMargin As Single
	Private mnTopMargin As Single
	Private mnBottomMargin As Single
	Private miOrientation As Short
	Private mbSpellSetting As Boolean
	Private mbGrammarSetting As Boolean
	Private mbPrintColHeaders As Boolean
	Private msOutPutmode As String = ""
	Private msReportFileName As String
	Private msDefaultSeparator As String
	Private muFormatInfo As FormatInfo
	Private muColInfo() As ColInfo
	Private miColCt As Short
	Private miColumnsPerInch As Short
	Private mbHeadingFormat As Boolean
	
	Enum ReportDataType
		Header = 1
		Detail = 2
		Footer = 3
	End Enum
	
	Enum ServerStatus
		ServerNotCreated = 1
		ServerIsBusy = 2
		ServerIsReady = 3
	End Enum
	
	Dim moGlobalgen As New cGlobalGen
	Dim moException As New cException
	Public Sub InsertAFile(ByVal sDocFile As String)
		Try
			
			If mwrdApp Is Nothing Then Exit Sub
			
			mwrdApp.ScreenUpdating = True
			
			mwrdApp.Selection.InsertFile(sDocFile)
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	
	Public Sub InsertLine()
		Dim l_Rwrd_Selection As Word.Selection
		Dim l_Rwrd_Table As Word.Table
		Dim nRightLine As Single
		Dim nLeftLine As Single
		Dim objShapeLine As Word.Shape
		
		Try
			If mwrdApp Is Nothing Then Exit Sub
			
			l_Rwrd_Selection = mwrdApp.Selection
			
			'Insert a 1x1 table to the document
			mwrdDoc.Tables.Add(mwrdApp.Selection.Range, 1, 1, Word.WdDefaultTableBehavior.wdWord9TableBehavior, Word.WdAutoFitBehavior.wdAutoFitFixed)
			'Define table object
			l_Rwrd_Table = mwrdApp.Selection.Tables(1)
			'Make the borders of the table invisible
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderLeft).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderRight).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderTop).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderBottom).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderDiagonalDown).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders(Word.WdBorderType.wdBorderDiagonalUp).LineStyle = Word.WdLineStyle.wdLineStyleNone
			l_Rwrd_Table.Borders.Shadow = False
			l_Rwrd_Table = Nothing
			
			If l_Rwrd_Selection.Information(Word.WdInformation.wdWithInTable) Then
				l_Rwrd_Selection.SelectRow()
				l_Rwrd_Selection.Rows.HeightRule = Word.WdRowHeightRule.wdRowHeightExactly
				' 0.01 in is 0.72 pt, so the helper table row is nearly invisible and only the
				' drawn line shows.
				l_Rwrd_Selection.Rows.Height = mwrdApp.InchesToPoints(0.01)
			End If
			
			'This is where line will be inserted in the document
			nLeftLine = mwrdDoc.PageSetup.LeftMargin
			' The line spans the text area. For example, with an 8.5 in page and 0.5 in margins it
			' runs from 36 pt to 576 pt.
			nRightLine = mwrdDoc.PageSetup.PageWidth - mwrdDoc.PageSetup.RightMargin
			'Insert a shape line starting at beginning of table and ending at the end of the table
			objShapeLine = mwrdDoc.Shapes.AddLine(nLeftLine, l_Rwrd_Selection.Information(Word.WdInformation.wdVerticalPositionRelativeToPage), nRightLine, l_Rwrd_Selection.Information(Word.WdInformation.wdVerticalPositionRelativeToPage))
			'Select the line in the document so as
			'To position the cursor below the line
			objShapeLine.Select()
			
			' The line's height came from wdVerticalPositionRelativeToPage, so the shape must be
			' positioned relative to the page to land at that height.
			l_Rwrd_Selection.ShapeRange.RelativeVerticalPosition = Word.WdRelativeVerticalPosition.wdRelativeVerticalPositionPage
			l_Rwrd_Selection.Collapse()
			
			'If this is inside a table
			If l_Rwrd_Selection.Information(Word.WdInformation.wdWithInTable) Then
				' Selecting the shape and collapsing can leave the cursor back in the helper row,
				' so its height is forced again.
				l_Rwrd_Selection.SelectRow()
				l_Rwrd_Selection.Rows.HeightRule = Word.WdRowHeightRule.wdRowHeightExactly
				l_Rwrd_Selection.Rows.Height = mwrdApp.InchesToPoints(0.01)
			End If
			'Go to the End of the document
			mwrdApp.Selection.EndKey(Word.WdUnits.wdStory)
			'Release memory
			l_Rwrd_Selection = Nothing
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	
	'insert page numbers
	Public Sub InsertPageNo(ByVal sText As String, ByVal iAlignment As Short, ByVal iDataType As ReportDataType, ByVal bSameLine As Boolean)
		Try
			If mwrdApp Is Nothing Then Exit Sub
			
			' This turns screen updating back on for the rest of the run, undoing InitWord.
			mwrdApp.ScreenUpdating = True
			
			'removes the splitted window on the top of the screen
			If mwrdApp.ActiveWindow.View.SplitSpecial <> Word.WdSpecialPane.wdPaneNone Then mwrdApp.ActiveWindow.Panes(2).Close()
			
			'the normal view in appword does not support headers/footers,so switch to print layout mode
			If mwrdApp.ActiveWindow.ActivePane.View.Type = Word.WdViewType.wdNormalView Or mwrdApp.ActiveWindow.ActivePane.View.Type = Word.WdViewType.wdOutlineView Then mwrdApp.ActiveWindow.ActivePane.View.Type = Word.WdViewType.wdPrintView
			
			'switch to header/footer mode
			If iDataType = ReportDataType.Header Then
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageHeader
			ElseIf iDataType = ReportDataType.Footer Then 
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageFooter
			End If
			
			'go to the end of the header/footer section
			mwrdApp.Selection.EndKey(Word.WdUnits.wdStory)
			
			mwrdApp.Selection.TypeText(sText)
			mwrdApp.WindowState = Word.WdWindowState.wdWindowStateMaximize
			' The page field follows sText, so "Page " prints as "Page 3" on page 3. The alignment
			' below applies to the whole paragraph.
			mwrdApp.Selection.Fields.Add(mwrdApp.Selection.Range, Word.WdFieldType.wdFieldPage)
			mwrdApp.Selection.Paragraphs.Alignment = CInt(iAlignment)
			' Without a paragraph mark, the next output continues on the same line.
			If Not bSameLine Then mwrdApp.Selection.TypeParagraph()
			'go to the normal view mode
			mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument
			'minimize the window
			mwrdApp.WindowState = Word.WdWindowState.wdWindowStateMinimize
			
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	
	'this property can hold the dimension of the paper in which the printout should be taken in inches
	Public WriteOnly Property PageWidth() As Single
		Set(ByVal Value As Single)
			mnPageWidth = Value
		End Set
	End Property
	
	'holds the name of the report.
	Public WriteOnly Property ReportFileName() As String
		Set(ByVal Value As String)
			msReportFileName = Value
		End Set
	End Property
	
	'this property can hold the dimension of the paper in which the printout should be taken in inches
	Public WriteOnly Property PageHeight() As Single
		Set(ByVal Value As Single)
			mnPageHeight = Value
		End Set
	End Property
	
	'Set the Global formatting of the contents of the file
	Public WriteOnly Property OutTextToWord_Font() As String
		Set(ByVal Value As String)
			muFormatInfo.sFont = Value
		End Set
	End Property
	
	''' <summary>
	''' Valid indexes are 1 to miColCt, and entry 0 of muColInfo is a placeholder. The column
	''' setters silently ignore any other index, so call them after the AddColumn that creates that
	''' column.
	''' </summary>
	Private Function VerifyIndex(ByRef iIndex As Short) As Boolean
		VerifyIndex = True
		If iIndex > 0 And iIndex <= miColCt Then
			VerifyIndex = True
		Else
			VerifyIndex = False
		End If
	End Function
	
	'sets the font of the indexed column
	Default Public WriteOnly Property Column_Font(ByVal iIndex As Short) As String
		Set(ByVal Value As String)
			' As the default property, obj(i) = "Arial" sets this font. An empty name is ignored
			' and the previous font stays.
			If VerifyIndex(iIndex) And Value <> "" Then muColInfo(iIndex).uFormatInfo.sFont = Value
		End Set
	End Property
	
	'sets the Bold value of the indexed column
	Public WriteOnly Property Column_Bold(ByVal iIndex As Short) As Boolean
		Set(ByVal Value As Boolean)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.bBold = Value
		End Set
	End Property
	
	'sets the Color of the contents of the indexed column
	Public WriteOnly Property Column_Color(ByVal iIndex As Short) As Integer
		Set(ByVal Value As Integer)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.lColor = Value
		End Set
	End Property
	
	'sets the fontsize of the contents of the indexed column
	Public WriteOnly Property Column_Fontsize(ByVal iIndex As Short) As Single
		Set(ByVal Value As Single)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.nSize = Value
		End Set
	End Property
	
	'sets the width of the indexed column
	Public WriteOnly Property Column_Width(ByVal iIndex As Short) As Single
		Set(ByVal Value As Single)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).nWidth = Value
		End Set
	End Property
	
	'sets the caption of the indexed column
	Public WriteOnly Property Column_Caption(ByVal iIndex As Short) As String
		Set(ByVal Value As String)
			If VerifyIndex(iIndex) And Value <> "" Then muColInfo(iIndex).sCaption = Value
		End Set
	End Property
	
	'sets the alignment of the indexed column
	Public WriteOnly Property Column_Alignment(ByVal iIndex As Short) As Short
		Set(ByVal Value As Short)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.iAlignment = Value
		End Set
	End Property
	
	'sets the italic of the indexed column
	Public WriteOnly Property Column_Italic(ByVal iIndex As Short) As Boolean
		Set(ByVal Value As Boolean)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.bItalic = Value
		End Set
	End Property
	
	'sets the picture width of the indexed column
	Public WriteOnly Property Column_PicWidth(ByVal iIndex As Short) As Single
		Set(ByVal Value As Single)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.nPicWidth = Value
		End Set
	End Property
	Public WriteOnly Property Column_PicHeight(ByVal iIndex As Short) As Single
		Set(ByVal Value As Single)
			If VerifyIndex(iIndex) Then muColInfo(iIndex).uFormatInfo.nPicHeight = Value
		End Set
	End Property
	
	Public WriteOnly Property LeftMargin() As Single
		Set(ByVal Value As Single)
			mnLeftMargin = Value
		End Set
	End Property
	Public WriteOnly Property DefaultSeparator() As String
		Set(ByVal Value As String)
			msDefaultSeparator = CStr(Value)
		End Set
	End Property
	
	Public WriteOnly Property RightMargin() As Single
		Set(ByVal Value As Single)
			mnRightMargin = Value
		End Set
	End Property
	
	''' <summary>
	''' The value is passed to PageSetup.Orientation as is, so 0 is portrait and 1 is landscape.
	''' </summary>
	Public WriteOnly Property Orientation() As Short
		Set(ByVal Value As Short)
			miOrientation = Value
		End Set
	End Property
	
	Public WriteOnly Property TopMargin() As Single
		Set(ByVal Value As Single)
			mnTopMargin = Value
		End Set
	End Property
	
	''' <summary>
	''' This applies to the next SendDataToTable only, because it is reset after each table and by
	''' StartTable.
	''' </summary>
	Public WriteOnly Property HeadingFormat() As Boolean
		Set(ByVal Value As Boolean)
			mbHeadingFormat = Value
		End Set
	End Property
	
	Public WriteOnly Property BottomMargin() As Single
		Set(ByVal Value As Single)
			mnBottomMargin = Value
		End Set
	End Property
	
	'this read only property just returns the Word Obect
	Public ReadOnly Property WrdApp() As Word.Application
		Get
			WrdApp = mwrdApp
		End Get
	End Property
	
	'this read only property just returns the Word Object
	Public ReadOnly Property WrdDoc() As Word.Document
		Get
			WrdDoc = mwrdDoc
		End Get
	End Property
	
	'This property can hold the values F or I as String. F stands for save with a ReportFileName(like c:\report1.doc),
	'I for direct print, any other value shows the print preview
	Public WriteOnly Property OutPutMode() As String
		Set(ByVal Value As String)
			msOutPutmode = Value
		End Set
	End Property
	
	'sets the printing font size
	Public WriteOnly Property OutTextToWord_FontSize() As Single
		Set(ByVal Value As Single)
			muFormatInfo.nSize = Value
		End Set
	End Property
	
	'sets whether bold or not
	Public WriteOnly Property OutTextToWord_Bold() As Boolean
		Set(ByVal Value As Boolean)
			muFormatInfo.bBold = Value
		End Set
	End Property
	
	'sets whether this should be printed in italics
	Public WriteOnly Property OutTextToWord_Italic() As Boolean
		Set(ByVal Value As Boolean)
			muFormatInfo.bItalic = Value
		End Set
	End Property
	
	'sets the contents color
	Public WriteOnly Property OutTextToWord_Color() As Integer
		Set(ByVal Value As Integer)
			muFormatInfo.lColor = Value
		End Set
	End Property
	
	'1-left:0, centre:1 ,right:2
	Public WriteOnly Property OutTextToWord_Alignment() As Short
		Set(ByVal Value As Short)
			muFormatInfo.iAlignment = Value
		End Set
	End Property
	
	Public WriteOnly Property PrintColHeaders() As Boolean
		Set(ByVal Value As Boolean)
			mbPrintColHeaders = Value
		End Set
	End Property
	
	Function GetServerStatus(ByVal objApp) As ServerStatus
		Dim sServerName As String
		Select Case TypeName(objApp)
			Case TYPENAME_APPLICATION
				GetServerStatus = ServerStatus.ServerIsReady
			Case TYPENAME_OBJECT
				On Error Resume Next
				sServerName = objApp.Name
				If Err.Number = ERR_SERVER_BUSY Or Err.Number = 0 Then
					GetServerStatus = ServerStatus.ServerIsBusy
				Else
					GetServerStatus = ServerStatus.ServerNotCreated
				End If
			Case Else
				GetServerStatus = ServerStatus.ServerNotCreated
		End Select
	End Function
	
	'IN this procedure the reference to word object is created.Also the report is

	'initialised with properties like nOrientation,the font of the contents,font,font
	Public Sub InitWord()
		Dim wrdApp As New Word.ApplicationClass
		Dim wrdAppBackup As New Word.ApplicationClass
		'IN CASE IT IS NOT AVAILABLE DURING CREATEOBJECT METHOD THEN TRY lATEBINDING METHOD

		On Error GoTo L1
		'CREATE REFERENCE TO WORDAPP OBJECT
		mwrdApp = wrdApp
		'IF APPLICATION IS NOT AVAILABLE THEN BIND DURLING RUNTIME.

		If GetServerStatus(mwrdApp) = ServerStatus.ServerNotCreated Then
			mwrdApp = Nothing
			mwrdApp = CreateObject("Word.Application.9")
		End If

		' After this point any error jumps to L0, which falls through into L1. There a new Word
		' instance is assigned to mwrdApp, and Resume Next continues after the failing statement.
		On Error GoTo L0

		mwrdApp.Visible = True
		
		'CREATE A NEW DOCUMENT
		mwrdDoc = mwrdApp.Documents.Add
		
		mwrdApp.WindowState = Word.WdWindowState.wdWindowStateMinimize
		
		'specifies the page orientation to be either portrait/landscape
		With mwrdDoc.PageSetup
			' Orientation is set before the sizes because changing it in Word swaps page width and
			' height. The sizes set afterwards win, so for landscape pass the wider value as
			' PageWidth, e.g. 11 by 8.5.
			.Orientation = CInt(miOrientation)
			' InchesToPoints uses 72 points per inch, so 8.5 in gives 612 pt and a 0.5 in margin
			' gives 36 pt.
			.PageWidth = mwrdApp.InchesToPoints(mnPageWidth)
			.PageHeight = mwrdApp.InchesToPoints(mnPageHeight)
			.LeftMargin = mwrdApp.InchesToPoints(mnLeftMargin)
			.RightMargin = mwrdApp.InchesToPoints(mnRightMargin)
			.TopMargin = mwrdApp.InchesToPoints(mnTopMargin)
			.RightMargin = mwrdApp.InchesToPoints(mnRightMargin)
			.BottomMargin = mwrdApp.InchesToPoints(mnBottomMargin)
		End With
		
		'hide the grids which actually represents the tabel borders
		mwrdApp.ActiveWindow.View.TableGridlines = False
		
		'see whether the spelling is enabled currently
		mbSpellSetting = mwrdApp.Options.CheckSpellingAsYouType
		
		'see whether the grammar check is enabled
		mbGrammarSetting = mwrdApp.Options.CheckGrammarAsYouType
		
		'disables the spell checking
		With mwrdApp.Options
			' The values read just above are put back only by EndWord. If EndWord is not called,
			' Word keeps both checks switched off.
			.CheckSpellingAsYouType = False
			.CheckGrammarAsYouType = False
		End With
		
		'switch off the screen until the last moment for the sake of speed
		mwrdApp.ScreenUpdating = False
		
		'initialise with default values
		With muFormatInfo
			' These defaults overwrite any OutTextToWord_* value, so set those properties after
			' InitWord. Page size, margins and orientation must be set before InitWord, because
			' only this method reads them.
			.sFont = "Arial"
			.nSize = 10
			.bBold = False
			.bItalic = False
			.lColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black) 'vbBlack
			.iAlignment = 0
			.nPicHeight = 0.5
			.nPicWidth = 0.5
		End With
		
		Exit Sub
		
		'handles the error when the application is not present
		
L0: 
		'handles the error if the object could not be created during creatobject method
L1: 
		mwrdApp = CreateObject("Word.Application.9")
		
		Resume Next
	End Sub
	
	Public Sub OutTextToWord(ByVal sText As String, ByVal iDataType As ReportDataType, ByVal bSameLine As Boolean)

		'Arguments: sText-string which contains the actual text to be printed

		'          iDataType-constant either data or header or footer

		'          bsameline-Boolean value denote whether this text is to be printed on the same

		Dim wrdSelection As Word.Selection
		
		Try
			If mwrdApp Is Nothing Then Exit Sub
			'Move the cursor to the header/footer area
			If iDataType = ReportDataType.Header Then
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageHeader
			ElseIf iDataType = ReportDataType.Footer Then 
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageFooter
			End If
			
			wrdSelection = mwrdApp.Selection
			With wrdSelection
				' InsertAfter extends the selection over the new text, so the font and paragraph
				' settings below apply to that text. EndKey then moves past it on the line.
				.EndKey(Word.WdUnits.wdLine)
				.InsertAfter(sText)
				.Font.Name = muFormatInfo.sFont
				.Font.Size = muFormatInfo.nSize
				.Font.Bold = muFormatInfo.bBold
				.Font.Italic = muFormatInfo.bItalic
				.Font.Color = muFormatInfo.lColor
				.ParagraphFormat.Alignment = muFormatInfo.iAlignment
				.EndKey()

			End With
			'clean the wordSelection variable
			wrdSelection = Nothing

			'if it is to be printed in the same line then do not write paragraph
			If Not bSameLine Then mwrdApp.Selection.TypeParagraph()

			'after reaching the end of header/footer section of this page go to the normal typing mode

			'Doing this will reselect the main doc again

			If iDataType = ReportDataType.Header Or iDataType = ReportDataType.Footer Then mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument

		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	
	'begin adding a table to the report
	Public Sub StartTable()
		' Column numbering starts at 1 and index 0 stays empty, so miColCt is always the highest
		' valid index.
		muColInfo = Nothing
		ReDim muColInfo(0)
		miColCt = 0
		mbHeadingFormat = False
	End Sub
	
	'add a new column to the report
	Public Sub AddColumn()
		Try
			' Each call appends one column at index miColCt with its own defaults. Pictures here
			' default to 1 in square, against 0.5 in for plain text output.
			miColCt += 1		'increment the number of columns in the report
			'adjust the numbers of columns in the report
			ReDim Preserve muColInfo(miColCt)		'if we add a column to the report , then adjust the no of columns

			'default width of the the column(in inches)
			muColInfo(miColCt).nWidth = 0.5

			With muColInfo(miColCt)
				.uFormatInfo.sFont = "Arial"
				.uFormatInfo.bBold = False
				.uFormatInfo.bItalic = False
				.uFormatInfo.iAlignment = 0
				.uFormatInfo.lColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
				.uFormatInfo.nSize = 10
				.uFormatInfo.nPicHeight = 1.0
				.uFormatInfo.nPicWidth = 1.0
			End With
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub

	Public Sub SendDataToTable(ByVal vTableData As Object, ByVal iDataType As ReportDataType, ByVal bPrintTableBorder As Boolean)
			
			Dim wrdtbRow As Word.Row
			Dim l_bPrintTableBorder As Boolean
			Dim i As Short
			Dim j As Short
			Dim k As Short
			Dim l_stemp1 As String = ""
			Dim l_nRowCount As Short
			Dim l_nColCount As Short
			
			
			'If this condition is true then do not proceed with the table inserting since tableData is wrongly compiled
			If mwrdApp Is Nothing Or mwrdDoc Is Nothing Or miColCt = 0 Then Exit Sub
			
			'switch to header/footer mode
			If iDataType = ReportDataType.Header Then
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageHeader
			ElseIf iDataType = ReportDataType.Footer Then 
				mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageFooter
			End If
			
			miColumnsPerInch = 10
			
			' Dimension 1 holds rows and dimension 2 holds columns, both counted from 0. The
			' counts are Short, so more than 32767 rows or columns overflows.
			l_nColCount = UBound(vTableData, 2)
			l_nRowCount = UBound(vTableData, 1)

			' The data must have exactly as many columns as AddColumn calls, so miColCt =
			' UBound(vTableData, 2) + 1. For example, 3 columns need a (rows, 0 To 2) array. On a
			' mismatch nothing is written, and the header/footer view is left before exiting so
			' later output goes to the body.
			If miColCt <> l_nColCount + 1 Then
				If iDataType = ReportDataType.Header Or iDataType = ReportDataType.Footer Then
					mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument
				End If
				Exit Sub
			End If

			' The separator must be a single character, because only one character is trimmed from
			' the end of the joined text.
			If msDefaultSeparator = "" Then msDefaultSeparator = ";"
			
			'cells holding a picture are written as "#picture#row,column#"
			For k = 0 To l_nRowCount
				For j = 0 To l_nColCount
					If InStr(vTableData(k, j), "#picture#") = 0 Then
						l_stemp1 = l_stemp1 & vTableData(k, j) & msDefaultSeparator
					Else
						' The cell's own text is dropped and only its position is kept. For
						' example, a picture cell at row 2, column 0 becomes "#picture#2,0#".
						l_stemp1 = l_stemp1 & "#picture#" & k & "," & j & "#" & msDefaultSeparator
					End If
				Next j
			Next k
			
			
			'move the cursor to the end of the document
			mwrdApp.Selection.EndKey(Word.WdUnits.wdStory)
			
			If mwrdApp.Selection.Information(Word.WdInformation.wdWithInTable) Then 'the current focus is in the table region
				' Splitting keeps the new table from being merged into the table the cursor is in.
				mwrdApp.Selection.SplitTable() 'if the current insertion point is inside a table,then split it into two .On the second part, insert the table.

				' This only records that a split happened, which forces removal of the extra
				' character after the new table. It is separate from the bPrintTableBorder
				' argument.
				l_bPrintTableBorder = True
			Else
				'if the current document is empty or not inside a table, create a new paragraph and continue with table insertion
				mwrdApp.Selection.TypeParagraph()
			End If
			
			'remove the last separator of the table string

			l_stemp1 = Left(l_stemp1, Len(l_stemp1) - 1)

			'inspite of giving the option of insert new line for report, this feature does not works for tables.This problem is tackled in the following lines

			i = InStr(l_stemp1, vbNewLine)

			Do While i > 0                'i means there is a new line which mean that the user wants a new line
				
				' vbNewLine is two characters, hence Mid from i + 2. A line break inside a cell
				' would start a new paragraph in the joined text and break the row wrapping, so
				' "A" & vbNewLine & "B" is stored as "A#ENTER#B".
				l_stemp1 = Left(l_stemp1, i - 1) & "#ENTER#" & Mid(l_stemp1, i + 2)

				i = InStr(l_stemp1, vbNewLine)		'is there more newline inserted by the user. if so loop again to correct it

			Loop

			'insert the table string to the document
			With mwrdApp.Selection
				.InsertAfter(l_stemp1)
			End With
			
			'make the default table separator to the report's separator
			mwrdApp.DefaultTableSeparator = msDefaultSeparator
			
			'convert the text to table
			With mwrdApp.Selection
				' All cells go in as one separator-joined run with no row breaks, so only the
				' column count wraps it into rows. For example, "a;b;c;d;e;f" with miColCt = 3
				' becomes two rows of three. A cell whose text contains the separator shifts every
				' later cell by one.
				.ConvertToTable(Word.WdTableFieldSeparator.wdSeparateByDefaultListSeparator, , miColCt)
			End With

			' From here on, errors are skipped and execution carries on with the next statement.
			' Errors before this point reach the caller, such as UBound on a vTableData that is
			' not a two-dimensional array.
			On Error Resume Next
			'make the table style to table grid
			With CObj(mwrdApp)
				.Selection.Tables(1).Select()

				With .Selection.Tables(1)
					.Style = "Table Grid"
				End With
			End With
			'change the width of the columns to the corresponding value
			With mwrdApp
				.Selection.EndKey(Word.WdUnits.wdRow)
				.Selection.SelectRow()
				'selects the first row as heading
				wrdtbRow = .Selection.Rows(1)
				mwrdApp.Selection.Tables(1).Select()
				For j = 1 To miColCt
					' Columns are 1-based both in muColInfo, where entry 0 is unused, and in Word.
					' The 0.5 in default width becomes 36 pt.
					.Selection.Tables(1).Columns(j).Width = .InchesToPoints(muColInfo(j).nWidth)
				Next
				' CInt(True) is -1, which Word reads as True.
				.Selection.Rows.HeadingFormat = CInt(mbHeadingFormat)
			End With
			'set mbHeading to false since the table might not be heading
			mbHeadingFormat = False
			
			If Not bPrintTableBorder Then
				With mwrdApp.Selection.Tables(mwrdApp.Selection.Tables.Count)
					.Borders(Word.WdBorderType.wdBorderLeft).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderRight).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderTop).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderBottom).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderHorizontal).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderVertical).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders.Shadow = False
				End With
			End If
			
			'select the table
			mwrdApp.Selection.Tables(1).Select()
			
			'the selection may not be inside a table if it is empty
			If mwrdApp.Selection.Information(Word.WdInformation.wdWithInTable) Then
				'go to the first row of the table
				mwrdApp.Selection.HomeKey(Word.WdUnits.wdRow)
				
				'we can select an empty table if we share the page with inline shape
				If mwrdApp.Selection.Information(Word.WdInformation.wdVerticalPositionRelativeToPage) <> 18 Then
					'so go up to select the table
					mwrdApp.Selection.MoveUp(Word.WdUnits.wdLine, 1, Word.WdMovementType.wdMove)
				End If
			End If
			
			'if selection is out of the table or if it is split table and the table obtained is not splitted
			If Not mwrdApp.Selection.Information(Word.WdInformation.wdWithInTable) Or l_bPrintTableBorder Then
				'Delete an empty paragraph at the end of this table
				mwrdApp.Selection.Delete(Word.WdUnits.wdCharacter, 1)
			End If
			
			If Not bPrintTableBorder And mwrdApp.Selection.Tables.Count > 0 Then
				With mwrdApp.Selection.Tables(mwrdApp.Selection.Tables.Count)
					.Borders(Word.WdBorderType.wdBorderLeft).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderRight).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderTop).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderBottom).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderHorizontal).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders(Word.WdBorderType.wdBorderVertical).LineStyle = Word.WdLineStyle.wdLineStyleNone
					.Borders.Shadow = False
				End With
			End If
			
			mwrdApp.Selection.EndKey()
			
			mwrdApp.Selection.EndKey(Word.WdUnits.wdStory)
			
			'if selection has gone to the header/footer area then change it
			If iDataType = ReportDataType.Header Or iDataType = ReportDataType.Footer Then mwrdApp.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument

			'change the font to original
			mwrdApp.Selection.Font.Bold = 0
			mwrdApp.Selection.Font.Italic = 0
	End Sub
	
	'closes the word file after the report table is printed
	Public Sub EndWord()
		Try
			If mwrdApp Is Nothing Then Exit Sub
			
			With mwrdApp.Selection
				'removes the table and the paragraph joined in the last selection
				If .Information(Word.WdInformation.wdWithInTable) Then
					' Inside a table the cursor is moved past the last cell before the selection
					' is extended to the end.
					.EndKey(Word.WdUnits.wdRow)
					.MoveRight(Word.WdUnits.wdCell)
				Else
					.EndKey(Word.WdUnits.wdLine)

				End If

				'now extend the selection to the end of the document
				.EndKey(Word.WdUnits.wdStory, Word.WdMovementType.wdExtend)
			End With

			'restore the environment to original values
			With mwrdApp.Options
				.CheckSpellingAsYouType = mbSpellSetting
				.CheckGrammarAsYouType = mbGrammarSetting
			End With
			mwrdApp.ScreenUpdating = True
			mwrdApp.Visible = True
			mwrdApp.Activate()
			'now move to the end of the document
			mwrdApp.Selection.EndKey(Word.WdUnits.wdStory)
			' The comparison is case-sensitive, so only uppercase "F" and "I" are recognised. Any
			' other value, including the empty default, shows the preview.
			If msOutPutmode = "F" Then                  'save with a file name
				mwrdDoc.SaveAs(msReportFileName)        'save with the report name

				mwrdDoc.Close()
				mwrdDoc = Nothing
				mwrdApp.Quit(Word.WdSaveOptions.wdDoNotSaveChanges) 'close the word application window
				mwrdApp = Nothing
			ElseIf msOutPutmode = "I" Then             'direct print to the default printer
				' Only the document is closed here; the Word instance is not quit.
				mwrdDoc.PrintOut()
				mwrdDoc.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
				mwrdDoc = Nothing
			Else               'Show Print-Preview
				mwrdApp.Application.WindowState = Word.WdWindowState.wdWindowStateMaximize
				mwrdDoc.PrintPreview()
				mwrdApp.ActiveWindow.ActivePane.View.Zoom.Percentage = 100
			End If
			' Every mode drops both references, so a new report needs InitWord again.
			mwrdDoc = Nothing
			mwrdApp = Nothing

		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub

	Public Sub New()
		MyBase.New()
		' The defaults are in inches: an 8.5 by 11 page with 0.5 margins. InitWord converts them
		' to points.
		mnPageWidth = 8.5
		mnPageHeight = 11
		mnLeftMargin = 0.5
		mnRightMargin = 0.5
		mnBottomMargin = 0.5
		mnTopMargin = 0.5
	End Sub
End Class
