' Maintains the branches of one chosen company in an editable grid bound to a DataTable from
' cCompanyBranch, and saves or deletes them through that object. Load fills the company combo,
' binds the selected company's branches, then SetGrid lays out the columns; switching company
' repeats the load after offering to save. Key handlers attached to each cell editor limit entry
' and raise mbChangesDone, which enables Accept and drives the save prompt on close, Esc or
' company change. ValidateData checks for blank and duplicate names before every save. Deletes
' come from the context menu or the grid's Delete key, pass branch ids to cCompanyBranch, and are
' followed by a reload.
Imports BradeVik.cGlobalGen

Public Class frmCompanyBranch

#Region " Common Objects & Variables "

    ''' <summary>
    ''' Created with the form rather than in InitCommonObjects, so every handler can report
    ''' exceptions from the start; CloseCommonObjects releases it.
    ''' </summary>
    Private mocException As New BradeVik.cException           'Manage Exception.

    Private mocGlobalGen As BradeVik.cGlobalGen                'Instance variable of General Global Class
    Private mocCompanyBranch As cCompanyBranch                          'Instance variable of CompanyBranch Class

    ''' <summary>
    ''' Set by the key handlers when an accepted keystroke should count as an edit; passed to
    ''' IsKeyAllowed in KeyDown.
    ''' </summary>
    Private mbKeyPressed As Boolean = False                     'Set if valid key was pressed.
    Private mbKeyAllowed As Boolean = False                     'Set if key allowed to press.
    ''' <summary>
    ''' While True, Accept is enabled, closing or switching company asks to save, and
    ''' SelectionChanged and RowHeaderMouseClick do nothing.
    ''' </summary>
    Private mbChangesDone As Boolean = False                    'If user updates details then it will set to true.
    ''' <summary>
    ''' Rows still to be handled in one Delete-key action; UserDeletingRow fires once per row and
    ''' asks for confirmation only while this is 0.
    ''' </summary>
    Private miSelectedRowsToDelete As Integer = 0               'Assign number of rows to be delete.
    ''' <summary>
    ''' Answer to that single confirmation, reused for the remaining rows of the same Delete-key
    ''' action.
    ''' </summary>
    Private moDialogResult As DialogResult = DialogResult.None  'Ensure whether user wants to delete company branch(es).
    ''' <summary>
    ''' Set by ProcessDialogKey for Esc; while True, CellValidating cancels instead of checking, and
    ''' ValidateData picks its duplicate message from it.
    ''' </summary>
    Private mbESCPressedOnGrid As Boolean = False               'Set when ESC pressed.
    ''' <summary>
    ''' Company whose branches are loaded; 0 or less skips loading and makes the grid read-only.
    ''' </summary>
    Private mlCompanyId As Int64 = 0                             'Holds CompanyId
    ''' <summary>
    ''' True during Load and while the combo is reset by code, so SelectedIndexChanged ignores those
    ''' changes.
    ''' </summary>
    Private mbDataLoading As Boolean = False
    'Grid Details
    'Company Branch Grid Colummns
    Private Const miTblCol_CompanyBranchId As Integer = 0
    ''' <summary>
    ''' Grid column layout: SetGrid hides columns 0 and 5, and column 1 holds the required branch
    ''' name that gates entry into columns 2 to 4.
    ''' </summary>
    Private Const miTblCol_CompanyBranchName As Integer = 1
    Private Const miTblCol_CompanyBranchAddress As Integer = 2
    Private Const miTblCol_CompanyBranchPhone As Integer = 3
    Private Const miTblCol_CompanyBranchEmail As Integer = 4
    Private Const miTblCol_CompanyId As Integer = 5

#End Region
#Region " Common Validation Functions "

    'Purpose    : To check that only Alphabets, Numbers, Spaces and Back Space must be allowed.
    'Created On : 25/Aug/2007
    Private Sub GridCellTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Runs on each key down in the grid's editing TextBox (wired in EditingControlShowing). In
        ' the name column the key is checked by IsKeyAllowed; in any other column it is checked
        ' only when the row already has a name, so details can't be typed into a nameless row.
        Dim sCellData As String = ""
        Dim iCurrentRowIndex As Integer = 0
        Try
            mbKeyAllowed = False
            mbKeyPressed = False

            iCurrentRowIndex = grdCompanyBranch.CurrentCell.RowIndex

            'Assign Numeric values here.
            If grdCompanyBranch.CurrentCell.ColumnIndex = 1 Then
                If IsKeyAllowed(e, mbKeyPressed) Then
                    mbKeyAllowed = True
                    If mbKeyPressed = True Then
                        ChangesDone(True)
                    End If
                Else
                    ' Marking the key handled stops the grid from processing it.
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If
            Else
                ' Reads the committed name of the same row, trimmed; Convert.ToString turns a
                ' DBNull or Nothing value into an empty string.
                sCellData = Trim(Convert.ToString(grdCompanyBranch.Rows(iCurrentRowIndex).Cells(1).Value))

                If sCellData <> "" Then
                    If IsKeyAllowed(e, mbKeyPressed) Then
                        mbKeyAllowed = True
                        If mbKeyPressed = True Then
                            ChangesDone(True)
                        End If
                    Else
                        e.Handled = True
                        mbKeyAllowed = False
                        mbKeyPressed = False
                    End If
                Else
                    ' With a blank name, every key in that row's detail cells is marked handled.
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    'Purpose    : To check that only Alphabets, Numbers, Spaces and Back Space must be allowed.
    'Created On : 25/Aug/2007
    Private Sub GridCellTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Sets the editor's MaxLength from the column: 50 for name, 40 for address, 20 for phone
        ' and 120 for email. The same reused TextBox moves between cells, so the limit is set
        ' again on each keystroke.
        Dim sCellData As String = ""
        Dim iCurrentRowIndex As Integer = 0
        Try
            iCurrentRowIndex = grdCompanyBranch.CurrentCell.RowIndex

            If grdCompanyBranch.CurrentCell.ColumnIndex = 1 Then
                ' Late-bound call on the Object sender, which only works because the sender is the
                ' TextBox editor.
                sender.MaxLength = 50
                mbKeyPressed = True

                ' The last row is the grid's new-row slot once SetGrid allows adding rows. For
                ' example, with rows 0 and 1 plus the new row 2, typing a name into row 2 is
                ' refused while row 1's name is blank, which prevents a chain of blank rows.
                If iCurrentRowIndex = grdCompanyBranch.Rows.Count - 1 AndAlso iCurrentRowIndex > 0 Then
                    sCellData = Trim(Convert.ToString(grdCompanyBranch(1, iCurrentRowIndex - 1).Value))
                    If sCellData = "" Then
                        e.KeyChar = ""
                        mbKeyPressed = False
                    End If
                End If
            Else
                sCellData = Trim(Convert.ToString(grdCompanyBranch.Rows(iCurrentRowIndex).Cells(1).Value))

                If sCellData <> "" Then
                    If grdCompanyBranch.CurrentCell.ColumnIndex = 2 Then
                        sender.MaxLength = 40
                    ElseIf grdCompanyBranch.CurrentCell.ColumnIndex = 3 Then
                        sender.MaxLength = 20
                    ElseIf grdCompanyBranch.CurrentCell.ColumnIndex = 4 Then
                        sender.MaxLength = 120
                    End If
                    mbKeyPressed = True
                Else
                    e.KeyChar = ""
                End If
            End If

            ' Any keystroke that was not refused marks the data as changed, which enables Accept
            ' and disables Delete.
            If mbKeyPressed = True Then
                ChangesDone(True)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Records whether the dialog key is Esc before the base handling, and then closes the form on
    ''' Esc from the Finally block. Finally runs after the base call has produced the return value,
    ''' so the base handling happens before Close, and Close goes through the FormClosing save
    ''' prompt.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Try
            If keyData = Keys.Escape Then
                mbESCPressedOnGrid = True
                Return MyBase.ProcessDialogKey(keyData)
            Else
                mbESCPressedOnGrid = False
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' Both the flag and the key are tested, so a non-Esc key never closes the form even if
            ' the flag were set.
            If mbESCPressedOnGrid Then
                If keyData = Keys.Escape Then
                    Me.Close()
                End If
            End If
        End Try

    End Function
