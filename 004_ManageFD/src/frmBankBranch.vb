''' <summary>
''' Lets the user pick a bank in a combo box and edit that bank's branches in a grid bound to a
''' DataTable held by cBankBranch, which also saves and deletes rows. Load creates the helper
''' objects, fills the combo, fetches the branches of the selected bank, configures the grid and
''' clears the change flag. Keystrokes in grid cells pass through the GridCellTextBox handlers,
''' which block typing in other columns until the row has a branch name and mark the form as
''' changed. The Accept button, closing the form and switching banks all save through
''' SaveBankBranch, which runs ValidateData first, and a successful Accept or menu delete reloads
''' the grid. Shared flags tie the handlers together: mbChangesDone drives the Accept button and the
''' save prompts, mbESCPressedOnGrid lets Escape bypass cell validation, and mbDataLoading mutes the
''' combo handler while the code itself changes the selection.
''' </summary>
Public Class frmBankBranch

    ' Purpose is to open form for Bank Branches.

#Region "Data Members"

    ' General Windows Objects/Variables
    '-----------------------------------------
    Private mocException As BradeVik.cException = New BradeVik.cException()
    ''' <summary>
    ''' Created in InitCommonObjects and used by both delete paths to convert grid cell text into
    ''' branch ids.
    ''' </summary>
    Private mocGlobalGen As BradeVik.cGlobalGen
    ''' <summary>
    ''' Holds the branch DataTable the grid is bound to, the ids queued for deletion, the names that
    ''' could not be deleted and the last error text; created in InitCommonObjects and released in
    ''' CloseCommonObjects.
    ''' </summary>
    Private mocBankBranch As cBankBranch
    ''' <summary>
    ''' Reset on every KeyDown and set again when a key counts as an edit; when set,
    ''' ChangesDone(True) is called so the Accept button turns on.
    ''' </summary>
    Private mbKeyPressed As Boolean = False         ' used on grid
    Private mbKeyAllowed As Boolean = False         ' used on grid
    ''' <summary>
    ''' True once an accepted keystroke has edited the grid; it enables Accept, triggers the save
    ''' prompts on close and on bank change, and stops SelectionChanged and RowHeaderMouseClick from
    ''' acting.
    ''' </summary>
    Private mbChangesDone As Boolean = False
    ''' <summary>
    ''' Rows still to process in one grid delete gesture; UserDeletingRow fires once per selected
    ''' row, so the confirmation is asked only while this is 0 and the count then goes down by one
    ''' per row.
    ''' </summary>
    Private miSelectedRowsToDelete As Integer = 0
    ''' <summary>
    ''' The user's answer to the grid delete confirmation, reused for every remaining row of the
    ''' same gesture.
    ''' </summary>
    Private moDialogResult As DialogResult = DialogResult.None
    ''' <summary>
    ''' Set by ProcessDialogKey when Escape is pressed; CellValidating then skips its checks so the
    ''' form can close, and ValidateData uses it to choose its duplicate message before clearing it.
    ''' </summary>
    Private mbESCPressedOnGrid As Boolean = False   ' used on grid
    ''' <summary>
    ''' Bank whose branches are shown; 0 means no bank, which leaves the grid read-only, and the
    ''' value is stamped into the BankId column of each new row.
    ''' </summary>
    Private mlBankId As Long = 0
    ''' <summary>
    ''' While True, cmbSelectBank_SelectedIndexChanged does nothing; set during Load and while the
    ''' combo is reset after a failed save.
    ''' </summary>
    Private mbDataLoading As Boolean = False   ' used on form load

    ' Grid Columns
    '-----------------------------------------

    Private Const miTblCol_BankBranchId As Integer = 0
    ''' <summary>
    ''' Column positions in the bound DataTable; every cell read and write uses these indexes, so
    ''' they must match the table's column order.
    ''' </summary>
    Private Const miTblCol_BankBranchName As Integer = 1
    Private Const miTblCol_BankBranchAddress As Integer = 2
    Private Const miTblCol_BankBranchPhone As Integer = 3
    Private Const miTblCol_BankBranchEmail As Integer = 4

    ''' <summary>
    ''' AccountNo and BankId are hidden by SetGrid along with BranchId; only name, address, phone
    ''' and email are shown.
    ''' </summary>
    Private Const miTblCol_AccountNo As Integer = 5
    Private Const miTblCol_BankId As Integer = 6

#End Region ' End of Data Members

#Region "Methods Grid"

    ''' <summary>
    ''' Filters keys in the editing text box: the name column accepts whatever mGlobal.IsKeyAllowed
    ''' allows, while any other column rejects every key until the same row has a branch name.
    ''' </summary>
    Private Sub GridCellTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim sCheck As String = ""
        Dim iRow As Integer = 0

        Try

            ' Both flags are cleared first so they describe only the current key.
            mbKeyAllowed = False
            mbKeyPressed = False

            iRow = grdBankBranch.CurrentCell.RowIndex

            If grdBankBranch.CurrentCell.ColumnIndex = miTblCol_BankBranchName Then

                If mGlobal.IsKeyAllowed(e, mbKeyPressed) = True Then
                    mbKeyAllowed = True
                    If mbKeyPressed = True Then
                        ChangesDone(True)
                    End If
                Else
                    ' Marking the key handled stops the text box from acting on it.
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If

            Else

                ' Address, phone and email can only be edited once the row has a non-blank name;
                ' with a blank name every key is swallowed.
                sCheck = Trim(Convert.ToString(grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchName).Value))

                If sCheck <> "" Then

                    If mGlobal.IsKeyAllowed(e, mbKeyPressed) = True Then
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
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If

            End If
        Catch ex As Exception
            ' Exceptions here and in the other handlers are passed to mocException, whose
            ' ShowMessage flag Load sets to True.
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the editing text box's length limit for the current column (name 50, address 40, phone
    ''' 20, email 120) and records an edit when a character is accepted.
    ''' </summary>
    Private Sub GridCellTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim sCheck As String = ""
        Dim iRow As Integer = 0

        Try

            iRow = grdBankBranch.CurrentCell.RowIndex

            If grdBankBranch.CurrentCell.ColumnIndex = miTblCol_BankBranchName Then

                ' sender is typed Object, so MaxLength is set through late binding on the editing
                ' TextBox.
                sender.MaxLength = 50
                mbKeyPressed = True

                ' On the last row, when at least one row is above it, a name may only be typed if
                ' the previous row has a name; for rows 0 to 3 with row 2's name blank, a key
                ' typed into row 3's name is replaced and not counted as an edit.
                If iRow = grdBankBranch.Rows.Count - 1 AndAlso iRow > 0 Then
                    sCheck = Trim(Convert.ToString(grdBankBranch.Item(miTblCol_BankBranchName, iRow - 1).Value))

                    If sCheck = "" Then
                        e.KeyChar = ""
                        mbKeyPressed = False
                    End If
                End If


            Else

                ' As in KeyDown, the other columns take characters only when the row already has a
                ' branch name.
                sCheck = Trim(Convert.ToString(grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchName).Value))

                If sCheck <> "" Then

                    If grdBankBranch.CurrentCell.ColumnIndex = miTblCol_BankBranchAddress Then
                        sender.MaxLength = 40
                    ElseIf grdBankBranch.CurrentCell.ColumnIndex = miTblCol_BankBranchPhone Then
                        sender.MaxLength = 20
                    ElseIf grdBankBranch.CurrentCell.ColumnIndex = miTblCol_BankBranchEmail Then
                        sender.MaxLength = 120
                    End If
                    mbKeyPressed = True

                Else
                    e.KeyChar = ""
                    mbKeyPressed = False
                End If

            End If

            ' Every accepted character calls ChangesDone, which also disables the delete menu
            ' while edits are pending.
            If mbKeyPressed = True Then
                ChangesDone(True)
            End If

        Catch ex As Exception

            mocException.HandleException(ex)

        End Try
    End Sub

#End Region ' End of Methods Grid

#Region "Methods Overrides"

    ''' <summary>
    ''' Records whether the key is Escape before base processing; the Finally block then closes the
    ''' form for Escape, which runs FormClosing and its save prompt.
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
            ' Finally runs after the base result has been produced, so Close happens only after
            ' the grid and form have handled the Escape key.
            If mbESCPressedOnGrid = True Then
                If keyData = Keys.Escape Then

                    Me.Close()
                End If
            End If
        End Try
    End Function

