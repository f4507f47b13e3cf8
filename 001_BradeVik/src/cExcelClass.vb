' Drives a Microsoft Excel instance through COM interop to build, format, save, show and print a
' one-sheet report, and moves tabular data between DataSets, arrays, Excel files and tab-separated
' text files. InitExcel starts one shared application with a single-sheet workbook held in the mo*
' fields. The cell writers, formula helpers and Range* formatting properties all act on that
' worksheet, so InitExcel must run before them, either directly or through SendDataToExcel. Page
' header, footer, margins and orientation are stored by write-only properties and take effect only
' when ShowReport or ShowPreview runs. EndExcel releases the COM objects from the innermost
' outward and clears the session so that a later InitExcel starts a new one. FastImport and
' GetVisibleSheetNames open their own short-lived Excel instance, while FastImportUsingOledb reads
' .xls files through the Jet provider without starting Excel.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office
Imports System
Imports System.Data
Imports BradeVik.mGlobal
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.io.File
Imports BradeVik.cFileESystem
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports System.Data.OleDb

''' <summary>
''' An instance owns at most one Excel session at a time. Stored settings such as margins, fonts,
''' export path and the value for AddRange persist across calls, so settings made for one report
''' carry over to the next unless they are set again.
''' </summary>
Public Class cExcelClass

    Public Event ShowStatus(ByRef sStatus As String)

#Region "Constants"
    ''' <summary>
    ''' Alignment codes for DisplayLogo's iLogoAlignment. Any value other than 1 or 2, including 3,
    ''' centres the logo.
    ''' </summary>
    Const miLeftAlign As Integer = 1
    Const miRightAlign As Integer = 2
    Const miCenterAlign As Integer = 3
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Chooses what SendDataToExcel does after writing. SaveOnly and ShowAndSave save to
    ''' ExcelExportPath, ShowOnly and ShowAndSave display the workbook, and SaveOnly also closes
    ''' Excel and ends the session.
    ''' </summary>
    Public Enum EnumExcelExportOptions
        ShowOnly = 1
        SaveOnly = 2
        ShowAndSave = 3
    End Enum

    ''' <summary>
    ''' Values accepted by the RangeFormat property; each one maps to a single number-format string.
    ''' </summary>
    Enum Format
        Numeric_Format = 1
        String_Format = 2
        Date_Format = 3
    End Enum
#End Region

#Region "Structures"

    ''' <summary>
    ''' Element type of moRangeInfo, the per-range record array that AddRange enlarges.
    ''' </summary>
    Private Structure RangeDetails
        Friend oRange As Excel.Range
        Friend oRangeBorderStyle As Excel.Border
        Friend RangeFormat As Byte
        Friend oRnageForeColor As System.Drawing.Color
        Friend oRangeBackColor As System.Drawing.Color
        Friend oRangeAlignment As Byte
        Friend oRangeValue As Object
    End Structure

#End Region

#Region "Class level Varibale declaration"

    Dim msErrorMsg As String
    Dim moException As cException

    ''' <summary>
    ''' Starts with one element from the constructor, because miRangeIndex is 0 at that point.
    ''' AddRange enlarges it by one element per call with ReDim Preserve.
    ''' </summary>
    Dim moRangeInfo() As RangeDetails

    ''' <summary>
    ''' Margins are kept in inches. SetDefaultSettings multiplies them by 72 to get the points that
    ''' PageSetup expects.
    ''' </summary>
    Dim mnLeftMargin As Single
    Dim mnRightMargin As Single
    Dim mnTopMargin As Single
    Dim mnBottomMargin As Single
    Dim miOrientation As Excel.XlPageOrientation

    Dim msSheetNameToget As String

    Dim moSheetTable As DataTable

    Dim mbGetSheetNamesOnly As Boolean

    ''' <summary>
    ''' The shared Excel session. InitExcel fills these five references, every cell and format
    ''' member works on moWorkSheet, and EndExcel releases them from the worksheet outward to the
    ''' application.
    ''' </summary>
    Dim moExcelApp As Excel.Application
    Dim moWorkBook As Excel.Workbook
    Dim moWorkSheet As Excel.Worksheet

    Dim moWorksheets As Excel.Sheets
    Dim moWorkBooks As Excel.Workbooks


    Private moPageSettings As Excel.PageSetup

#End Region

#Region "Class Property Declarations"

    ''' <summary>
    ''' Position bookkeeping. SendDataToExcel(array) sets both counters to its start cell,
    ''' InserPageBreak sets the row, and InserPageBreak reads miCurrentCol to place its break.
    ''' </summary>
    Dim mnCurrentRow As Single
    Dim miCurrentCol As Integer
    Dim msSheetName As String
    Dim msFontName As String
    Dim mbFontBold As Boolean
    Dim mbFontItalic As Boolean
    Dim moRange As Excel.Range
    Dim msFormat As String

    Dim moColor As Color
    Dim mbWrapText As Boolean
    Dim mbDisplayPageNo As Boolean
    ''' <summary>
    ''' Font settings used by PutValueInCell and AddRange. The constructor sets them to 10-point
    ''' Times New Roman, neither bold nor italic.
    ''' </summary>
    Dim mnFontSize As Single
    Dim miRangeIndex As Integer
    Dim moRangeBackColor As Color
    Dim moRangeForeColor As Color

    ''' <summary>
    ''' Value that the next AddRange call writes; it is set through RangeValue.
    ''' </summary>
    Dim moObject As Object
    ''' <summary>
    ''' Page header and footer text and alignment. Only ShowReport applies them to the worksheet's
    ''' PageSetup.
    ''' </summary>
    Dim msPageHeader, msPageFooter As String
    Dim miPageHeaderAlignment As HorizontalAlignment
    Dim miPageFooterAlignment As HorizontalAlignment
    Dim mnPageHeaderFontSize, mnPageFooterFontSize As Single
    Dim msPageHeaderFont, msPageFooterFont As String
    Dim mbPageHeaderBold, mbPageFooterBold As Boolean
    Dim mbPageHeaderItalic, mbPageFooterItalic As Boolean
    Dim miPageFooterStyle As FontStyle
    Dim msExcelFileName As String
    Dim moBorderStyle As Excel.Border
    Dim moBorderPatteren As Excel.Border
    Dim moPapersize As Excel.XlPaperSize

    '----------------

    Dim msHeaderText As String
    Dim miReportHeaderAlignment As Integer
    Dim msReportHeaderFontname As String
    Dim mnReportHeaderFontSize As Single
    Dim mbReportHeaderBold As Boolean
    Dim mbReportHeaderItalic As Boolean

    Dim msReportFooterText As String
    Dim miReportFooterAlignment As Integer
    Dim msReportFooterFontName As String
    Dim mnReportFooterFontSize As Single
    Dim mbReportFooterBold As Boolean
    Dim mbReportFooterItalic As Boolean



    'Increment Variables
    Dim i, j As Integer
    ''' <summary>
    ''' Guard that makes InitExcel run its setup once per session. EndExcel clears it so that the
    ''' next InitExcel creates a new Excel instance.
    ''' </summary>
    Dim mbExcelInitialized As Boolean
#End Region

#Region "Property and Event Procedures"

    ''' <summary>
    ''' Error handler used by every member. It is created in the constructor and not replaced
    ''' afterwards.
    ''' </summary>
    Public ReadOnly Property Exception() As cException
        Get
            Return moException
        End Get
    End Property

    ''' <summary>
    ''' Filled by GetVisibleSheetNames with one row per visible sheet, in a single "TableName"
    ''' column. It stays Nothing until that call succeeds.
    ''' </summary>
    Public ReadOnly Property SheetNamesTable() As DataTable
        Get
            Return moSheetTable
        End Get
    End Property

    ''' <summary>
    ''' Read only by FastImportUsingOledb. In VB an unset string compares equal to "", so leaving it
    ''' unset lets that method pick the sheet itself.
    ''' </summary>
    Public WriteOnly Property SheetNameToGet() As String
        Set(ByVal Value As String)
            msSheetNameToget = Value
        End Set
    End Property


    Public WriteOnly Property GetSheetNamesonly() As Boolean
        Set(ByVal Value As Boolean)
            mbGetSheetNamesOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the live session objects so callers can make changes this class does not wrap. The
    ''' references become unusable after EndExcel releases them.
    ''' </summary>
    Public ReadOnly Property ExcelObject() As Excel.Application
        Get
            Return moExcelApp
        End Get
    End Property

    Public ReadOnly Property ExcelWorksheet() As Excel.Worksheet
        Get
            Return moWorkSheet
        End Get
    End Property

#End Region