#End Region
#Region " Local Functions "

    'Purpose    : Initializes Common Objects like cException, cGlobal, Company Branch.
    Private Sub InitCommonObjects()

        Try
            ' The grid's new-row slot stays off until SetGrid turns it on, so no blank row is
            ' shown before data is bound.
            mocCompanyBranch = New cCompanyBranch
            mocGlobalGen = New BradeVik.cGlobalGen
            grdCompanyBranch.AllowUserToAddRows = False

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    'Purpose    : Terminate Common Objects.
    Private Sub CloseCommonObjects()
        ' Called only on the FormClosing paths that let the close go ahead, because these objects
        ' are released here.
        Me.moDialogResult = Windows.Forms.DialogResult.None
        mocCompanyBranch = Nothing
        mocGlobalGen = Nothing
        mocException = Nothing
    End Sub

    'Purpose    : Set Flag to True If Data Changes.
    Private Sub ChangesDone(ByVal bChanges As Boolean)
        ' Accept follows the flag. Delete is switched off on every call, whether the flag is True
        ' or False, and only SelectionChanged switches it back on, which it does only while the
        ' flag is False.
        mbChangesDone = bChanges
        btnAccept.Enabled = bChanges
        If mnuDelete.Enabled = True Then
            mnuDelete.Enabled = False
        End If
    End Sub

    'Purpose    : Set Common Form Properties.
    Private Sub SetFormOnLoad()

        Try
            ' Takes the icon from frmMain.
            Me.Icon = frmMain.Icon
            Me.CenterToScreen()
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    'Purpose    : Set The Form's Captions and ToolTips.
    Private Sub SetCaptionsAndToolTips()

        ' The ToolTip component supplies the hover text for Accept and Close.
        Dim oToolTip As ToolTip = New ToolTip()

        Try
            Me.Text = "Company Branch"

            Me.lblSelectCompany.Text = "Select Company"

            Me.mnuDelete.ToolTipText = "Delete Company Branch(es)"

            oToolTip.SetToolTip(btnAccept, "Save")
            oToolTip.SetToolTip(btnClose, "Close")
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oToolTip = Nothing
        End Try

    End Sub

    'Purpose    : To apply color settings to grid.
    'Created On : 01/Oct/2007
    Private Sub ApplyColorSettingsToGrid()
        ' Called at the end of SetGrid, so colours are reapplied after every rebind; Sorted
        ' reapplies them per column.
        Dim oColorSetting As New BradeVik.cColorSetting

        Try
            oColorSetting.ApplyColorSetting_ForGrid(grdCompanyBranch)
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oColorSetting = Nothing
        End Try

    End Sub

    'Purpose    : Clears Grid cells which contains values.
    Private Sub ClearGridRows()

        ' Empties the bound DataTable in place instead of dropping the binding, so the grid keeps
        ' its columns until GetCompanyBranches binds new data. When nothing is bound or the table
        ' is already empty, it does nothing.
        Dim oTable As New DataTable

        'Store Header Values, if exist
        oTable = grdCompanyBranch.DataSource

        If Not oTable Is Nothing Then
            If oTable.Rows.Count > 0 Then
                oTable.Rows.Clear()
            End If
        End If

    End Sub

    'Purpose    : In this function some grid settings gets set.
    Private Sub SetGrid()
        Dim bGrdColExist As Boolean = False
        Dim iSortCtr As Integer = 0

        ' Editable by default; Load and the company switch set ReadOnly again after SetGrid,
        ' depending on mlCompanyId.
        grdCompanyBranch.ReadOnly = False

        Try
            If Not grdCompanyBranch Is Nothing Then
                If grdCompanyBranch.Columns.Count > 0 Then
                    bGrdColExist = True
                End If
            End If

            ' Column layout is applied only when columns exist, which means data has been bound.
            ' With no company the grid options below are still set.
            If bGrdColExist = True Then
                ' Every column sorts on a header click; ValidateData and SaveCompanyBranch also
                ' sort by the name column from code.
                For iSortCtr = 0 To grdCompanyBranch.Columns.Count - 1
                    grdCompanyBranch.Columns(iSortCtr).SortMode = DataGridViewColumnSortMode.Automatic
                Next

                'Invalidate the First Column's Data for Updation.
                grdCompanyBranch.Columns(0).Visible = False
                ' Hides the id and company-id columns; they still carry the values that
                ' DefaultValuesNeeded and the delete handlers use.
                grdCompanyBranch.Columns(5).Visible = False

                grdCompanyBranch.Columns(1).HeaderText = "* Company Branch"
                grdCompanyBranch.Columns(2).HeaderText = "Address"
                grdCompanyBranch.Columns(3).HeaderText = "Phone"
                grdCompanyBranch.Columns(4).HeaderText = "Email"
                grdCompanyBranch.Columns(1).Width = 100
                grdCompanyBranch.Columns(2).Width = 220
                grdCompanyBranch.Columns(3).Width = 90
                grdCompanyBranch.Columns(4).Width = 200
            End If

            'Set Header Font to Bold
            grdCompanyBranch.ColumnHeadersDefaultCellStyle.Font = New Font(grdCompanyBranch.Font, FontStyle.Bold)

            'Allow User To Delete Rows
            grdCompanyBranch.AllowUserToDeleteRows = True

            'Allow User To Add New Rows
            grdCompanyBranch.AllowUserToAddRows = True

            'Dont Allow The User to change the order of Columns
            grdCompanyBranch.AllowUserToOrderColumns = False

            'Disable ability to  resize rows
            grdCompanyBranch.AllowUserToResizeRows = False

            'Disable ability to  resize columns
            grdCompanyBranch.AllowUserToResizeColumns = False

            'Disable ability to  resize rows headers
            grdCompanyBranch.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            'Select Full Row When Clicked on Row Header
            grdCompanyBranch.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            'Allow to select multiple rows pressing Ctrl Key
            grdCompanyBranch.MultiSelect = True

            'Set Color Settings to Grid.
            grdCompanyBranch.EditMode = DataGridViewEditMode.EditOnEnter
            ' EditOnEnter puts a cell into edit mode as soon as it is entered, so
            ' EditingControlShowing attaches the key handlers at once.
            ApplyColorSettingsToGrid()

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the branches of mlCompanyId by calling GetCompanyBranches(True). On success it binds
    ''' Datatable_CompanyBranches, so grid edits are written into that table. On failure it shows
    ''' ErrorMsg, or a generic message when ErrorMsg is empty, and leaves the current binding as it
    ''' is.
    ''' </summary>
    Private Function GetCompanyBranches() As Boolean

        Dim bSuccess As Boolean = False
        Dim sMsg As String = ""

        Try
            mocCompanyBranch.CompanyIdToGet = mlCompanyId
            bSuccess = mocCompanyBranch.GetCompanyBranches(True)
            If bSuccess = False Then
                If mocCompanyBranch.ErrorMsg <> "" Then
                    sMsg = mocCompanyBranch.ErrorMsg
                Else
                    sMsg = "Error occurred while getting details of Company Branch(es)."
                End If
                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                grdCompanyBranch.DataSource = mocCompanyBranch.Datatable_CompanyBranches
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' Returned from Finally, so an exception leaves the result False.
            GetCompanyBranches = bSuccess
        End Try

    End Function

    'Purpose    : Checks that Branch Name are not Null.
    '             Checks that Rows with Blank Branch Name should be deleted from Table.
    Private Function ValidateData() As Boolean

        ' Returns True only after every row has been checked without finding a duplicate name.
        ' Rows with a blank name are kept but have their details blanked. The loop stops at the
        ' first duplicate.
        Dim bIsValid As Boolean = False
        Dim sCurrentCompanyBranch As String = ""
        Dim sMsg As String = ""
        Dim lRecordsToSave As Long = 0

        Try

            If Not grdCompanyBranch Is Nothing Then
                If grdCompanyBranch.Rows.Count > 0 Then

                    ' Save Modifications, if any
                    If grdCompanyBranch.IsCurrentCellInEditMode Then
                        ' Commits the text being typed so the checks below see it; the sort that
                        ' follows orders rows by name.
                        grdCompanyBranch.EndEdit()
                    End If

                    'Demy Sorting On Company Branch to stop the adding of new rows.
                    grdCompanyBranch.Sort(grdCompanyBranch.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

                    If Not grdCompanyBranch.CurrentRow Is Nothing AndAlso Not grdCompanyBranch.CurrentCell Is Nothing Then
                        grdCompanyBranch.CurrentRow.Cells(grdCompanyBranch.CurrentCell.ColumnIndex).Value = grdCompanyBranch.CurrentCell.Value
                    End If

                    ' If any row selected, deselect them.
                    If Not grdCompanyBranch.SelectedCells Is Nothing Then
                        ' Counts down from the last selected cell, re-reading Count after each
                        ' deselect because the collection shrinks. The loop ends when Count
                        ' reaches 0, which makes the index -1.
                        Dim iSelectedRow As Integer = 0
                        iSelectedRow = grdCompanyBranch.SelectedCells.Count - 1
                        Do While iSelectedRow > -1
                            grdCompanyBranch.SelectedCells.Item(iSelectedRow).Selected = False
                            iSelectedRow = grdCompanyBranch.SelectedCells.Count - 1
                        Loop
                    End If

                    'Check for Blank Branch Name and Invalid Rows
                    Dim iGridCtr As Integer

                    For iGridCtr = 0 To grdCompanyBranch.Rows.Count - 1
                        sCurrentCompanyBranch = ""

                        ' EditedFormattedValue reads the text as shown, including any uncommitted
                        ' text.
                        sCurrentCompanyBranch = Trim(Convert.ToString(grdCompanyBranch.Item(1, iGridCtr).EditedFormattedValue))

                        If sCurrentCompanyBranch = "" Then
                            'Track The Rows Which Are Blank and Empty Cell
                            lRecordsToSave += 1

                            'Delete Information From Those Rows Which Have Blank Company Branch Name
                            grdCompanyBranch.Item(1, iGridCtr).Value = ""
                            grdCompanyBranch.Item(2, iGridCtr).Value = ""
                            grdCompanyBranch.Item(3, iGridCtr).Value = ""
                            grdCompanyBranch.Item(4, iGridCtr).Value = ""
                            grdCompanyBranch.Item(5, iGridCtr).Value = ""
                            ' Blank-name rows still count in lRecordsToSave and keep the result
                            ' valid; only a duplicate name makes it invalid.
                            bIsValid = True

                        ElseIf sCurrentCompanyBranch <> "" AndAlso CheckDuplicateCompanyBranchName(iGridCtr, sCurrentCompanyBranch) Then
                            ' When Esc triggered this check, the message is shown here. Otherwise
                            ' sMsg is a single space: it is non-empty for the test below, but
                            ' trimming it to nothing at the end means no box appears, since
                            ' CellValidating reports duplicates itself when Esc was not pressed.
                            If mbESCPressedOnGrid = True Then
                                sMsg = "Duplicate Branch Name. Please enter another Name."
                            Else
                                sMsg = Space(1)
                            End If

                            ' Selects the duplicate name cell and scrolls its row to the top so
                            ' the user can see it.
                            grdCompanyBranch.Item(1, iGridCtr).Selected = True
                            If grdCompanyBranch.SelectedCells.Count > 0 Then
                                grdCompanyBranch.FirstDisplayedScrollingRowIndex = grdCompanyBranch.SelectedCells(0).RowIndex
                                grdCompanyBranch.Item(1, grdCompanyBranch.SelectedCells(0).RowIndex).Selected = True
                            End If
                            bIsValid = False
                        Else
                            lRecordsToSave += 1
                            bIsValid = True
                        End If
                        If Not bIsValid Then
                            Exit For
                        End If
                    Next
                    'End of Demy Sort

                    If lRecordsToSave = 0 And sMsg = "" Then
                        sMsg = "No valid Company Branch details to save."
                        ' set flag to False, when no rows to save
                        If grdCompanyBranch.Rows.Count = 1 Then
                            ChangesDone(False)
                        End If
                        bIsValid = False
                    End If
                End If
            End If

            ' Shows a message only for a failed validation that has visible text.
            If bIsValid = False AndAlso Trim(sMsg) <> "" Then
                MessageBox.Show(Trim(sMsg), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The Esc flag is cleared after every validation, so it affects only the one check it
            ' triggered.
            mbESCPressedOnGrid = False
            ValidateData = bIsValid
        End Try

    End Function

    'Purpose    : Call SaveCompanyBranch method from cCompanyBranch class to save Company Branch Changes
    Private Function SaveCompanyBranch() As Boolean

        Dim bSave As Boolean = False
        Dim iSessionID As Integer = 0
        Dim sMsg As String = ""

        Try

            ' Nothing is saved unless ValidateData passes. The grid is sorted by name again before
            ' the business object's save, which receives no grid data as arguments.
            If ValidateData() = True Then
                grdCompanyBranch.Sort(grdCompanyBranch.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
                bSave = mocCompanyBranch.SaveCompanyBranch

                If bSave Then
                    bSave = True
                Else
                    bSave = False
                    ' Prefers the business object's own error text and falls back to a generic
                    ' message.
                    If mocCompanyBranch.ErrorMsg <> "" Then
                        sMsg = mocCompanyBranch.ErrorMsg
                    Else
                        sMsg = "Error occurred while saving Company Branch Details."
                    End If
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            SaveCompanyBranch = bSave
        End Try

    End Function

    'Purpose    : Checks the Passed Branch Name is Oirignal or a Duplicate 
    '             by not matching it with the Current Branch Name Value.
    Private Function CheckDuplicateCompanyBranchName(ByVal iCurrentRowIndex As Integer, ByVal sCodeToCheck As String) As Boolean

        ' Compares the trimmed name, ignoring case, with the committed Value of every other row
        ' and stops at the first match. For example, " North " and "north" count as duplicates. An
        ' empty name always returns False.
        Dim bDuplicate As Boolean = False
        Dim iRow As Integer = 0
        Dim sCompanyBranch As String = ""

        Try

            If sCodeToCheck <> "" Then

                For iRow = 0 To grdCompanyBranch.Rows.Count - 1
                    If iRow <> iCurrentRowIndex Then ' Check for only other rows
                        sCompanyBranch = ""

                        sCompanyBranch = Trim(Convert.ToString(grdCompanyBranch.Rows(iRow).Cells(1).Value))
                        If String.Compare(Trim(sCodeToCheck), Trim(sCompanyBranch), True) = 0 Then
                            bDuplicate = True
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckDuplicateCompanyBranchName = bDuplicate
        End Try

    End Function

    'Purpose    : Calling DeleteCompanyBranch public function of cCompanyBranch class
    '             to delete selected company branch(es).
    Private Function DeleteCompanyBranch() As Boolean

        ' Relies on the caller having filled CompanyBranchIdsToDelete; returns the business
        ' object's result, or False if it throws.
        Dim bDeleted As Boolean = False
        Dim sMsg As String = ""

        Try

            If mocCompanyBranch.DeleteCompanyBranch Then
                bDeleted = True
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            DeleteCompanyBranch = bDeleted
        End Try

    End Function

    Private Sub FillCombo_Company()

        ' Binds the combo only when the company table has rows, using CompanyId as the value and
        ' CompanyName as the display text. With no rows the combo stays unbound, so SelectedValue
        ' is Nothing and converts to 0 in Load, which leaves the grid read-only.
        Dim oCompanyBAL As New cCompany
        Dim oDataTable As New DataTable
        Dim bSuccess As Boolean = False

        Try
            bSuccess = oCompanyBAL.GetCompanies(True)
            If bSuccess = True Then
                oDataTable = oCompanyBAL.Datatable_Companies
                If oDataTable IsNot Nothing Then
                    If oDataTable.Rows.Count > 0 Then
                        cmbSelectCompany.DataSource = oDataTable
                        cmbSelectCompany.ValueMember = oDataTable.Columns("CompanyId").ColumnName
                        cmbSelectCompany.DisplayMember = oDataTable.Columns("CompanyName").ColumnName
                    End If
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oDataTable = Nothing
            oCompanyBAL = Nothing
        End Try

    End Sub

#End Region
#Region " Form Events "

    Private Sub frmCompanyBranch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim dr As Windows.Forms.DialogResult
        Dim sMsg As String = ""

        Try
            ' Yes saves and cancels the close if validation or the save fails. No discards the
            ' changes. Cancel keeps the form open. Without changes the form simply closes.
            sMsg = "Do you want to save the changes?"

            If mbChangesDone Then
                dr = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If dr = Windows.Forms.DialogResult.Yes Then
                    If Me.SaveCompanyBranch Then
                        CloseCommonObjects()
                    Else
                        e.Cancel = True
                    End If
                ElseIf dr = Windows.Forms.DialogResult.No Then
                    CloseCommonObjects()
                ElseIf dr = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                CloseCommonObjects()
            End If
            ' Cleared even when the close is cancelled, so a cancelled Esc close does not keep
            ' suppressing cell validation.
            mbESCPressedOnGrid = False
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub frmCompanyBranch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Esc also closes from the form's KeyPress; either path ends in FormClosing.
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    Private Sub frmCompanyBranch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ShowMessage property is set on the exception object before any handler can report
        ' errors.
        mocException.ShowMessage = True

        ' Suppresses the combo's SelectedIndexChanged while FillCombo_Company binds data and
        ' selects the first company.
        mbDataLoading = True
        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

        Try

            InitCommonObjects()

            Call SetFormOnLoad()

            Call SetCaptionsAndToolTips()

            FillCombo_Company()
            ' The first company shown in the combo becomes the current one; an unbound combo gives
            ' 0.
            mlCompanyId = cmbSelectCompany.SelectedValue
            If mlCompanyId > 0 Then
                GetCompanyBranches()
            End If
            ' Runs even without a company, so the grid options are set in every case.
            SetGrid()
            If mlCompanyId > 0 Then
                grdCompanyBranch.ReadOnly = False
            Else
                grdCompanyBranch.ReadOnly = True
            End If
            ' Starts with no pending changes, Accept disabled and Delete off until rows are
            ' selected.
            ChangesDone(False)
            mnuDelete.Enabled = False

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            mbDataLoading = False
        End Try

    End Sub

#End Region
#Region " Context Menu Button Events "

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click

        Dim iTotalRowsSelected As Integer = 0
        Dim iCurrentSelectedRowIndex As Integer = 0
        Dim sMsg As String = ""
        Dim dr As DialogResult
        Dim iGrdRowCtr As Integer = 0

        Try
            ' Works only on rows selected through their headers. Ids go into
            ' CompanyBranchIdsToDelete starting at index 1, because the counter is incremented
            ' before use; for example, two selected rows fill entries 1 and 2.
            If grdCompanyBranch.SelectedRows.Count > 0 Then
                For iGrdRowCtr = 0 To grdCompanyBranch.SelectedRows.Count - 1
                    iTotalRowsSelected += 1
                    iCurrentSelectedRowIndex = grdCompanyBranch.SelectedRows.Item(iGrdRowCtr).Index
                    mocCompanyBranch.CompanyBranchIdsToDelete(iTotalRowsSelected) = mocGlobalGen.CInt1(grdCompanyBranch.Rows(iCurrentSelectedRowIndex).Cells(0).Value)
                Next
                sMsg = "Are you sure you want to delete selected Company Branch(es)?:"
                dr = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If dr = Windows.Forms.DialogResult.Yes Then
                    ' Cleared so that the list reported below covers only this delete.
                    mocCompanyBranch.NonDeletedCompanyBranches = ""
                    If Me.DeleteCompanyBranch Then
                    End If
                    ' The grid is reloaded whatever the delete returned. SetGrid then restores
                    ' RowHeaderSelect, and ChangesDone(False) discards any pending edit flag.
                    grdCompanyBranch.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    ClearGridRows()
                    GetCompanyBranches()
                    SetGrid()
                    ChangesDone(False)
                    ' Names that the business object could not delete are listed in one warning.
                    If mocCompanyBranch.NonDeletedCompanyBranches <> "" Then
                        sMsg = "Cannot delete following Company Branch(es):" & Space(1) & mocCompanyBranch.NonDeletedCompanyBranches & vbCrLf & "Because is/are used in Deposit Transaction."
                        MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    ' Declining the confirmation disables Delete until the selection changes
                    ' again.
                    mnuDelete.Enabled = False
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

#End Region
#Region " Control(s) Events "

    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim sMsg As String = ""

        Try
            ' A failed validation or save leaves the grid and flag as they are. On success the
            ' grid is emptied, rebound to freshly loaded branches and the flag is cleared.
            If SaveCompanyBranch() = True Then
                ClearGridRows()
                GetCompanyBranches()
                SetGrid()
                ChangesDone(False)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Goes through FormClosing, so unsaved changes are offered for saving.
        Me.Close()
    End Sub

#End Region
#Region " Grid Events "

    ''' <summary>
    ''' Checks the name cell as the user leaves it. A duplicate cancels validation so focus stays in
    ''' the cell. A blank name clears that row's details, and a blank last row also loses its hidden
    ''' id. While Esc is pending, validation is simply cancelled.
    ''' </summary>
    Private Sub grdCompanyBranch_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdCompanyBranch.CellValidating

        Dim iCol As Integer = 0
        Dim iRow As Integer = 0
        Dim sCellText As String = ""
        Dim sMsg As String = ""

        Try
            If mbESCPressedOnGrid = False Then
                ' Remove empty rows

                If grdCompanyBranch.CurrentCell Is Nothing = False Then

                    iCol = grdCompanyBranch.CurrentCell.ColumnIndex
                    iRow = grdCompanyBranch.CurrentCell.RowIndex

                    ' Check Duplicate Value
                    If iCol = 1 Then
                        ' Get the Current Cell Value

                        sCellText = Trim(Convert.ToString(grdCompanyBranch.Item(iCol, iRow).EditedFormattedValue))
                        ' A non-empty name is compared with the committed names of all other rows.
                        If sCellText <> "" Then
                            If CheckDuplicateCompanyBranchName(iRow, sCellText) Then
                                sMsg = "Duplicate Branch Name. Please enter another Name."
                                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.Ok, MessageBoxIcon.Information)
                                e.Cancel = True
                                Exit Sub
                            End If
                        Else
                            ' Clearing a name also blanks the address, phone, email and hidden
                            ' company id of that row.
                            grdCompanyBranch.Rows(iRow).Cells(2).Value = ""
                            grdCompanyBranch.Rows(iRow).Cells(3).Value = ""
                            grdCompanyBranch.Rows(iRow).Cells(4).Value = ""
                            grdCompanyBranch.Rows(iRow).Cells(5).Value = ""

                        End If
                    End If

                    ' Only the last row after the first is checked, and with a blank name its
                    ' hidden id in column 0 is cleared.
                    If iRow = grdCompanyBranch.Rows.Count - 1 AndAlso iRow > 0 Then
                        ' Check for blank value in the last row's Branch Name cell
                        sCellText = Trim(Convert.ToString(grdCompanyBranch.Item(1, iRow).EditedFormattedValue))
                        If sCellText = "" Then
                            grdCompanyBranch.Item(0, iRow).Value = ""
                        End If
                    End If
                End If
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub grdCompanyBranch_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdCompanyBranch.DataError

        ' Handling this event keeps the grid from showing its own error dialog for formatting or
        ' commit errors.
        Try

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub grdCompanyBranch_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdCompanyBranch.DefaultValuesNeeded

        ' Gives a new row the next branch id and the current company id. The id is the larger of
        ' (highest positive id in the bound table + 1) and (highest positive id in
        ' Datatable_GetAllCompanyBranches + 1). For example, with maxima 7 and 12 the row gets 13;
        ' when a table exists but has no positive ids, its candidate is 1.
        Dim lTblCompanyBranchId As Int64 = 0
        Dim lGetCompanyBranchId As Int64 = 0
        Dim oSortedRows() As DataRow = Nothing
        Dim sFilterStr As String = ""
        Dim bFromTable As Boolean = False
        Dim bFromBAL As Boolean = False

        Try
            'For the new row, assign the next max count to CompanyBranch Id, which is to be saved
            'into DB in the same order.
            If e.Row.Index > -1 Then
                If Not mocCompanyBranch.Datatable_CompanyBranches Is Nothing Then
                    ' DataTable.Select supports the aggregate MAX in a filter, so this returns
                    ' every row whose id equals the highest positive id; the last one is used.
                    sFilterStr = "CompanyBranchId = MAX(CompanyBranchId) AND CompanyBranchId > 0"
                    oSortedRows = mocCompanyBranch.Datatable_CompanyBranches.Select(sFilterStr)

                    If Not oSortedRows Is Nothing Then
                        If oSortedRows.Length > 0 Then
                            ' Column 0 of the matching row is read as the id and incremented.
                            lTblCompanyBranchId = oSortedRows(oSortedRows.Length - 1).Item(0) + 1
                        Else
                            lTblCompanyBranchId = 1
                        End If
                        bFromTable = True
                    End If
                End If

                If Not mocCompanyBranch.Datatable_GetAllCompanyBranches Is Nothing Then
                    sFilterStr = "CompanyBranchId = MAX(CompanyBranchId) AND CompanyBranchId > 0"
                    oSortedRows = mocCompanyBranch.Datatable_GetAllCompanyBranches.Select(sFilterStr)

                    If Not oSortedRows Is Nothing Then
                        If oSortedRows.Length > 0 Then
                            lGetCompanyBranchId = oSortedRows(oSortedRows.Length - 1).Item(0) + 1
                        Else
                            lGetCompanyBranchId = 1
                        End If
                        bFromBAL = True
                    End If
                End If

                ' When neither table exists, no defaults are written.
                If bFromTable = True Or bFromBAL = True Then
                    If lTblCompanyBranchId > lGetCompanyBranchId Then
                        grdCompanyBranch.Item(0, e.Row.Index).Value = lTblCompanyBranchId
                    Else
                        grdCompanyBranch.Item(0, e.Row.Index).Value = lGetCompanyBranchId
                    End If

                    grdCompanyBranch.Item(5, e.Row.Index).Value = mlCompanyId
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oSortedRows = Nothing
        End Try

    End Sub

    'Purpose    : The DataGridView control raises an EditingControlShowing event whenever an editing control is shown for the user for editing.
    '             We will capture this event and add our own KeyDown Event Handler.
    'Created On : 25/Aug/2007
    Private Sub grdCompanyBranch_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdCompanyBranch.EditingControlShowing

        ' Forces edit mode on the cell and re-wires the key handlers on the TextBox editor. The
        ' grid reuses one editor across cells, so each handler is removed before it is added
        ' again; otherwise each new edit would add another copy and every keystroke would be
        ' handled several times.
        Dim oTextBox As TextBox

        Try
            ' Set Edit mode to always work on only 1 cell at a time
            grdCompanyBranch.BeginEdit(True)

            ' Restores EditOnEnter after RowHeaderMouseClick has switched to EditOnKeystrokeOrF2.
            If grdCompanyBranch.EditMode <> DataGridViewEditMode.EditOnEnter Then
                grdCompanyBranch.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            ' Add Key Press Handler to Control... 
            If TypeOf e.Control Is TextBox Then
                oTextBox = CType(e.Control, TextBox)

                ' Remove any Existing Handlers for this Event
                RemoveHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                RemoveHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress

                ' Add our Event Handler for this Event
                AddHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                AddHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub grdCompanyBranch_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdCompanyBranch.RowHeaderMouseClick

        Dim oGrid As DataGridView
        Dim oHitTestInfo As DataGridView.HitTestInfo
        ' Each header click starts a fresh Delete-key cycle, so the next UserDeletingRow asks for
        ' confirmation again.
        miSelectedRowsToDelete = 0
        moDialogResult = DialogResult.None
        mocCompanyBranch.NonDeletedCompanyBranches = ""

        Try
            ' Done only while there are no unsaved changes.
            If mbChangesDone = False Then
                'cast the sender object so that we can work with it as a grid
                oGrid = CType(sender, DataGridView)

                'find out if we have clicked on the top left corner cell
                oHitTestInfo = oGrid.HitTest(e.X, e.Y)
                If oHitTestInfo.Type = DataGridViewHitTestType.TopLeftHeader Then
                    'set the edit mode so we can select all cells
                    oGrid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

                    oGrid.EndEdit()
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' While there are no unsaved changes, enables Delete when at least one selected row has a
    ''' non-blank name; bIsBlank becomes True on the first named row. For example, selecting one
    ''' blank row and one named row enables Delete, while selecting only blank rows disables it.
    ''' </summary>
    Private Sub grdCompanyBranch_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCompanyBranch.SelectionChanged

        Dim iCurrentRowIndex As Integer = 0
        Dim bIsBlank As Boolean = False
        Dim iSelectedRow As Integer

        Try
            If mbChangesDone = False Then
                ' Save Modifications, if any
                If grdCompanyBranch.IsCurrentCellInEditMode Then
                    ' Commits a pending edit before the selected names are read.
                    grdCompanyBranch.EndEdit()
                End If

                If grdCompanyBranch.SelectedRows.Count > 0 Then
                    'Check For Non-Blank Names in Selected Rows
                    For iSelectedRow = 0 To grdCompanyBranch.SelectedRows.Count - 1
                        iCurrentRowIndex = grdCompanyBranch.SelectedRows.Item(iSelectedRow).Index
                        If Trim(Convert.ToString(grdCompanyBranch.Rows(iCurrentRowIndex).Cells(1).FormattedValue)) <> "" Then
                            bIsBlank = True
                            Exit For
                        End If
                    Next

                    If bIsBlank Then
                        mnuDelete.Enabled = True
                    Else
                        mnuDelete.Enabled = False
                    End If

                Else
                    mnuDelete.Enabled = False
                End If

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub grdCompanyBranch_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCompanyBranch.Sorted

        Dim oColorSetting As BradeVik.cColorSetting

        ' Reapplies colours for the sorted column; without a sorted column nothing changes.
        If grdCompanyBranch.SortedColumn Is Nothing = False Then
            oColorSetting = New BradeVik.cColorSetting
            oColorSetting.ApplyColorSettings_AfterSortingColumn(grdCompanyBranch, grdCompanyBranch.SortedColumn.Index)
            oColorSetting = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Fires once per selected row when the Delete key is used. The first call asks for
    ''' confirmation and stores both the answer and the selected-row count; later calls reuse them.
    ''' For example, with three selected rows the user is asked once and the counter runs 3, 2, 1,
    ''' 0, and names that could not be deleted are reported after the last row.
    ''' </summary>
    Private Sub grdCompanyBranch_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles grdCompanyBranch.UserDeletingRow

        Dim lGrdRowIndex As Int64 = 0
        Dim sMsg As String = ""
        Dim bCancelDelete As Boolean = False

        Try
            If miSelectedRowsToDelete = 0 Then
                moDialogResult = DialogResult.None
                mocCompanyBranch.NonDeletedCompanyBranches = ""
                sMsg = "Are you sure you want to delete selected Company Branch(es)?"
                moDialogResult = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                miSelectedRowsToDelete = grdCompanyBranch.SelectedRows.Count
            End If
            If moDialogResult = Windows.Forms.DialogResult.Yes Then
                lGrdRowIndex = 0
                ' Column 0 holds the branch id; a row with an id of 0 or less is removed from the
                ' grid without calling DeleteCompanyBranch.
                lGrdRowIndex = mocGlobalGen.CLng1(grdCompanyBranch.Rows(e.Row.Index).Cells(0).Value)
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                If lGrdRowIndex > 0 Then
                    ' Each call sends only one id, in slot 1.
                    mocCompanyBranch.CompanyBranchIdsToDelete(1) = lGrdRowIndex
                    If Me.DeleteCompanyBranch Then
                        ' Keeps the changes flag as it is but runs ChangesDone so Delete is
                        ' switched off.
                        ChangesDone(mbChangesDone)
                    Else
                        bCancelDelete = True
                    End If
                Else
                    ChangesDone(mbChangesDone)
                End If

            Else
                bCancelDelete = True
            End If

            If miSelectedRowsToDelete = 0 Then
                If mocCompanyBranch.NonDeletedCompanyBranches <> "" Then
                    sMsg = "Cannot delete following Company Branch(es):" & Space(1) & mocCompanyBranch.NonDeletedCompanyBranches & vbCrLf & "Because is/are used in Deposit Transaction."
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

            ' A cancelled row stays in the grid and is deselected.
            If bCancelDelete Then
                e.Cancel = True
                grdCompanyBranch.Rows.Item(e.Row.Index).Selected = False
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    Private Sub cmbSelectCompany_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectCompany.SelectedIndexChanged
        ' Ignored while Load runs or while the combo is being reset below.
        If mbDataLoading = False Then

            If mbChangesDone Then
                Dim dr As DialogResult = MessageBox.Show("Do you want to save the changes?", Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ' OrElse means SaveCompanyBranch runs only when the user chose Yes. Cancel, or a
                ' failed validation or save, puts the previous company back with mbDataLoading
                ' set, so this handler does not run again. No discards the changes.
                If dr = Windows.Forms.DialogResult.Cancel OrElse (dr = Windows.Forms.DialogResult.Yes AndAlso Not SaveCompanyBranch()) Then
                    mbDataLoading = True
                    cmbSelectCompany.SelectedValue = mlCompanyId
                    mbDataLoading = False
                    Exit Sub
                End If
            End If

            ' The new company's branches replace the grid. A value of 0 or less leaves the grid
            ' empty and read-only, and the changes flag is cleared in both cases.
            mlCompanyId = cmbSelectCompany.SelectedValue
            ClearGridRows()
            If mlCompanyId > 0 Then
                GetCompanyBranches()
            End If
            SetGrid()

            If mlCompanyId > 0 Then
                grdCompanyBranch.ReadOnly = False
            Else
                grdCompanyBranch.ReadOnly = True
            End If
            ChangesDone(False)
        End If

    End Sub
#End Region
End Class
