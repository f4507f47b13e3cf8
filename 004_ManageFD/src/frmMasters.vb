' Runs one maintenance form for four lookup tables, chosen by a one-letter mode that must be set
' before the form loads: "A" agents, "D" depositors, "P" PPF rates and "T" TDS rates. Load picks
' the SELECT statement for the mode, fills moRateDataTable through cDatabase and binds it to
' grdMasters. While a cell is edited, the cell's TextBox passes each key through a KeyDown handler
' and then a KeyPress handler, which share two flags to decide what may be typed and to enable
' Accept. Saving first ends the edit, then validates only the changed rows and writes the table
' back with the same SELECT; TDS saves then recalculate deposit interest.
Imports System.Windows.Forms.DataGridView
Imports BradeVik.cException
Imports BradeVik.cDatabase
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Public Class frmMasters
    ''' <summary>
    ''' Holds the mode letter that every handler switches on; any value other than A, D, P or T
    ''' falls into the Case Else branches, which block typing and cell validation.
    ''' </summary>
    Private msFormMode As String
    ''' <summary>
    ''' Must be set before the form is shown, because frmRates_Load reads msFormMode to choose the
    ''' table, title and layout.
    ''' </summary>
    Public WriteOnly Property FormMode() As String
        Set(ByVal value As String)
            msFormMode = value
        End Set
    End Property
    ''' <summary>
    ''' Rows loaded in frmRates_Load and bound to grdMasters; its row states track edits, so
    ''' ValidData and SaveData work on GetChanges and AcceptChanges or RejectChanges of this one
    ''' table.
    ''' </summary>
    Private moRateDataTable As DataTable
    ''' <summary>
    ''' Kept after loading because SaveData passes the same SELECT to Save_To_Database to write the
    ''' changed rows back.
    ''' </summary>
    Private msSql As String
    Private mocException As New BradeVik.cException
    ''' <summary>
    ''' Set when a key counts as an edit; GridCellTextBox_KeyPress enables the Accept button when it
    ''' is True at the end of the handler.
    ''' </summary>
    Private mbKeyPressed As Boolean = False
    ''' <summary>
    ''' Set in GridCellTextBox_KeyDown when IsKeyAllowed accepts the key, and read in
    ''' GridCellTextBox_KeyPress so a character that is neither a digit nor an accepted point can
    ''' still pass in numeric columns.
    ''' </summary>
    Private mbKeyAllowed As Boolean = False
    ''' <summary>
    ''' First of the two key handlers attached to the grid's editing TextBox; it runs before
    ''' GridCellTextBox_KeyPress for the same key, resets the shared flags and applies the column
    ''' gates, marking the key as handled when the row or column does not allow input.
    ''' </summary>
    Private Sub GridCellTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim sDepositName As String = ""
        Dim iRowId As Integer = 0
        Try
            ' Both flags are cleared on every key so a value from the previous key cannot leak
            ' into the KeyPress decision for this one.
            mbKeyPressed = False
            mbKeyAllowed = False
            ' The row of the cell being edited; the gates below read other cells of this same row
            ' through EditedFormattedValue, which includes text still being typed.
            iRowId = grdMasters.CurrentCell.RowIndex

            Select Case msFormMode
                Case "A" 'Agent
                    ' The name column always takes keys that IsKeyAllowed accepts; every other
                    ' agent column only takes them once the row's name cell holds non-blank text.
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Name Then
                        If IsKeyAllowed(e, mbKeyPressed) = True Then
                            mbKeyAllowed = True
                        Else
                            e.Handled = True
                        End If
                    ElseIf Trim("" & grdMasters.Item(miGrdCol_Agent_Name, iRowId).EditedFormattedValue) <> "" Then
                        If IsKeyAllowed(e, mbKeyPressed) = True Then
                            mbKeyAllowed = True
                        Else
                            e.Handled = True
                        End If
                    Else
                        e.Handled = True
                    End If
                Case "D" 'Depositor
                    ' Same gate as for agents: input in address, PAN or balance columns waits
                    ' until the depositor name is filled in.
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_Name Then
                        If IsKeyAllowed(e, mbKeyPressed) = True Then
                            mbKeyAllowed = True
                        Else
                            e.Handled = True
                        End If
                    ElseIf Trim("" & grdMasters.Item(miGrdCol_Depositor_Name, iRowId).EditedFormattedValue) <> "" Then
                        If IsKeyAllowed(e, mbKeyPressed) = True Then
                            mbKeyAllowed = True
                        Else
                            e.Handled = True
                        End If
                    Else
                        e.Handled = True
                    End If

                Case "P" 'PPF Rates
                    ' The effective-date column takes any key and is capped at ten characters,
                    ' room for a date written as dd/mm/yyyy.
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_PPF_EffectiveFromDate Then
                        sender.MaxLength = 10
                        mbKeyPressed = True
                    ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_PPF_Rate Then
                        ' The rate can only be typed once the row's date cell is non-empty and
                        ' IsDate accepts it; otherwise the key is marked handled.
                        If grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue <> "" Then
                            If IsDate(grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue) = True Then
                                If IsKeyAllowed(e, mbKeyPressed) = True Then
                                    mbKeyAllowed = True
                                Else
                                    e.Handled = True
                                End If
                            Else
                                e.Handled = True
                            End If
                        Else
                            e.Handled = True
                        End If
                    End If

                Case "T" 'TDS Rates
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_TDS_EffectiveFromDate Then
                        sender.MaxLength = 10
                        mbKeyPressed = True
                    ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_TDS_Rate Then
                        ' Column 0 is the effective-date column in both rate tables, so the rate
                        ' gate here reads the same cell as in PPF mode.
                        If grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue <> "" Then
                            If IsDate(grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue) = True Then
                                If IsKeyAllowed(e, mbKeyPressed) = True Then
                                    mbKeyAllowed = True
                                Else
                                    e.Handled = True
                                End If
                            Else
                                e.Handled = True
                            End If
                        Else
                            e.Handled = True
                        End If
                    End If
                ' An unknown mode makes every key handled.
                Case Else
                    e.Handled = True
            End Select
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub
    Private Sub GridCellTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim isNumber As Boolean = False
        Dim pointAllowed As Boolean = False
        Dim iRowId As Integer = 0
        Try
            iRowId = grdMasters.CurrentCell.RowIndex

            Select Case msFormMode
                Case "A" 'Agents
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Name Then
                        ' MaxLength is applied to the shared editing TextBox on each key press, so
                        ' the limit always follows the column that currently owns it.
                        sender.MaxLength = 40
                        mbKeyPressed = True
                    ElseIf grdMasters.Item(miGrdCol_Agent_Name, iRowId).EditedFormattedValue <> "" Then
                        If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Address Then
                            sender.MaxLength = 40
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Phone Then
                            sender.MaxLength = 12
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Email Then
                            sender.MaxLength = 120
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Code Then
                            sender.MaxLength = 20
                        End If
                        mbKeyPressed = True
                    Else
                        ' Setting KeyChar from an empty string blanks the key, so nothing is
                        ' inserted.
                        e.KeyChar = ""
                    End If
                Case "D" 'Depositors
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_Name Then
                        sender.MaxLength = 120
                        mbKeyPressed = True
                    ElseIf grdMasters.Item(miGrdCol_Depositor_Name, iRowId).EditedFormattedValue <> "" Then
                        If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_Address Then
                            sender.MaxLength = 120
                            mbKeyPressed = True
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_PANNumber Then
                            sender.MaxLength = 50
                            mbKeyPressed = True
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_PPFOpenBal Then
                            ' The opening balance column takes digits, a point admitted by
                            ' CheckSecondDecimalPoint, or any key that KeyDown already allowed;
                            ' for example "5" passes IsNumeric and sets mbKeyPressed, while "x" is
                            ' blanked unless mbKeyAllowed is True.
                            sender.MaxLength = 12
                            If IsNumeric(e.KeyChar) = True Then
                                isNumber = True
                            End If
                            If CheckSecondDecimalPoint(sender.Text, e) Then
                                pointAllowed = True
                            End If
                            ' All three tests must fail to drop the key; any one of them lets the
                            ' character through and counts it as an edit.
                            If isNumber = False And pointAllowed = False And mbKeyAllowed = False Then
                                e.KeyChar = ""
                            Else
                                mbKeyPressed = True
                            End If
                        ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_PPFOpenBalDate Then
                            sender.MaxLength = 10
                            mbKeyPressed = True
                        End If
                    Else
                        e.KeyChar = ""
                    End If


                Case "P" 'PPF Rates
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_PPF_EffectiveFromDate Then
                        sender.MaxLength = 10
                        mbKeyPressed = True
                    ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_PPF_Rate Then
                        ' The rate column takes up to twelve characters and, like the balance,
                        ' only digits, an admitted point or a key KeyDown allowed, and only after
                        ' a valid date is in the row.
                        sender.MaxLength = 12
                        If grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue <> "" Then
                            If IsDate(grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue) = True Then
                                If IsNumeric(e.KeyChar) = True Then
                                    isNumber = True
                                End If
                                If CheckSecondDecimalPoint(sender.Text, e) Then
                                    pointAllowed = True
                                End If
                                If isNumber = False And pointAllowed = False And mbKeyAllowed = False Then
                                    e.KeyChar = ""
                                Else
                                    mbKeyPressed = True
                                End If
                            Else
                                e.KeyChar = ""
                            End If
                        Else
                            e.KeyChar = ""
                        End If
                    End If
                Case "T" 'TDS Rates
                    If grdMasters.CurrentCell.ColumnIndex = miGrdCol_TDS_EffectiveFromDate Then
                        sender.MaxLength = 10
                        mbKeyPressed = True
                    ElseIf grdMasters.CurrentCell.ColumnIndex = miGrdCol_TDS_Rate Then
                        sender.MaxLength = 12
                        ' The TDS rate reads the date from column 0, which is the TDS
                        ' effective-date column as well.
                        If grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue <> "" Then
                            If IsDate(grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, iRowId).EditedFormattedValue) = True Then
                                If IsNumeric(e.KeyChar) = True Then
                                    isNumber = True
                                End If
                                If CheckSecondDecimalPoint(sender.Text, e) Then
                                    pointAllowed = True
                                End If
                                If isNumber = False And pointAllowed = False And mbKeyAllowed = False Then
                                    e.KeyChar = ""
                                Else
                                    mbKeyPressed = True
                                End If
                            Else
                                e.KeyChar = ""
                            End If
                        Else
                            e.KeyChar = ""
                        End If
                    End If
                ' An unknown mode blanks every character.
                Case Else
                    e.KeyChar = ""
            End Select
            ' Accept is enabled here and by grdRates_KeyPress; FormClosing later treats an enabled
            ' Accept button as the sign of unsaved changes.
            If mbKeyPressed = True Then btnAccept.Enabled = True
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub
    ''' <summary>
    ''' Sizes the columns and writes headers for the current mode; it runs after the data is bound
    ''' because the columns only exist once moRateDataTable is the grid's DataSource.
    ''' </summary>
    Private Sub SetGrid()
        Dim sMessage As String = ""
        Try
            ' The "* " prefix marks required columns, for example "* Rate" or "* Agent Name"; the
            ' agent and depositor names and both rate columns carry it.
            sMessage = "*" + Space(1)
            grdMasters.RowHeadersWidth = 30
            grdMasters.ColumnHeadersDefaultCellStyle.Font = New Font(grdMasters.Font, FontStyle.Bold)

            ' Row headers keep a fixed 30-pixel width so the user cannot resize them.
            grdMasters.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            Select Case msFormMode
                Case "P" 'PPF Rates
                    grdMasters.Columns(miGrdCol_PPF_EffectiveFromDate).Width = 160
                    grdMasters.Columns(miGrdCol_PPF_Rate).Width = 105
                    grdMasters.Columns(miGrdCol_PPF_EffectiveFromDate).HeaderText = sMessage + "Effective From Date"
                    grdMasters.Columns(miGrdCol_PPF_Rate).HeaderText = sMessage + "Rate"
                Case "T" 'TDS Rates
                    grdMasters.Columns(miGrdCol_TDS_EffectiveFromDate).Width = 160
                    grdMasters.Columns(miGrdCol_TDS_Rate).Width = 105
                    grdMasters.Columns(miGrdCol_TDS_EffectiveFromDate).HeaderText = sMessage + "Effective From Date"
                    grdMasters.Columns(miGrdCol_TDS_Rate).HeaderText = sMessage + "Rate"
                Case "D" 'Depositors
                    grdMasters.Columns(miGrdCol_Depositor_Name).Width = 160
                    grdMasters.Columns(miGrdCol_Depositor_Address).Width = 160
                    grdMasters.Columns(miGrdCol_Depositor_PANNumber).Width = 105
                    grdMasters.Columns(miGrdCol_Depositor_PPFOpenBal).Width = 105
                    grdMasters.Columns(miGrdCol_Depositor_PPFOpenBalDate).Width = 105
                    grdMasters.Columns(miGrdCol_Depositor_Name).HeaderText = sMessage + "Depositor Name"
                    grdMasters.Columns(miGrdCol_Depositor_Address).HeaderText = "Address"
                    grdMasters.Columns(miGrdCol_Depositor_PANNumber).HeaderText = "PAN Card Number"
                    grdMasters.Columns(miGrdCol_Depositor_PPFOpenBal).HeaderText = "PPF Opening Balance"
                    grdMasters.Columns(miGrdCol_Depositor_PPFOpenBalDate).HeaderText = "PPF Opening Balance Date"
                Case "A" 'Agents
                    grdMasters.Columns(miGrdCol_Agent_Name).Width = 160
                    grdMasters.Columns(miGrdCol_Agent_Address).Width = 160
                    grdMasters.Columns(miGrdCol_Agent_Phone).Width = 105
                    grdMasters.Columns(miGrdCol_Agent_Email).Width = 105
                    grdMasters.Columns(miGrdCol_Agent_Code).Width = 105
                    grdMasters.Columns(miGrdCol_Agent_Name).HeaderText = sMessage + "Agent Name"
                    grdMasters.Columns(miGrdCol_Agent_Address).HeaderText = "Address"
                    grdMasters.Columns(miGrdCol_Agent_Phone).HeaderText = "Phone"
                    grdMasters.Columns(miGrdCol_Agent_Email).HeaderText = "Email"
                    grdMasters.Columns(miGrdCol_Agent_Code).HeaderText = "Agent Code"
            End Select
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Adds hover text to the Save and Close buttons.
    ''' </summary>
    Private Sub SetToolTips()
        Dim toolTipAccept As New ToolTip()
        Try
            toolTipAccept.SetToolTip(btnAccept, "Save")
            toolTipAccept.SetToolTip(btnClose, "Close")
            toolTipAccept = Nothing
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub
    ''' <summary>
    ''' Checks only rows added, changed or deleted since the last load or save, and stops at the
    ''' first failing row, so the user sees a single message; returns True when nothing changed.
    ''' </summary>
    Private Function ValidData() As Boolean
        Dim bReturnValue As Boolean = True
        Dim iRowCount As Integer
        ' GetChanges returns a copy with just the changed rows, or Nothing when the table has no
        ' pending changes.
        Dim dtRows As DataTable = moRateDataTable.GetChanges

        If dtRows Is Nothing Then Return True
        Dim ocPPF As cPPF
        Dim iCntr As Integer = 0
        For iRowCount = iCntr To dtRows.Rows.Count - 1
            ' Deleted rows are skipped because reading their Item values would throw.
            If dtRows.Rows(iRowCount).RowState = DataRowState.Deleted Then Continue For
            ' Rate tables are checked by position: item 0 must be a non-empty value IsDate
            ' accepts, and item 1 a non-empty value IsNumeric accepts, each test running only if
            ' the earlier ones passed.
            If msFormMode = "P" Or msFormMode = "T" Then
                If dtRows.Rows(iRowCount).Item(0).ToString() = "" Then
                    MsgBox("Date should be specified.")
                    bReturnValue = False
                End If
                If bReturnValue = True Then
                    If IsDate(dtRows.Rows(iRowCount).Item(0)) = False Then
                        MsgBox("Invalid Date " & dtRows.Rows(iRowCount).Item(0))
                        bReturnValue = False
                    End If
                End If
                If bReturnValue = True Then
                    If dtRows.Rows(iRowCount).Item(1).ToString() = "" Then
                        MsgBox("Rate should be specified.")
                        bReturnValue = False
                    End If
                End If
                If bReturnValue = True Then
                    If IsNumeric(dtRows.Rows(iRowCount).Item(1)) = False Then
                        MsgBox("Invalid Rate " & dtRows.Rows(iRowCount).Item(1))
                        bReturnValue = False
                    End If
                End If
            ElseIf msFormMode = "A" Then
                ' Agents only require a non-blank name; duplicates are caught earlier in
                ' grdMasters_CellValidating.
                If dtRows.Rows(iRowCount).Item("AgentName").ToString() = "" Then
                    MsgBox("Agent Name should not be blank.")
                    bReturnValue = False
                End If
            ElseIf msFormMode = "D" Then
                If dtRows.Rows(iRowCount).Item("DepositorName").ToString() = "" Then
                    MsgBox("Depositor Name should not be blank.")
                    bReturnValue = False
                End If
                If bReturnValue = True Then
                    ' A blank opening balance is allowed; a filled one must be above zero, so 0 or
                    ' -100 fails and 250.5 passes.
                    If dtRows.Rows(iRowCount).Item("PPFOpeningBalance").ToString() <> "" Then
                        If dtRows.Rows(iRowCount).Item("PPFOpeningBalance") <= 0 Then
                            MsgBox("PPF Opening balance should be > 0")
                            bReturnValue = False
                        End If
                    End If
                End If
                ' For every changed depositor row that passes the earlier tests, cPPF is asked for
                ' that DepositorId's PPF entries; if GetPPFEntries reports any, the row is refused
                ' whichever column was edited.
                If bReturnValue = True Then
                    'Check No PPF Transactions for this Depositor
                    ocPPF = New cPPF
                    ocPPF.DepositorIdToGet = dtRows.Rows(iRowCount).Item("DepositorId")
                    If ocPPF.GetPPFEntries(True) = True Then
                        MsgBox("PPF Transactions are already present. Cannot make changes in PPF details.")
                        bReturnValue = False
                    End If
                End If
            End If
            ' Leaves the loop at the first failure, so later rows are not checked until the user
            ' saves again.
            If bReturnValue = False Then Exit For
        Next
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Returns True when any grid row other than the current one has the same trimmed edited text
    ''' in the given column; the first match ends the search, and an exception leaves the result
    ''' False.
    ''' </summary>
    Private Function CheckDuplicateValueFound(ByVal iColNumberToCheck As Integer, ByVal sValueToCheck As String) As Boolean
        Dim iRowCount As Integer = 0
        Dim iCurrentRow As Integer = 0
        Dim sValue As String = ""
        CheckDuplicateValueFound = False
        Try
            iCurrentRow = grdMasters.CurrentRow.Index
            For iRowCount = 0 To grdMasters.Rows.Count - 1
                sValue = ""
                ' The current row is skipped so a name is never reported as a duplicate of itself.
                If iRowCount = iCurrentRow Then Continue For
                ' EditedFormattedValue is read so unsaved text in other rows counts too; the empty
                ' new row never matches because callers only pass non-blank values.
                sValue = Trim("" & grdMasters.Item(iColNumberToCheck, iRowCount).EditedFormattedValue)
                If sValueToCheck = sValue Then
                    CheckDuplicateValueFound = True
                    Exit Function
                End If
            Next

        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Function

    ''' <summary>
    ''' Commits the pending edit, validates, optionally confirms a TDS recalculation, writes the
    ''' table and then accepts or reports; it returns True only after Save_To_Database succeeds, and
    ''' an unopened connection returns False without a message.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim bReturnValue As Boolean = False
        Dim sMessage As String = ""
        Dim ocDatabase As BradeVik.cDatabase = Nothing
        Try
            ' Commits any open cell edit into moRateDataTable so validation and the save see the
            ' typed value.
            If grdMasters.IsCurrentCellInEditMode Then grdMasters.EndEdit()
            ' A second EndEdit pushes a row that still has uncommitted changes into
            ' moRateDataTable before ValidData reads GetChanges.
            If grdMasters.IsCurrentRowDirty Then grdMasters.EndEdit()
            If ValidData() = False Then
                ' On failed validation every pending change in the table is discarded, not only
                ' the faulty row, and the grid shows the last loaded or saved values again.
                moRateDataTable.RejectChanges()
                Exit Function
            End If
            ' The user is asked before a TDS save because a successful save is followed by
            ' cDeposit.RecalculateInterest; answering No returns False and keeps the edits pending
            ' with Accept still enabled.
            If msFormMode = "T" Then
                If MsgBox("Net Interest amount of all Open Fixed deposits for which TDS is applicable will be recalculated. This may take time. Do you want to proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            InitializaDatabase(ocDatabase)
            If ocDatabase.OpenConnection = True Then
                ' Rows are sorted by column 0 ascending before the write, which is the date for
                ' rate tables and the id for agents and depositors.
                grdMasters.Sort(grdMasters.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                ' Writes the changed rows of moRateDataTable using msSql, the same SELECT used to
                ' load it.
                bReturnValue = ocDatabase.Save_To_Database(moRateDataTable, msSql)
                ocDatabase.CloseConnection()
                If bReturnValue = True Then
                    btnAccept.Enabled = False
                    If msFormMode = "T" Then
                        'Recalculate for all Open Fixed Deposits
                        Dim ocDeposit As New cDeposit
                        ocDeposit.RecalculateInterest()
                        ocDeposit = Nothing
                    End If
                    ' Accepting marks all rows unchanged, so the next GetChanges in ValidData
                    ' returns Nothing until something is edited again.
                    moRateDataTable.AcceptChanges()
                Else
                    ' The database's own error text is preferred; otherwise a message naming the
                    ' mode is built, for example "Error occurred while saving Agent details."
                    If ocDatabase.ErrorMsg <> "" Then
                        sMessage = ocDatabase.ErrorMsg
                    Else
                        sMessage = "Error occurred while saving "
                        Select Case msFormMode
                            Case "A" 'Agent
                                sMessage = sMessage + "Agent details."

                            Case "D" 'Depositor
                                sMessage = sMessage + "Depositor details."

                            Case "P" 'PPF Rates
                                sMessage = sMessage + "PPF Rate details."

                            Case "T" 'TDS Rates
                                sMessage = sMessage + "TDS Rate details."

                        End Select
                    End If
                    MsgBox(sMessage, MsgBoxStyle.Exclamation)

                End If
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        Finally
            ' Set in Finally so the function returns bReturnValue even when an exception was
            ' caught, False unless the save had already succeeded.
            SaveData = bReturnValue
        End Try
    End Function
    ''' <summary>
    ''' Offers to save when Accept is enabled; Yes saves and keeps the form open if the save fails,
    ''' Cancel keeps it open, and No closes without saving.
    ''' </summary>
    Private Sub frmMasters_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMessage As String = ""
        Dim iResponse As DialogResult
        Try
            ' An enabled Accept button is the only sign of unsaved changes this handler checks.
            If btnAccept.Enabled = True Then
                sMessage = "Do you want to save the changes?"
                iResponse = MsgBox(sMessage, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
                If iResponse = Windows.Forms.DialogResult.Yes Then
                    If SaveData() = False Then
                        e.Cancel = True
                    End If
                ElseIf iResponse = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Chr(27) is the Escape key, which closes the form through the same FormClosing prompt as the
    ''' Close button.
    ''' </summary>
    Private Sub frmRates_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(27) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the table for msFormMode, binds it, hides the id column where needed and lays out the
    ''' grid; if the connection cannot be opened it shows the error and leaves the grid unbound.
    ''' </summary>
    Private Sub frmRates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ocDatabase As BradeVik.cDatabase = Nothing
        Try
            ' Colour and icon are copied from the main form.
            Me.BackColor = frmMain.BackColor
            Me.Icon = frmMain.Icon
            SetToolTips()
            InitializaDatabase(ocDatabase)
            If ocDatabase.OpenConnection Then
                Select Case msFormMode
                    Case "P" 'PPF Rates
                        msSql = "SELECT * FROM mst_ppfrate"
                        Me.Text = "PPF Rates"
                    Case "T" 'TDS Rates
                        msSql = "SELECT * FROM mst_tdsrates"
                        Me.Text = "TDS Rates"
                    Case "A"  'Agents
                        ' Agent and depositor queries leave out rows whose id is zero or below;
                        ' agent and depositor modes also widen the form and grid to 700 and 690
                        ' pixels and move the buttons right.
                        msSql = "SELECT * FROM mst_agent WHERE agentid > 0"
                        Me.Text = "Agents"
                        Me.Width = 700
                        grdMasters.Width = 690
                        btnAccept.Left = 600
                        btnClose.Left = 650
                    Case "D"  'Depositors
                        msSql = "SELECT * FROM mst_depositors  WHERE DepositorId > 0"
                        Me.Text = "Depositors"
                        Me.Width = 700
                        grdMasters.Width = 690
                        btnAccept.Left = 600
                        btnClose.Left = 650
                End Select
                ' The reader fills a DataTable named "RateTable" for every mode, and the
                ' connection is closed straight after; SaveData opens its own connection later.
                moRateDataTable = ocDatabase.GetDataTableUsingDataReader(msSql, "RateTable")
                ocDatabase.CloseConnection()
            Else
                MsgBox("The database can't be opened. " & ocDatabase.ErrorMsg, MsgBoxStyle.Exclamation, gsMessageBox_Title)
                btnAccept.Enabled = False
                Exit Sub
            End If
            ' Binding must happen before SetGrid because SetGrid addresses columns by index.
            grdMasters.DataSource = moRateDataTable
            CenterToScreen()
            ' The id column is hidden for agents always and for depositors only when rows exist;
            ' its values come from grdRates_DefaultValuesNeeded.
            If msFormMode = "A" Or (msFormMode = "D" And grdMasters.Rows.Count > 0) Then
                grdMasters.Columns(0).Visible = False
            End If
            ' Binding and layout can fire grid events, so Accept is disabled last to start with no
            ' pending changes.
            btnAccept.Enabled = False
            SetGrid()
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to SaveData; the result is not used here because SaveData shows its own messages.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Try
            If SaveData() Then
                Exit Sub
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    Private Sub grdMasters_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMasters.CellClick
    End Sub

    ''' <summary>
    ''' Fills the hidden id of a new agent or depositor row with one more than the largest id in
    ''' moRateDataTable, or 1 when there are none, then ends the edit so the value is stored.
    ''' </summary>
    Private Sub grdRates_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdMasters.DefaultValuesNeeded
        Dim lMaxId As Int64 = 0
        Dim foundRows() As DataRow = Nothing
        Dim sSearchValue As String = ""
        Try
            If msFormMode = "A" Then
                If e.Row.Index > -1 Then
                    ' A Select expression with MAX(AgentId) returns the rows whose id equals the
                    ' table's largest id; for ids 1, 2 and 5 it returns the row with 5.
                    sSearchValue = "AgentId = MAX(AgentId) AND AgentId > 0"
                    foundRows = moRateDataTable.Select(sSearchValue)
                    If Not foundRows Is Nothing Then
                        If foundRows.Length > 0 Then
                            ' Reads column 0 of the last returned row and adds one, so ids 1, 2
                            ' and 5 give a new id of 6; unsaved new rows are in the table too, so
                            ' each further new row gets the next number.
                            lMaxId = foundRows(foundRows.Length - 1)(0) + 1
                            grdMasters.Item(0, e.Row.Index).Value = lMaxId
                        Else
                            ' With no agent rows the first id is 1.
                            grdMasters.Item(0, e.Row.Index).Value = 1
                        End If
                        grdMasters.EndEdit()
                    End If
                End If
            ElseIf msFormMode = "D" Then
                If e.Row.Index > -1 Then
                    ' Same rule for depositors, without the greater-than-zero condition since the
                    ' load query already dropped those rows.
                    sSearchValue = "DepositorId = MAX(DepositorId) "
                    foundRows = moRateDataTable.Select(sSearchValue)
                    If Not foundRows Is Nothing Then
                        If foundRows.Length > 0 Then
                            lMaxId = foundRows(foundRows.Length - 1)(0) + 1
                            grdMasters.Item(0, e.Row.Index).Value = lMaxId
                        Else
                            grdMasters.Item(0, e.Row.Index).Value = 1
                        End If
                        grdMasters.EndEdit()
                    End If
                End If
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Any key pressed on the grid itself enables Accept, even when no cell is being edited.
    ''' </summary>
    Private Sub grdRates_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdMasters.KeyPress
        btnAccept.Enabled = True
    End Sub
    Private Sub grdRates_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMasters.CellContentClick

    End Sub

    ''' <summary>
    ''' Blocks leaving a name cell that duplicates another row's name, and a date cell whose text
    ''' IsDate rejects, by setting e.Cancel, which keeps focus in the cell.
    ''' </summary>
    Private Sub grdMasters_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdMasters.CellValidating
        Dim sMessage As String = ""
        Dim sValue As String = ""
        Try
            ' The check uses CurrentCell's column, which during validation is still the cell being
            ' left, together with e.RowIndex.
            If Not grdMasters.CurrentCell Is Nothing Then
                Select Case msFormMode
                    Case "A"
                        If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Agent_Name Then
                            sValue = Trim("" & grdMasters.Item(miGrdCol_Agent_Name, e.RowIndex).EditedFormattedValue)
                            If sValue <> "" Then
                                ' Blank names pass here and are caught by ValidData when saving.
                                If CheckDuplicateValueFound(miGrdCol_Agent_Name, sValue) Then sMessage = "Duplicate Agent Name. Please enter another Name."
                            End If
                        End If
                    Case "D"
                        If grdMasters.CurrentCell.ColumnIndex = miGrdCol_Depositor_Name Then
                            sValue = Trim("" & grdMasters.Item(miGrdCol_Depositor_Name, e.RowIndex).EditedFormattedValue)
                            If sValue <> "" Then
                                If CheckDuplicateValueFound(miGrdCol_Depositor_Name, sValue) Then sMessage = "Duplicate Depositor Name. Please enter another Name."
                            End If
                        End If
                    Case "P", "T"
                        ' Both rate modes check column 0, the effective date; a blank date may be
                        ' left and is rejected later in ValidData.
                        If grdMasters.CurrentCell.ColumnIndex = miGrdCol_PPF_EffectiveFromDate Then
                            sValue = Trim("" & grdMasters.Item(miGrdCol_PPF_EffectiveFromDate, e.RowIndex).EditedFormattedValue)
                            If sValue <> "" Then
                                If IsDate(sValue) = False Then
                                    MsgBox("Invalid Date " & sValue)
                                    e.Cancel = True
                                End If
                            End If
                        End If
                    Case Else
                        ' An unknown mode cancels every validation, so the user cannot move out of
                        ' any cell.
                        e.Cancel = True
                End Select
                ' The duplicate message is shown here once for both agent and depositor cases, and
                ' the cell stays active.
                If sMessage <> "" Then
                    MessageBox.Show(sMessage, gsMessageBox_Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The grid reuses its editing TextBox across cells, so both key handlers are removed before
    ''' being added again to keep exactly one subscription of each.
    ''' </summary>
    Private Sub grdMasters_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdMasters.EditingControlShowing
        Dim txtTextBox As TextBox
        Try
            If TypeOf e.Control Is TextBox Then
                txtTextBox = CType(e.Control, TextBox)
                RemoveHandler txtTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                RemoveHandler txtTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
                AddHandler txtTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                AddHandler txtTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
            End If
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try

    End Sub

    ''' <summary>
    ''' Handling DataError at all stops the grid from showing its own error dialog when a typed
    ''' value cannot be stored in the bound column.
    ''' </summary>
    Private Sub grdMasters_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdMasters.DataError
        Try
        Catch Excep As Exception
            mocException.HandleException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Column positions follow the column order returned by the SELECT * for each table; for agents
    ''' and depositors the id is at position 0.
    ''' </summary>
    Private Const miGrdCol_Agent_Id As Integer = 0
    Private Const miGrdCol_Agent_Name As Integer = 1
    Private Const miGrdCol_Agent_Address As Integer = 2
    Private Const miGrdCol_Agent_Phone As Integer = 3
    Private Const miGrdCol_Agent_Email As Integer = 4
    Private Const miGrdCol_Agent_Code As Integer = 5

    Private Const miGrdCol_Depositor_Id As Integer = 0
    Private Const miGrdCol_Depositor_Name As Integer = 1
    Private Const miGrdCol_Depositor_Address As Integer = 2
    Private Const miGrdCol_Depositor_PANNumber As Integer = 3
    Private Const miGrdCol_Depositor_PPFOpenBal As Integer = 4
    Private Const miGrdCol_Depositor_PPFOpenBalDate As Integer = 5

    ''' <summary>
    ''' Both rate tables hold the effective date at position 0 and the rate at position 1.
    ''' </summary>
    Private Const miGrdCol_PPF_EffectiveFromDate As Integer = 0
    Private Const miGrdCol_PPF_Rate As Integer = 1

    Private Const miGrdCol_TDS_EffectiveFromDate As Integer = 0
    Private Const miGrdCol_TDS_Rate As Integer = 1
    Private miCurrentColumn As Integer
    Private miCurrentRow As Integer
End Class