#End Region ' End of Methods Overrides

#Region "Methods Common"

    ''' <summary>
    ''' AllowUserToAddRows starts off, so the grid shows no new-row line until SetGrid turns it on.
    ''' </summary>
    Private Sub InitCommonObjects()
        Try

            mocBankBranch = New cBankBranch
            mocGlobalGen = New BradeVik.cGlobalGen

            grdBankBranch.AllowUserToAddRows = False

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosing only when the close goes ahead, so the helpers stay alive while a
    ''' save prompt is cancelled or a save fails.
    ''' </summary>
    Private Sub CloseCommonObjects()
        moDialogResult = DialogResult.None
        mocBankBranch = Nothing
        mocGlobalGen = Nothing
        mocException = Nothing
    End Sub

#End Region ' End of Methods Common

#Region "Methods Data Handling"

    ''' <summary>
    ''' The single place that sets the dirty flag: Accept is enabled exactly when bChanges is True,
    ''' and the delete menu is switched off on every call, whether True or False.
    ''' </summary>
    Private Sub ChangesDone(ByVal bChanges As Boolean)

        mbChangesDone = bChanges
        btnAccept.Enabled = bChanges

        If mnuDelete.Enabled = True Then
            mnuDelete.Enabled = False
        End If

    End Sub

#End Region ' End of Methods Data Handling

#Region "Methods Control"

    Private Sub SetFormOnLoad()
        Try

            Me.Icon = frmMain.Icon
            Me.CenterToScreen()

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub SetCaptionsAndToolTips()

        Dim oToolTip As New ToolTip

        Try

            Me.Text = "Bank Branch"

            lblSelectBank.Text = "Select Bank"

            mnuDelete.ToolTipText = "Delete Bank Branch(es)"

            oToolTip.SetToolTip(btnAccept, "Save")
            oToolTip.SetToolTip(btnClose, "Close")

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oToolTip = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Applies the shared grid colour scheme; grdBankBranch_Sorted reapplies it after each sort.
    ''' </summary>
    Private Sub ApplyColorSettingsToGrid()
        Dim octColorSetting As New BradeVik.cColorSetting

        Try
            octColorSetting.ApplyColorSetting_ForGrid(grdBankBranch)
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            octColorSetting = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Empties the bound DataTable rather than unbinding it, so the grid keeps its columns; does
    ''' nothing when the grid has no DataTable yet, as before any bank has loaded.
    ''' </summary>
    Private Sub ClearGridRows()

        Dim odtTable As DataTable = New DataTable

        odtTable = CType(grdBankBranch.DataSource, DataTable)

        If Not odtTable Is Nothing Then
            If odtTable.Rows.Count > 0 Then
                odtTable.Rows.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lays out the grid after each (re)bind; it makes the grid editable first, so callers set
    ''' ReadOnly afterwards from mlBankId.
    ''' </summary>
    Private Sub SetGrid()

        Dim bIsColumnPresent As Boolean = False
        Dim iIndex As Integer = 0

        grdBankBranch.ReadOnly = False

        Try

            If Not (grdBankBranch Is Nothing) Then
                If (grdBankBranch.Columns.Count > 0) Then
                    bIsColumnPresent = True
                End If
            End If

            ' Before any bank is bound the grid has no columns, so only the general settings below
            ' are applied.
            If bIsColumnPresent = True Then

                For iIndex = 0 To grdBankBranch.Columns.Count - 1
                    grdBankBranch.Columns(iIndex).SortMode = DataGridViewColumnSortMode.Automatic
                Next

                grdBankBranch.Columns(miTblCol_BankBranchId).Visible = False
                grdBankBranch.Columns(miTblCol_BankId).Visible = False
                grdBankBranch.Columns(miTblCol_AccountNo).Visible = False

                ' The asterisk marks the one column ValidateData and CellValidating require.
                grdBankBranch.Columns(miTblCol_BankBranchName).HeaderText = "* Branch Name"

                grdBankBranch.Columns(miTblCol_BankBranchAddress).HeaderText = "Address"

                grdBankBranch.Columns(miTblCol_BankBranchPhone).HeaderText = "Phone"

                grdBankBranch.Columns(miTblCol_BankBranchEmail).HeaderText = "Email"

                grdBankBranch.Columns(miTblCol_BankBranchName).Width = 100
                grdBankBranch.Columns(miTblCol_BankBranchAddress).Width = 220
                grdBankBranch.Columns(miTblCol_BankBranchPhone).Width = 90
                grdBankBranch.Columns(miTblCol_BankBranchEmail).Width = 200

            End If

            grdBankBranch.ColumnHeadersDefaultCellStyle.Font = New Font(grdBankBranch.Font, FontStyle.Bold)
            grdBankBranch.AllowUserToDeleteRows = True
            ' Turning on the new-row line is what makes DefaultValuesNeeded fire when the user
            ' starts a new branch.
            grdBankBranch.AllowUserToAddRows = True
            grdBankBranch.AllowUserToOrderColumns = False
            grdBankBranch.AllowUserToResizeRows = False
            grdBankBranch.AllowUserToResizeColumns = False
            grdBankBranch.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            ' Row-header selection lets whole rows be selected, which the delete menu and Delete
            ' key act on.
            grdBankBranch.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            grdBankBranch.MultiSelect = True
            grdBankBranch.EditMode = DataGridViewEditMode.EditOnEnter

            ApplyColorSettingsToGrid()

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region ' End of Methods Control