#Region "Function To Initialize Excel"

    ''' <summary>
    ''' Returns True when the session is ready, including when it was already initialized. On
    ''' failure it returns False and sets ErrorMessage, which gets a pointer to the log when the
    ''' handler writes one.
    ''' </summary>
    Public Function InitExcel() As Boolean
        Dim oThread As Threading.Thread
        Dim mCurrentCulture As System.Globalization.CultureInfo
        Try
            If mbExcelInitialized = False Then
                oThread = Threading.Thread.CurrentThread
                mCurrentCulture = oThread.CurrentCulture
                oThread.CurrentCulture = mCurrentCulture
                ' The culture is switched to en-US right after the application is created and is
                ' not restored. The calling thread therefore keeps en-US number and date
                ' formatting from here on.
                moExcelApp = New Excel.Application
                oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                ' Alerts are turned off before the sheet deletion below, because Worksheet.Delete
                ' otherwise asks the user to confirm. This also keeps the later SaveAs and Close
                ' calls from prompting.
                moExcelApp.DisplayAlerts = False
                moWorkBooks = moExcelApp.Workbooks
                ' Adds a blank workbook. Its starting number of sheets comes from the user's Excel
                ' options, which is why the loop below trims it.
                moWorkBook = moExcelApp.Workbooks.Add()
                moWorksheets = moWorkBook.Sheets
                Dim iSheetCnt As Integer = moWorksheets.Count
                ' Deletes sheets from the last one back, re-reading Count after each delete, until
                ' one remains; a workbook must keep at least one sheet. With three sheets, sheet 3
                ' and then sheet 2 are deleted, and sheet 1 becomes moWorkSheet.
                Do While iSheetCnt > 1
                    moWorkSheet = moWorksheets.Item(iSheetCnt)
                    moWorkSheet.Delete()
                    iSheetCnt = moWorksheets.Count
                Loop
                ' iSheetCnt is 1 here, so moWorkSheet ends as the first and only sheet of the new
                ' workbook.
                moWorkSheet = moWorksheets.Item(iSheetCnt)
                mbExcelInitialized = True
            End If

            InitExcel = True

        Catch err As Exception
            InitExcel = False
            msErrorMsg = "Error occurred in initializing excel"
            If moException.WriteToLog = True Then
                msErrorMsg &= " See log file for details"
            End If
            moException.HandleException(err)
        End Try
    End Function

#End Region

#Region "Function To Release the Objects"

    ''' <summary>
    ''' Releases the session's COM references in the order worksheet, sheets, workbook, workbooks,
    ''' application. ReleaseObject sets each field to Nothing. EndExcel does not call Quit itself;
    ''' the SaveOnly path of SendDataToExcel quits before calling it.
    ''' </summary>
    Public Sub EndExcel()

        Try
            If moExcelApp Is Nothing Then

            Else

                moExcelApp.DisplayAlerts = False

                If Not (moWorkSheet Is Nothing) Then ReleaseObject(moWorkSheet)
                If Not (moWorksheets Is Nothing) Then ReleaseObject(moWorksheets)
                If Not (moWorkBook Is Nothing) Then ReleaseObject(moWorkBook)
                If Not (moWorkBooks Is Nothing) Then ReleaseObject(moWorkBooks)

                If Not (moExcelApp Is Nothing) Then ReleaseObject(moExcelApp)

                ' Clearing the flag makes the next InitExcel create a new application instead of
                ' treating the released references as a live session.
                mbExcelInitialized = False
            End If

        Catch err As Exception
            moException.HandleException(err)
        End Try
        ' Runs outside the Try, so wrappers left unreferenced by intermediate expressions such as
        ' moWorkSheet.PageSetup can be reclaimed even when a release failed.
        System.GC.Collect()

    End Sub


