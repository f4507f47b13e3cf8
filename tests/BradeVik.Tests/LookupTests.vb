''' <summary>
''' Drives the frmLookup dialog through cLookup and cView. Each test builds a DataSet and sets up a
''' FormDriver to act on the form once ShowDialog displays it, then checks the values the driver
''' saved in local variables after the modal call returns. cLookup adds a Select tick column and
''' hands back the ticked rows in SelectedDataSet, while cView shows rows that are searched as text
''' is typed and acts on Accept. Private grid handlers are called by reflection to do what a click
''' on a grid cell would do, since PerformClick cannot click a cell.
''' </summary>
Public Class LookupTests

    Private Shared Function NewDataSet() As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Items")
        dt.Columns.Add("Code", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Secret", GetType(String))
        dt.Rows.Add(1, "Alpha", "x")
        dt.Rows.Add(2, "Beta", "y")
        dt.Rows.Add(3, "Gamma", "z")
        Return ds
    End Function

    <Fact>
    Public Sub LookupReturnsTheTickedRowsAndSearchFindsRows()
        UiThread.Run(
            Sub()
                Dim ds As DataSet = NewDataSet()
                Dim oLookup As New cLookup With {.Caption = "Items", .DataSet = ds, .AllowMultiSelect = True}
                ' The default indexer takes the name of a column to hide; index 0 marks Secret,
                ' which the driver later finds invisible.
                oLookup(0) = "Secret"
                Dim sFormCaption As String = ""
                Dim bHidden As Boolean
                Dim iFoundRow As Integer = -1
                Dim iHeaderHeight As Integer
                ' The driver's action runs while ShowLookup is blocked, so what it finds goes into
                ' these locals and is asserted after the call returns.
                Dim oDriver As New FormDriver(Of frmLookup)(
                    Sub(frm)
                        sFormCaption = frm.Text
                        iHeaderHeight = frm.grdLookup.ColumnHeadersHeight
                        bHidden = Not frm.grdLookup.Columns("Secret").Visible
                        ' Typing 3 moves the current cell to row 2, the row whose Code is 3, which
                        ' is the value iFoundRow must hold.
                        frm.txtSearch.Text = "3"
                        iFoundRow = frm.grdLookup.CurrentCell.RowIndex
                        ' The ticks are set in the table itself, which works only because the
                        ' Select column has been added to the bound table while the form is open.
                        ds.Tables(0).Rows(0)("Select") = True
                        ds.Tables(0).Rows(2)("Select") = True
                        ' As a click on a tick box does: the handler enables Accept.
                        GetType(frmLookup).GetMethod("grdLookup_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.grdLookup, New DataGridViewCellEventArgs(3, 2)})
                        frm.btnAccept.PerformClick()
                    End Sub)
                Assert.True(oLookup.ShowLookup(), oLookup.ErrorMsg)
                Assert.True(oDriver.Shown, "shown")
                Assert.Contains("Items", sFormCaption)
                Assert.True(bHidden, "hidden")
                Assert.True(iHeaderHeight >= 15, "header height " & iHeaderHeight)
                Assert.Equal(2, iFoundRow)
                Dim dtSelected As DataTable = oLookup.SelectedDataSet.Tables(0)
                Assert.Equal(2, dtSelected.Rows.Count)
                Assert.Equal("Alpha", dtSelected.Rows(0)("Name"))
                Assert.Equal("Gamma", dtSelected.Rows(1)("Name"))
                ' The returned table holds only the two ticked rows, in table order, and has no
                ' Select column.
                Assert.False(dtSelected.Columns.Contains("Select"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ViewSearchesByTheColumnNamesItWasGiven()
        UiThread.Run(
            Sub()
                Dim ds As New DataSet
                Dim dt As DataTable = ds.Tables.Add("Banks")
                dt.Columns.Add("BankName", GetType(String))
                dt.Columns.Add("City", GetType(String))
                dt.Rows.Add("SBI", "Mumbai")
                dt.Rows.Add("HDFC", "Pune")
                dt.Rows.Add("ICICI", "Delhi")
                Dim oView As New cView With {.Caption = "Banks", .Dataset = ds}
                ' GridColumnName renames the grid headers by position, so BankName and City are
                ' shown as Bank and Town.
                oView.GridColumnName(0) = "Bank"
                oView.GridColumnName(1) = "Town"
                Dim iHeaderHeight As Integer
                Dim iFoundRow As Integer = -1
                Dim oDriver As New FormDriver(Of frmLookup)(
                    Sub(frm)
                        iHeaderHeight = frm.grdLookup.ColumnHeadersHeight
                        ' As a click on the Town column does: the search then looks in it.
                        GetType(frmLookup).GetMethod("grdLookup_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.grdLookup, New DataGridViewCellEventArgs(1, 0)})
                        frm.txtSearch.Text = "Pune"
                        iFoundRow = frm.grdLookup.CurrentCell.RowIndex
                        Assert.Equal("Town", frm.grdLookup.CurrentCell.OwningColumn.Name)
                    End Sub)
                Assert.True(oView.ShowView())
                Assert.True(oDriver.Shown)
                Assert.True(iHeaderHeight >= 15, "header height " & iHeaderHeight)
                Assert.Equal(1, iFoundRow)
            End Sub)
    End Sub

    <Fact>
    Public Sub ViewSearchTakesTextAsTyped()
        UiThread.Run(
            Sub()
                Dim ds As New DataSet
                Dim dt As DataTable = ds.Tables.Add("Banks")
                dt.Columns.Add("BankName", GetType(String))
                dt.Rows.Add("SBI")
                dt.Rows.Add("SBI [Main]")
                dt.Rows.Add("ICICI")
                Dim oView As New cView With {.Caption = "Banks", .Dataset = ds}
                Dim iBracketRow, iSelectedOnBlank As Integer
                Dim oDriver As New FormDriver(Of frmLookup)(
                    Sub(frm)
                        ' A bracket is matched as a literal character, so "[" finds row 1, the
                        ' only name that contains one.
                        frm.txtSearch.Text = "["
                        iBracketRow = frm.grdLookup.CurrentCell.RowIndex
                        ' Clearing the search leaves no row selected.
                        frm.txtSearch.Text = ""
                        iSelectedOnBlank = frm.grdLookup.SelectedRows.Count
                    End Sub)
                Assert.True(oView.ShowView())
                Assert.True(oDriver.Shown)
                Assert.Equal(1, iBracketRow)
                Assert.Equal(0, iSelectedOnBlank)
            End Sub)
    End Sub

    <Fact>
    Public Sub ComboLookupLoadsItsDefaultEntryOnce()
        UiThread.Run(
            Sub()
                ' With ComboBox_SetDefaultLookup and index 0, the lookup raises GetChangedIndex
                ' once while the form loads, and the handler supplies the caption and DataSet for
                ' that entry.
                Dim oLookup As New cLookup With {.Caption = "Lists", .ShowComboBox = True, .ComboBox_SetDefaultLookup = True, .ComboBox_SetDefaultLookupIndex = 0}
                oLookup.LookupComboBox.Items.Add("Items")
                oLookup.LookupComboBox.Items.Add("More items")
                Dim iRaised As Integer
                ' The handler runs while the dialog is open, so the DataSet it assigns is what
                ' fills the grid; iRaised counts each load.
                AddHandler oLookup.GetChangedIndex,
                    Sub(iIndex, sText)
                        iRaised += 1
                        oLookup.Caption = sText
                        oLookup.DataSet = NewDataSet()
                    End Sub
                Dim iRows As Integer
                Dim iRaisedOnLoad As Integer
                Dim oDriver As New FormDriver(Of frmLookup)(
                    Sub(frm)
                        iRows = frm.grdLookup.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow)
                        iRaisedOnLoad = iRaised
                        ' The user's pick still loads its entry.
                        frm.cmbLookup.SelectedIndex = 1
                    End Sub)
                Assert.True(oLookup.ShowLookup(), oLookup.ErrorMsg)
                Assert.True(oDriver.Shown)
                Assert.Equal(1, iRaisedOnLoad)
                Assert.Equal(3, iRows)
                ' Two raises: one for the default entry on load and one for the pick of index 1.
                Assert.Equal(2, iRaised)
            End Sub)
    End Sub

    <Fact>
    Public Sub LookupWithoutCaptionIsRefused()
        UiThread.Run(
            Sub()
                Dim oLookup As New cLookup With {.DataSet = NewDataSet()}
                ' Without a caption, ShowLookup returns False and sets ErrorMsg before any form is
                ' shown, because no driver exists yet to close one.
                Assert.False(oLookup.ShowLookup())
                Assert.Equal("Lookup caption must not be empty.", oLookup.ErrorMsg)
                ' Corrected, the same lookup opens, also with a hidden column set twice.
                oLookup.Caption = "Items"
                oLookup(0) = "Secret"
                oLookup(0) = "Secret"
                ' Closing the form at once is enough for ShowLookup to return True.
                Dim oDriver As New FormDriver(Of frmLookup)(Sub(frm) frm.Close())
                Assert.True(oLookup.ShowLookup(), oLookup.ErrorMsg)
                Assert.True(oDriver.Shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ViewShowsTheDataSet()
        UiThread.Run(
            Sub()
                Dim oView As New cView With {.Caption = "View", .Dataset = NewDataSet()}
                Dim iRows As Integer
                Dim sStatus As String = ""
                Dim oDriver As New FormDriver(Of frmLookup)(
                    Sub(frm)
                        iRows = frm.grdLookup.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow)
                        ' Accept in a view exports the rows to Excel (the stand-in under stubs/).
                        frm.btnAccept.PerformClick()
                        ' The status label is read after Accept, and "3 Records found" matches the
                        ' three rows of NewDataSet.
                        sStatus = frm.StatusStrip1.Items("lblStatusLabel").Text
                    End Sub)
                Assert.True(oView.ShowView())
                Assert.True(oDriver.Shown)
                Assert.Equal(3, iRows)
                Assert.Equal("3 Records found", sStatus)
            End Sub)
    End Sub
End Class
