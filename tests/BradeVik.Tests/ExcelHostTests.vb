Imports System.IO

''' <summary>The Excel jobs, run on the Excel stand-in under stubs/.</summary>
Public Class ExcelHostTests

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
                oExcel.PutValueInCell(1, 1, 10)
                oExcel.PutValueInCell(1, 2, 20)
                oExcel.PutValueInCell(2, 1, 30)
                oExcel.PutValueInCell(2, 2, 40)
                Assert.Equal(100.0, oExcel.CalculateSumValue(1, 1, 2, 2, 4, 1))
                Assert.Equal(25.0, oExcel.CalculateAvgValue(1, 1, 2, 2, 4, 2))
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
                Dim sFile As String = Path.Combine(Path.GetTempPath(), "excel" & Guid.NewGuid().ToString("N") & ".xls")
                Dim ds As New DataSet
                ds.Tables.Add(NewTable("First", "Alpha", "Beta"))
                ds.Tables.Add(NewTable("Second", "Gamma"))
                Dim oExcel As New cExcelClass
                oExcel.ExcelExportPath = sFile
                Assert.True(oExcel.SendDataToExcel(ds, 5, 1, cExcelClass.EnumExcelExportOptions.SaveOnly, True), oExcel.ErrorMessage)
                Assert.True(File.Exists(sFile))

                Dim dsRead As New DataSet
                Assert.True(New cExcelClass().FastImport(sFile, dsRead, 1, 5, 12, 1, 2))
                Dim asNames As New List(Of String)
                For Each oRow As DataRow In dsRead.Tables(0).Rows
                    asNames.Add("" & oRow(1))
                Next
                Assert.Contains("Alpha", asNames)
                Assert.Contains("Beta", asNames)
                Assert.Contains("Gamma", asNames)
                ' Each table keeps its own heading row: the second does not overwrite the first.
                Assert.Equal(2, dsRead.Tables(0).Rows.Cast(Of DataRow)().Count(Function(r) ("" & r(0)).Trim() = "Code"))

                Dim oSheets As New cExcelClass
                Assert.True(oSheets.GetVisibleSheetNames(sFile))
                Assert.Equal(Path.GetFileNameWithoutExtension(sFile), oSheets.SheetNamesTable.Rows(0)("TableName"))
            End Sub)
    End Sub
End Class