#End Region

    ''' <summary>
    ''' Writes the stored page header and footer into the worksheet's PageSetup and then displays
    ''' Excel through ShowExcel. It needs an initialized session, because it reads moWorkSheet
    ''' directly.
    ''' </summary>
    Public Sub ShowReport()

        Dim oGlobal As cGlobalGen
        Dim Cnt As Integer
        Dim ReportText As String
        Try

            ReportText = """"
            oGlobal = New cGlobalGen

            For Cnt = 1 To moRangeInfo.Length - 1
            Next

            Select Case miPageFooterStyle
                Case FontStyle.Bold
                    miPageFooterStyle = FontStyle.Bold
                Case FontStyle.Italic
                    miPageFooterStyle = FontStyle.Italic
                Case FontStyle.Regular
                    miPageFooterStyle = FontStyle.Regular
            End Select

            ' Only the one header slot that matches the alignment is filled. The default value of
            ' HorizontalAlignment is Left (0), so a header set without PageHeaderAlignment goes to
            ' the left header.
            Select Case miPageHeaderAlignment
                Case HorizontalAlignment.Center
                    moWorkSheet.PageSetup.CenterHeader = msPageHeader
                Case HorizontalAlignment.Left
                    moWorkSheet.PageSetup.LeftHeader = (msPageHeader)
                Case HorizontalAlignment.Right
                    moWorkSheet.PageSetup.RightHeader = msPageHeader
            End Select

            ' The footer follows the same rule: its alignment picks exactly one of the three
            ' footer slots.
            Select Case miPageFooterAlignment
                Case HorizontalAlignment.Center
                    moWorkSheet.PageSetup.CenterFooter = (msPageFooter)
                Case HorizontalAlignment.Left
                    moWorkSheet.PageSetup.LeftFooter = (msPageFooter)
                Case HorizontalAlignment.Right
                    moWorkSheet.PageSetup.RightFooter = (msPageFooter)
            End Select

            ShowExcel()

        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and sets ErrorMessage to "Excel not initialized" when there is no session.
    ''' With ShowPrintPreview set, it opens the print preview instead of maximizing the window.
    ''' </summary>
    Public Function ShowExcel() As Boolean

        Try
            If Not (moExcelApp Is Nothing) Then
                If mbShowPrintPreview = False Then
                    moExcelApp.Visible = True
                    moExcelApp.WindowState = Excel.XlWindowState.xlMaximized
                    ShowExcel = True
                Else
                    moExcelApp.Visible = True
                    ' Previews every sheet of the active workbook, not only moWorkSheet.
                    ' ShowPreview is the single-sheet variant that also applies margins and
                    ' orientation.
                    moExcelApp.Sheets.PrintPreview()

                    ShowExcel = True
                End If
            Else
                ShowExcel = False
                msErrorMsg = "Excel not initialized"
            End If

            System.GC.Collect()


        Catch err As Exception
            ShowExcel = False
            moException.ShowMessage = True
            moException.HandleException(err)


        End Try
    End Function

#Region "Function for Sending data to Excel"

    ''' <summary>
    ''' Writes one value to one cell, using the class-wide wrap setting and font size. The cell
    ''' reference is released in Finally, so it is also released after an error.
    ''' </summary>
    Public Sub PutValueInCell(ByVal nRowIndex As Single, ByVal iColumnIndex As Integer, ByVal vCellValue As Object)
        Dim oRange As Excel.Range = Nothing
        Try
            oRange = moWorkSheet.Cells(nRowIndex, iColumnIndex)
            oRange.Merge()
            oRange.WrapText = mbWrapText
            oRange.Value = vCellValue
            oRange.Font.Size = mnFontSize

        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oRange)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the rectangle between the two corners, writes sCellValue into it and centres it
    ''' horizontally. The value is written after Merge, so the merged area shows it as one cell.
    ''' </summary>
    Public Sub MergeCells(ByVal nStartRow As Single, ByVal iStartCol As Integer, ByVal nEndRow As Single, ByVal iEndCol As Integer, ByVal sCellValue As Object)
        Dim oRange As Excel.Range = Nothing
        Try
            oRange = moWorkSheet.Range(moWorkSheet.Cells(nStartRow, iStartCol), moWorkSheet.Cells(nEndRow, iEndCol))
            oRange.Merge()
            oRange.Value = sCellValue
            oRange.WrapText = mbWrapText
            oRange.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oRange)
        End Try
    End Sub

    ''' <summary>
    ''' Merges without writing a value. Cells that already hold content are subject to Excel's merge
    ''' rule, which keeps only the upper-left value.
    ''' </summary>
    Public Sub MergeCells(ByVal nStartRow As Single, ByVal iStartCol As Integer, ByVal nEndRow As Single, ByVal iEndCol As Integer)
        Dim oRange As Excel.Range = Nothing
        Try
            oRange = moWorkSheet.Range(moWorkSheet.Cells(nStartRow, iStartCol), moWorkSheet.Cells(nEndRow, iEndCol))
            oRange.Merge()
            oRange.WrapText = mbWrapText
        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oRange)
        End Try
    End Sub

    ''' <summary>
    ''' Excel's AddComment fails when the cell already has a comment. That error goes to the
    ''' handler, and the existing comment stays.
    ''' </summary>
    Public Sub AddCommentToCell(ByVal nRowIndex As Single, ByVal iColIndex As Integer, ByVal sComment As String)
        Dim oRange As Excel.Range = Nothing
        Try
            oRange = moWorkSheet.Cells(nRowIndex, iColIndex)
            oRange.AddComment(sComment)

        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oRange)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts an image sized in inches, merges a block of rows under it starting at column 1, and
    ''' places the image in that block. iCurrentRow is advanced past the block so the caller can
    ''' keep writing below the logo.
    ''' </summary>
    Public Sub DisplayLogo(ByVal nLogoHeight As Single, ByVal nLogoWidth As Single, ByVal sLogoFilePath As String, ByVal iLogoAlignment As Integer, _
                            ByRef iCurrentRow As Integer, Optional ByVal iEndColIndex As Integer = 0)
        Dim iNewImgIndex As Integer
        Dim iPixelPerInch As Integer
        iPixelPerInch = GetDefaultPixelPerInch()
        ' The logo is inserted from sLogoFilePath (not linked, saved with the workbook: msoFalse,
        ' msoTrue). Shapes is 1-based, so Count then indexes it. There is no Try here, so a missing
        ' file reaches the caller.
        moWorkSheet.Shapes.AddPicture(sLogoFilePath, 0, -1, 0, 0, nLogoWidth * 72, nLogoHeight * 72)
        iNewImgIndex = moWorkSheet.Shapes.Count
        ' Number of extra rows the block spans, computed from the logo height in points divided by
        ' 12.5. With 72 points per inch, a 1-inch logo gives CInt(72 / 12.5) = CInt(5.76) = 6, so
        ' rows iCurrentRow to iCurrentRow + 6 are merged.
        Dim iEndCellNo As Integer = CInt(nLogoHeight * iPixelPerInch / 12.5)
        Dim ioRange As Microsoft.Office.Interop.Excel.Range

        ' iEndColIndex is an Integer, so comparing it with Nothing compares it with 0. The default
        ' 0 makes the block run to column 10 (J).
        If Not iEndColIndex = Nothing Then
            ioRange = moWorkSheet.Range(moWorkSheet.Cells(iCurrentRow, 1), moWorkSheet.Cells(iCurrentRow + iEndCellNo, iEndColIndex))
        Else
            ioRange = moWorkSheet.Range(moWorkSheet.Cells(iCurrentRow, 1), moWorkSheet.Cells(iCurrentRow + iEndCellNo, 10))
        End If
        ' The row counter moves to one row past the merged block; in the 1-inch example it grows
        ' by 7.
        iCurrentRow = iCurrentRow + iEndCellNo + 1
        ioRange.Merge()

        ' Height and width are set again in points after insertion, which fixes the final size
        ' that the placement below depends on.
        moWorkSheet.Shapes.Item(iNewImgIndex).Height = nLogoHeight * 72
        moWorkSheet.Shapes.Item(iNewImgIndex).Width = nLogoWidth * 72


        moWorkSheet.Shapes.Item(iNewImgIndex).Top = ioRange.Top

        If iLogoAlignment = miLeftAlign Then    '1 for Left alignment 
            moWorkSheet.Shapes.Item(iNewImgIndex).Left = ioRange.Left
        ElseIf iLogoAlignment = miRightAlign Then
            ' Right and centre placement use only the block's width, because the block starts at
            ' column 1, where its left edge is the sheet's left edge. For a 400-point block and a
            ' 144-point logo, right alignment sets Left to 256 and centre sets it to 128.
            moWorkSheet.Shapes.Item(iNewImgIndex).Left = ioRange.Width - moWorkSheet.Shapes.Item(iNewImgIndex).Width
        Else
            moWorkSheet.Shapes.Item(iNewImgIndex).Left = ioRange.Width / 2 - moWorkSheet.Shapes.Item(iNewImgIndex).Width / 2
        End If

    End Sub

    ''' <summary>
    ''' Writes a zero-based two-dimensional array in a single assignment, to a target rectangle
    ''' sized from the array's upper bounds. An array with bounds (2, 3) written at row 5, column 2
    ''' fills B5:E7. There is no Try, so errors reach the caller.
    ''' </summary>
    Public Sub SendDataToExcel(ByVal oArray As Object, ByVal nStartRowIndex As Single, ByVal iStartColIndex As Integer)
        Dim iRowEndIndex As Integer
        Dim iColEndIndex As Integer
        Dim oRangeUsed As Excel.Range


        miCurrentCol = iStartColIndex
        mnCurrentRow = nStartRowIndex

        iRowEndIndex = oArray.GetUpperBound(0)
        iColEndIndex = oArray.GetUpperBound(1)

        oRangeUsed = moWorkSheet.Range(moWorkSheet.Cells(nStartRowIndex, iStartColIndex), moWorkSheet.Cells(mnCurrentRow + iRowEndIndex, miCurrentCol + iColEndIndex))
        oRangeUsed.Value2 = oArray

        ' UsedRange.Rows.Count is the number of used rows. It equals the last used row number only
        ' when the used area starts at row 1.
        miLastRowNo = moWorkSheet.UsedRange.Rows.Count


    End Sub

    ''' <summary>
    ''' Opens the session through ValidateSendToExcel, then writes each table of the DataSet below
    ''' the previous one. Options add a header row, text formatting for string columns and
    ''' auto-fitted columns. At the end it saves, shows or closes according to uExportOption, and it
    ''' returns False with ErrorMessage set on any failure.
    ''' </summary>
    Public Function SendDataToExcel(ByVal oDataSet As DataSet, ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, _
       Optional ByVal uExportOption As EnumExcelExportOptions = EnumExcelExportOptions.ShowOnly, _
       Optional ByVal bPrintColumnName As Boolean = False, Optional ByVal bColumnAutoFit As Boolean = False, _
       Optional ByVal bApplyDataType As Boolean = False) As Boolean

        Dim oDataTable As DataTable
        Dim arrData(,) As Object
        Dim i, j As Integer

        Dim arrColFormats() As Integer
        Dim oRangeUsed As Excel.Range
        Dim oColRangeUsed As Excel.Range
        Dim iMaxColCount As Integer
        Dim iCurrentTableRowIndex, iMaxIndex, iIndex, iColIndex As Integer
        Dim iCount As Integer
        Dim sIndex As String
        Dim sCalcString As String = ""
        Dim iStringLen As Integer
        ' Letters used to build the end column reference. iColIndex is 0-based here, so 0 gives
        ' "A" and 26 starts the two-letter "AA".
        Dim sAlphabets As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim iAlphabetCnt As Integer = sAlphabets.Length

        Try
            SendDataToExcel = ValidateSendToExcel(uExportOption)

            If SendDataToExcel Then
                ' Tables are processed in DataSet order, and each block starts where the previous
                ' one left off.
                For Each oDataTable In oDataSet.Tables   'For looping for each table in dataset
                    ' Because VB array bounds are inclusive, ReDim with Rows.Count and
                    ' Columns.Count gives one spare row and one spare column. The spare row holds
                    ' the last data row when a header is printed and is blank otherwise.
                    ReDim arrData(oDataTable.Rows.Count, oDataTable.Columns.Count)

                    iCurrentTableRowIndex = 0

                    ReDim arrColFormats(iMaxColCount)

                    ' Header cells are the column names padded with five trailing spaces.
                    If bPrintColumnName Then
                        For j = 0 To oDataTable.Columns.Count - 1
                            arrData(iCurrentTableRowIndex, j) = "" & oDataTable.Columns(j).ColumnName & Strings.Space(5)
                        Next
                        iCurrentTableRowIndex = iCurrentTableRowIndex + 1
                    End If

                    ' Collects the 1-based positions of String columns so that they can be
                    ' formatted as text before any values arrive.
                    If bApplyDataType Then
                        For j = 0 To oDataTable.Columns.Count - 1
                            If oDataTable.Columns(j).DataType.ToString = "System.String" Then
                                ReDim Preserve arrColFormats(iMaxColCount)
                                arrColFormats(iMaxColCount) = j + 1
                                iMaxColCount = iMaxColCount + 1
                            End If
                        Next
                    End If

                    For iCount = 0 To oDataTable.Rows.Count - 1
                        For j = 0 To oDataTable.Columns.Count - 1
                            ' Each cell value is concatenated to a string, so DBNull becomes an
                            ' empty string and numbers and dates are sent in their text form.
                            arrData(iCurrentTableRowIndex, j) = "" & oDataTable.Rows(iCount).ItemArray(j)
                        Next

                        iCurrentTableRowIndex = iCurrentTableRowIndex + 1
                    Next

                    ' The end column counts from the start column: iColIndex is the 0-based
                    ' index of the spare column after the data.
                    iColIndex = iStartColIndex + oDataTable.Columns.Count - 1
                    ' From index 26 upward a first letter is prefixed: 26 gives "A" + "A" = "AA",
                    ' and 52 gives "B" + "A" = "BA". This two-letter form reaches up to "ZZ".
                    If iColIndex >= iAlphabetCnt Then
                        sCalcString = sAlphabets.Substring((iColIndex \ iAlphabetCnt) - 1, 1)
                    End If

                    sCalcString = sCalcString & sAlphabets.Substring(iColIndex Mod iAlphabetCnt, 1)
                    ' The range matches arrData in size, the spare row and column included. For
                    ' example, start row 2 and start column 3 with 3 rows and 4 columns gives
                    ' "C2:G5", which is 4 rows by 5 columns.
                    sIndex = String.Format(Chr(64 + iStartColIndex) & iStartRowIndex & ":{0}{1}", sCalcString, (oDataTable.Rows.Count + iStartRowIndex))

                    ' The text format "@" must be set before the values are written. Applied
                    ' afterwards, it would not undo conversions Excel has already made, such as
                    ' "007" turned into 7.
                    If bApplyDataType Then
                        If arrColFormats.Length > 0 Then
                            ' Columns(n) on this range counts from the range's own first column,
                            ' which matches the 1-based positions stored in arrColFormats.
                            oRangeUsed = moWorkSheet.Range(sIndex).Columns
                            iMaxIndex = oRangeUsed.Count

                            For iMaxColCount = 0 To arrColFormats.Length - 1
                                oColRangeUsed = DirectCast(oRangeUsed.Columns(arrColFormats(iMaxColCount)), Excel.Range)
                                oColRangeUsed.NumberFormat = "@"
                                ReleaseObject(oColRangeUsed)
                            Next

                            ReleaseObject(oRangeUsed)
                        End If
                    End If

                    ' The whole block, spare row and column included, is written in one call. The
                    ' spare cells are written empty, so anything already in the column after the
                    ' data is cleared.
                    moWorkSheet.Range(sIndex).Value2 = arrData
                    arrData = Nothing
                    sCalcString = ""

                    ' Moves the start row past this table plus one blank row. With 3 rows starting
                    ' at row 2 and no header, the block is rows 2 to 5 (row 5 blank) and the next
                    ' table starts at row 6. With a header, rows 2 to 5 are all filled and the
                    ' next table starts at row 7, leaving row 6 blank.
                    iStartRowIndex = iStartRowIndex + oDataTable.Rows.Count + 1

                    If bPrintColumnName Then
                        iStartRowIndex = iStartRowIndex + 1
                    End If
                Next

                ' Auto-fit runs once, after all tables are written, over every column of the used
                ' range, so the widths account for all tables together.
                If bColumnAutoFit Then
                    oRangeUsed = moWorkSheet.UsedRange.Columns
                    iMaxIndex = oRangeUsed.Count

                    For iIndex = 1 To iMaxIndex
                        oColRangeUsed = DirectCast(oRangeUsed.Columns(iIndex), Excel.Range)
                        oColRangeUsed.AutoFit()
                        ReleaseObject(oColRangeUsed)
                    Next

                    ReleaseObject(oRangeUsed)
                End If

                miLastRowNo = moWorkSheet.UsedRange.Rows.Count
                oDataSet = Nothing

                ' ValidateSendToExcel has already refused an existing file unless OverwriteFile
                ' was set and the file is not read-only. Deleting here therefore only replaces a
                ' file the caller allowed to be overwritten.
                If uExportOption = EnumExcelExportOptions.SaveOnly Or uExportOption = EnumExcelExportOptions.ShowAndSave Then
                    If System.IO.File.Exists(msExcelExportPath) Then
                        System.IO.File.Delete(msExcelExportPath)
                    End If

                    moWorkSheet.SaveAs(msExcelExportPath)
                End If

                ' With ShowPrintPreview set, nothing is displayed here; the caller has to call
                ' ShowExcel or ShowPreview to see the result.
                If uExportOption = EnumExcelExportOptions.ShowAndSave Or _
           uExportOption = EnumExcelExportOptions.ShowOnly Then
                    If Not mbShowPrintPreview Then
                        ShowExcel()
                    End If
                ElseIf uExportOption = EnumExcelExportOptions.SaveOnly Then
                    ' SaveOnly closes the workbook, quits the application and ends the interop
                    ' session right after saving, so further worksheet calls need a new InitExcel.
                    moWorkBook.Close(False)
                    moExcelApp.Quit()
                    EndExcel()
                End If
            End If

        Catch err As Exception
            SendDataToExcel = False
            msErrorMsg = "Error occurred in SendDataToExcel"
            If moException.WriteToLog = True Then
                msErrorMsg &= " See log file for details"
            End If
            moException.HandleException(err)
        End Try

    End Function

    ''' <summary>
    ''' Adds a horizontal page break before the cell one row below nCurrentRowIndex, so the given
    ''' row ends its page. The column comes from miCurrentCol, which the constructor sets to 1 and
    ''' SendDataToExcel(array) updates. There is no Try, so errors reach the caller.
    ''' </summary>
    Public Sub InserPageBreak(ByVal nCurrentRowIndex As Single)
        Dim oPageBreak As Excel.HPageBreak
        mnCurrentRow = nCurrentRowIndex

        Dim oRange As Excel.Range = moWorkSheet.Cells(mnCurrentRow + 1, miCurrentCol)
        oPageBreak = moWorkSheet.HPageBreaks.Add(oRange)

    End Sub

    ''' <summary>
    ''' Writes the value stored through RangeValue into a rectangle, using the class font name,
    ''' size, bold and italic settings and centring it horizontally. RangeValue must be set first,
    ''' and each call writes the same stored value until it is changed.
    ''' </summary>
    Public Sub AddRange(ByVal nStartRow As Single, ByVal iStartCol As Integer, ByVal nEndRow As Single, ByVal iEndCol As Integer)
        Dim oRange As Excel.Range = Nothing
        Try
            miRangeIndex = miRangeIndex + 1
            ReDim Preserve moRangeInfo(miRangeIndex)
            oRange = moWorkSheet.Range(moWorkSheet.Cells(nStartRow, iStartCol), moWorkSheet.Cells(nEndRow, iEndCol))
            oRange.Font.Name = msFontName
            oRange.Font.Italic = mbFontItalic
            oRange.Font.Size = mnFontSize
            oRange.Font.Bold = mbFontBold
            oRange.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            oRange.Value = moObject
        Catch err As Exception
            moException.HandleException(err)
        Finally
            ReleaseObject(oRange)
        End Try
    End Sub

#End Region

#Region "Function to make column bold"

    ''' <summary>
    ''' Puts a SUM formula for the rectangle into the result cell and returns the value Excel
    ''' computes there. Column letters come from Chr(64 + column), so columns must be 1 to 26; rows
    ''' 2 to 5 of column 3 give "=Sum(C2:C5)". After an error the handler runs and the function
    ''' returns 0.
    ''' </summary>
    Public Function CalculateSumValue(ByVal iStartRowOfRange As Integer, ByVal iStartColOfRange As Integer, ByVal iEndRowOfRange As Integer, ByVal iEndColOfRange As Integer, _
        ByVal iResultRowIndex As Integer, ByVal iResultColIndex As Integer) As Double
        Dim dResult As Double
        Dim oRange As Excel.Range = Nothing
        Dim oResultRange As Excel.Range = Nothing
        Try

            Dim sEndChar, sStartChar As String
            oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowOfRange, iStartColOfRange), moWorkSheet.Cells(iEndRowOfRange, iEndColOfRange))
            oResultRange = moWorkSheet.Cells(iResultRowIndex, iResultColIndex)
            sStartChar = Chr(64 + iStartColOfRange)
            sEndChar = Chr(64 + iEndColOfRange)

            oResultRange.Formula = "=Sum(" & sStartChar & iStartRowOfRange & ":" & sEndChar & iEndRowOfRange & ")"

            dResult = CType(oResultRange.Value, Double)
            CalculateSumValue = dResult
        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oResultRange)
            ReleaseObject(oRange)
        End Try
    End Function

    ''' <summary>
    ''' Works like CalculateSumValue but with AVERAGE; columns 2 to 4 of row 7 give
    ''' "=AVERAGE(B7:D7)". Its handler calls HandleException without setting ShowMessage first.
    ''' </summary>
    Public Function CalculateAvgValue(ByVal iStartRowOfRange As Integer, ByVal iStartColOfRange As Integer, ByVal iEndRowOfRange As Integer, ByVal iEndColOfRange As Integer, _
       ByVal iResultRowIndex As Integer, ByVal iResultColIndex As Integer) As Double
        Dim dResult As Double
        Dim oRange As Excel.Range = Nothing
        Dim oResultRange As Excel.Range = Nothing
        Try

            Dim sEndChar, sStartChar As String
            oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowOfRange, iStartColOfRange), moWorkSheet.Cells(iEndRowOfRange, iEndColOfRange))
            oResultRange = moWorkSheet.Cells(iResultRowIndex, iResultColIndex)
            sStartChar = Chr(64 + iStartColOfRange)
            sEndChar = Chr(64 + iEndColOfRange)

            oResultRange.Formula = "=AVERAGE(" & sStartChar & iStartRowOfRange & ":" & sEndChar & iEndRowOfRange & ")"

            dResult = CType(oResultRange.Value, Double)
            CalculateAvgValue = dResult
        Catch err As Exception

            moException.HandleException(err)
        Finally
            ReleaseObject(oResultRange)
            ReleaseObject(oRange)
        End Try
    End Function

#End Region

#Region "Property for Column width and line style"
    ''' <summary>
    ''' Sets the width of every column the rectangle spans; the row arguments only help form the
    ''' range. Excel measures ColumnWidth in characters of the standard font.
    ''' </summary>
    Public Sub ColumnWidth(ByVal nStartRow As Single, ByVal iStartCol As Integer, ByVal nEndRow As Single, ByVal iEndCol As Integer, ByVal iColumnWidth As Integer)
        Dim oRange As Excel.Range
        Try
            oRange = moWorkSheet.Range(moWorkSheet.Cells(nStartRow, iStartCol), moWorkSheet.Cells(nEndRow, iEndCol))
            oRange.ColumnWidth = iColumnWidth
        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        End Try
    End Sub

#End Region

#Region "Exporting data to Excel"

    ''' <summary>
    ''' Writes a zero-based two-dimensional array as tab-separated lines, appending when the file
    ''' exists and creating it otherwise. Row 0 is written first as the header. Data rows then start
    ''' at array row iStartRowIndex - 1, so a value of 2 continues right after the header, and 1 or
    ''' less writes only the header. Each line ends with a tab.
    ''' </summary>
    Public Sub FastExport(ByVal sFileNameWithPath As String, ByVal oArray As Object, ByVal iStartRowIndex As Integer)

        Dim iRowCnt As Integer        'Loops to insert rows
        Dim iColCnt As Integer       'Loops to insert columns
        Dim fs As FileStream
        Dim w As StreamWriter
        Dim sTempLine As String = ""
        Dim bIsOpen As Boolean = False
        Dim bIsFileExists As Boolean = False
        Try
            bIsOpen = False
            bIsFileExists = False


            bIsFileExists = System.IO.File.Exists(sFileNameWithPath)

            ' When appending, the header line is written again, so each call adds its own header
            ' block to the file.
            If bIsFileExists = True Then
                fs = System.IO.File.Open(sFileNameWithPath, FileMode.Append, FileAccess.Write)
            Else
                'Create a file to write to.
                fs = System.IO.File.Open(sFileNameWithPath, FileMode.Create, FileAccess.Write)
            End If
            w = New StreamWriter(fs)
            bIsOpen = True
            ' Row 0 of the array is taken as the header line.
            For iColCnt = 0 To oArray.GetUpperBound(1)

                sTempLine = sTempLine & oArray(0, iColCnt).ToString & vbTab
            Next
            w.WriteLine(sTempLine)
            sTempLine = ""
            iStartRowIndex = iStartRowIndex - 1
            If iStartRowIndex >= 1 Then
                For iRowCnt = iStartRowIndex To oArray.GetUpperBound(0)
                    sTempLine = ""
                    For iColCnt = 0 To oArray.GetUpperBound(1)
                        sTempLine = sTempLine & oArray(iRowCnt, iColCnt).ToString & vbTab
                    Next
                    w.WriteLine(sTempLine)
                Next
            End If

        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)

        Finally
            ' Closing the writer flushes buffered text to the file. bIsOpen prevents Close from
            ' running when the file was never opened.
            If bIsOpen = True Then
                w.Close()
                fs.Close()
                bIsOpen = False
            End If

            w = Nothing
            fs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same append-or-create file handling as the array overload. The header line is the
    ''' column names, and data rows start at the 0-based iStartRowIndex. A negative start writes
    ''' only the header and returns False. Any other start returns True, even when it lies past the
    ''' last row and no data rows are written. DBNull values become empty fields through ToString.
    ''' </summary>
    Public Function FastExport(ByVal sFileNameWithPath As String, ByVal oDataTable As DataTable, ByVal iStartRowIndex As Integer) As Boolean

        Dim Cnt As Integer        'Loops to insert columns
        Dim iRowCnt As Integer       'Loops to insert rows
        Dim iColCnt As Integer       'Loops to insert columns
        Dim fs As FileStream
        Dim w As StreamWriter
        Dim sTempLine As String = ""
        Dim bIsOpen As Boolean = False
        Dim bIsFileExists As Boolean = False
        Dim oDataRow As DataRow
        Dim bStatus As Boolean = False
        Try
            bIsOpen = False
            bIsFileExists = False


            bIsFileExists = System.IO.File.Exists(sFileNameWithPath)

            If bIsFileExists = True Then
                fs = System.IO.File.Open(sFileNameWithPath, FileMode.Append, FileAccess.Write)
            Else
                'Create a file to write to.
                fs = System.IO.File.Open(sFileNameWithPath, FileMode.Create, FileAccess.Write)
            End If
            w = New StreamWriter(fs)
            bIsOpen = True

            'To Export Column Header
            For Cnt = 0 To oDataTable.Columns.Count - 1
                sTempLine = sTempLine & oDataTable.Columns(Cnt).ToString & vbTab
            Next
            w.WriteLine(sTempLine)
            sTempLine = ""

            If iStartRowIndex >= 0 Then

                ' Rows are written in table order, so a start of 0 writes the whole table.
                For iRowCnt = iStartRowIndex To oDataTable.Rows.Count - 1
                    oDataRow = oDataTable.Rows(iRowCnt)
                    sTempLine = ""
                    For iColCnt = 0 To oDataTable.Columns.Count - 1
                        sTempLine = sTempLine & oDataRow(iColCnt).ToString & vbTab
                    Next
                    w.WriteLine(sTempLine)
                Next
                bStatus = True
            Else
                bStatus = False
            End If

        Catch err As Exception
            bStatus = False
            msErrorMsg = "Error Ocurred while Exporting"
            moException.ShowMessage = True
            moException.HandleException(err)

        Finally
            If bIsOpen = True Then
                w.Close()
                fs.Close()
                bIsOpen = False
            End If

            w = Nothing
            fs = Nothing
            ' The result is assigned in Finally, so the function returns bStatus on both the
            ' normal path and the error path.
            FastExport = bStatus
        End Try
    End Function


    ' For importing the Dataset instead of only a datatable

    Public Function FastImport(ByVal sFileNameWithPath As String, ByRef oDataSet As DataSet, Optional ByVal iSheetNo As Integer = 1, Optional ByVal iStartRowNo As Long = 1, Optional ByVal iEndRowNo As Long = 0, Optional ByVal iStartColumnNo As Integer = 1, Optional ByVal iEndColumnNo As Integer = 0) As Boolean

        ' FastImport reads a rectangle from one sheet through a separate, short-lived Excel
        ' instance, leaving the shared session untouched. Row and column numbers are 1-based, and
        ' an end of 0 means the used range's row or column count. On success oDataSet is replaced
        ' by a new DataSet holding one table of string columns. It returns False with ErrorMessage
        ' set when the file is missing or cannot be read.
        Dim m_xl As Microsoft.Office.Interop.Excel.Application
        Dim m_wb As Microsoft.Office.Interop.Excel.Workbook
        Dim m_wsh As Microsoft.Office.Interop.Excel.Worksheet
        Dim iRowCntr As Integer
        Dim iColCntr As Integer
        Dim oDataTable As DataTable
        Dim oDataRow As DataRow
        Dim arrData(,) As Object
        Dim oCulture As CultureInfo
        Dim oThread As Threading.Thread
        Dim bStatus As Boolean
        Try
            oThread = Threading.Thread.CurrentThread
            oCulture = oThread.CurrentCulture
            bStatus = True
            If System.IO.File.Exists(sFileNameWithPath) Then
                oThread.CurrentCulture = oCulture
                oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

                m_xl = New Excel.Application

                m_xl.DisplayAlerts = False
                m_wb = m_xl.Workbooks.Open(sFileNameWithPath)
                ' iSheetNo is the 1-based position of the sheet in the workbook's Sheets
                ' collection.
                m_wsh = m_wb.Sheets(iSheetNo)

                ' Comparing a Long with Nothing compares it with 0, so only the default value
                ' triggers the used-range count. That count equals the last row number only when
                ' the used area begins at row 1.
                If iEndRowNo = Nothing Then
                    iEndRowNo = m_wsh.UsedRange.Rows.Count
                End If

                If iEndColumnNo = Nothing Then
                    iEndColumnNo = m_wsh.UsedRange.Columns.Count
                End If

                ' For a multi-cell range, Value returns a 1-based array, which is why the loops
                ' below start at 1.
                arrData = m_wsh.Range(m_wsh.Cells(iStartRowNo, iStartColumnNo), m_wsh.Cells(iEndRowNo, iEndColumnNo)).Value
                m_wsh = Nothing
                ' The workbook is closed and Excel is quit before the table is built, so the Excel
                ' process is not held open while the rows are copied.
                m_wb.Close()
                m_wb = Nothing
                m_xl.Quit()
                m_xl = Nothing
                System.GC.Collect()        'Very important for cleaning RCW map

            Else
                bStatus = False
                msErrorMsg = "File Not Found " & sFileNameWithPath
            End If

            If bStatus = True Then
                If arrData.GetUpperBound(1) > 0 Then
                    oDataTable = New DataTable

                    ' Empty column names are accepted; the DataTable names the columns Column1,
                    ' Column2 and so on.
                    For iColCntr = 1 To arrData.GetUpperBound(1)
                        oDataTable.Columns.Add("", Type.GetType("System.String"))
                    Next

                    For iRowCntr = 1 To arrData.GetUpperBound(0)
                        oDataRow = oDataTable.NewRow

                        For iColCntr = 1 To arrData.GetUpperBound(1)
                            ' Array column c goes to table column c - 1, because DataRow items are
                            ' 0-based.
                            oDataRow((iColCntr - 1)) = arrData(iRowCntr, iColCntr)
                        Next

                        oDataTable.Rows.Add(oDataRow)
                    Next

                    oDataSet = New DataSet
                    oDataSet.Tables.Add(oDataTable)
                Else
                    bStatus = False
                    msErrorMsg = "Specified data not found in excel file"
                End If
            End If

            oThread = Nothing
            oCulture = Nothing

        Catch err As Exception
            bStatus = False
            msErrorMsg = "Error occurred in FastImport"

            If moException.WriteToLog = True Then
                msErrorMsg &= vbNewLine & "See log file for details"
            End If

            moException.HandleException(err)

        Finally
            oDataRow = Nothing
            oDataTable = Nothing
            arrData = Nothing
            FastImport = bStatus
        End Try
    End Function

    ''' <summary>
    ''' Reads an .xls workbook through the Jet 4.0 OLE DB provider, without starting Excel, into a
    ''' new DataSet whose table is named "XLDATA". SheetNameToGet selects the sheet; when it is
    ''' empty, a table is picked from the provider's list. Returns True only when data was filled.
    ''' </summary>
    Public Function FastImportUsingOledb(ByVal sFileNameWithPath As String, ByRef oDataset As DataSet) As Boolean
        Dim bStatus As Boolean = False
        Dim oda As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim cn As OleDbConnection = Nothing
        Dim dt As DataTable = Nothing
        cmd = Nothing
        oda = Nothing
        Try
            Dim strConn As String
            Dim arrSheets() As String, iCount As Integer

            If File.Exists(sFileNameWithPath) Then
                ' The comparison is case-sensitive. Only the exact ".xls" extension is read; any
                ' other file leaves oDataset as it was and returns False.
                If Path.GetExtension(sFileNameWithPath) = ".xls" Then
                    strConn = ""
                    ' With Excel 8.0 and no HDR setting, Jet treats the first row of the sheet as
                    ' column names.
                    strConn = "Provider=Microsoft.Jet.Oledb.4.0;Data Source='" & sFileNameWithPath & "'; " & "Extended Properties=Excel 8.0;"
                    cn = New OleDbConnection(strConn)
                    cn.Open()
                    dt = New DataTable
                    ' The schema table lists worksheets and named ranges in its TABLE_NAME column.
                    ' Jet names worksheets with a trailing "$", as in "Sheet1$", so SheetNameToGet
                    ' needs that form to address a sheet.
                    dt = cn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)

                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then
                            If Not msSheetNameToget = "" Then
                                ' Closing brackets are removed so the name stays inside the
                                ' bracketed identifier.
                                cmd = New OleDbCommand("SELECT * FROM [" & msSheetNameToget.Replace("]", "") & "]", cn)
                            Else
                                ' One entry per schema row, kept in the order the provider returns
                                ' them.
                                ReDim arrSheets(dt.Rows.Count - 1)
                                iCount = 0
                                For Each dr As DataRow In dt.Rows
                                    arrSheets(iCount) = dr("Table_Name").ToString
                                    iCount += 1
                                Next
                                ' With more than one entry the second-to-last one is read;
                                ' otherwise the only one is. For entries "A$", "B$", "C$", the
                                ' query reads "B$".
                                If iCount > 1 Then
                                    cmd = New OleDbCommand("Select * from [" & arrSheets(iCount - 2) & "]", cn)
                                Else

                                    cmd = New OleDbCommand("Select * from [" & arrSheets(iCount - 1) & "]", cn)
                                End If
                            End If

                            oda = New OleDbDataAdapter
                            oda.SelectCommand = cmd
                            oDataset = New DataSet
                            oda.Fill(oDataset, "XLDATA")
                            cn.Close()
                            bStatus = True
                        End If
                    End If
                End If
            End If
        Catch err As Exception
            bStatus = False
            moException.HandleException(err)
        Finally
            oda = Nothing
            cmd = Nothing
            cn = Nothing
            FastImportUsingOledb = bStatus
        End Try

    End Function