#Region "Methods Data Communication"

    ''' <summary>
    ''' Fetches branches for mlBankId and binds the returned table; on failure the cBankBranch error
    ''' text, or a generic one, is shown and the grid's DataSource is left as it was.
    ''' </summary>
    Private Function GetBankBranches() As Boolean
        Dim bSuccess As Boolean = False
        Dim sMsg As String = ""

        Try
            ' BankIdToGet must be set before the fetch because GetBankBranches reads no other bank
            ' id here.
            mocBankBranch.BankIdToGet = mlBankId
            bSuccess = mocBankBranch.GetBankBranches(True)

            If bSuccess = False Then

                If mocBankBranch.ErrorMsg <> "" Then
                    sMsg = mocBankBranch.ErrorMsg
                Else
                    sMsg = "Error occurred while getting details of Bank Branch(es)."
                End If

                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                grdBankBranch.DataSource = mocBankBranch.Datatable_BankBranches

            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The result is assigned in Finally, so an exception still returns False.
            GetBankBranches = bSuccess
        End Try

    End Function

    ''' <summary>
    ''' Commits the edit in progress, sorts by name, clears the selection, then checks each row:
    ''' blank-name rows have their other cells blanked and are counted, and the first duplicate name
    ''' stops the loop with False after scrolling to it.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim bSuccess As Boolean = False
        Dim sCheck As String = ""
        Dim sMsg As String = ""
        Dim iIndex As Integer
        Dim lRecordsFound As Long = 0

        Try

            If Not (grdBankBranch Is Nothing) Then
                If grdBankBranch.Rows.Count > 0 Then

                    ' Ending the edit commits the typed text so the duplicate check, which reads
                    ' committed values of other rows, sees it.
                    If grdBankBranch.IsCurrentCellInEditMode = True Then
                        grdBankBranch.EndEdit()
                    End If

                    grdBankBranch.Sort(grdBankBranch.Columns(miTblCol_BankBranchName), System.ComponentModel.ListSortDirection.Ascending)

                    If Not (grdBankBranch.CurrentRow Is Nothing) AndAlso Not (grdBankBranch.CurrentCell Is Nothing) Then
                        grdBankBranch.CurrentRow.Cells(grdBankBranch.CurrentCell.ColumnIndex).Value = grdBankBranch.CurrentCell.Value
                    End If

                    If Not (grdBankBranch.SelectedCells Is Nothing) Then
                        Dim iRowIndex As Integer = 0

                        ' SelectedCells shrinks as each cell is deselected, so the count is
                        ' re-read after every step until no cell is selected.
                        iRowIndex = grdBankBranch.SelectedCells.Count - 1
                        While (iRowIndex > -1)
                            grdBankBranch.SelectedCells(iRowIndex).Selected = False
                            iRowIndex = grdBankBranch.SelectedCells.Count - 1
                        End While
                    End If

                    For iIndex = 0 To grdBankBranch.Rows.Count - 1
                        sCheck = ""
                        sCheck = Trim(Convert.ToString(grdBankBranch.Item(miTblCol_BankBranchName, iIndex).EditedFormattedValue))
                        ' A blank row counts as found and passes; three rows with one blank and
                        ' two distinct names give lRecordsFound = 3 and True.
                        If sCheck = "" Then
                            lRecordsFound = lRecordsFound + 1
                            grdBankBranch.Item(miTblCol_BankBranchName, iIndex).Value = ""
                            grdBankBranch.Item(miTblCol_BankBranchAddress, iIndex).Value = ""
                            grdBankBranch.Item(miTblCol_BankBranchPhone, iIndex).Value = ""
                            grdBankBranch.Item(miTblCol_BankBranchEmail, iIndex).Value = ""
                            grdBankBranch.Item(miTblCol_BankId, iIndex).Value = ""
                            bSuccess = True
                        ElseIf sCheck <> "" Then
                            If CheckDuplicateBankBranchName(iIndex, sCheck) = True Then
                                ' Without Escape the message is a single space: it is not empty,
                                ' yet trims to nothing below, so no box is shown here.
                                If mbESCPressedOnGrid = True Then
                                    sMsg = "Duplicate Branch Name. Please enter another Name."
                                Else
                                    sMsg = Space(1)
                                End If
                                ' Scrolls the duplicate row into view and selects its name cell.
                                grdBankBranch.FirstDisplayedScrollingRowIndex = iIndex
                                grdBankBranch.Item(miTblCol_BankBranchName, iIndex).Selected = True

                                bSuccess = False
                            Else
                                lRecordsFound = lRecordsFound + 1
                                bSuccess = True
                            End If
                        End If

                        ' The first failing row ends the scan, leaving the remaining rows
                        ' unchecked.
                        If bSuccess = False Then
                            Exit For
                        End If

                    Next

                    If lRecordsFound = 0 And sMsg = "" Then
                        sMsg = "No valid Bank Branch details to save."
                        If grdBankBranch.Rows.Count = 1 Then
                            ChangesDone(False)
                        End If

                        bSuccess = False
                    End If

                End If
            End If

            ' Trim drops the single-space message, so a box appears only for real text.
            If bSuccess = False AndAlso Trim(sMsg) <> "" Then
                MessageBox.Show(Trim(sMsg), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The Escape flag is cleared after every validation, so it affects only the one that
            ' follows the key press.
            mbESCPressedOnGrid = False
            ValidateData = bSuccess
        End Try

    End Function

    ''' <summary>
    ''' Saves only when ValidateData passes; the grid is sorted by name again and
    ''' cBankBranch.SaveBankBranch does the write, with its error text, or a generic one, shown on
    ''' failure.
    ''' </summary>
    Private Function SaveBankBranch() As Boolean
        Dim bSuccess As Boolean = False
        Dim iDataNo As Integer = 0
        Dim sMsg As String = ""

        Try

            If ValidateData() Then

                grdBankBranch.Sort(grdBankBranch.Columns(miTblCol_BankBranchName), System.ComponentModel.ListSortDirection.Ascending)

                If mocBankBranch.SaveBankBranch = True Then
                    bSuccess = True
                Else
                    bSuccess = False
                    If mocBankBranch.ErrorMsg <> "" Then
                        sMsg = mocBankBranch.ErrorMsg
                    Else
                        sMsg = "Error occurred while saving Bank Branch details."
                    End If
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            SaveBankBranch = bSuccess
        End Try
    End Function

    ''' <summary>
    ''' Compares the trimmed name, ignoring case, against the committed name of every row except
    ''' iCurrentRowIndex; for example "Main " and "main" match; an empty name never counts as a
    ''' duplicate.
    ''' </summary>
    Private Function CheckDuplicateBankBranchName(ByVal iCurrentRowIndex As Integer, ByVal sCodeToCheck As String) As Boolean
        Dim bDuplicate As Boolean = False
        Dim iIndex As Integer = 0
        Dim sCheck As String = ""

        Try
            If sCodeToCheck <> "" Then

                For iIndex = 0 To grdBankBranch.Rows.Count - 1
                    If iIndex <> iCurrentRowIndex Then

                        sCheck = ""
                        sCheck = Trim(Convert.ToString(grdBankBranch.Rows(iIndex).Cells(miTblCol_BankBranchName).Value))

                        ' String.Compare with True ignores case, so names differing only in case
                        ' are duplicates.
                        If String.Compare(Trim(sCodeToCheck), Trim(sCheck), True) = 0 Then
                            bDuplicate = True
                            Exit For
                        End If

                    End If
                Next

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckDuplicateBankBranchName = bDuplicate
        End Try

    End Function

    ''' <summary>
    ''' Runs the delete for ids already placed in BankBranchIdsToDelete; callers clear
    ''' NonDeletedBankBranches before it, so afterwards that property names only branches refused by
    ''' this delete.
    ''' </summary>
    Private Function DeleteBankBranch() As Boolean

        Dim bSuccess As Boolean = False
        Dim sMsg As String = ""

        Try
            If mocBankBranch.DeleteBankBranch Then
                bSuccess = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            DeleteBankBranch = bSuccess
        End Try
    End Function

    'FillCombo for Bank
    Private Sub FillCombo_Bank()
        ' Binds the combo to cBank's list, with BankId as value and BankName as text; when the
        ' fetch fails or returns no rows the combo stays unbound and Load reads its SelectedValue
        ' as 0.
        Dim bSuccess As Boolean
        Dim ocBank As New cBank
        Dim odTble As New DataTable

        bSuccess = False

        Try
            bSuccess = ocBank.GetBanks(True)
            If bSuccess = True Then
                odTble = ocBank.Datatable_Banks
                If Not odTble Is Nothing Then
                    If odTble.Rows.Count > 0 Then
                        ' Any SelectedIndexChanged raised while binding is ignored because Load
                        ' has mbDataLoading set.
                        cmbSelectBank.DataSource = odTble
                        cmbSelectBank.ValueMember = odTble.Columns("BankId").ColumnName
                        cmbSelectBank.DisplayMember = odTble.Columns("BankName").ColumnName
                    End If
                End If
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            odTble = Nothing
            ocBank = Nothing
        End Try

    End Sub

#End Region ' End of Methods Data Communication

#Region "Events Form"

    ''' <summary>
    ''' With pending edits asks Yes/No/Cancel: Yes saves and keeps the form open if the save fails,
    ''' No discards the edits, Cancel keeps the form open; helpers are released only when the close
    ''' proceeds.
    ''' </summary>
    Private Sub frmBankBranch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMsg As String = ""
        Dim oRes As DialogResult
        Try

            sMsg = "Do you want to save the changes?"
            If mbChangesDone = True Then
                oRes = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If oRes = Windows.Forms.DialogResult.Yes Then

                    If SaveBankBranch() Then
                        CloseCommonObjects()
                    Else
                        e.Cancel = True
                    End If

                ElseIf oRes = Windows.Forms.DialogResult.No Then
                    CloseCommonObjects()
                ElseIf oRes = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                CloseCommonObjects()
            End If

            ' Clearing the Escape flag here means a cancelled close does not leave cell validation
            ' switched off.
            mbESCPressedOnGrid = False
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub frmBankBranch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Asc of the key character is 27 for Escape, the same as Keys.Escape.
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Steps run in order: helpers first because the grid and fetch code need mocBankBranch, then
    ''' the combo, then the fetch for its first bank, then SetGrid once columns exist, and finally
    ''' the change flag is reset.
    ''' </summary>
    Private Sub frmBankBranch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mocException.ShowMessage = True

        ' Keeps the combo handler from reloading the grid while FillCombo_Bank binds the combo.
        mbDataLoading = True

        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

        Try

            InitCommonObjects()
            SetFormOnLoad()
            SetCaptionsAndToolTips()
            FillCombo_Bank()

            ' An unbound combo gives Nothing here, which converts to 0, so no branches are fetched
            ' and the grid is read-only.
            mlBankId = cmbSelectBank.SelectedValue

            If mlBankId > 0 Then
                GetBankBranches()
            End If

            SetGrid()

            If mlBankId > 0 Then
                grdBankBranch.ReadOnly = False
            Else
                grdBankBranch.ReadOnly = True
            End If

            ChangesDone(False)
            mnuDelete.Enabled = False

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            mbDataLoading = False
        End Try

    End Sub

#End Region ' End of Events Form

#Region "Events Menu"

    ''' <summary>
    ''' Queues the ids of all selected rows, asks once for confirmation, deletes, then reloads the
    ''' grid and reports any branches that could not be removed.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click

        Dim iCounter As Integer = 0
        Dim iIndex As Integer = 0
        Dim iSelectedRow As Integer = 0
        Dim sMsg As String = ""

        Try

            If grdBankBranch.SelectedRows.Count > 0 Then

                For iIndex = 0 To grdBankBranch.SelectedRows.Count - 1

                    ' Ids are stored from index 1; three selected rows fill entries 1, 2 and 3.
                    iCounter = iCounter + 1

                    iSelectedRow = grdBankBranch.SelectedRows(iIndex).Index
                    mocBankBranch.BankBranchIdsToDelete(iCounter) = mocGlobalGen.CInt1(Convert.ToString(grdBankBranch.Rows(iSelectedRow).Cells(miTblCol_BankBranchId).Value))

                Next

                sMsg = "Are you sure you want to delete selected Bank Branch(es)?:"
                If MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    mocBankBranch.NonDeletedBankBranches = ""

                    If DeleteBankBranch() Then
                    End If

                    ' Full-row selection is set before the reload, and SetGrid then switches back
                    ' to row-header selection.
                    grdBankBranch.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    ' Same reload sequence as after a save: empty the table, fetch again, lay out
                    ' the grid, clear the change flag.
                    ClearGridRows()
                    GetBankBranches()
                    SetGrid()
                    ChangesDone(False)

                    If mocBankBranch.NonDeletedBankBranches <> "" Then
                        sMsg = "Cannot delete following Bank Branch(es):" & Space(1) & mocBankBranch.NonDeletedBankBranches & vbCrLf & "Because is/are used in Deposit Transaction."
                        MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' Answering No also disables the menu until the selection changes again.
                    mnuDelete.Enabled = False
                End If

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region ' End of Events Menu

#Region "Events ToolBar"

    ''' <summary>
    ''' After a successful save the grid is reloaded from the stored data and the change flag
    ''' cleared; a failed save leaves the user's edits in the grid.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim sMsg As String = ""
        Try

            If SaveBankBranch() Then
                ClearGridRows()
                GetBankBranches()
                SetGrid()
                ChangesDone(False)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region ' End of Events ToolBar

#Region "Events Grid"

    ''' <summary>
    ''' When the user leaves a cell, a duplicate name keeps focus in the cell, and a blank name
    ''' blanks the rest of the row; with the Escape flag set, validation is cancelled without these
    ''' checks.
    ''' </summary>
    Private Sub grdBankBranch_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdBankBranch.CellValidating
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0
        Dim sCheck As String = ""
        Dim sMsg As String = ""

        Try

            If mbESCPressedOnGrid = False Then

                If Not (grdBankBranch.CurrentCell Is Nothing) Then
                    iCol = grdBankBranch.CurrentCell.ColumnIndex
                    iRow = grdBankBranch.CurrentCell.RowIndex

                    If iCol = miTblCol_BankBranchName Then

                        sCheck = Trim(Convert.ToString(grdBankBranch.Item(iCol, iRow).EditedFormattedValue))

                        If sCheck <> "" Then

                            ' The row's own index is passed so its name is not matched against
                            ' itself.
                            If CheckDuplicateBankBranchName(iRow, sCheck) Then
                                sMsg = "Duplicate Branch Name. Please enter another Name."
                                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                e.Cancel = True
                                Exit Sub

                            End If

                        Else
                            ' A blank name means the row is treated as empty, so its other cells
                            ' are blanked as well.
                            grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchAddress).Value = ""
                            grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchPhone).Value = ""
                            grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchEmail).Value = ""
                            grdBankBranch.Rows(iRow).Cells(miTblCol_BankId).Value = ""
                        End If

                    End If

                    ' On the last row, when rows exist above it, a blank name also clears the
                    ' BranchId that DefaultValuesNeeded put there.
                    If iRow = grdBankBranch.Rows.Count - 1 AndAlso iRow > 0 Then

                        sCheck = Trim(Convert.ToString(grdBankBranch.Item(miTblCol_BankBranchName, iRow).EditedFormattedValue))
                        If sCheck = "" Then
                            grdBankBranch.Item(miTblCol_BankBranchId, iRow).Value = ""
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

    ''' <summary>
    ''' Handling DataError at all stops DataGridView from showing its default error dialog, so bad
    ''' cell values are dropped silently.
    ''' </summary>
    Private Sub grdBankBranch_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdBankBranch.DataError
        Try
            'There is no code hers, but in current from we want to handle data error to MS standard. 
            'don not remove this code
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives a new row the next BranchId above the highest positive id in both the bank's table and
    ''' Datatable_GetAllBankBranches, and the current bank id; a bank max of 7 and an overall max of
    ''' 12 give 8 and 13, so 13 is used.
    ''' </summary>
    Private Sub grdBankBranch_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdBankBranch.DefaultValuesNeeded
        Dim iMaxFromRecord As Long = 0
        Dim iMaxFromDatatable As Long = 0
        Dim orows() As DataRow = Nothing
        Dim sFilter As String = ""
        Dim bIsMaxFromRecord As Boolean = False
        Dim bIsMaxFromDatatable As Boolean = False

        Try
            If e.Row.Index > -1 Then

                If Not (mocBankBranch.Datatable_BankBranches Is Nothing) Then
                    ' MAX is taken over the whole table, so the filter returns the row with the
                    ' highest id, or no row when no id is above 0, which gives 1.
                    sFilter = "BranchId = MAX(BranchId) AND BranchId > 0"
                    orows = mocBankBranch.Datatable_BankBranches.Select(sFilter)

                    If Not (orows Is Nothing) Then
                        If orows.Length > 0 Then
                            ' Column 0 of the returned row is read as the id and 1 is added.
                            iMaxFromRecord = CType(orows(orows.Length - 1).Item(0) + 1, Long)
                        Else
                            iMaxFromRecord = 1
                        End If
                        bIsMaxFromRecord = True
                    End If
                End If

                If Not (mocBankBranch.Datatable_GetAllBankBranches Is Nothing) Then
                    sFilter = "BranchId = MAX(BranchId) AND BranchId > 0"
                    orows = mocBankBranch.Datatable_GetAllBankBranches.Select(sFilter)

                    If Not (orows Is Nothing) Then
                        If orows.Length > 0 Then
                            iMaxFromDatatable = CType(orows(orows.Length - 1).Item(0) + 1, Long)
                        Else
                            iMaxFromDatatable = 1
                        End If
                        bIsMaxFromDatatable = True
                    End If
                End If

                If bIsMaxFromRecord = True Or bIsMaxFromDatatable = True Then
                    ' When only one table is available, the other value stays 0 and the available
                    ' one is used.
                    If iMaxFromRecord > iMaxFromDatatable Then
                        grdBankBranch.Item(miTblCol_BankBranchId, e.Row.Index).Value = iMaxFromRecord
                    Else
                        grdBankBranch.Item(miTblCol_BankBranchId, e.Row.Index).Value = iMaxFromDatatable
                    End If

                    ' Stamping mlBankId ties the new branch to the bank chosen in the combo.
                    grdBankBranch.Item(miTblCol_BankId, e.Row.Index).Value = mlBankId

                End If

            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            orows = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Hooks the key filters onto the cell's editing TextBox; the grid reuses its editing control,
    ''' so handlers are removed before being added to avoid stacking duplicates.
    ''' </summary>
    Private Sub grdBankBranch_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdBankBranch.EditingControlShowing
        Dim oTextBox As System.Windows.Forms.TextBox

        Try

            ' BeginEdit(True) selects the cell's whole text when editing starts.
            grdBankBranch.BeginEdit(True)

            ' Restores EditOnEnter, which RowHeaderMouseClick may have switched off.
            If grdBankBranch.EditMode <> DataGridViewEditMode.EditOnEnter Then
                grdBankBranch.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            If TypeOf e.Control Is TextBox Then
                oTextBox = CType(e.Control, TextBox)

                RemoveHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                RemoveHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress

                AddHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                AddHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a fresh delete gesture; with no pending edits, a click on the top-left header
    ''' switches to keystroke-or-F2 editing and ends the edit so the selection does not leave a cell
    ''' in edit mode.
    ''' </summary>
    Private Sub grdBankBranch_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdBankBranch.RowHeaderMouseClick
        miSelectedRowsToDelete = 0
        moDialogResult = DialogResult.None

        mocBankBranch.NonDeletedBankBranches = ""

        Dim odgv As DataGridView
        Dim ohti As DataGridView.HitTestInfo

        Try

            If mbChangesDone = False Then
                odgv = CType(sender, DataGridView)
                ohti = odgv.HitTest(e.X, e.Y)

                If ohti.Type = DataGridViewHitTestType.TopLeftHeader Then
                    odgv.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                    odgv.EndEdit()
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no pending edits, enables the delete menu only when at least one selected row has a
    ''' non-blank name; while edits are pending the menu stays as ChangesDone left it, disabled.
    ''' </summary>
    Private Sub grdBankBranch_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBankBranch.SelectionChanged

        Dim iRow As Integer = 0
        Dim bOK As Boolean = False
        Dim iIndex As Integer = 0

        Try

            If mbChangesDone = False Then

                ' Ending the edit first makes FormattedValue reflect what was typed.
                If grdBankBranch.IsCurrentCellInEditMode = True Then
                    grdBankBranch.EndEdit()
                End If

                If grdBankBranch.SelectedRows.Count > 0 Then

                    For iIndex = 0 To grdBankBranch.SelectedRows.Count - 1

                        iRow = grdBankBranch.SelectedRows(iIndex).Index

                        If Trim(Convert.ToString(grdBankBranch.Rows(iRow).Cells(miTblCol_BankBranchName).FormattedValue)) <> "" Then
                            bOK = True
                            Exit For
                        End If

                    Next

                    If bOK = True Then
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

    ''' <summary>
    ''' Reapplies the colour scheme for the column the grid is now sorted on.
    ''' </summary>
    Private Sub grdBankBranch_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBankBranch.Sorted
        If grdBankBranch.SortedColumn IsNot Nothing Then
            Dim oColorsetting As New BradeVik.cColorSetting
            oColorsetting.ApplyColorSettings_AfterSortingColumn(grdBankBranch, grdBankBranch.SortedColumn.Index)
            oColorsetting = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs once per row when the Delete key removes selected rows; saved rows (id above 0) are
    ''' deleted at once, unsaved ones are just removed; for three rows and Yes, the count goes 3, 2,
    ''' 1, 0 and refused names are reported after the third.
    ''' </summary>
    Private Sub grdBankBranch_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles grdBankBranch.UserDeletingRow
        Dim lCode As Long = 0
        Dim sMsg As String = ""
        Dim bCanceled As Boolean = False
        Try
            If miSelectedRowsToDelete = 0 Then
                moDialogResult = DialogResult.None
                mocBankBranch.NonDeletedBankBranches = ""

                sMsg = "Are you sure you want to delete selected Bank Branch(es)?"
                moDialogResult = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                miSelectedRowsToDelete = grdBankBranch.SelectedRows.Count
            End If

            ' A Yes stored by the first row of the gesture applies to every following row.
            If moDialogResult = Windows.Forms.DialogResult.Yes Then

                lCode = 0
                lCode = mocGlobalGen.CLng1(Convert.ToString(grdBankBranch.Rows(e.Row.Index).Cells(miTblCol_BankBranchId).Value))
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                If lCode > 0 Then
                    ' One id per call, always at index 1, since this event handles a single row.
                    mocBankBranch.BankBranchIdsToDelete(1) = lCode
                    If DeleteBankBranch() Then
                        ' Passing the current flag keeps the dirty state as it is while still
                        ' disabling the delete menu.
                        ChangesDone(mbChangesDone)
                    Else
                        bCanceled = True
                    End If
                Else
                    ChangesDone(mbChangesDone)
                End If

            Else
                ' After No, each remaining row is kept and the count still goes down, so the
                ' gesture ends at 0.
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                bCanceled = True
            End If

            If miSelectedRowsToDelete = 0 Then
                If mocBankBranch.NonDeletedBankBranches <> "" Then
                    sMsg = "Cannot delete following Bank Branch(es):" & Space(1) & mocBankBranch.NonDeletedBankBranches & vbCrLf & "Because is/are used in Deposit Transaction."
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            If bCanceled = True Then
                e.Cancel = True
                ' A kept row is deselected so it is not left highlighted.
                grdBankBranch.Rows(e.Row.Index).Selected = False
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region ' End of Events Grid

