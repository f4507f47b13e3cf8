Imports System.Drawing
Imports System.IO

''' <summary>The Excel jobs, run on the Excel stand-in under stubs/.</summary>
Public Class ExcelHostTests

    ''' <summary>
    ''' Builds a table with an Integer "Code" column and a String "Name" column and adds one row per
    ''' name, with codes counted from 1; for example, NewTable("Second", "Gamma") gives the single
    ''' row (1, "Gamma"). With no names, the table has columns but no rows.
    ''' </summary>
    Private Shared Function NewTable(ByVal sName As String, ByVal ParamArray asNames() As String) As DataTable
        Dim dt As New DataTable(sName)
        dt.Columns.Add("Code", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        For i As Integer = 0 To asNames.Length - 1
            dt.Rows.Add(i + 1, asNames(i))
        Next
        Return dt
    End Function

    <Fact>
    Public Sub CellsMergesAndFormulas()
        UiThread.Run(
            Sub()
                Dim oExcel As New cExcelClass
                Assert.True(oExcel.InitExcel())
                Assert.False(oExcel.XlsApp.DisplayAlerts)
                Assert.Same(oExcel.ExcelWorksheet, oExcel.XlsWorkbook.Worksheets(1))
                ' These four calls fill the block of rows 1-2 and columns 1-2 with 10, 20, 30 and
                ' 40, which the two checks below add up.
                oExcel.PutValueInCell(1, 1, 10)
                oExcel.PutValueInCell(1, 2, 20)
                oExcel.PutValueInCell(2, 1, 30)
                oExcel.PutValueInCell(2, 2, 40)
                ' The first four arguments bound that block, so the sum is 10+20+30+40 = 100 and
                ' the average is 100/4 = 25. Only the last argument differs between the two calls.
                Assert.Equal(100.0, oExcel.CalculateSumValue(1, 1, 2, 2, 4, 1))
                Assert.Equal(25.0, oExcel.CalculateAvgValue(1, 1, 2, 2, 4, 2))
                ' Merges row 6, columns 1 to 3, with a caption. The checks show that only the
                ' top-left cell holds the text and the other merged cells read Nothing.
                oExcel.MergeCells(6, 1, 6, 3, "Title")
                Assert.Equal("Title", oExcel.ExcelWorksheet.Cells(6, 1).Value)
                Assert.Null(oExcel.ExcelWorksheet.Cells(6, 2).Value)
                oExcel.EndExcel()
            End Sub)
    End Sub

    <Fact>
    Public Sub DataSetIsSavedAndImportedBackWithEveryTable()
        UiThread.Run(
            Sub()
                ' A GUID in "N" format gives each run its own file name in the temp folder, so
                ' runs do not collide.
                Dim sFile As String = Path.Combine(Path.GetTempPath(), "excel" & Guid.NewGuid().ToString("N") & ".xls")
                Dim ds As New DataSet
                ds.Tables.Add(NewTable("First", "Alpha", "Beta"))
                ds.Tables.Add(NewTable("Second", "Gamma"))
                Dim oExcel As New cExcelClass
                oExcel.ExcelExportPath = sFile
                Assert.True(oExcel.InitExcel())
                ' The application object is taken before the export, so the workbook check below
                ' looks at the application the export used.
                Dim oApplication As Object = oExcel.ExcelObject
                ' Export starts at row 5, column 1. ErrorMessage is passed as the assertion
                ' message, so a failure reports the class's own reason.
                Assert.True(oExcel.SendDataToExcel(ds, 5, 1, cExcelClass.EnumExcelExportOptions.SaveOnly, True), oExcel.ErrorMessage)
                Assert.True(File.Exists(sFile))
                ' Saving only leaves no workbook open in the application.
                Assert.Empty(CType(oApplication.Workbooks, IEnumerable).Cast(Of Object)())

                Dim dsRead As New DataSet
                ' The import reads the saved file into dsRead. The checks below look only at
                ' Tables(0), so rows from both exported tables must land in that first table.
                Assert.True(New cExcelClass().FastImport(sFile, dsRead, 1, 5, 12, 1, 2))
                ' A file that is not there reads nothing and says so.
                Assert.False(New cExcelClass().FastImportUsingOledb(sFile & ".missing.xls", dsRead))
                Dim asNames As New List(Of String)
                For Each oRow As DataRow In dsRead.Tables(0).Rows
                    ' Concatenating with "" turns any cell value, including an empty one, into
                    ' text before it is compared.
                    asNames.Add("" & oRow(1))
                Next
                Assert.Contains("Alpha", asNames)
                Assert.Contains("Beta", asNames)
                Assert.Contains("Gamma", asNames)
                ' Each table keeps its own heading row: the second does not overwrite the first.
                Assert.Equal(2, dsRead.Tables(0).Rows.Cast(Of DataRow)().Count(Function(r) ("" & r(0)).Trim() = "Code"))

                Dim oSheets As New cExcelClass
                Assert.True(oSheets.GetVisibleSheetNames(sFile))
                ' The sheet names table is expected to name its first row after the file's base
                ' name, such as "excel<guid>" for "excel<guid>.xls".
                Assert.Equal(Path.GetFileNameWithoutExtension(sFile), oSheets.SheetNamesTable.Rows(0)("TableName"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TableFromALaterStartColumnKeepsEveryColumn()
        UiThread.Run(
            Sub()
                Dim ds As New DataSet
                Dim dt As DataTable = NewTable("Deposits", "Alpha", "Beta")
                dt.Columns.Add("Amount", GetType(Integer))
                dt.Rows(0)("Amount") = 1000
                dt.Rows(1)("Amount") = 2000
                ds.Tables.Add(dt)
                Dim oExcel As New cExcelClass
                ' No InitExcel call comes first, yet ExcelWorksheet is used afterwards, so this
                ' overload gets Excel running itself. With a start of (2, 3), Code, Name and
                ' Amount go to columns 3, 4 and 5. Alpha's row lands on row 2 and Beta's on row 3,
                ' with values read back as text.
                Assert.True(oExcel.SendDataToExcel(ds, 2, 3), oExcel.ErrorMessage)
                Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = oExcel.ExcelWorksheet
                Assert.Equal("1", oSheet.Cells(2, 3).Value)
                Assert.Equal("Beta", oSheet.Cells(3, 4).Value)
                ' Amount is the added third column. Column 5 holding "2000" shows that the export
                ' did not stop at the two NewTable columns.
                Assert.Equal("2000", oSheet.Cells(3, 5).Value)
                oExcel.EndExcel()
            End Sub)
    End Sub

    <Fact>
    Public Sub LogoIsInsertedSizedAndPlaced()
        UiThread.Run(
            Sub()
                Dim sLogo As String = Path.Combine(Path.GetTempPath(), "logo" & Guid.NewGuid().ToString("N") & ".png")
                ' A 20 by 10 pixel image has a 2:1 aspect ratio, which matches the 144 by 72 size
                ' expected below.
                Using oBitmap As New Bitmap(20, 10)
                    oBitmap.Save(sLogo)
                End Using
                Dim oExcel As New cExcelClass
                Assert.True(oExcel.InitExcel())
                Dim iRow As Integer = 1
                ' iRow is passed in and comes back moved past the logo: it starts at 1 and is
                ' expected to be 8 afterwards.
                oExcel.DisplayLogo(1, 2, sLogo, 2, iRow, 4)
                Dim oShapes As Microsoft.Office.Interop.Excel.Shapes = oExcel.ExcelWorksheet.Shapes
                Assert.Equal(1, oShapes.Count)
                Dim oLogo As Microsoft.Office.Interop.Excel.Shape = oShapes.Item(1)
                Assert.Equal(sLogo, oLogo.FileName)
                Assert.Equal(72.0F, oLogo.Height)
                Assert.Equal(144.0F, oLogo.Width)
                Assert.Equal(0.0F, oLogo.Top)
                ' Right alignment: the right edge of the four merged columns.
                Assert.Equal(CSng(oExcel.ExcelWorksheet.Range("A1:D1").Width - 144), oLogo.Left)
                Assert.Equal(8, iRow)
                oExcel.EndExcel()
            End Sub)
    End Sub

    <Fact>
    Public Sub RangesArraysAndPageSetup()
        UiThread.Run(
            Sub()
                Dim oExcel As New cExcelClass
                Assert.True(oExcel.InitExcel())
                ' RangeValue is set before AddRange, and it supplies the text that ends up in cell
                ' (1, 1) of the range rows 1-1 and columns 1-3.
                oExcel.RangeValue = "Heading"
                oExcel.AddRange(1, 1, 1, 3)
                ' The bounds (1, 2) give a 2 by 3 array. Placed at (3, 1), array row 0 goes to
                ' sheet row 3 and array row 1 goes to row 4, so "B" lands at (3, 2) and 3 at (4,
                ' 3).
                Dim aoData(1, 2) As Object
                aoData(0, 0) = "A" : aoData(0, 1) = "B" : aoData(0, 2) = "C"
                aoData(1, 0) = 1 : aoData(1, 1) = 2 : aoData(1, 2) = 3
                oExcel.SendDataToExcel(aoData, 3, 1)
                ' These indexed properties format the range between two corner cells. With only
                ' two indices, RangeVrAlignment targets the single cell (4, 1).
                oExcel.RangeBold(3, 1, 3, 3) = True
                oExcel.RangeBorderStyle(3, 1, 4, 3) = mGlobal.RangeBorderStyle.xlDash
                oExcel.RangeHzAlignment(4, 1, 4, 3) = mGlobal.RangeHzAlignment.xlHzRight
                oExcel.RangeVrAlignment(4, 1) = mGlobal.RangeVrAlignment.xlVrTop
                oExcel.RangeBackColor(3, 1, 3, 3) = Color.Yellow
                oExcel.Orientation = mGlobal.Orientation.xlLandscape
                oExcel.SheetName = "Deposits"
                Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = oExcel.ExcelWorksheet
                Assert.Equal("Heading", oSheet.Cells(1, 1).Value)
                Assert.Equal("B", oSheet.Cells(3, 2).Value)
                Assert.Equal(3, oSheet.Cells(4, 3).Value)
                Assert.Equal(True, oSheet.Cells(3, 2).Font.Bold)
                Assert.Equal(Microsoft.Office.Interop.Excel.XlLineStyle.xlDash, oSheet.Cells(4, 3).Borders.LineStyle)
                Assert.Equal(Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight, oSheet.Cells(4, 2).HorizontalAlignment)
                Assert.Equal(Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop, oSheet.Cells(4, 1).VerticalAlignment)
                ' The interior colour is compared as an OLE colour integer, so Color.Yellow goes
                ' through ColorTranslator.ToOle first.
                Assert.Equal(ColorTranslator.ToOle(Color.Yellow), oSheet.Cells(3, 3).Interior.Color)
                ' The orientation and sheet name set above are checked after the preview.
                Assert.True(oExcel.ShowPreview())
                Assert.Equal(Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape, oSheet.PageSetup.Orientation)
                Assert.Equal("Deposits", oSheet.Name)
                Assert.True(oExcel.PrintExcelReport())
                oExcel.EndExcel()
                ' After EndExcel, the class no longer holds an application object.
                Assert.Null(oExcel.ExcelObject)
            End Sub)
    End Sub
End Class