#End Region

#Region "Function to get column No from Column Refernce"

    ''' <summary>
    ''' Converts a one- or two-letter column reference, in any case and with surrounding spaces, to
    ''' its 1-based number: "c" gives 3 and "AB" gives 1 * 26 + 2 = 28. Empty input, longer
    ''' references and characters other than letters give 0.
    ''' </summary>
    Public Function GetExcelColNo(ByVal sColumnRef As String) As Integer


        Dim sTestStr As String
        Dim sFirstChar As String
        Dim iFirst As Integer
        Dim sSecondChar As String
        Dim iSecond As Integer

        Dim iColOut As Integer

        Try
            iColOut = 0
            sTestStr = Trim(sColumnRef)
            sTestStr = LCase(sTestStr)

            If Len(sTestStr) = 1 Then
                iColOut = InStr("abcdefghijklmnopqrstuvwxyz", sTestStr)
            ElseIf Len(sTestStr) = 2 Then

                sFirstChar = Mid(sTestStr, 1, 1)
                iFirst = InStr("abcdefghijklmnopqrstuvwxyz", sFirstChar)

                If iFirst > 0 Then
                    sSecondChar = Mid(sTestStr, 2, 1)
                    iSecond = InStr("abcdefghijklmnopqrstuvwxyz", sSecondChar)

                    If iSecond > 0 Then
                        ' The first letter counts whole runs of 26, so "ZZ" gives 26 * 26 + 26 =
                        ' 702, the highest two-letter number.
                        iColOut = ((iFirst * 26) + iSecond)
                    End If
                End If
            End If

            GetExcelColNo = iColOut

        Catch err As Exception
            moException.HandleException(err)

        End Try
    End Function
#End Region

#Region "Printing the report"

    ''' <summary>
    ''' Prints every sheet of the active workbook with Excel's current print settings. Margins and
    ''' orientation are applied only by ShowPreview, not here.
    ''' </summary>
    Public Function PrintExcelReport() As Boolean
        Try
            PrintExcelReport = True
            If Not (moExcelApp Is Nothing) Then
                moExcelApp.Sheets.PrintOut()
            End If

        Catch err As Exception
            PrintExcelReport = False

            moException.HandleException(err)
        End Try
    End Function

#End Region

#Region "Function for get Instance in Modeless forms"
    ''' <summary>
    ''' Applies the stored orientation, margins and sheet name through SetDefaultSettings, makes
    ''' Excel visible and previews moWorkSheet alone. A failure inside SetDefaultSettings is handled
    ''' there, and the preview still opens.
    ''' </summary>
    Public Function ShowPreview() As Boolean
        Try
            SetDefaultSettings()
            moExcelApp.Visible = True
            moWorkSheet.PrintPreview()
            ShowPreview = True

        Catch ex As Exception
            ShowPreview = False
            moException.HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens the file in a separate Excel instance and stores the names of its visible worksheets
    ''' in SheetNamesTable. Hidden and very hidden sheets are skipped, and chart sheets are not part
    ''' of the Worksheets collection. Returns False with ErrorMessage set when the file is missing
    ''' or cannot be read.
    ''' </summary>
    Public Function GetVisibleSheetNames(ByVal sFileNameWithPath As String) As Boolean

        Dim m_xl As Microsoft.Office.Interop.Excel.Application
        Dim m_wb As Microsoft.Office.Interop.Excel.Workbook
        Dim m_wsh As Microsoft.Office.Interop.Excel.Worksheet

        Dim oSheets As Microsoft.Office.Interop.Excel.Worksheets

        Dim oDataRow As DataRow = Nothing
        Dim oSheetTable As DataTable
        Dim bStatus As Boolean = False
        Dim oCulture As CultureInfo
        Dim oThread As Threading.Thread

        Try

            oSheetTable = New DataTable
            oSheetTable.Columns.Add("TableName")

            oThread = Threading.Thread.CurrentThread
            oCulture = oThread.CurrentCulture


            If System.IO.File.Exists(sFileNameWithPath) Then
                oThread.CurrentCulture = oCulture
                oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                m_xl = New Excel.Application
                m_wb = m_xl.Workbooks.Open(sFileNameWithPath)
                m_xl.DisplayAlerts = False

                For Each m_wsh In m_wb.Worksheets
                    If m_wsh.Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                        oDataRow = oSheetTable.NewRow
                        oDataRow("TableName") = m_wsh.Name
                        oSheetTable.Rows.Add(oDataRow)
                        oDataRow = Nothing
                    End If
                Next

                ' The shared table is replaced only after all sheets have been read, so after a
                ' failure SheetNamesTable keeps its earlier value.
                moSheetTable = oSheetTable
                bStatus = True
                oSheets = Nothing
                m_wb.Close()
                m_wb = Nothing
                m_xl.Quit()
                m_xl = Nothing
                System.GC.Collect()        'Very important for cleaning RCW map
            Else
                bStatus = False
                msErrorMsg = "File Not Found " & sFileNameWithPath
            End If

            oThread = Nothing
            oCulture = Nothing

        Catch err As Exception
            bStatus = False
            msErrorMsg = "Error occurred in GetVisibleSheetNames"

            If moException.WriteToLog = True Then
                msErrorMsg &= vbNewLine & "See log file for details"
            End If

            moException.HandleException(err)

        Finally
            oSheets = Nothing
            m_wb = Nothing
            m_xl = Nothing
            System.GC.Collect()
            oSheetTable = Nothing
            GetVisibleSheetNames = bStatus
        End Try

    End Function

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Creates the error handler and sets the defaults: 0.75-inch left and right margins, 1-inch
    ''' top and bottom margins, portrait orientation, 10-point Times New Roman, sheet name "Sheet1",
    ''' and row and column counters at 1. Excel is not started here; that happens in InitExcel.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        moException = New cException

        ' miRangeIndex is still 0, so moRangeInfo starts with a single element at index 0.
        ReDim moRangeInfo(miRangeIndex)

        mnRightMargin = 0.75
        mnTopMargin = 1
        mnBottomMargin = 1
        mnLeftMargin = 0.75
        miOrientation = Excel.XlPageOrientation.xlPortrait
        msFontName = "Times New Roman"
        mbFontBold = False
        mbFontItalic = False
        mnFontSize = 10
        msSheetName = "Sheet1"
        moColor = Color.Black
        mnCurrentRow = 1
        miCurrentCol = 1


    End Sub