#Region "Events combo"

    Private Sub cmbSelectBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectBank.SelectedIndexChanged

        ' Every bank switch clears the grid, after offering to save pending changes. A bank id of
        ' 0 leaves the grid empty and read-only.
        If mbDataLoading = False Then

            ' Answering No discards pending edits, since the grid is cleared and reloaded below.
            If mbChangesDone = True Then
                If MessageBox.Show("Do you want to save the changes?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If SaveBankBranch() = False Then
                        ' The previous bank stays selected so its edits are kept.
                        mbDataLoading = True
                        ' Reselecting raises SelectedIndexChanged again; mbDataLoading is set
                        ' around it so that nested call does nothing.
                        cmbSelectBank.SelectedValue = mlBankId
                        mbDataLoading = False
                        Exit Sub
                    End If
                End If
            End If

            ' The new bank id is read only after a save attempt has succeeded or been declined.
            mlBankId = CType(cmbSelectBank.SelectedValue, Long)

            ClearGridRows()

            If mlBankId > 0 Then
                GetBankBranches()
            End If

            SetGrid()

            If mlBankId > 0 Then
                grdBankBranch.ReadOnly = False
            Else
                grdBankBranch.ReadOnly = True
            End If

            ChangesDone(False)

        End If

    End Sub

#End Region ' End of Events combo


    Private Sub grdBankBranch_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdBankBranch.CellContentClick

    End Sub
End Class
