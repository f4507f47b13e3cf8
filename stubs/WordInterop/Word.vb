' Stand-in for the Microsoft Word application and its interop assembly, which can't be had here.
' It is NOT Word: a plain in-memory document with only the members that BradeVik's cWordPrintNet
' and cSpellCheck call. Typed text, paragraphs, tables (Tables.Add, ConvertToTable) and fonts are
' kept in the main text, header and footer; Document.SaveAs writes the document's text (a table row
' a line, cells tab-separated); Content.Copy and Paste go through the clipboard; CheckSpelling
' leaves the text as it is; printing and previews do nothing. CreateObject finds Application by the
' ProgId "Word.Application" and ApplicationClass by "Word.Application.9".
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    Public Enum WdAutoFitBehavior
        wdAutoFitFixed
    End Enum
    Public Enum WdBorderType
        wdBorderTop = -1
        wdBorderLeft = -2
        wdBorderBottom = -3
        wdBorderRight = -4
        wdBorderHorizontal = -5
        wdBorderVertical = -6
        wdBorderDiagonalDown = -7
        wdBorderDiagonalUp = -8
    End Enum
    Public Enum WdDefaultTableBehavior
        wdWord8TableBehavior
        wdWord9TableBehavior
    End Enum
    Public Enum WdFieldType
        wdFieldPage = 33
    End Enum
    Public Enum WdInformation
        wdVerticalPositionRelativeToPage = 6
        wdWithInTable = 12
    End Enum
    Public Enum WdLineStyle
        wdLineStyleNone
        wdLineStyleSingle
    End Enum
    Public Enum WdMovementType
        wdMove
        wdExtend
    End Enum
    Public Enum WdRelativeVerticalPosition
        wdRelativeVerticalPositionMargin
        wdRelativeVerticalPositionPage
    End Enum
    Public Enum WdRowHeightRule
        wdRowHeightAuto
        wdRowHeightAtLeast
        wdRowHeightExactly
    End Enum
    Public Enum WdSaveOptions
        wdDoNotSaveChanges
        wdSaveChanges = -1
    End Enum
    Public Enum WdSeekView
        wdSeekMainDocument
        wdSeekCurrentPageHeader = 9
        wdSeekCurrentPageFooter = 10
    End Enum
    Public Enum WdSpecialPane
        wdPaneNone
    End Enum
    Public Enum WdTableFieldSeparator
        wdSeparateByDefaultListSeparator = 3
    End Enum
    Public Enum WdUnits
        wdCharacter = 1
        wdLine = 5
        wdStory = 6
        wdRow = 10
        wdCell = 12
    End Enum
    Public Enum WdViewType
        wdNormalView = 1
        wdOutlineView
        wdPrintView
    End Enum
    Public Enum WdWindowState
        wdWindowStateNormal
        wdWindowStateMaximize
        wdWindowStateMinimize
    End Enum
    Public Enum WdOrientation
        wdOrientPortrait
        wdOrientLandscape
    End Enum
    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft
        wdAlignParagraphCenter
        wdAlignParagraphRight
    End Enum
    Public Enum WdColor
        wdColorAutomatic = -16777216
    End Enum

    <ProgId("Word.Application")> _
    Public Class Application
        Private ReadOnly moDocuments As Documents
        Private ReadOnly moWindow As New Window
        Private ReadOnly moOptions As New Options
        Private ReadOnly moSelection As Selection

        Public Sub New()
            moDocuments = New Documents(Me)
            moSelection = New Selection(Me)
        End Sub

        Friend ReadOnly Property ActiveDocument() As Document
            Get
                ' Gives the last document added, or Nothing when there is none; Word gives the
                ' document in the active window and raises an error when no document is open.
                Return moDocuments.Last
            End Get
        End Property

        Public ReadOnly Property Documents() As Documents
            Get
                Return moDocuments
            End Get
        End Property

        Public ReadOnly Property Selection() As Selection
            Get
                Return moSelection
            End Get
        End Property

        Public ReadOnly Property ActiveWindow() As Window
            Get
                Return moWindow
            End Get
        End Property

        Public ReadOnly Property Options() As Options
            Get
                Return moOptions
            End Get
        End Property

        Public ReadOnly Property Application() As Application
            Get
                Return Me
            End Get
        End Property

        Public Property ScreenUpdating() As Boolean = True
        Public Property Visible() As Boolean
        Public Property WindowState() As WdWindowState
        Public Property Top() As Integer
        Public Property DefaultTableSeparator() As String = ","

        Public Function InchesToPoints(ByVal Inches As Single) As Single
            Return Inches * 72
        End Function

        Public Sub Activate()
        End Sub

        ''' <summary>
        ''' Does nothing here, whereas Word's Quit closes the application and its documents.
        ''' </summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
        End Sub
    End Class

    <ProgId("Word.Application.9")> _
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Documents
        Private ReadOnly moApplication As Application
        Private ReadOnly moList As New List(Of Document)

        Friend Sub New(ByVal oApplication As Application)
            moApplication = oApplication
        End Sub

        Friend ReadOnly Property Last() As Document
            Get
                If moList.Count = 0 Then Return Nothing
                Return moList(moList.Count - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal Template As Object = Nothing, Optional ByVal NewTemplate As Object = Nothing, _
                            Optional ByVal DocumentType As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Document
            Dim oDocument As New Document(moApplication)
            moList.Add(oDocument)
            Return oDocument
        End Function
    End Class

    ''' <summary>One run of text: a paragraph with its font and alignment, or a table.</summary>
    Friend Class Paragraph
        Public ReadOnly Text As New StringBuilder
        Public ReadOnly Font As New Font
        Public Alignment As Object = 0
    End Class

    ''' <summary>The main text, the header or the footer: paragraphs and tables in order.</summary>
    Friend Class Story
        Public ReadOnly Blocks As New List(Of Object)

        Public Function LastParagraph() As Paragraph
            If Blocks.Count = 0 OrElse Not TypeOf Blocks(Blocks.Count - 1) Is Paragraph Then Blocks.Add(New Paragraph)
            Return DirectCast(Blocks(Blocks.Count - 1), Paragraph)
        End Function

        Public Function Tables() As List(Of Table)
            Dim oTables As New List(Of Table)
            For Each oBlock As Object In Blocks
                If TypeOf oBlock Is Table Then oTables.Add(DirectCast(oBlock, Table))
            Next
            Return oTables
        End Function

        Public Sub WriteTo(ByVal oText As StringBuilder)
            For Each oBlock As Object In Blocks
                If TypeOf oBlock Is Paragraph Then
                    oText.AppendLine(DirectCast(oBlock, Paragraph).Text.ToString())
                Else
                    For Each asRow As List(Of String) In DirectCast(oBlock, Table).Cells
                        oText.AppendLine(String.Join(ControlChars.Tab, asRow))
                    Next
                End If
            Next
        End Sub
    End Class

    Public Class Document
        Private ReadOnly moApplication As Application
        Friend ReadOnly Main As New Story, Header As New Story, Footer As New Story
        Private ReadOnly moPageSetup As New PageSetup
        Private ReadOnly moShapes As New Shapes

        Friend Sub New(ByVal oApplication As Application)
            moApplication = oApplication
        End Sub

        Public ReadOnly Property PageSetup() As PageSetup
            Get
                Return moPageSetup
            End Get
        End Property

        Public ReadOnly Property Tables() As Tables
            Get
                Return New Tables(moApplication, Main.Tables())
            End Get
        End Property

        Public ReadOnly Property Shapes() As Shapes
            Get
                Return moShapes
            End Get
        End Property

        Public ReadOnly Property Content() As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        Public Property Saved() As Boolean

        ''' <summary>The header, the main text and the footer as plain text.</summary>
        Friend Function Text() As String
            Dim oText As New StringBuilder
            Header.WriteTo(oText)
            Main.WriteTo(oText)
            Footer.WriteTo(oText)
            Return oText.ToString()
        End Function

        Public Sub SaveAs(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal LockComments As Object = Nothing, _
                          Optional ByVal Password As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing)
            ' Writes plain text whatever FileFormat or Password is given; Word saves in the
            ' requested format.
            File.WriteAllText(CStr(FileName), Text())
            Saved = True
        End Sub

        ''' <summary>
        ''' Does nothing, so the document stays in Documents and stays ActiveDocument; Word's Close
        ''' closes it and takes it out of the collection.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
        End Sub

        ''' <summary>
        ''' Prints nothing, and PrintPreview below shows nothing; Word prints the document, or
        ''' writes OutputFileName, and switches the window to print preview.
        ''' </summary>
        Public Sub PrintOut(Optional ByVal Background As Object = Nothing, Optional ByVal Append As Object = Nothing, Optional ByVal Range As Object = Nothing, _
                            Optional ByVal OutputFileName As Object = Nothing)
        End Sub

        Public Sub PrintPreview()
        End Sub

        Public Sub Activate()
        End Sub

        ''' <summary>Checks nothing: the text stays as it is.</summary>
        Public Sub CheckSpelling(Optional ByVal CustomDictionary As Object = Nothing)
        End Sub
    End Class

    ''' <summary>A place in a document; Content's Copy and Paste go through the clipboard.</summary>
    Public Class Range
        Private ReadOnly moDocument As Document

        Friend Sub New(ByVal oDocument As Document)
            moDocument = oDocument
        End Sub

        Public Sub Copy()
            Dim sText As String = moDocument.Main.LastParagraph().Text.ToString()
            ' With more than one block this copies the header and footer text as well; Word's
            ' Content covers only the main text, and its Copy also keeps the formatting that is
            ' lost here.
            If moDocument.Main.Blocks.Count > 1 Then sText = moDocument.Text().TrimEnd(ControlChars.Cr, ControlChars.Lf)
            System.Windows.Forms.Clipboard.SetDataObject(sText, True)
        End Sub

        Public Sub Paste()
            Dim sText As String = System.Windows.Forms.Clipboard.GetText()
            moDocument.Main.Blocks.Clear()
            For Each sLine As String In sText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                moDocument.Main.Blocks.Add(New Paragraph)
                moDocument.Main.LastParagraph().Text.Append(sLine)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The insertion point. Text always goes at the end of the main text, header or footer that the
    ''' active pane shows; InsertAfter selects what it adds, and ConvertToTable turns that into a table.
    ''' </summary>
    Public Class Selection
        Private ReadOnly moApplication As Application
        Private miSelectionStart As Integer = -1
        Private moTable As Table

        Friend Sub New(ByVal oApplication As Application)
            moApplication = oApplication
        End Sub

        Private ReadOnly Property Story() As Story
            Get
                Dim oDocument As Document = moApplication.ActiveDocument
                Select Case moApplication.ActiveWindow.View.SeekView
                    Case WdSeekView.wdSeekCurrentPageHeader : Return oDocument.Header
                    Case WdSeekView.wdSeekCurrentPageFooter : Return oDocument.Footer
                    Case Else : Return oDocument.Main
                End Select
            End Get
        End Property

        Public ReadOnly Property Range() As Range
            Get
                ' Covers the whole active document, not the selected part as in Word.
                Return New Range(moApplication.ActiveDocument)
            End Get
        End Property

        Public ReadOnly Property Tables() As Tables
            Get
                Dim oList As New List(Of Table)
                If moTable IsNot Nothing Then oList.Add(moTable)
                Return New Tables(moApplication, oList)
            End Get
        End Property

        Public ReadOnly Property Rows() As Rows
            Get
                If moTable Is Nothing Then Throw New InvalidOperationException("The selection is not in a table.")
                Return moTable.Rows
            End Get
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return Story.LastParagraph().Font
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat() As ParagraphFormat
            Get
                Return New ParagraphFormat(Story.LastParagraph())
            End Get
        End Property

        Public ReadOnly Property Paragraphs() As ParagraphFormat
            Get
                ' Gives a ParagraphFormat of the last paragraph; Word's Selection.Paragraphs is a
                ' collection of Paragraph objects.
                Return New ParagraphFormat(Story.LastParagraph())
            End Get
        End Property

        Public ReadOnly Property Fields() As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property ShapeRange() As ShapeRange
            Get
                Return moApplication.ActiveDocument.Shapes.Selected
            End Get
        End Property

        ''' <summary>In a table, or the line's distance in points from the top of the page.</summary>
        Public ReadOnly Property Information(ByVal Type As WdInformation) As Object
            Get
                If Type = WdInformation.wdWithInTable Then Return moTable IsNot Nothing
                ' Estimates the position as the top margin plus 15 points for each block before
                ' the last, e.g. 72 + 15 × 2 = 102 with three blocks; Word measures where the
                ' selection really is on the page.
                Return moApplication.ActiveDocument.PageSetup.TopMargin + 15 * (Story.Blocks.Count - 1)
            End Get
        End Property

        Friend Sub SelectTable(ByVal oTable As Table)
            moTable = oTable
            miSelectionStart = -1
        End Sub

        Public Sub TypeText(ByVal Text As String)
            If moTable IsNot Nothing Then TypeParagraph()
            Story.LastParagraph().Text.Append(Text)
            miSelectionStart = -1
        End Sub

        Public Sub InsertAfter(ByVal Text As String)
            If moTable IsNot Nothing Then TypeParagraph()
            Dim oParagraph As Paragraph = Story.LastParagraph()
            If miSelectionStart < 0 Then miSelectionStart = oParagraph.Text.Length
            oParagraph.Text.Append(Text)
        End Sub

        Public Sub TypeParagraph()
            Dim oFont As Font = Story.LastParagraph().Font
            Dim oParagraph As New Paragraph
            oParagraph.Font.CopyFrom(oFont)
            Story.Blocks.Add(oParagraph)
            moTable = Nothing
            miSelectionStart = -1
        End Sub

        ''' <summary>Types the lines of a text file.</summary>
        Public Sub InsertFile(ByVal FileName As String, Optional ByVal Range As Object = Nothing, Optional ByVal ConfirmConversions As Object = Nothing, _
                              Optional ByVal Link As Object = Nothing, Optional ByVal Attachment As Object = Nothing)
            Dim asLine() As String = File.ReadAllLines(FileName)
            For i As Integer = 0 To asLine.Length - 1
                If i > 0 Then TypeParagraph()
                TypeText(asLine(i))
            Next
        End Sub

        ''' <summary>Makes the selected text a table of NumColumns columns, its cells split at the default table separator.</summary>
        Public Function ConvertToTable(Optional ByVal Separator As Object = Nothing, Optional ByVal NumRows As Object = Nothing, Optional ByVal NumColumns As Object = Nothing, _
                                       Optional ByVal InitialColumnWidth As Object = Nothing, Optional ByVal Format As Object = Nothing) As Table
            ' Separator and NumRows are ignored here; Word splits the text at Separator when it is
            ' given.
            Dim oParagraph As Paragraph = Story.LastParagraph()
            Dim iStart As Integer = Math.Max(miSelectionStart, 0)
            Dim sText As String = oParagraph.Text.ToString().Substring(iStart)
            Dim asCell() As String = sText.Split(New String() {moApplication.DefaultTableSeparator}, StringSplitOptions.None)
            Dim iColumns As Integer = If(NumColumns Is Nothing, asCell.Length, CInt(NumColumns))
            Dim oTable As New Table(iColumns)
            For i As Integer = 0 To asCell.Length - 1
                If i Mod iColumns = 0 Then oTable.Cells.Add(New List(Of String))
                oTable.Cells(oTable.Cells.Count - 1).Add(asCell(i))
            Next
            oParagraph.Text.Length = iStart
            If iStart = 0 Then Story.Blocks.Remove(oParagraph)
            Story.Blocks.Add(oTable)
            SelectTable(oTable)
            Return oTable
        End Function

        Friend Function AddTable(ByVal iRows As Integer, ByVal iColumns As Integer) As Table
            Dim oTable As New Table(iColumns)
            For i As Integer = 1 To iRows
                oTable.Cells.Add(New List(Of String)(New String(iColumns - 1) {}))
            Next
            Story.Blocks.Add(oTable)
            SelectTable(oTable)
            Return oTable
        End Function

        Public Sub SplitTable()
            TypeParagraph()
        End Sub

        ''' <summary>Deletes the empty paragraph at the end, or else the last character.</summary>
        Public Function Delete(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing) As Integer
            ' Unit and Count are ignored, so one call removes at most one character or one empty
            ' paragraph; Word deletes Count units.
            Dim oBlocks As List(Of Object) = Story.Blocks
            If oBlocks.Count = 0 Then Return 0
            Dim oParagraph As Paragraph = TryCast(oBlocks(oBlocks.Count - 1), Paragraph)
            If oParagraph Is Nothing Then Return 0
            If oParagraph.Text.Length = 0 Then
                oBlocks.RemoveAt(oBlocks.Count - 1)
            Else
                oParagraph.Text.Length -= 1
            End If
            Return 1
        End Function

        ''' <summary>Moves to the end; to the end of the story also leaves a table.</summary>
        Public Function EndKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
            If Unit IsNot Nothing AndAlso CInt(Unit) = WdUnits.wdStory AndAlso (Extend Is Nothing OrElse CInt(Extend) = WdMovementType.wdMove) Then moTable = Nothing
            If Extend Is Nothing OrElse CInt(Extend) = WdMovementType.wdMove Then miSelectionStart = -1
            Return 0
        End Function

        ''' <summary>
        ''' HomeKey, MoveUp and MoveRight move nothing and return 0; Word moves or extends the
        ''' selection and returns the number of units moved.
        ''' </summary>
        Public Function HomeKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveUp(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveRight(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Selects nothing; Word selects the row that holds the selection.
        ''' </summary>
        Public Sub SelectRow()
        End Sub

        Public Sub Collapse(Optional ByVal Direction As Object = Nothing)
            miSelectionStart = -1
        End Sub
    End Class

    Public Class Tables
        Private ReadOnly moApplication As Application
        Private ReadOnly moList As List(Of Table)

        Friend Sub New(ByVal oApplication As Application, ByVal oList As List(Of Table))
            moApplication = oApplication
            moList = oList
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Table
            Get
                Return moList(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moList.Count
            End Get
        End Property

        ''' <summary>Adds an empty table of NumRows by NumColumns at the selection and selects it.</summary>
        Public Function Add(ByVal Range As Range, ByVal NumRows As Integer, ByVal NumColumns As Integer, Optional ByVal DefaultTableBehavior As Object = Nothing, _
                            Optional ByVal AutoFitBehavior As Object = Nothing) As Table
            ' Range is ignored: the table goes at the end of the story the selection is in, while
            ' Word puts it in place of Range.
            Return moApplication.Selection.AddTable(NumRows, NumColumns)
        End Function
    End Class

    Public Class Table
        Friend ReadOnly Cells As New List(Of List(Of String))
        Private ReadOnly moBorders As New Borders
        Private ReadOnly moColumns As Columns
        Private ReadOnly moRows As New Rows

        Friend Sub New(ByVal iColumns As Integer)
            moColumns = New Columns(iColumns)
        End Sub

        Public ReadOnly Property Borders() As Borders
            Get
                Return moBorders
            End Get
        End Property

        Public ReadOnly Property Columns() As Columns
            Get
                Return moColumns
            End Get
        End Property

        Friend ReadOnly Property Rows() As Rows
            Get
                Return moRows
            End Get
        End Property

        Public Property Style() As Object

        Public Sub [Select]()
        End Sub
    End Class

    Public Class Borders
        Private ReadOnly moItems As New Dictionary(Of WdBorderType, Border)

        Default Public ReadOnly Property Item(ByVal Index As WdBorderType) As Border
            Get
                If Not moItems.ContainsKey(Index) Then moItems(Index) = New Border
                Return moItems(Index)
            End Get
        End Property

        Public Property Shadow() As Boolean
    End Class

    Public Class Border
        Public Property LineStyle() As WdLineStyle = WdLineStyle.wdLineStyleSingle
    End Class

    Public Class Rows
        Private ReadOnly moRow As New Row

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
            Get
                ' Every index gives the same Row and none is out of range; Word gives that row and
                ' raises an error for an index out of range.
                Return moRow
            End Get
        End Property

        Public Property HeightRule() As WdRowHeightRule
        Public Property Height() As Single
        Public Property HeadingFormat() As Integer
    End Class

    Public Class Row
    End Class

    Public Class Columns
        Private ReadOnly moList As New List(Of Column)

        Friend Sub New(ByVal iColumns As Integer)
            For i As Integer = 1 To iColumns
                moList.Add(New Column)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
            Get
                Return moList(Index - 1)
            End Get
        End Property
    End Class

    Public Class Column
        Public Property Width() As Single = 36
    End Class

    Public Class PageSetup
        Public Property Orientation() As WdOrientation
        Public Property PageWidth() As Single = 612
        Public Property PageHeight() As Single = 792
        Public Property LeftMargin() As Single = 72
        Public Property RightMargin() As Single = 72
        Public Property TopMargin() As Single = 72
        Public Property BottomMargin() As Single = 72
    End Class

    Public Class Shapes
        Private ReadOnly moList As New List(Of Shape)
        Friend Selected As New ShapeRange

        ''' <summary>A line from (BeginX, BeginY) to (EndX, EndY) in points.</summary>
        Public Function AddLine(ByVal BeginX As Single, ByVal BeginY As Single, ByVal EndX As Single, ByVal EndY As Single, Optional ByVal Anchor As Object = Nothing) As Shape
            Dim oShape As New Shape(Me, BeginX, BeginY, EndX, EndY)
            moList.Add(oShape)
            Return oShape
        End Function
    End Class

    Public Class Shape
        Private ReadOnly moShapes As Shapes
        Friend ReadOnly BeginX As Single, BeginY As Single, EndX As Single, EndY As Single

        Friend Sub New(ByVal oShapes As Shapes, ByVal nBeginX As Single, ByVal nBeginY As Single, ByVal nEndX As Single, ByVal nEndY As Single)
            moShapes = oShapes
            BeginX = nBeginX : BeginY = nBeginY : EndX = nEndX : EndY = nEndY
        End Sub

        Public Sub [Select](Optional ByVal Replace As Object = Nothing)
            ' Makes a fresh ShapeRange instead of selecting this shape, so settings made through
            ' Selection.ShapeRange don't reach any shape; in Word they apply to the selected
            ' shape.
            moShapes.Selected = New ShapeRange
        End Sub
    End Class

    Public Class ShapeRange
        Public Property RelativeVerticalPosition() As WdRelativeVerticalPosition
    End Class

    Public Class Window
        Private ReadOnly moView As New View
        Private ReadOnly moPane As New Pane(moView)

        Public ReadOnly Property View() As View
            Get
                Return moView
            End Get
        End Property

        Public ReadOnly Property ActivePane() As Pane
            Get
                Return moPane
            End Get
        End Property

        Public ReadOnly Property Panes() As Panes
            Get
                Return New Panes(moPane)
            End Get
        End Property
    End Class

    Public Class Panes
        Private ReadOnly moPane As Pane
        Friend Sub New(ByVal oPane As Pane)
            moPane = oPane
        End Sub
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Pane
            Get
                If Index <> 1 Then Throw New ArgumentOutOfRangeException("Index", "The window has one pane.")
                Return moPane
            End Get
        End Property
    End Class

    Public Class Pane
        Private ReadOnly moView As View
        Friend Sub New(ByVal oView As View)
            moView = oView
        End Sub
        Public ReadOnly Property View() As View
            Get
                Return moView
            End Get
        End Property
        Public Sub Close()
        End Sub
    End Class

    Public Class View
        Private ReadOnly moZoom As New Zoom
        Public Property SplitSpecial() As WdSpecialPane
        Public Property Type() As WdViewType = WdViewType.wdPrintView
        Public Property SeekView() As WdSeekView
        Public Property TableGridlines() As Boolean = True
        Public ReadOnly Property Zoom() As Zoom
            Get
                Return moZoom
            End Get
        End Property
    End Class

    Public Class Zoom
        Public Property Percentage() As Integer = 100
    End Class

    Public Class Options
        Public Property CheckSpellingAsYouType() As Boolean = True
        Public Property CheckGrammarAsYouType() As Boolean = True
    End Class

    Public Class Fields
        Private ReadOnly moSelection As Selection
        Friend Sub New(ByVal oSelection As Selection)
            moSelection = oSelection
        End Sub
        ''' <summary>Adds a field; its code is typed as {PAGE} for a page number.</summary>
        Public Function Add(ByVal Range As Range, Optional ByVal Type As Object = Nothing, Optional ByVal Text As Object = Nothing, _
                            Optional ByVal PreserveFormatting As Object = Nothing) As Field
            moSelection.TypeText(If(Type IsNot Nothing AndAlso CInt(Type) = WdFieldType.wdFieldPage, "{PAGE}", "{" & CStr(Text) & "}"))
            Return New Field
        End Function
    End Class

    Public Class Field
    End Class

    Public Class ParagraphFormat
        Private ReadOnly moParagraph As Paragraph
        Friend Sub New(ByVal oParagraph As Paragraph)
            moParagraph = oParagraph
        End Sub
        Public Property Alignment() As Object
            Get
                Return moParagraph.Alignment
            End Get
            Set(ByVal value As Object)
                moParagraph.Alignment = value
            End Set
        End Property
    End Class

    Public Class Font
        Public Property Name() As String = "Times New Roman"
        Public Property Size() As Single = 12
        Public Property Bold() As Integer
        Public Property Italic() As Integer
        Public Property Color() As WdColor = WdColor.wdColorAutomatic

        Friend Sub CopyFrom(ByVal oFont As Font)
            Name = oFont.Name : Size = oFont.Size : Bold = oFont.Bold : Italic = oFont.Italic : Color = oFont.Color
        End Sub
    End Class
End Namespace