#End Region

#Region " Private Functions and Procedures "

    ''' <summary>
    ''' Converts the inch margins to points at 72 per inch, so the default 0.75 inch becomes 54
    ''' points and 1 inch becomes 72. It also sets the orientation and renames the sheet. Excel
    ''' rejects sheet names longer than 31 characters or containing characters such as / or ?, and
    ''' that error goes to the handler.
    ''' </summary>
    Private Sub SetDefaultSettings()
        Dim oPageSetUp As Excel.PageSetup = Nothing
        Try
            ' Holding PageSetup in a local variable lets Finally release its wrapper.
            oPageSetUp = moWorkSheet.PageSetup
            With oPageSetUp
                .Orientation = miOrientation
                .LeftMargin = mnLeftMargin * 72
                .RightMargin = mnRightMargin * 72
                .TopMargin = mnTopMargin * 72
                .BottomMargin = mnBottomMargin * 72
            End With
            With moWorkSheet
                .Name = msSheetName
            End With
        Catch err As Exception
            moException.ShowMessage = True
            moException.HandleException(err)
        Finally
            ReleaseObject(oPageSetUp)
        End Try
    End Sub

#Region "Function to ValidateExportToExcel"
    ''' <summary>
    ''' Starts the session through InitExcel, then for SaveOnly and ShowAndSave checks the export
    ''' path. It fails when the path is empty, when the file exists and OverwriteFile is not set, or
    ''' when the existing file is read-only, and each failure sets ErrorMessage. Excel is started
    ''' even when the path check then fails.
    ''' </summary>
    Private Function ValidateSendToExcel(ByVal uExportOption As EnumExcelExportOptions) As Boolean
        Try
            Dim bSaveAs As Boolean

            ValidateSendToExcel = True

            If uExportOption = EnumExcelExportOptions.SaveOnly Or _
                uExportOption = EnumExcelExportOptions.ShowAndSave Then
                bSaveAs = True
            Else
                bSaveAs = False
            End If
            ValidateSendToExcel = InitExcel()
            If ValidateSendToExcel Then
                If bSaveAs = True And msExcelExportPath = "" Then
                    ValidateSendToExcel = False
                    msErrorMsg = "Export file path not set"
                End If
            End If
            If ValidateSendToExcel Then
                If bSaveAs = True And System.IO.File.Exists(msExcelExportPath) Then
                    If Not mbOverWriteFile Then
                        ValidateSendToExcel = False
                        msErrorMsg = "'" & msExcelExportPath & "' Alreadys exists"
                    Else
                        ' The test masks out the ReadOnly bit alone, so other attributes such as
                        ' Archive do not block saving.
                        If ((System.IO.File.GetAttributes(msExcelExportPath) And _
                        System.IO.FileAttributes.ReadOnly) <> 0) Then
                            msErrorMsg = "Please check attributes of '" & msExcelExportPath & "'"
                            ValidateSendToExcel = False
                        End If

                    End If
                End If
            End If
        Catch err As Exception
            ValidateSendToExcel = False
            msErrorMsg = "Error occurred in ValidateSendToExcel"
            If moException.WriteToLog = True Then
                msErrorMsg &= " See log file for details"
            End If
            moException.HandleException(err)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Decrements the COM wrapper's reference count with Marshal.ReleaseComObject. Because the
    ''' parameter is ByRef, it then sets the caller's variable to Nothing, which is how EndExcel
    ''' leaves its fields empty. A failed release is handled, and the variable is still cleared.
    ''' </summary>
    Private Sub ReleaseObject(ByRef oExcelObject As Object)
        Try

            System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcelObject)
        Catch err As Exception
            moException.HandleException(err)

        Finally
            oExcelObject = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the number of points in one inch as Excel reports it, stored as an Integer. It needs
    ''' a running session because it calls moExcelApp. DisplayLogo uses it to turn the logo height
    ''' into a row count.
    ''' </summary>
    Private Function GetDefaultPixelPerInch() As Integer
        Dim iPixelPerInch As Integer = 0
        'By default an inch = 72 points
        Dim iPTPerInch As Integer = moExcelApp.InchesToPoints(1)
        iPixelPerInch = iPTPerInch
        Return iPixelPerInch
    End Function

