' Checks cExcelClass's tab-separated export and its column-letter conversion, with each body run
' on the shared UI thread through UiThread.Run. The export test first writes a DataTable and then
' a 2-D object array into the same file, so the second call's row offset decides where the new
' lines go.
Imports System.IO

Public Class ExcelTests

    Private Shared Function NewFile() As String
        Return Path.Combine(Path.GetTempPath(), "export" & Guid.NewGuid().ToString("N") & ".xls")
    End Function

    <Fact>
    Public Sub FastExportWritesTabSeparatedLinesAndAppends()
        UiThread.Run(
            Sub()
                Dim oExcel As New cExcelClass
                Dim sFile As String = NewFile()
                Dim dt As New DataTable
                dt.Columns.Add("Code", GetType(Integer))
                dt.Columns.Add("Name", GetType(String))
                dt.Rows.Add(1, "Alpha")
                dt.Rows.Add(2, DBNull.Value)
                Assert.True(oExcel.FastExport(sFile, dt, 0))
                ' Every line ends with a tab after its last cell, and the DBNull name gives an
                ' empty cell, so row 2 becomes "2", tab, tab.
                Assert.Equal(New String() {"Code" & vbTab & "Name" & vbTab, "1" & vbTab & "Alpha" & vbTab, "2" & vbTab & vbTab}, File.ReadAllLines(sFile))

                Dim oArray(2, 1) As Object
                oArray(0, 0) = "H1" : oArray(0, 1) = "H2"
                oArray(1, 0) = "a" : oArray(1, 1) = "b"
                oArray(2, 0) = "c" : oArray(2, 1) = "d"
                oExcel.FastExport(sFile, oArray, 3)
                Dim asLine() As String = File.ReadAllLines(sFile)
                Assert.Equal(5, asLine.Length)
                Assert.Equal("H1" & vbTab & "H2" & vbTab, asLine(3))
                Assert.Equal("c" & vbTab & "d" & vbTab, asLine(4))

                ' A negative row offset makes FastExport return False.
                Assert.False(oExcel.FastExport(NewFile(), dt, -1))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExcelColumnNumbers()
        UiThread.Run(
            Sub()
                Dim oExcel As New cExcelClass
                Assert.Equal(1, oExcel.GetExcelColNo("A"))
                Assert.Equal(26, oExcel.GetExcelColNo("Z"))
                ' Two letters count in base 26 with A = 1: AB is 1 × 26 + 2 = 28.
                Assert.Equal(28, oExcel.GetExcelColNo("AB"))
            End Sub)
    End Sub
End Class
