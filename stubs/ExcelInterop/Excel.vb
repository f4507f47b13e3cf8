' Stand-in for the Microsoft Excel application and its interop assembly, which can't be had here.
' It is NOT Excel: a plain in-memory workbook with only the members that BradeVik's cExcelClass
' calls. Cells keep the values, formulas and formats set on them; the formulas =SUM(range) and
' =AVERAGE(range) give their value; Worksheet.SaveAs writes the used cells as tab-separated text and
' Workbooks.Open reads such a file back. Showing, previewing and printing do nothing.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp
        xlEdgeLeft
        xlEdgeTop
        xlEdgeBottom
        xlEdgeRight
        xlInsideVertical
        xlInsideHorizontal
    End Enum
    ''' <summary>
    ''' Excel numbers xlMedium differently; the other weights match its constants.
    ''' </summary>
    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin
        xlMedium
        xlThick
    End Enum
    ''' <summary>
    ''' These numbers, like the vertical ones below, differ from Excel's alignment constants, so
    ''' they hold only within this stub.
    ''' </summary>
    Public Enum XlHAlign
        xlHAlignLeft = 1
        xlHAlignCenter
        xlHAlignRight
    End Enum
    Public Enum XlVAlign
        xlVAlignTop = 1
        xlVAlignCenter
        xlVAlignBottom
    End Enum
    ''' <summary>
    ''' Only xlContinuous carries Excel's number; the other line styles, and the patterns below, are
    ''' numbered otherwise in Excel.
    ''' </summary>
    Public Enum XlLineStyle
        xlLineStyleNone
        xlContinuous
        xlDash
        xlDashDot
        xlDashDotDot
        xlDot
        xlDouble
        xlSlantDashDot
    End Enum
    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape
    End Enum
    Public Enum XlPattern
        xlPatternNone
        xlPatternAutomatic
        xlPatternSolid
        xlPatternChecker
        xlPatternCrissCross
        xlPatternDown
        xlPatternGray16
        xlPatternGray25
        xlPatternGray50
        xlPatternGray75
        xlPatternGray8
        xlPatternGrid
        xlPatternHorizontal
        xlPatternLightDown
        xlPatternLightHorizontal
        xlPatternLightUp
        xlPatternLightVertical
        xlPatternSemiGray75
        xlPatternUp
        xlPatternVertical
    End Enum
    ''' <summary>
    ''' xlSheetVisible, the window states and A4 paper below have other numbers in Excel.
    ''' </summary>
    Public Enum XlSheetVisibility
        xlSheetHidden
        xlSheetVisible
    End Enum
    Public Enum XlWindowState
        xlNormal
        xlMinimized
        xlMaximized
    End Enum
    Public Enum XlPaperSize
        xlPaperA4 = 1
    End Enum

    Public Class Application
        Private ReadOnly moWorkbooks As New Workbooks(Me)

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return moWorkbooks
            End Get
        End Property

        ''' <summary>The sheets of the last workbook added or opened.</summary>
        Public ReadOnly Property Sheets() As Sheets
            Get
                ' Excel gives the active workbook's sheets; here it is the last workbook added or
                ' opened, and with none the list index throws.
                Return moWorkbooks.Last.Sheets
            End Get
        End Property

        Public Property Visible() As Boolean
        Public Property DisplayAlerts() As Boolean = True
        Public Property WindowState() As XlWindowState

        ''' <summary>
        ''' Drops every workbook without saving or asking, whatever DisplayAlerts says; Excel may
        ''' prompt to save.
        ''' </summary>
        Public Sub Quit()
            moWorkbooks.Clear()
        End Sub

        Public Function InchesToPoints(ByVal Inches As Double) As Double
            Return Inches * 72
        End Function
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly moList As New List(Of Workbook)

        Friend Sub New(ByVal oApplication As Application)
        End Sub

        Friend ReadOnly Property Last() As Workbook
            Get
                Return moList(moList.Count - 1)
            End Get
        End Property

        Friend Sub Clear()
            moList.Clear()
        End Sub

        ''' <summary>
        ''' Template is ignored; the workbook always starts with the one sheet Sheet1.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim oBook As New Workbook
            oBook.Sheets.AddSheet("Sheet1")
            moList.Add(oBook)
            Return oBook
        End Function

        ''' <summary>Opens a tab-separated text file as a workbook of one sheet.</summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, _
                             Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing) As Workbook
            ' Only tab-separated text is read, numbers in the invariant culture; the other
            ' arguments are ignored, while Excel opens its workbook formats too.
            Dim oBook As New Workbook
            Dim oSheet As Worksheet = oBook.Sheets.AddSheet(Path.GetFileNameWithoutExtension(Filename))
            Dim asLine() As String = File.ReadAllLines(Filename)
            Dim nNumber As Double
            For iRow As Integer = 1 To asLine.Length
                Dim asField() As String = asLine(iRow - 1).Split(ControlChars.Tab)
                For iCol As Integer = 1 To asField.Length
                    If asField(iCol - 1) = "" Then Continue For
                    If Double.TryParse(asField(iCol - 1), NumberStyles.Float, CultureInfo.InvariantCulture, nNumber) Then
                        oSheet.Cell(iRow, iCol).Value = nNumber
                    Else
                        oSheet.Cell(iRow, iCol).Value = asField(iCol - 1)
                    End If
                Next
            Next
            moList.Add(oBook)
            Return oBook
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moList.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly moSheets As New Sheets

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return moSheets
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return moSheets
            End Get
        End Property

        ''' <summary>
        ''' Does nothing: nothing is saved and the workbook stays in Workbooks, whereas Excel closes
        ''' it and removes it.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Protected ReadOnly moList As New List(Of Worksheet)

        Friend Function AddSheet(ByVal sName As String) As Worksheet
            Dim oSheet As New Worksheet(Me, sName)
            moList.Add(oSheet)
            Return oSheet
        End Function

        Friend Sub Remove(ByVal oSheet As Worksheet)
            moList.Remove(oSheet)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return moList.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based number or by its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                ' An unknown name gives Nothing and names match case-sensitively; Excel ignores
                ' case and raises an error for a missing sheet.
                If TypeOf Index Is String Then Return moList.Find(Function(o) o.Name = CStr(Index))
                Return moList(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Empty, as are PrintOut and the sheet's PrintPreview; Excel would preview or print.
        ''' </summary>
        Public Sub PrintPreview(Optional ByVal EnableChanges As Object = Nothing)
        End Sub

        Public Sub PrintOut(Optional ByVal From As Object = Nothing, Optional ByVal [To] As Object = Nothing, Optional ByVal Copies As Object = Nothing, _
                            Optional ByVal Preview As Object = Nothing)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moList.GetEnumerator()
        End Function
    End Class

    Public Class Worksheets
        Inherits Sheets
    End Class

    Public Class Cell
        Public Value As Object
        Public Formula As String
        Public ReadOnly Format As New Dictionary(Of String, Object)
    End Class

    Public Class Worksheet
        Private ReadOnly moSheets As Sheets
        Private ReadOnly moCells As New Dictionary(Of Long, Cell)
        Private ReadOnly moColumnWidth As New Dictionary(Of Integer, Double)
        Friend ReadOnly Merged As New List(Of Range)
        Friend ReadOnly Comments As New Dictionary(Of Long, Comment)
        Private ReadOnly moPageSetup As New PageSetup
        Private ReadOnly moShapes As New Shapes
        Private ReadOnly moHPageBreaks As New HPageBreaks

        Friend Sub New(ByVal oSheets As Sheets, ByVal sName As String)
            moSheets = oSheets
            Name = sName
        End Sub

        Public Property Name() As String
        Public Property Visible() As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Friend Const DefaultColumnWidth As Double = 8.43

        Private Shared Function Key(ByVal iRow As Integer, ByVal iCol As Integer) As Long
            Return CLng(iRow) * 100000 + iCol
        End Function

        Friend Function Cell(ByVal iRow As Integer, ByVal iCol As Integer) As Cell
            Dim oCell As Cell = Nothing
            If Not moCells.TryGetValue(Key(iRow, iCol), oCell) Then
                oCell = New Cell
                moCells(Key(iRow, iCol)) = oCell
            End If
            Return oCell
        End Function

        Friend Function FindCell(ByVal iRow As Integer, ByVal iCol As Integer) As Cell
            Dim oCell As Cell = Nothing
            moCells.TryGetValue(Key(iRow, iCol), oCell)
            Return oCell
        End Function

        Friend Property ColumnWidthOf(ByVal iCol As Integer) As Double
            Get
                Dim nWidth As Double = DefaultColumnWidth
                moColumnWidth.TryGetValue(iCol, nWidth)
                Return nWidth
            End Get
            Set(ByVal value As Double)
                moColumnWidth(iCol) = value
            End Set
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>The block from the first to the last cell that holds a value or formula; A1 when none does.</summary>
        Public ReadOnly Property UsedRange() As Range
            Get
                ' Only cells with a value or formula count; Excel's used range also takes in cells
                ' that only carry formatting.
                Dim iRow1 As Integer = Integer.MaxValue, iCol1 As Integer = Integer.MaxValue, iRow2 As Integer = 0, iCol2 As Integer = 0
                For Each oPair As KeyValuePair(Of Long, Cell) In moCells
                    If oPair.Value.Value Is Nothing AndAlso oPair.Value.Formula Is Nothing Then Continue For
                    Dim iRow As Integer = CInt(oPair.Key \ 100000), iCol As Integer = CInt(oPair.Key Mod 100000)
                    iRow1 = Math.Min(iRow1, iRow) : iCol1 = Math.Min(iCol1, iCol)
                    iRow2 = Math.Max(iRow2, iRow) : iCol2 = Math.Max(iCol2, iCol)
                Next
                If iRow2 = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, iRow1, iCol1, iRow2, iCol2)
            End Get
        End Property

        ''' <summary>The block between two cells or ranges, or the block an address such as "A7:E10" names.</summary>
        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Dim oFirst As Range = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range), Parse(CStr(Cell1)))
            Dim oLast As Range = If(Cell2 Is Nothing, oFirst, If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), Parse(CStr(Cell2))))
            Return New Range(Me, Math.Min(oFirst.Row1, oLast.Row1), Math.Min(oFirst.Col1, oLast.Col1), Math.Max(oFirst.Row2, oLast.Row2), Math.Max(oFirst.Col2, oLast.Col2))
        End Function

        ''' <summary>
        ''' An address such as A:A throws a FormatException here, and defined names aren't looked
        ''' up, though Excel accepts both.
        ''' </summary>
        Private Function Parse(ByVal sAddress As String) As Range
            Dim asPart() As String = sAddress.Replace("$", "").Split(":"c)
            Dim oFirst As Range = ParseCell(asPart(0))
            If asPart.Length = 1 Then Return oFirst
            Dim oLast As Range = ParseCell(asPart(1))
            Return New Range(Me, oFirst.Row1, oFirst.Col1, oLast.Row1, oLast.Col1)
        End Function

        Private Function ParseCell(ByVal sCell As String) As Range
            Dim iCol As Integer = 0, i As Integer = 0
            sCell = sCell.Trim().ToUpperInvariant()
            Do While i < sCell.Length AndAlso Char.IsLetter(sCell(i))
                iCol = iCol * 26 + (AscW(sCell(i)) - AscW("A"c) + 1)
                i += 1
            Loop
            Dim iRow As Integer = Integer.Parse(sCell.Substring(i), CultureInfo.InvariantCulture)
            Return New Range(Me, iRow, iCol, iRow, iCol)
        End Function

        Public ReadOnly Property PageSetup() As PageSetup
            Get
                Return moPageSetup
            End Get
        End Property

        Public ReadOnly Property Shapes() As Shapes
            Get
                Return moShapes
            End Get
        End Property

        Public ReadOnly Property HPageBreaks() As HPageBreaks
            Get
                Return moHPageBreaks
            End Get
        End Property

        ''' <summary>
        ''' Removes the sheet at once, even the last; Excel asks first when alerts are on and keeps
        ''' a workbook's last visible sheet.
        ''' </summary>
        Public Sub Delete()
            moSheets.Remove(Me)
        End Sub

        ''' <summary>Writes the used cells as tab-separated text, one line a row.</summary>
        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing, _
                          Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing, _
                          Optional ByVal CreateBackup As Object = Nothing)
            ' Always writes tab-separated text from A1, ignoring FileFormat and the other
            ' arguments, with invariant numbers rather than values as Excel displays them.
            Dim oUsed As Range = UsedRange
            Dim oLines As New List(Of String)
            For iRow As Integer = 1 To oUsed.Row2
                Dim asField As New List(Of String)
                For iCol As Integer = 1 To oUsed.Col2
                    asField.Add(Global.Microsoft.Office.Interop.Excel.Range.Text(New Range(Me, iRow, iCol, iRow, iCol).Value))
                Next
                oLines.Add(String.Join(ControlChars.Tab, asField))
            Next
            File.WriteAllLines(Filename, oLines.ToArray())
        End Sub

        Public Sub PrintPreview(Optional ByVal EnableChanges As Object = Nothing)
        End Sub
    End Class

    ''' <summary>A block of cells; Rows and Columns give the same block seen as rows or columns.</summary>
    Public Class Range
        Private Enum View
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly moSheet As Worksheet
        Private ReadOnly meView As View
        Friend ReadOnly Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer

        Friend Sub New(ByVal oSheet As Worksheet, ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer)
            Me.New(oSheet, iRow1, iCol1, iRow2, iCol2, View.Cells)
        End Sub

        Private Sub New(ByVal oSheet As Worksheet, ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer, ByVal eView As View)
            moSheet = oSheet
            Row1 = iRow1 : Col1 = iCol1 : Row2 = iRow2 : Col2 = iCol2
            meView = eView
        End Sub

        ''' <summary>Cells(r, c) relative to the block; on Rows or Columns, the block's i-th row or column.</summary>
        Default Public ReadOnly Property _Default(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Dim i As Integer = CInt(RowIndex)
                If ColumnIndex Is Nothing Then
                    Select Case meView
                        Case View.Columns
                            Return New Range(moSheet, Row1, Col1 + i - 1, Row2, Col1 + i - 1)
                        Case View.Rows
                            Return New Range(moSheet, Row1 + i - 1, Col1, Row1 + i - 1, Col2)
                        Case Else
                            Dim iWidth As Integer = Col2 - Col1 + 1
                            Return New Range(moSheet, Row1 + (i - 1) \ iWidth, Col1 + (i - 1) Mod iWidth, Row1 + (i - 1) \ iWidth, Col1 + (i - 1) Mod iWidth)
                    End Select
                End If
                Dim iRow As Integer = Row1 + i - 1, iCol As Integer = Col1 + CInt(ColumnIndex) - 1
                Return New Range(moSheet, iRow, iCol, iRow, iCol)
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(moSheet, Row1, Col1, Row2, Col2, View.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows() As Range
            Get
                Return New Range(moSheet, Row1, Col1, Row2, Col2, View.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns() As Range
            Get
                Return New Range(moSheet, Row1, Col1, Row2, Col2, View.Columns)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Select Case meView
                    Case View.Rows : Return Row2 - Row1 + 1
                    Case View.Columns : Return Col2 - Col1 + 1
                    Case Else : Return (Row2 - Row1 + 1) * (Col2 - Col1 + 1)
                End Select
            End Get
        End Property

        Private ReadOnly Property IsSingle() As Boolean
            Get
                Return Row1 = Row2 AndAlso Col1 = Col2
            End Get
        End Property

        ''' <summary>One value, or a 1-based two-dimensional array for a block; setting a block takes an array or one value for every cell.</summary>
        Public Property Value(Optional ByVal RangeValueDataType As Object = Nothing) As Object
            Get
                If IsSingle Then Return CellValue(Row1, Col1)
                Dim aoValue As Array = Array.CreateInstance(GetType(Object), New Integer() {Row2 - Row1 + 1, Col2 - Col1 + 1}, New Integer() {1, 1})
                For iRow As Integer = Row1 To Row2
                    For iCol As Integer = Col1 To Col2
                        aoValue.SetValue(CellValue(iRow, iCol), iRow - Row1 + 1, iCol - Col1 + 1)
                    Next
                Next
                Return aoValue
            End Get
            Set(ByVal value As Object)
                ' A smaller two-dimensional array leaves the rest unchanged, where Excel writes
                ' #N/A; a one-dimensional array goes whole into every cell rather than along a
                ' row.
                Dim aoValue As Array = TryCast(value, Array)
                If aoValue IsNot Nothing AndAlso aoValue.Rank = 2 Then
                    For iRow As Integer = 0 To Math.Min(Row2 - Row1, aoValue.GetLength(0) - 1)
                        For iCol As Integer = 0 To Math.Min(Col2 - Col1, aoValue.GetLength(1) - 1)
                            SetCell(Row1 + iRow, Col1 + iCol, aoValue.GetValue(aoValue.GetLowerBound(0) + iRow, aoValue.GetLowerBound(1) + iCol))
                        Next
                    Next
                ElseIf moSheet.Merged.Exists(Function(o) o.Row1 = Row1 AndAlso o.Col1 = Col1 AndAlso o.Row2 = Row2 AndAlso o.Col2 = Col2) Then
                    SetCell(Row1, Col1, value)
                Else
                    For iRow As Integer = Row1 To Row2
                        For iCol As Integer = Col1 To Col2
                            SetCell(iRow, iCol, value)
                        Next
                    Next
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same as Value here; Excel's Value2 gives dates and currency as plain numbers.
        ''' </summary>
        Public Property Value2() As Object
            Get
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        Private Sub SetCell(ByVal iRow As Integer, ByVal iCol As Integer, ByVal oValue As Object)
            Dim oCell As Cell = moSheet.Cell(iRow, iCol)
            If TypeOf oValue Is String AndAlso CStr(oValue).StartsWith("=") Then
                oCell.Formula = CStr(oValue)
                oCell.Value = Nothing
            Else
                oCell.Formula = Nothing
                oCell.Value = If(TypeOf oValue Is DBNull, Nothing, oValue)
            End If
        End Sub

        Private Function CellValue(ByVal iRow As Integer, ByVal iCol As Integer) As Object
            Dim oCell As Cell = moSheet.FindCell(iRow, iCol)
            If oCell Is Nothing Then Return Nothing
            If oCell.Formula IsNot Nothing Then Return Evaluate(oCell.Formula)
            Return oCell.Value
        End Function

        ''' <summary>=SUM(range) and =AVERAGE(range) over the numbers in the range.</summary>
        Private Function Evaluate(ByVal sFormula As String) As Object
            Dim iOpen As Integer = sFormula.IndexOf("("c)
            Dim sFunction As String = sFormula.Substring(1, iOpen - 1).Trim().ToUpperInvariant()
            Dim oArgument As Range = moSheet.Range(sFormula.Substring(iOpen + 1, sFormula.LastIndexOf(")"c) - iOpen - 1))
            Dim nSum As Double = 0, iCount As Integer = 0
            For iRow As Integer = oArgument.Row1 To oArgument.Row2
                For iCol As Integer = oArgument.Col1 To oArgument.Col2
                    Dim oValue As Object = oArgument.CellValue(iRow, iCol)
                    ' Booleans pass IsNumeric, so a True cell adds -1, and dates are skipped;
                    ' Excel's SUM skips logical values in a range and counts dates.
                    If oValue IsNot Nothing AndAlso Not TypeOf oValue Is String AndAlso IsNumeric(oValue) Then
                        nSum += CDbl(oValue)
                        iCount += 1
                    End If
                Next
            Next
            Select Case sFunction
                Case "SUM" : Return nSum
                Case "AVERAGE"
                    If iCount = 0 Then Return "#DIV/0!"
                    Return nSum / iCount
                Case Else : Return "#NAME?"
            End Select
        End Function

        Friend Shared Function Text(ByVal oValue As Object) As String
            If oValue Is Nothing Then Return ""
            If TypeOf oValue Is IFormattable Then Return DirectCast(oValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Return oValue.ToString()
        End Function

        Public Property Formula() As Object
            Get
                Dim oCell As Cell = moSheet.FindCell(Row1, Col1)
                If oCell Is Nothing Then Return ""
                If oCell.Formula IsNot Nothing Then Return oCell.Formula
                Return Text(oCell.Value)
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        ''' <summary>A format of the block: the first cell's on reading, every cell's on writing.</summary>
        Friend Property Format(ByVal sKey As String) As Object
            Get
                ' Reads the first cell only, Nothing when unset; Excel returns Null for mixed
                ' formats and defaults for unformatted cells.
                Dim oCell As Cell = moSheet.FindCell(Row1, Col1)
                Dim oValue As Object = Nothing
                If oCell IsNot Nothing Then oCell.Format.TryGetValue(sKey, oValue)
                Return oValue
            End Get
            Set(ByVal value As Object)
                ' Capped at 65536 rows from Row1, so formatting whole columns or Cells stops
                ' there, unlike Excel.
                For iRow As Integer = Row1 To Math.Min(Row2, Row1 + 65535)
                    For iCol As Integer = Col1 To Col2
                        moSheet.Cell(iRow, iCol).Format(sKey) = value
                    Next
                Next
            End Set
        End Property

        Public Property NumberFormat() As Object
            Get
                Return Format("NumberFormat")
            End Get
            Set(ByVal value As Object)
                Format("NumberFormat") = value
            End Set
        End Property

        Public Property HorizontalAlignment() As Object
            Get
                Return Format("HorizontalAlignment")
            End Get
            Set(ByVal value As Object)
                Format("HorizontalAlignment") = value
            End Set
        End Property

        Public Property VerticalAlignment() As Object
            Get
                Return Format("VerticalAlignment")
            End Get
            Set(ByVal value As Object)
                Format("VerticalAlignment") = value
            End Set
        End Property

        Public Property WrapText() As Object
            Get
                Return Format("WrapText")
            End Get
            Set(ByVal value As Object)
                Format("WrapText") = value
            End Set
        End Property

        Public Property ColumnWidth() As Object
            Get
                Return moSheet.ColumnWidthOf(Col1)
            End Get
            Set(ByVal value As Object)
                For iCol As Integer = Col1 To Col2
                    moSheet.ColumnWidthOf(iCol) = CDbl(value)
                Next
            End Set
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior() As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders() As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ''' <summary>Points from the sheet's left edge; a column of width w is about 7 * w points wide.</summary>
        Public ReadOnly Property Left() As Double
            Get
                ' Points are estimated at 7 per width unit, and Top at 15 per row; Excel measures
                ' real widths and heights.
                Dim nLeft As Double = 0
                For iCol As Integer = 1 To Col1 - 1
                    nLeft += moSheet.ColumnWidthOf(iCol) * 7
                Next
                Return nLeft
            End Get
        End Property

        Public ReadOnly Property Top() As Double
            Get
                Return (Row1 - 1) * 15.0
            End Get
        End Property

        Public ReadOnly Property Width() As Double
            Get
                Dim nWidth As Double = 0
                For iCol As Integer = Col1 To Col2
                    nWidth += moSheet.ColumnWidthOf(iCol) * 7
                Next
                Return nWidth
            End Get
        End Property

        ''' <summary>
        ''' Across is ignored and the other cells keep their values; Excel merges row by row for
        ''' Across and keeps only the top-left value.
        ''' </summary>
        Public Sub Merge(Optional ByVal Across As Object = Nothing)
            moSheet.Merged.Add(New Range(moSheet, Row1, Col1, Row2, Col2))
        End Sub

        ''' <summary>Makes each column as wide as its longest text.</summary>
        Public Sub AutoFit()
            ' Uses every used row, not only the block's, and one character more than the longest
            ' invariant text; Excel measures the drawn text.
            For iCol As Integer = Col1 To Col2
                Dim iLongest As Integer = 0
                Dim oUsed As Range = moSheet.UsedRange
                For iRow As Integer = oUsed.Row1 To oUsed.Row2
                    iLongest = Math.Max(iLongest, Text(CellValue(iRow, iCol)).Length)
                Next
                If iLongest > 0 Then moSheet.ColumnWidthOf(iCol) = iLongest + 1
            Next
        End Sub

        Public Function AddComment(Optional ByVal Text As Object = Nothing) As Comment
            Dim lKey As Long = CLng(Row1) * 100000 + Col1
            If moSheet.Comments.ContainsKey(lKey) Then Throw New InvalidOperationException("The cell already has a comment.")
            moSheet.Comments(lKey) = New Comment(CStr(Text))
            Return moSheet.Comments(lKey)
        End Function
    End Class

    Public Class Comment
        Friend Sub New(ByVal sText As String)
            Text = sText
        End Sub
        Public ReadOnly Property Text() As String
    End Class

    Public Class Font
        Private ReadOnly moRange As Range
        Friend Sub New(ByVal oRange As Range)
            moRange = oRange
        End Sub
        Public Property Name() As Object
            Get
                Return moRange.Format("Font.Name")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Font.Name") = value
            End Set
        End Property
        Public Property Size() As Object
            Get
                Return moRange.Format("Font.Size")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Font.Size") = value
            End Set
        End Property
        Public Property Bold() As Object
            Get
                Return moRange.Format("Font.Bold")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Font.Bold") = value
            End Set
        End Property
        Public Property Italic() As Object
            Get
                Return moRange.Format("Font.Italic")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Font.Italic") = value
            End Set
        End Property
        Public Property Color() As Object
            Get
                Return moRange.Format("Font.Color")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Font.Color") = value
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly moRange As Range
        Friend Sub New(ByVal oRange As Range)
            moRange = oRange
        End Sub
        Public Property Color() As Object
            Get
                Return moRange.Format("Interior.Color")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Interior.Color") = value
            End Set
        End Property
        Public Property Pattern() As Object
            Get
                Return moRange.Format("Interior.Pattern")
            End Get
            Set(ByVal value As Object)
                moRange.Format("Interior.Pattern") = value
            End Set
        End Property
    End Class

    ''' <summary>The borders of a block: all of them, or one edge by its index.</summary>
    Public Class Borders
        Inherits Border
        ''' <summary>
        ''' Settings on Borders itself go under their own key, so an edge read through Item shows
        ''' none of them; Excel applies them to every edge.
        ''' </summary>
        Friend Sub New(ByVal oRange As Range)
            MyBase.New(oRange, "Border")
        End Sub
        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border(moRange, "Border" & CInt(Index))
            End Get
        End Property
    End Class

    Public Class Border
        Protected ReadOnly moRange As Range
        Private ReadOnly msKey As String
        Friend Sub New(ByVal oRange As Range, ByVal sKey As String)
            moRange = oRange
            msKey = sKey
        End Sub
        Public Property LineStyle() As Object
            Get
                Return moRange.Format(msKey & ".LineStyle")
            End Get
            Set(ByVal value As Object)
                moRange.Format(msKey & ".LineStyle") = value
            End Set
        End Property
        Public Property Weight() As Object
            Get
                Return moRange.Format(msKey & ".Weight")
            End Get
            Set(ByVal value As Object)
                moRange.Format(msKey & ".Weight") = value
            End Set
        End Property
    End Class

    Public Class PageSetup
        Public Property Orientation() As XlPageOrientation = XlPageOrientation.xlPortrait
        Public Property LeftMargin() As Double
        Public Property RightMargin() As Double
        Public Property TopMargin() As Double
        Public Property BottomMargin() As Double
        Public Property LeftHeader() As String = ""
        Public Property CenterHeader() As String = ""
        Public Property RightHeader() As String = ""
        Public Property LeftFooter() As String = ""
        Public Property CenterFooter() As String = ""
        Public Property RightFooter() As String = ""
    End Class

    ''' <summary>The pictures on a sheet.</summary>
    Public Class Shapes
        Private ReadOnly moList As New List(Of Shape)
        ''' <summary>Puts the picture of an existing file on the sheet; LinkToFile and SaveWithDocument are not used.</summary>
        Public Function AddPicture(ByVal Filename As String, ByVal LinkToFile As Integer, ByVal SaveWithDocument As Integer, _
                                   ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            If Not File.Exists(Filename) Then Throw New FileNotFoundException("The picture file can't be found.", Filename)
            Dim oShape As New Shape With {.FileName = Filename, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            moList.Add(oShape)
            Return oShape
        End Function
        Public ReadOnly Property Count() As Integer
            Get
                Return moList.Count
            End Get
        End Property
        ''' <summary>
        ''' Takes only a 1-based number; Excel's Item also accepts a shape's name.
        ''' </summary>
        Public Function Item(ByVal Index As Object) As Shape
            Return moList(CInt(Index) - 1)
        End Function
    End Class

    Public Class Shape
        ''' <summary>The picture's file (the stand-in's own, so a test can read it).</summary>
        Public Property FileName() As String
        Public Property Height() As Single
        Public Property Width() As Single
        Public Property Top() As Single
        Public Property Left() As Single
    End Class

    Public Class HPageBreaks
        Private ReadOnly moList As New List(Of HPageBreak)
        Public Function Add(ByVal Before As Object) As HPageBreak
            Dim oBreak As New HPageBreak(DirectCast(Before, Range))
            moList.Add(oBreak)
            Return oBreak
        End Function
    End Class

    Public Class HPageBreak
        Friend Sub New(ByVal oBefore As Range)
            Location = oBefore
        End Sub
        Public ReadOnly Property Location() As Range
    End Class
End Namespace