#End Region

#Region "Properties for Page Settings"

    ''' <summary>
    ''' Holds the last message set by a failing member. Successful calls do not clear it, so check
    ''' return values before reading it.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return msErrorMsg
        End Get
    End Property

    Public WriteOnly Property SheetName() As String
        Set(ByVal Value As String)
            msSheetName = Value
        End Set
    End Property

    ''' <summary>
    ''' Margins are given in inches; SetDefaultSettings converts them when ShowPreview runs.
    ''' </summary>
    Public WriteOnly Property LeftMargine() As Single
        Set(ByVal Value As Single)
            mnLeftMargin = Value
        End Set
    End Property

    Public WriteOnly Property RightMargine() As Single
        Set(ByVal Value As Single)
            mnRightMargin = Value
        End Set
    End Property

    Public WriteOnly Property TopMargine() As Single
        Set(ByVal Value As Single)
            mnTopMargin = Value
        End Set
    End Property

    Public WriteOnly Property BottomMargine() As Single
        Set(ByVal Value As Single)
            mnBottomMargin = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the mGlobal orientation to Excel's; any other value leaves the stored orientation
    ''' unchanged. Only ShowPreview applies it, through SetDefaultSettings.
    ''' </summary>
    Public WriteOnly Property Orientation() As Orientation
        Set(ByVal Value As Orientation)
            Select Case Value
                Case mGlobal.Orientation.xlLandscape
                    miOrientation = Excel.XlPageOrientation.xlLandscape
                Case mGlobal.Orientation.xlPortrait
                    miOrientation = Excel.XlPageOrientation.xlPortrait
            End Select
        End Set
    End Property

