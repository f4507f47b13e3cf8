' Maintains a list of bank names in an editable grid bound to the table that cBank exposes as
' Datatable_Banks. Load creates the helpers, fetches the banks, binds and configures the grid,
' then clears the pending-changes state. Key handlers attached to the grid's editing TextBox mark
' changes, which enable Accept; Accept checks for duplicate names, sorts, saves through cBank and
' reloads. Rows are deleted either from the delete menu or with the grid's own Delete key; both
' paths fill cBank.BankIdsToDelete and report names cBank could not delete. Closing asks to save
' when changes are pending, and Escape closes the form.
Option Explicit On

Public Class frmBanks

    ''' <summary>
    ''' Created here and created again in Load with ShowMessage set; CloseCommonObjects sets it to
    ''' Nothing once closing goes ahead.
    ''' </summary>
    Dim mocException As New BradeVik.cException
    Dim mocGlobalGen As BradeVik.cGlobalGen
    Dim mocBank As cBank

    ''' <summary>
    ''' Set by the editing TextBox key handlers; a true value means the key changes the name and
    ''' ChangesDone(True) must follow.
    ''' </summary>
    Dim mbKeyPressed As Boolean = False
    Dim mbKeyAllowed As Boolean = False
    ''' <summary>
    ''' Pending-edit flag. It drives the save prompt on close, and while it is true the selection
    ''' and row-header handlers leave the delete menu and edit mode alone.
    ''' </summary>
    Dim mbChangesDone As Boolean = False
    ''' <summary>
    ''' UserDeletingRow fires once per selected row, so the number of rows still to handle and the
    ''' answer to the first prompt are kept here, and the question is asked once per batch.
    ''' </summary>
    Dim miSelectedRowsToDelete As Integer = 0
    Dim moDialogResult As DialogResult = System.Windows.Forms.DialogResult.None
    ''' <summary>
    ''' True after Escape reaches ProcessDialogKey; while it is set, CellValidating cancels instead
    ''' of checking for duplicates. ValidateData and FormClosing clear it.
    ''' </summary>
    Dim mbESCPressedOnGrid As Boolean = False
    Dim mbGridDataLoading As Boolean = False

    ''' <summary>
    ''' Grid column positions, which depend on the bound table having BankId first and BankName
    ''' second.
    ''' </summary>
    Const miTblCol_BankId As Integer = 0
    Const miTblCol_BankName As Integer = 1

    ''' <summary>
    ''' Decides which keys the cell editor accepts. Only the name column can be edited, and a row
    ''' whose name matches cBank's zero-id bank name is locked; otherwise mGlobal.IsKeyAllowed
    ''' decides.
    ''' </summary>
    Private Sub GridCellTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim sBankName As String = ""
        Dim iCurRowIndex1 As Integer = 0

        Try

            'Initialize flag
            mbKeyAllowed = False
            ' Reset first so that only a true value left after IsKeyAllowed marks the grid as
            ' changed.
            mbKeyPressed = False
            iCurRowIndex1 = grdBanks.CurrentCell.RowIndex
            sBankName = Trim(Convert.ToString(grdBanks.Item(miTblCol_BankName, iCurRowIndex1).Value))

            If grdBanks.CurrentCell.ColumnIndex = miTblCol_BankName Then

                ' The comparison ignores case, so the zero-id bank name is locked in any casing.
                If String.Compare(sBankName, mocBank.GetBankNameAtZeroBankId(), True) = 0 Then
                    mbKeyAllowed = False
                    e.Handled = True
                Else
                    If mGlobal.IsKeyAllowed(e, mbKeyPressed) Then
                        mbKeyAllowed = True
                        If mbKeyPressed = True Then
                            Call ChangesDone(True)
                        End If
                    Else
                        e.Handled = True
                        mbKeyAllowed = False

                    End If
                End If
            Else
                mbKeyAllowed = False
                e.Handled = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Filters typed characters. Setting KeyChar to Chr(0) discards the character, so locked rows,
    ''' other columns and a premature new row take no text.
    ''' </summary>
    Private Sub GridCellTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iCurRowIndex1 As Integer = 0
        Dim sBankName As String = ""

        Try

            iCurRowIndex1 = grdBanks.CurrentCell.RowIndex
            If grdBanks.CurrentCell.ColumnIndex = miTblCol_BankName Then
                sBankName = Trim(Convert.ToString(grdBanks.Item(miTblCol_BankName, iCurRowIndex1).Value))
                If String.Compare(sBankName, mocBank.GetBankNameAtZeroBankId(), True) = 0 Then
                    e.KeyChar = Chr(0)
                    mbKeyPressed = False
                Else
                    ' sender is late-bound here; the editing TextBox is limited to 120 characters
                    ' for bank names.
                    sender.MaxLength = 120
                    mbKeyPressed = True
                    ' The last row is the grid's new-row placeholder. Typing there is refused
                    ' while the row above has a blank name, so blank rows cannot pile up. For
                    ' example, with three rows, typing in row index 2 checks row index 1. A grid
                    ' holding only the placeholder (index 0) skips the check.
                    If iCurRowIndex1 = grdBanks.Rows.Count - 1 AndAlso iCurRowIndex1 > 0 Then
                        sBankName = Trim(Convert.ToString(grdBanks.Item(miTblCol_BankName, iCurRowIndex1 - 1).Value))
                        If sBankName = "" Then
                            e.KeyChar = Chr(0)
                            mbKeyPressed = False
                        End If
                    End If
                End If
            Else
                e.KeyChar = Chr(0)
            End If

            If mbKeyPressed = True Then
                Call ChangesDone(True)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Records whether the key is Escape before the base class handles it. The Finally block runs
    ''' after the return value is computed, so the form closes only once normal dialog-key
    ''' processing has finished.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            If keyData = System.Windows.Forms.Keys.Escape Then
                mbESCPressedOnGrid = True
                Return MyBase.ProcessDialogKey(keyData)
            Else
                mbESCPressedOnGrid = False
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            If (mbESCPressedOnGrid) Then
                If keyData = Keys.Escape Then
                    Close()
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adding rows stays off until SetGrid runs after binding, so no placeholder row exists while
    ''' the data is loading.
    ''' </summary>
    Private Sub InitCommonObjects()
        Try
            mocBank = New cBank
            mocGlobalGen = New BradeVik.cGlobalGen
            Me.grdBanks.AllowUserToAddRows = False
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    Private Sub CloseCommonObjects()
        mocBank = Nothing
        mocGlobalGen = Nothing
        mocException = Nothing
    End Sub

    ''' <summary>
    ''' Accept is enabled exactly when changes are pending. The delete menu is switched off on every
    ''' call, including ChangesDone(False), and only SelectionChanged turns it back on, and only
    ''' while nothing is pending.
    ''' </summary>
    Private Sub ChangesDone(ByVal bChanges As Boolean)

        mbChangesDone = bChanges
        btnAccept.Enabled = bChanges
        If mnuDelete.Enabled Then mnuDelete.Enabled = False

    End Sub

    Private Sub SetFormOnLoad()
        Try
            Me.Icon = frmMain.Icon
            Me.CenterToScreen()
        Catch Ex As Exception
            mocException.HandleException(Ex)
        End Try

    End Sub

    Private Sub SetCaptionsAndToolTips()

        Dim ocToolTip As New System.Windows.Forms.ToolTip
        Try
            Me.Text = "Bank Master"
            mnuDelete.ToolTipText = "Delete Bank(s)"
            ocToolTip.SetToolTip(btnAccept, "Save")
            ocToolTip.SetToolTip(btnClose, "Close")

        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            'clean up
            ocToolTip = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' The shared grid colours are applied first; the name column's text is then forced to black,
    ''' overriding them, so the order matters.
    ''' </summary>
    Private Sub ApplyColorSettingsToGrid()
        Dim objColorSetting As New BradeVik.cColorSetting

        Try
            objColorSetting.ApplyColorSetting_ForGrid(grdBanks)
            grdBanks.Columns(miTblCol_BankName).DefaultCellStyle.ForeColor = Color.Black

        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            objColorSetting = Nothing

        End Try


    End Sub
    ''' <summary>
    ''' The grid is configured only when it already has columns, which it gets from binding in
    ''' GetBank. Colours are applied either way.
    ''' </summary>
    Private Sub SetGrid()

        Dim bColumnsFound As Boolean = False
        Dim iIndex As Integer = 0

        Try
            'Set columns
            If grdBanks IsNot Nothing Then
                If grdBanks.Columns.Count > 0 Then
                    bColumnsFound = True
                End If
            End If

            If bColumnsFound Then
                For iIndex = 0 To grdBanks.Columns.Count - 1
                    grdBanks.Columns.Item(iIndex).SortMode = DataGridViewColumnSortMode.Automatic
                Next
                ' The id column is hidden but still holds values that DefaultValuesNeeded,
                ' CellValidating and the delete handlers read and write.
                grdBanks.Columns.Item(miTblCol_BankId).Visible = False
                grdBanks.Columns.Item(miTblCol_BankName).HeaderText = "* Bank Name"
                grdBanks.Columns.Item(miTblCol_BankName).Width = 450
                grdBanks.ColumnHeadersDefaultCellStyle.Font = New Font(grdBanks.Font, FontStyle.Bold)
                ' Turns on the trailing new-row placeholder that the key and validation handlers
                ' treat as the last row.
                grdBanks.AllowUserToAddRows = True
                grdBanks.AllowUserToOrderColumns = False
                grdBanks.AllowUserToResizeRows = False
                grdBanks.AllowUserToResizeColumns = False
                grdBanks.AllowUserToDeleteRows = True
                grdBanks.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                ' Clicking a row header selects the whole row, which fills SelectedRows for the
                ' delete menu and the Delete key.
                grdBanks.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                grdBanks.MultiSelect = True
                grdBanks.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            ApplyColorSettingsToGrid()

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the banks through cBank.GetBanks(True) and binds its table to the grid. On failure it
    ''' shows cBank's own error text, or a generic message if that is empty. The result is returned
    ''' through the function name in Finally, so an exception yields False.
    ''' </summary>
    Private Function GetBank() As Boolean

        Dim bReturn As Boolean = False
        Dim ocDT As New DataTable
        Dim sMsg As String = ""

        Try
            bReturn = mocBank.GetBanks(True)
            If bReturn = False Then
                If mocBank.ErrorMsg <> "" Then
                    sMsg = mocBank.ErrorMsg
                Else
                    sMsg = "Error occurred while getting details of Bank(s)."
                End If
                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                mbGridDataLoading = True
                grdBanks.DataSource = mocBank.Datatable_Banks
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            mbGridDataLoading = False
            GetBank = bReturn
        End Try

    End Function


    ''' <summary>
    ''' Runs before a save. It commits the open edit, trims the current cell, clears the selection,
    ''' then scans every row's name for a duplicate. Blank rows do not fail the check. With no rows
    ''' at all, it returns False and shows no message.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim bReturn As Boolean = False
        Dim sBankDesc As String = ""
        Dim sMsg As String = ""
        Dim lInputRows As Long = 0
        Dim i As Integer = 0
        Dim j As Integer = 0

        Try
            If Not grdBanks Is Nothing Then
                If grdBanks.Rows.Count > 0 Then
                    If grdBanks.IsCurrentCellInEditMode Then
                        grdBanks.EndEdit()
                    End If

                    If Not (grdBanks.CurrentRow Is Nothing) AndAlso Not (grdBanks.CurrentCell Is Nothing) Then
                        ' The value is written back trimmed so leading or trailing spaces are not
                        ' saved.
                        grdBanks.CurrentRow.Cells(grdBanks.CurrentCell.ColumnIndex).Value = Trim(Convert.ToString(grdBanks.CurrentCell.Value))

                    End If

                    If Not (grdBanks.SelectedCells Is Nothing) Then
                        i = 0
                        ' Deselecting a cell shrinks SelectedCells, so the count is read again on
                        ' each pass until no cell remains selected.
                        i = grdBanks.SelectedCells.Count - 1
                        Do While i > -1
                            grdBanks.SelectedCells.Item(i).Selected = False
                            i = grdBanks.SelectedCells.Count - 1
                        Loop
                    End If

                    For j = 0 To grdBanks.Rows.Count - 1
                        sBankDesc = ""
                        sBankDesc = Trim(Convert.ToString(grdBanks.Item(miTblCol_BankName, j).EditedFormattedValue))
                        ' EditedFormattedValue reads the text as shown, including uncommitted
                        ' edits. For example, with rows "Alpha" and "alpha ", row 0 already
                        ' matches row 1, since case and spaces are ignored. Row 0 is selected and
                        ' scrolled into view, and the scan stops.
                        If sBankDesc <> "" AndAlso CheckDuplicateBankDesc(j, sBankDesc) Then
                            sMsg = "Duplicate Bank Name. Please enter another Name."
                            grdBanks.Item(miTblCol_BankName, j).Selected = True
                            If grdBanks.SelectedCells.Count > 0 Then
                                grdBanks.FirstDisplayedScrollingRowIndex = grdBanks.SelectedCells(0).RowIndex
                                grdBanks.Item(miTblCol_BankName, grdBanks.SelectedCells(0).RowIndex).Selected = True
                            End If
                            bReturn = False

                        ElseIf sBankDesc <> "" Then
                            lInputRows = lInputRows + 1
                            bReturn = True
                        ElseIf sBankDesc = "" Then
                            lInputRows = lInputRows + 1
                            bReturn = True
                        End If
                        If bReturn = False Then
                            Exit For
                        End If
                    Next

                    If lInputRows = 0 And sMsg = "" Then
                        sMsg = "No valid Bank details to save."
                        If grdBanks.Rows.Count = 1 Then
                            Call ChangesDone(False)
                        End If
                        bReturn = False
                    End If
                End If

            End If

            If bReturn = False AndAlso sMsg <> "" Then
                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            ' Cleared here so an earlier Escape does not keep CellValidating cancelling after a
            ' save attempt.
            mbESCPressedOnGrid = False

            'return
            ValidateData = bReturn

        End Try

    End Function

    ''' <summary>
    ''' Validates, sorts the grid by name ascending, then calls cBank.SaveBank, which takes no
    ''' arguments and so works from the shared state rather than from parameters. A failed
    ''' validation returns False with no save attempted.
    ''' </summary>
    Private Function SaveBank() As Boolean
        Dim bReturn As Boolean = False
        Dim iIndex As Integer = 0
        Dim sMsg As String = ""

        Try
            If ValidateData() Then

                grdBanks.Sort(grdBanks.Columns(miTblCol_BankName), System.ComponentModel.ListSortDirection.Ascending)
                bReturn = mocBank.SaveBank()
                If bReturn Then
                    bReturn = True
                    ' On a successful save, any names cBank left undeleted because bank branches
                    ' use them are reported. The property is then cleared so later reports start
                    ' empty.
                    If mocBank.NonDeletedBankName <> "" Then
                        sMsg = "Cannot delete following Bank(s):" & Space(1) & mocBank.NonDeletedBankName & vbNewLine & "Because is/are used in Bank Branch(es)."
                        MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        mocBank.NonDeletedBankName = ""
                    End If
                Else
                    bReturn = False
                    If mocBank.ErrorMsg <> "" Then
                        sMsg = mocBank.ErrorMsg
                    Else
                        sMsg = "Error occurred while saving Bank details."
                    End If
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            'return
            SaveBank = bReturn

        End Try

    End Function

    ''' <summary>
    ''' Returns True when another row's committed name equals sDescToCheck, with spaces trimmed and
    ''' case ignored. The row being checked is skipped, and an empty text never counts as a
    ''' duplicate. Callers pass the edited text, so an uncommitted edit is compared with committed
    ''' values.
    ''' </summary>
    Private Function CheckDuplicateBankDesc(ByVal iCurrentRowIndex As Integer, ByVal sDescToCheck As String) As Boolean

        Dim bReturn As Boolean = False
        Dim iIndex As Integer = 0
        Dim sBankDesc As String = ""

        Try
            If Not sDescToCheck = "" Then
                For iIndex = 0 To grdBanks.Rows.Count - 1
                    If iIndex <> iCurrentRowIndex Then
                        sBankDesc = ""
                        sBankDesc = Trim(Convert.ToString(grdBanks.Rows(iIndex).Cells(miTblCol_BankName).Value))
                        If String.Compare(Trim(sDescToCheck), Trim(sBankDesc), True) = 0 Then
                            bReturn = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckDuplicateBankDesc = bReturn
        End Try

    End Function

    ''' <summary>
    ''' True only when cBank.DeleteBank succeeds and no bank was left undeleted. NonDeletedBankName
    ''' is not cleared here, so callers can still report it.
    ''' </summary>
    Private Function DeleteBank() As Boolean
        Dim bReturn As Boolean = False
        Dim sMsg As String = ""

        Try

            If mocBank.DeleteBank() Then
                If mocBank.NonDeletedBankName = "" Then
                    bReturn = True
                Else
                    bReturn = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        Finally
            DeleteBank = bReturn

        End Try

    End Function

    ''' <summary>
    ''' Asks to save only when changes are pending. Yes closes only if the save succeeds, No closes
    ''' without saving, and Cancel keeps the form open. The helper objects are released only on the
    ''' paths where closing goes ahead.
    ''' </summary>
    Private Sub frmBanks_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oResult As Windows.Forms.DialogResult
        Dim sMsg As String = ""

        Try
            sMsg = "Do you want to save the changes?"

            If mbChangesDone = True Then
                oResult = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If oResult = Windows.Forms.DialogResult.Yes Then
                    'Save
                    If SaveBank() Then
                        'If saved successfully then close else not
                        Call CloseCommonObjects()
                    Else
                        e.Cancel = True
                    End If
                ElseIf oResult = Windows.Forms.DialogResult.No Then
                    'Do not save and close
                    Call CloseCommonObjects()
                ElseIf oResult = Windows.Forms.DialogResult.Cancel Then
                    'if want to dismiss the close event of the form
                    e.Cancel = True

                End If
            Else
                Call CloseCommonObjects()

            End If

            mbESCPressedOnGrid = False

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Escape can also arrive here as a character, so both this handler and ProcessDialogKey close
    ''' the form.
    ''' </summary>
    Private Sub frmBanks_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Close()

        End If
    End Sub

    ''' <summary>
    ''' The exception helper is prepared before the Try so that errors inside it are shown.
    ''' InitCommonObjects must run before GetBank, which uses mocBank, and GetBank must run before
    ''' SetGrid, which needs the columns created by binding.
    ''' </summary>
    Private Sub frmBanks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mocException = New BradeVik.cException
        mocException.ShowMessage = True
        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

        Try
            Call InitCommonObjects()
            Call SetFormOnLoad()
            Call SetCaptionsAndToolTips()

            Call GetBank()
            Call SetGrid()
            Call ChangesDone(False)

            mnuDelete.Enabled = False

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Keeps focus in a name cell whose edited text duplicates another row, by cancelling
    ''' validation after the message.
    ''' </summary>
    Private Sub grdBanks_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdBanks.CellValidating
        Dim iCurColIndex As Integer = 0
        Dim iCurRowIndex As Integer = 0
        Dim sBankName As String = ""
        Dim sMsg As String = ""

        Try
            If mbESCPressedOnGrid = False Then
                If Not grdBanks.CurrentCell Is Nothing Then
                    iCurColIndex = grdBanks.CurrentCell.ColumnIndex
                    iCurRowIndex = grdBanks.CurrentCell.RowIndex
                    If iCurColIndex = miTblCol_BankName Then
                        sBankName = Trim(Convert.ToString(grdBanks.Item(iCurColIndex, iCurRowIndex).EditedFormattedValue))
                        If sBankName <> "" AndAlso CheckDuplicateBankDesc(iCurRowIndex, sBankName) Then
                            sMsg = "Duplicate Bank Name. Please enter another Name."
                            MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            e.Cancel = True
                            Exit Sub

                        End If
                    End If
                    'If Editing happens in Last row then only we can delete the row
                    If iCurRowIndex = grdBanks.Rows.Count - 1 AndAlso iCurRowIndex > 0 Then
                        ' A placeholder row left with no name has the id that DefaultValuesNeeded
                        ' gave it cleared, so the row is left as an empty, unsaved entry.
                        sBankName = Trim(Convert.ToString(grdBanks.Item(miTblCol_BankName, iCurRowIndex).EditedFormattedValue))
                        If sBankName = "" Then
                            grdBanks.Item(miTblCol_BankId, iCurRowIndex).Value = ""
                        End If

                    End If
                End If
            Else
                ' While Escape is pending, validation is cancelled without checking for
                ' duplicates.
                e.Cancel = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Handling this event with an empty body suppresses the grid's default data-error dialog, so
    ''' bad cell values are dropped silently.
    ''' </summary>
    Private Sub grdBanks_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdBanks.DataError

        Try

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Seeds the id of a newly started row. The filter uses a DataTable aggregate to find the row
    ''' with the largest positive BankId, and the new id is that value plus 1. For example, ids 1, 2
    ''' and 5 give 6. With no positive id, the new row gets 1.
    ''' </summary>
    Private Sub grdBanks_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdBanks.DefaultValuesNeeded
        Dim lBankId As Long = 0
        Dim dRows() As DataRow = Nothing
        Dim sFilterString As String = ""

        Try
            If e.Row.Index > -1 Then
                sFilterString = "BankId = max(BankId) and BankId > 0"
                dRows = mocBank.Datatable_Banks.Select(sFilterString)

                If Not dRows Is Nothing Then
                    If dRows.Length > 0 Then
                        '-- The row format is same as source table
                        lBankId = CLng(dRows(dRows.Length - 1).Item(miTblCol_BankId) + 1)

                        'set Id value form current added row
                        grdBanks.Item(miTblCol_BankId, e.Row.Index).Value = lBankId
                    Else
                        grdBanks.Item(miTblCol_BankId, e.Row.Index).Value = 1

                    End If
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses one editing TextBox across cells. The handlers are removed before being
    ''' added so each key event runs them once rather than once per edit session.
    ''' </summary>
    Private Sub grdBanks_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdBanks.EditingControlShowing
        Dim txtBox As TextBox

        Try
            ' Passing True selects all the text in the cell as editing begins. Edit mode is
            ' restored to EditOnEnter after the row-header handler switched it off.
            grdBanks.BeginEdit(True)
            If grdBanks.EditMode <> DataGridViewEditMode.EditOnEnter Then
                grdBanks.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            If TypeOf e.Control Is TextBox Then
                txtBox = CType(e.Control, TextBox)
                RemoveHandler txtBox.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf GridCellTextBox_KeyDown)
                RemoveHandler txtBox.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf GridCellTextBox_KeyPress)
                AddHandler txtBox.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf GridCellTextBox_KeyDown)
                AddHandler txtBox.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf GridCellTextBox_KeyPress)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Collects the ids of all selected rows into cBank.BankIdsToDelete before asking, numbering
    ''' from 1 because i is incremented before use. For example, three selected rows fill entries 1
    ''' to 3.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim iIndex As Integer = 0
        Dim sMsg As String = ""

        Try
            If grdBanks.SelectedRows.Count > 0 Then
                For j = 0 To grdBanks.SelectedRows.Count - 1
                    i = i + 1
                    iIndex = grdBanks.SelectedRows(j).Index
                    mocBank.BankIdsToDelete(i) = mocGlobalGen.CLng1(Convert.ToString(grdBanks.Rows(iIndex).Cells(miTblCol_BankId).Value))

                Next
                sMsg = "Are you sure you want to delete selected Bank(s)?"
                If MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    mocBank.NonDeletedBankName = ""
                    If DeleteBank() Then

                    End If

                    ' Set before the reload; SetGrid then resets selection back to
                    ' RowHeaderSelect.
                    grdBanks.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    GetBank()

                    SetGrid()
                    Call ChangesDone(False)

                    ' The undeleted names are reported after the grid has been reloaded, so the
                    ' warning appears over the refreshed list.
                    If mocBank.NonDeletedBankName <> "" Then
                        sMsg = "Cannot delete following Bank(s):" & Space(1) & mocBank.NonDeletedBankName & vbNewLine & "Because is/are used in Bank Branch(es)."
                        MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        mocBank.NonDeletedBankName = ""
                    End If
                Else
                    ' Answering No leaves the ids already written to BankIdsToDelete in place and
                    ' only disables the menu.
                    mnuDelete.Enabled = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a successful save the grid is rebound to fresh data and set up again, since rebinding
    ''' drops the column settings; the pending flag is then cleared.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim sMsg As String = ""

        Try
            If SaveBank() Then
                GetBank()
                SetGrid()
                Call ChangesDone(False)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Each row-header click starts a new delete batch by resetting the row count, the stored
    ''' answer and the undeleted names.
    ''' </summary>
    Private Sub grdBanks_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdBanks.RowHeaderMouseClick
        Dim ogrdBank As DataGridView
        Dim oHit As DataGridView.HitTestInfo
        miSelectedRowsToDelete = 0
        moDialogResult = System.Windows.Forms.DialogResult.None
        mocBank.NonDeletedBankName = ""

        Try
            If mbChangesDone = False Then
                ogrdBank = DirectCast(sender, DataGridView)
                oHit = ogrdBank.HitTest(e.X, e.Y)

                ' With no pending changes, clicking the top-left header (select all) ends any edit
                ' and stops the grid from opening an editor on cell entry, until
                ' EditingControlShowing restores EditOnEnter.
                If oHit.Type = DataGridViewHitTestType.TopLeftHeader Then
                    ogrdBank.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                    ogrdBank.EndEdit()
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Enables the delete menu only when at least one selected row has a non-blank name, so a
    ''' selection made up only of blank or placeholder rows cannot be deleted. It does nothing while
    ''' changes are pending.
    ''' </summary>
    Private Sub grdBanks_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBanks.SelectionChanged
        Dim iIndex As Integer = 0
        Dim bIsValidRow As Boolean = False

        Try
            If mbChangesDone = False Then
                If grdBanks.IsCurrentCellInEditMode Then
                    grdBanks.EndEdit()
                End If
                If grdBanks.SelectedRows.Count > 0 Then

                    For iIndex = 0 To grdBanks.SelectedRows.Count - 1

                        Dim rowindex As Integer = grdBanks.SelectedRows.Item(iIndex).Index
                        If Trim(Convert.ToString(grdBanks.Rows(rowindex).Cells(miTblCol_BankName).FormattedValue)) <> "" Then
                            bIsValidRow = True
                            Exit For
                        End If


                    Next

                    If bIsValidRow Then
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
    ''' Colours are applied again for whichever column the grid is now sorted by.
    ''' </summary>
    Private Sub grdBanks_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBanks.Sorted
        If Not grdBanks.SortedColumn Is Nothing Then
            Dim ocColorSetting As New BradeVik.cColorSetting
            ocColorSetting.ApplyColorSettings_AfterSortingColumn(grdBanks, grdBanks.SortedColumn.Index)
            ocColorSetting = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles the grid's own Delete key, which raises this event once per selected row. The first
    ''' event asks and stores the answer and count, and each event lowers the count. For example,
    ''' with three rows and Yes, the count goes 3, 2, 1, 0, and only the last event reports
    ''' undeleted names.
    ''' </summary>
    Private Sub grdBanks_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles grdBanks.UserDeletingRow
        Dim lBankId As Long = 0
        Dim sMsg As String = ""
        Dim bCancel As Boolean = False

        Try

            If miSelectedRowsToDelete = 0 Then
                moDialogResult = System.Windows.Forms.DialogResult.None
                mocBank.NonDeletedBankName = ""

                sMsg = "Are you sure you want to delete selected Bank(s)?"
                moDialogResult = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                miSelectedRowsToDelete = grdBanks.SelectedRows.Count
            End If

            If moDialogResult = System.Windows.Forms.DialogResult.Yes Then
                lBankId = 0

                lBankId = mocGlobalGen.CLng1(Convert.ToString(grdBanks.Rows(e.Row.Index).Cells(miTblCol_BankId).Value))
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                ' Saved banks have a positive id and are deleted in the store at once, one at a
                ' time, through entry 1. If DeleteBank returns False, the grid row is kept.
                If lBankId > 0 Then
                    mocBank.BankIdsToDelete(1) = lBankId
                    If DeleteBank() Then
                        Call ChangesDone(mbChangesDone)
                    Else
                        bCancel = True
                    End If
                Else
                    'Deleting newly added row
                    If UCase(Trim(Convert.ToString(grdBanks.Rows(e.Row.Index).Cells(miTblCol_BankName).Value))) = UCase(mocBank.GetBankNameAtZeroBankId()) Then
                        bCancel = True
                    End If
                    ' Passing the current flag leaves the pending state unchanged but still
                    ' switches off the delete menu.
                    Call ChangesDone(mbChangesDone)
                End If
            Else
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                bCancel = True
            End If

            If miSelectedRowsToDelete = 0 Then
                If mocBank.NonDeletedBankName <> "" Then
                    sMsg = "Cannot delete following Bank(s):" & Space(1) & mocBank.NonDeletedBankName & vbNewLine & "Because is/are used in Bank Branch(es)."
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    mocBank.NonDeletedBankName = ""
                End If
            End If

            ' Each cancelled row is also deselected so that it stays visible as not deleted.
            If bCancel Then
                e.Cancel = True
                grdBanks.Rows(e.Row.Index).Selected = False
            End If

        Catch ex As Exception
            mocException.HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Goes through Close, so FormClosing's save prompt applies.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
