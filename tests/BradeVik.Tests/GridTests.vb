' Exercises grid helpers on a DataGridView that is bound to a small DataTable on a shown form: row
' moves with cGridNavigate, the colour scheme in cColorSetting, and the report settings editor.
' Each test closes the form it opened. The dialog tests use FormDriver to act on a modal form and
' close it, so that ShowDialog returns. cColorSetting and cReportSetup keep their settings in
' shared members, so a read that follows a save checks what was stored, not only what is in
' memory.
Imports System.Drawing

Public Class GridTests

    Private Shared Function NewGrid(ByVal iRows As Integer) As DataGridView
        Dim dt As New DataTable
        dt.Columns.Add("Code", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        For i As Integer = 1 To iRows
            dt.Rows.Add(i, "Name " & i)
        Next
        ' With AllowUserToAddRows off, the grid has exactly iRows rows and the last row index is
        ' iRows - 1, which is what the navigation asserts expect.
        Dim grd As New DataGridView With {.AllowUserToAddRows = False, .DataSource = dt}
        Dim frm As New Form
        frm.Controls.Add(grd)
        ' The form is shown so that the bound grid is created and has rows and a current cell for
        ' the moves to change.
        frm.Show()
        Return grd
    End Function

    <Fact>
    Public Sub FourMovesReachEveryRow()
        UiThread.Run(
            Sub()
                ' A search elsewhere leaves a one-off starting row for the next move.
                cGridNavigate.Search = False
                Dim grd As DataGridView = NewGrid(3)
                Dim oNavigate As New cGridNavigate
                oNavigate.MoveLast(grd)
                Assert.Equal(2, grd.CurrentCell.RowIndex)
                oNavigate.MoveFirst(grd)
                Assert.Equal(0, grd.CurrentCell.RowIndex)
                oNavigate.MoveNext(grd)
                oNavigate.MoveNext(grd)
                Assert.Equal(2, grd.CurrentCell.RowIndex)
                ' MoveNext on the last row leaves the current row at index 2; it does not wrap.
                oNavigate.MoveNext(grd)
                Assert.Equal(2, grd.CurrentCell.RowIndex)
                oNavigate.MovePrevious(grd)
                Assert.Equal(1, grd.CurrentCell.RowIndex)
                grd.FindForm().Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ColourSchemeIsSavedReadAndApplied()
        UiThread.Run(
            Sub()
                Dim grd As DataGridView = NewGrid(2)
                grd.Columns(0).ReadOnly = True
                Assert.True(cColorSetting.GetColorSettings())
                For i As Integer = 0 To cColorSetting.NoOfColorSet - 1
                    ' Every current colour is copied into SetColors first, so the save below
                    ' writes the whole set and only entries 0 and 6 change.
                    cColorSetting.SetColors(i) = cColorSetting.Colors(i).ToArgb()
                Next
                cColorSetting.SetColors(0) = Color.FromArgb(255, 10, 20, 30).ToArgb()
                cColorSetting.SetColors(6) = Color.FromArgb(255, 200, 100, 50).ToArgb()
                Assert.True(cColorSetting.SaveColorSettings())
                ' Reading back after the save shows that entry 0 is the colour OddColor returns.
                Assert.True(cColorSetting.GetColorSettings())
                Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), cColorSetting.OddColor.ToArgb())

                Dim oColor As New cColorSetting
                oColor.ApplyColorSetting_ForGrid(grd)
                ' ApplyColorSetting_ForGrid puts OddColor into the grid's default cell back
                ' colour.
                Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), grd.DefaultCellStyle.BackColor.ToArgb())
                oColor.ApplyColorSettings_ForReadOnlyColumn(grd)
                Assert.Equal(cColorSetting.ReadOnlyColumnBackColor.ToArgb(), grd.Columns(0).DefaultCellStyle.BackColor.ToArgb())
                ' Sorting on column 1 gives its header the colour of entry 6 and leaves the header
                ' of column 0 at UnSortColumnHeaderColor.
                oColor.ApplyColorSettings_AfterSortingColumn(grd, 1)
                Assert.Equal(Color.FromArgb(255, 200, 100, 50).ToArgb(), grd.Columns(1).HeaderCell.Style.BackColor.ToArgb())
                Assert.Equal(cColorSetting.UnSortColumnHeaderColor.ToArgb(), grd.Columns(0).HeaderCell.Style.BackColor.ToArgb())
                grd.FindForm().Close()

                ' The driver has to exist before ShowColorEditor is called, because that call
                ' blocks in the modal dialog until the driver's timer clicks Cancel.
                Dim oDriver As New FormDriver(Of frmColorSettings)(Sub(frm) frm.btnCancel.PerformClick())
                oColor.ShowColorEditor()
                Assert.True(oDriver.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReportSettingsAreSavedByTheEditorAndReadBack()
        UiThread.Run(
            Sub()
                Dim oSetup As New cReportSetup
                Dim oDriver As New FormDriver(Of frmReportSetup)(
                    Sub(frm)
                        frm.chkDisplayPageNo.Checked = Not frm.chkDisplayPageNo.Checked
                        frm.txtUserName.Text = "Asha"
                        frm.txtHeaderInfo.Text = "Deposits"
                        frm.btnAccept.PerformClick()
                    End Sub)
                oSetup.ShowEditor_ReportSetup()
                Assert.True(oDriver.Shown)
                ' The shared UserName is cleared first, so the assert below can pass only if
                ' GetReportSettings reloads what the editor saved.
                cReportSetup.UserName = ""
                Assert.True(cReportSetup.GetReportSettings())
                Assert.Equal("Asha", cReportSetup.UserName)
                Assert.Equal("Deposits", cReportSetup.HeaderInfo)
            End Sub)
    End Sub
End Class