#End Region

#Region "Properties for Styles"
    ''' <summary>
    ''' Stored until it is replaced; each AddRange call writes this value.
    ''' </summary>
    Public WriteOnly Property RangeValue() As Object
        Set(ByVal Value As Object)
            moObject = Value
        End Set
    End Property

    ''' <summary>
    ''' "@" is the text format and "#0.00" shows two decimals. Values outside the Format enum leave
    ''' msFormat unchanged.
    ''' </summary>
    Public WriteOnly Property RangeFormat() As Integer
        Set(ByVal Value As Integer)
            Select Case Value
                Case Format.String_Format
                    msFormat = "@"
                Case Format.Numeric_Format
                    msFormat = "#0.00"
                Case Format.Date_Format
                    msFormat = DateString
            End Select
        End Set
    End Property

#End Region

#Region "Properties for Report header and footer"

    ''' <summary>
    ''' ShowReport writes this text into the header slot chosen by PageHeaderAlignment.
    ''' </summary>
    Public WriteOnly Property PageHeader() As String
        Set(ByVal Value As String)
            msPageHeader = Value
        End Set
    End Property

    Public WriteOnly Property PageHeaderAlignment() As HorizontalAlignment
        Set(ByVal Value As HorizontalAlignment)
            miPageHeaderAlignment = Value
        End Set
    End Property

    Public WriteOnly Property PageFooter() As String
        Set(ByVal Value As String)
            msPageFooter = Value
        End Set
    End Property

    Public WriteOnly Property PageFooterAlignment() As HorizontalAlignment
        Set(ByVal Value As HorizontalAlignment)
            miPageFooterAlignment = Value
        End Set
    End Property

    Public WriteOnly Property PageHeaderFontSize() As Single
        Set(ByVal Value As Single)
            mnPageHeaderFontSize = Value
        End Set
    End Property

    Public WriteOnly Property PageHeaderFontName() As String
        Set(ByVal Value As String)
            msPageHeaderFont = Value
        End Set
    End Property

    ''' <summary>
    ''' CBool turns any non-zero FontStyle into True, so only FontStyle.Regular (0) gives False. The
    ''' same holds for the other three FontStyle setters below.
    ''' </summary>
    Public WriteOnly Property PageHeaderFontBold() As FontStyle
        Set(ByVal Value As FontStyle)
            mbPageHeaderBold = CBool(Value)
        End Set
    End Property

    Public WriteOnly Property PageHeaderFontItalic() As FontStyle
        Set(ByVal Value As FontStyle)
            mbPageHeaderItalic = CBool(Value)
        End Set
    End Property

    Public WriteOnly Property PageFooterFontSize() As Single
        Set(ByVal Value As Single)
            mnPageFooterFontSize = Value
        End Set
    End Property

    Public WriteOnly Property PageFooterFontName() As String
        Set(ByVal Value As String)
            msPageFooterFont = Value
        End Set
    End Property

    Public WriteOnly Property PageFooterFontBold() As FontStyle
        Set(ByVal Value As FontStyle)
            mbPageFooterBold = CBool(Value)
        End Set
    End Property

    Public WriteOnly Property PageFooterFontItalic() As FontStyle
        Set(ByVal Value As FontStyle)
            mbPageFooterItalic = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same application as ExcelObject; XlsWorkbook is the workbook that InitExcel
    ''' added.
    ''' </summary>
    Public ReadOnly Property XlsApp() As Excel.Application
        Get
            Return moExcelApp
        End Get
    End Property

    Public ReadOnly Property XlsWorkbook() As Excel.Workbook
        Get
            Return moWorkBook
        End Get
    End Property

    Public WriteOnly Property XlsAppFilename() As String
        Set(ByVal Value As String)
            msExcelFileName = Value
        End Set
    End Property

    Public WriteOnly Property PaperSize() As Integer
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public WriteOnly Property DisplayPageNo() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplayPageNo = Value
        End Set
    End Property

#End Region

#Region "Properties for Report Header "

    Public WriteOnly Property ReportHeaderText() As String
        Set(ByVal Value As String)
            msHeaderText = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeaderAlignment() As Integer
        Set(ByVal Value As Integer)
            miReportHeaderAlignment = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeaderFontname() As String
        Set(ByVal Value As String)
            msReportHeaderFontname = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeaderFontSize() As Single
        Set(ByVal Value As Single)
            mnReportHeaderFontSize = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeaderBold() As Boolean
        Set(ByVal Value As Boolean)
            mbReportHeaderBold = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeaderItalic() As Boolean
        Set(ByVal Value As Boolean)
            mbReportHeaderItalic = Value
        End Set
    End Property

#End Region

#Region "Properties for Report footer "

    Public WriteOnly Property ReportFooterText() As String
        Set(ByVal Value As String)
            msReportFooterText = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooterAlignment() As Integer
        Set(ByVal Value As Integer)
            miReportFooterAlignment = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooterFontname() As String
        Set(ByVal Value As String)
            msReportFooterFontName = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooterFontsize() As Single
        Set(ByVal Value As Single)
            mnReportFooterFontSize = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooterBold() As Boolean
        Set(ByVal Value As Boolean)
            mbReportFooterBold = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooterItalic() As Boolean
        Set(ByVal Value As Boolean)
            mbReportFooterItalic = Value
        End Set
    End Property

#End Region

#Region "Propeties for MS-OFFICE"

    ''' <summary>
    ''' Updated only by the SendDataToExcel overloads, from UsedRange.Rows.Count, and 0 until one of
    ''' them runs.
    ''' </summary>
    Public ReadOnly Property LastRowNo() As Integer
        Get
            Return miLastRowNo
        End Get
    End Property

    Public ReadOnly Property LastColumnNo() As Integer
        Get
            Return miLastColumnno
        End Get
    End Property

    Public WriteOnly Property CurrentSheetNo() As Integer
        Set(ByVal Value As Integer)
            miCurrentSheetNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by ValidateSendToExcel. Without it, an existing export file blocks SaveOnly and
    ''' ShowAndSave.
    ''' </summary>
    Public WriteOnly Property OverwriteFile() As Boolean
        Set(ByVal Value As Boolean)
            mbOverWriteFile = Value
        End Set
    End Property

    Public WriteOnly Property MacroProperty() As String
        Set(ByVal Value As String)
            msMacroProperty = Value
        End Set
    End Property


    Private miLastRowNo, miLastColumnno, miCurrentSheetNo As Integer
    Private mbOverWriteFile As Boolean
    Private msMacroProperty As String


#End Region

#Region "Properties for PageHeader "

    Private msExcelExportPath As String
    ''' <summary>
    ''' Full file path used by SaveOnly and ShowAndSave. It must be set before those exports, or
    ''' validation fails with "Export file path not set".
    ''' </summary>
    Public WriteOnly Property ExcelExportPath() As String
        Set(ByVal Value As String)
            msExcelExportPath = Value
        End Set
    End Property

    Private mbShowPrintPreview As Boolean
    ''' <summary>
    ''' Makes ShowExcel open the print preview and stops SendDataToExcel from showing Excel on its
    ''' own.
    ''' </summary>
    Public WriteOnly Property ShowPrintPreview() As Boolean
        Set(ByVal Value As Boolean)
            mbShowPrintPreview = Value
        End Set
    End Property

#End Region

#Region "Properties for Font"
    ''' <summary>
    ''' Default property, so obj(row, col) = True bolds a cell. Like the other Range* properties, it
    ''' builds a rectangle when either end index is larger than its start and otherwise uses the
    ''' single start cell: (1, 1, 1, 3) gives A1:C1, while (3, 2) with the default ends 1, 1 gives
    ''' only B3.
    ''' </summary>
    Default Public WriteOnly Property RangeBold(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Boolean
        Set(ByVal Value As Boolean)
            Dim oRange As Excel.Range
            Try
                ' Only one end has to exceed its start. (5, 2, 3, 4) builds the range from B5 to
                ' D3, which Excel treats as B3:D5.
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.Font.Bold = Value
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.Font.Bold = Value
                End If

            Catch err As Exception
                moException.HandleException(err)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same range rule as RangeBold and passes the font name to Excel unchanged; errors
    ''' are handled with ShowMessage set.
    ''' </summary>
    Public WriteOnly Property RangeFontName(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As String
        Set(ByVal sValue As String)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.Font.Name = sValue
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.Font.Name = sValue
                End If


            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Font size is in points; the range rule is the same as in RangeBold.
    ''' </summary>
    Public WriteOnly Property RangeFontSize(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Single
        Set(ByVal nValue As Single)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.Font.Size = nValue
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.Font.Size = nValue
                End If

            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property

    Public WriteOnly Property RangeItalic(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Boolean
        Set(ByVal bValue As Boolean)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.Font.Italic = bValue
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.Font.Italic = bValue
                End If

            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property


#End Region

#Region "Properties for WrapText and MulitLine"
    ''' <summary>
    ''' Sets wrapping for a single cell or a rectangle, following the same range rule as RangeBold.
    ''' </summary>
    Public WriteOnly Property RangeWrapText(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Boolean
        Set(ByVal bValue As Boolean)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.WrapText = bValue
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.WrapText = bValue
                End If

            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property

#End Region


    ''' <summary>
    ''' ColorTranslator.ToOle turns the .NET color into the BGR-ordered OLE value Excel expects, so
    ''' Color.Red becomes 255.
    ''' </summary>
    Public WriteOnly Property RangeForeColor(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Color
        Set(ByVal value As Color)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.Cells.Font.Color = System.Drawing.ColorTranslator.ToOle(value)
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.Cells.Font.Color = System.Drawing.ColorTranslator.ToOle(value)
                End If

            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Fills the cell interior with the converted color; Color.Blue becomes 16711680
    ''' (&amp;HFF0000). There is no Try, so an Excel error reaches the caller.
    ''' </summary>
    Public WriteOnly Property RangeBackColor(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As Color
        Set(ByVal value As Color)
            Dim oRange As Excel.Range
            If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                oRange.Cells.Interior.Color = System.Drawing.ColorTranslator.ToOle(value)
            Else
                oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                oRange.Cells.Interior.Color = System.Drawing.ColorTranslator.ToOle(value)
            End If
        End Set
    End Property



    ''' <summary>
    ''' Sets the line style of every border in the range's Borders collection at once. Values
    ''' outside the listed styles leave the borders unchanged, and there is no Try, so errors reach
    ''' the caller.
    ''' </summary>
    Public WriteOnly Property RangeBorderStyle(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeBorderStyle
        Set(ByVal value As RangeBorderStyle)
            Dim oRange As Excel.Range
            If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
            Else
                oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
            End If

            Select Case value
                Case mGlobal.RangeBorderStyle.xlDash
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlDash
                Case mGlobal.RangeBorderStyle.xlContinuous
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                Case mGlobal.RangeBorderStyle.xlDot
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlDot
                Case mGlobal.RangeBorderStyle.xlDashDot
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlDashDot
                Case mGlobal.RangeBorderStyle.xlDouble
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlDouble
                Case mGlobal.RangeBorderStyle.xlSlantDastDot
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlSlantDashDot
                Case mGlobal.RangeBorderStyle.xlDashDotDot
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlDashDotDot
                Case mGlobal.RangeBorderStyle.xlStyleNone
                    ' xlStyleNone maps to xlLineStyleNone, which removes the borders.
                    oRange.Cells.Borders.LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Sets the line style of a single border edge, chosen by oExcelBorder, with the same mapping
    ''' as RangeBorderStyle.
    ''' </summary>
    Private Sub SetRangeBorderStyle(ByRef oRange As Excel.Range, ByVal oExcelBorder As Excel.XlBordersIndex, ByRef oRangeBorderStyle As RangeBorderStyle)

        Select Case oRangeBorderStyle
            Case mGlobal.RangeBorderStyle.xlDash
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlDash
            Case mGlobal.RangeBorderStyle.xlContinuous
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlContinuous
            Case mGlobal.RangeBorderStyle.xlDot
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlDot
            Case mGlobal.RangeBorderStyle.xlDashDot
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlDashDot
            Case mGlobal.RangeBorderStyle.xlDouble
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlDouble
            Case mGlobal.RangeBorderStyle.xlSlantDastDot
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlSlantDashDot
            Case mGlobal.RangeBorderStyle.xlDashDotDot
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlDashDotDot
            Case mGlobal.RangeBorderStyle.xlStyleNone
                oRange.Cells.Borders(oExcelBorder).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        End Select

    End Sub

    ''' <summary>
    ''' Sets the weight of a single border edge, chosen by oExcelBorder, from the mGlobal weight
    ''' value.
    ''' </summary>
    Private Sub SetRangeBorderWeight(ByRef oRange As Excel.Range, ByVal oExcelBorder As Excel.XlBordersIndex, ByVal oRangeBorderWeight As RangeBorderWeight)

        Select Case oRangeBorderWeight
            Case mGlobal.RangeBorderWeight.xlHairline
                oRange.Cells.Borders(oExcelBorder).Weight = mGlobal.RangeBorderWeight.xlHairline
            Case mGlobal.RangeBorderWeight.xlMedium
                oRange.Cells.Borders(oExcelBorder).Weight = mGlobal.RangeBorderWeight.xlMedium
            Case mGlobal.RangeBorderWeight.xlThin
                oRange.Cells.Borders(oExcelBorder).Weight = mGlobal.RangeBorderWeight.xlThin
            Case mGlobal.RangeBorderWeight.xlThick
                oRange.Cells.Borders(oExcelBorder).Weight = mGlobal.RangeBorderWeight.xlThick

        End Select
    End Sub

    ''' <summary>
    ''' Sets the chosen edge or inside line to medium weight; nothing else about that border is set
    ''' here. There is no Try, so errors reach the caller.
    ''' </summary>
    Public WriteOnly Property RangeBorderIndex(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeBorderIndex
        Set(ByVal value As RangeBorderIndex)
            Dim oRange As Excel.Range
            If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
            Else
                oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
            End If

            Select Case value
                Case mGlobal.RangeBorderIndex.xlEdgeTop
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlEdgeTop)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlEdgeBottom
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlEdgeLeft
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlEdgeLeft)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlEdgeRight
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlEdgeRight)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlDiagonalDown
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlDiagonalDown)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlDiagonalUp
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlDiagonalUp)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlInsideHorizontal
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
                Case mGlobal.RangeBorderIndex.xlInsideVertical
                    With oRange.Cells.Borders(Excel.XlBordersIndex.xlInsideVertical)
                        .Weight = Excel.XlBorderWeight.xlMedium
                    End With
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Sets the weight of all borders of the range at once, mapping each mGlobal weight to Excel's;
    ''' values outside the listed four change nothing.
    ''' </summary>
    Public WriteOnly Property RangeBorderWeight(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeBorderWeight
        Set(ByVal value As RangeBorderWeight)
            Dim oRange As Excel.Range
            If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
            Else
                oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
            End If

            Select Case value
                Case mGlobal.RangeBorderWeight.xlHairline
                    oRange.Cells.Borders.Weight = Excel.XlBorderWeight.xlHairline
                Case mGlobal.RangeBorderWeight.xlMedium
                    oRange.Cells.Borders.Weight = Excel.XlBorderWeight.xlMedium
                Case mGlobal.RangeBorderWeight.xlThin
                    oRange.Cells.Borders.Weight = Excel.XlBorderWeight.xlThin
                Case mGlobal.RangeBorderWeight.xlThick
                    oRange.Cells.Borders.Weight = Excel.XlBorderWeight.xlThick

            End Select
        End Set
    End Property
    ''' <summary>
    ''' Sets the cells' interior fill pattern through Interior.Pattern, not their borders, mapping
    ''' each mGlobal pattern one-to-one onto Excel's XlPattern.
    ''' </summary>
    Public WriteOnly Property RangeBorderPattern(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeBorderPattern
        Set(ByVal value As RangeBorderPattern)
            Dim oRange As Excel.Range
            If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
            Else
                oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
            End If

            Select Case value
                Case mGlobal.RangeBorderPattern.xlPatternAutomatic
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternAutomatic
                Case mGlobal.RangeBorderPattern.xlPatternChecker
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternChecker
                Case mGlobal.RangeBorderPattern.xlPatternCrissCross
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternCrissCross
                Case mGlobal.RangeBorderPattern.xlPatternDown
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternDown
                Case mGlobal.RangeBorderPattern.xlPatternGray16
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGray16
                Case mGlobal.RangeBorderPattern.xlPatternGray25
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGray25
                Case mGlobal.RangeBorderPattern.xlPatternGray50
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGray50
                Case mGlobal.RangeBorderPattern.xlPatternGray75
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGray75
                Case mGlobal.RangeBorderPattern.xlPatternGray8
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGray8
                Case mGlobal.RangeBorderPattern.xlPatternGrid
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternGrid
                Case mGlobal.RangeBorderPattern.xlPatternHorizontal
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternHorizontal
                Case mGlobal.RangeBorderPattern.xlPatternLightDown
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternLightDown
                Case mGlobal.RangeBorderPattern.xlPatternLightHorizontal
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternLightHorizontal
                Case mGlobal.RangeBorderPattern.xlPatternLightUp
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternLightUp
                Case mGlobal.RangeBorderPattern.xlPatternLightVertical
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternLightVertical
                Case mGlobal.RangeBorderPattern.xlPatternNone
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternNone
                Case mGlobal.RangeBorderPattern.xlPatternSemiGray75
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternSemiGray75
                Case mGlobal.RangeBorderPattern.xlPatternSolid
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternSolid
                Case mGlobal.RangeBorderPattern.xlPatternUp
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternUp
                Case mGlobal.RangeBorderPattern.xlPatternVertical
                    oRange.Cells.Interior.Pattern = Excel.XlPattern.xlPatternVertical

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Only the three listed values change the alignment; any other value leaves it as it was.
    ''' </summary>
    Public WriteOnly Property RangeHzAlignment(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeHzAlignment
        Set(ByVal Value As RangeHzAlignment)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                End If
                Select Case Value
                    Case mGlobal.RangeHzAlignment.xlHzCenter
                        oRange.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                    Case mGlobal.RangeHzAlignment.xlHzLeft
                        oRange.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                    Case mGlobal.RangeHzAlignment.xlHzRight
                        oRange.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
                End Select

            Catch err As Exception
                moException.HandleException(err)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only the three listed values change the vertical alignment; any other value leaves it as it
    ''' was.
    ''' </summary>
    Public WriteOnly Property RangeVrAlignment(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As RangeVrAlignment
        Set(ByVal Value As RangeVrAlignment)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                End If

                Select Case Value
                    Case mGlobal.RangeVrAlignment.xlVrCenter
                        oRange.Cells.VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                    Case mGlobal.RangeVrAlignment.xlVrBottom
                        oRange.Cells.VerticalAlignment = Excel.XlVAlign.xlVAlignBottom
                    Case mGlobal.RangeVrAlignment.xlVrTop
                        oRange.Cells.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                End Select

            Catch err As Exception
                moException.HandleException(err)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Passes an Excel number-format string unchanged, for example "#,##0.00", or "@" for text.
    ''' </summary>
    Public WriteOnly Property RangeNumericFormat(ByVal iStartRowIndex As Integer, ByVal iStartColIndex As Integer, Optional ByVal iEndRowIndex As Integer = 1, Optional ByVal iEndColIndex As Integer = 1) As String
        Set(ByVal sValue As String)
            Dim oRange As Excel.Range
            Try
                If (iEndRowIndex > iStartRowIndex) Or (iEndColIndex > iStartColIndex) Then
                    oRange = moWorkSheet.Range(moWorkSheet.Cells(iStartRowIndex, iStartColIndex), moWorkSheet.Cells(iEndRowIndex, iEndColIndex))
                    oRange.NumberFormat = sValue

                Else
                    oRange = moWorkSheet.Cells(iStartRowIndex, iStartColIndex)
                    oRange.NumberFormat = sValue

                End If
            Catch err As Exception
                moException.ShowMessage = True
                moException.HandleException(err)
            End Try
        End Set
    End Property

End Class
