' Runs a grid editor for company records. On load it creates helper objects, asks mocCompany for
' its companies table, binds grdCompany to that table and then lays out the columns. Key handlers
' on the grid's editing TextBox limit input length per column and refuse typing in other columns
' until the row has a company name; any accepted key marks the form as changed. Saving validates
' every row, clearing blank names and rejecting duplicate names and bad dates, then calls
' mocCompany.SaveCompany and fetches and binds the table again. Deletion passes ids through
' mocCompany.CompanyIdsToDelete, either from the Delete menu for all selected rows at once or row
' by row as the grid raises UserDeletingRow. The shared flags mbChangesDone and mbESCPressedOnGrid
' steer the close prompt, the validation messages and which commands are enabled.
Option Explicit On

Imports BradeVik
Imports BradeVik.cGlobalGen

Public Class frmCompany

    ''' <summary>
    ''' Created with the form rather than in InitCommonObjects, so the Catch block of every handler
    ''' can use it from the start; CloseCommonObjects sets it to Nothing.
    ''' </summary>
    Private mocException As New BradeVik.cException
    Private mocGlobalGen As BradeVik.cGlobalGen
    Private mocCompany As cCompany

    ''' <summary>
    ''' Reset on each KeyDown and set again by KeyPress or by the IsKeyAllowed call; when it is True
    ''' after a key, ChangesDone(True) marks the form as edited.
    ''' </summary>
    Private mbKeyPressed As Boolean = False
    ''' <summary>
    ''' Records whether the last KeyDown was accepted; it is written only in
    ''' GridCellTextBox_KeyDown.
    ''' </summary>
    Private mbKeyAllowed As Boolean = False
    ''' <summary>
    ''' True while grid edits are unsaved. It enables btnAccept, triggers the save prompt in
    ''' frmCompany_FormClosing, and makes SelectionChanged and RowHeaderMouseClick skip their work.
    ''' </summary>
    Private mbChangesDone As Boolean = False
    ''' <summary>
    ''' Counts down the rows still to come in one multi-row grid delete, so the confirmation is
    ''' asked only on the first UserDeletingRow call; 0 means no delete is in progress.
    ''' </summary>
    Private miSelectedRowsToDelete As Integer = 0
    ''' <summary>
    ''' Answer to that confirmation, kept so that later UserDeletingRow calls in the same delete
    ''' reuse it.
    ''' </summary>
    Private moDialogResult As DialogResult = DialogResult.None
    ''' <summary>
    ''' Set by ProcessDialogKey when Escape is pressed. While it is True, CellValidating cancels
    ''' without checking and ValidateData shows its duplicate-name message itself; ValidateData and
    ''' FormClosing reset it.
    ''' </summary>
    Private mbESCPressedOnGrid As Boolean = False

    ''' <summary>
    ''' True only while GetCompanys assigns the DataSource.
    ''' </summary>
    Private mbGridDataLoading As Boolean = False

    ''' <summary>
    ''' Column positions in the bound companies table; SetGrid and the handlers index cells by
    ''' these. The key handlers also test the name column as the literal 1 and the other columns as
    ''' literals 2 to 7.
    ''' </summary>
    Private Const miTblCol_CompanyId As Integer = 0
    Private Const miTblCol_CompanyName As Integer = 1
    Private Const miTblCol_CompanyAddress As Integer = 2
    Private Const miTblCol_CompanyPhone As Integer = 3
    Private Const miTblCol_CompanyEmail As Integer = 4
    Private Const miTblCol_CompanyPan As Integer = 5
    Private Const miTblCol_FinancialStartDate As Integer = 6
    Private Const miTblCol_FinancialEndDate As Integer = 7

#Region "Validate Event Handling"

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles KeyDown Event for the Text Box Controls on Grid
    ''' </summary>
    ''' <param name="sender">The editing text box.</param>
    ''' <param name="e">KeyEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub GridCellTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim sCellValue As String = ""
        Dim iRowIndex As Integer = 0
        Try

            ' Both flags start False on every key, so a rejected key never leaves an earlier True
            ' behind; ChangesDone(True) then runs only if the IsKeyAllowed call sets mbKeyPressed.
            mbKeyAllowed = False
            mbKeyPressed = False
            iRowIndex = grdCompany.CurrentCell.RowIndex

            ' The company name column always accepts allowed keys. Every other column accepts keys
            ' only once the row has a name, so a row must be started from its name.
            If grdCompany.CurrentCell.ColumnIndex = 1 Then
                If mGlobal.IsKeyAllowed(e, mbKeyPressed) Then
                    mbKeyAllowed = True
                    If mbKeyPressed Then ChangesDone(True)
                Else
                    ' Marking the key handled stops the editing TextBox from acting on it.
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If
            Else

                sCellValue = Trim(Convert.ToString(grdCompany.Rows(iRowIndex).Cells(miTblCol_CompanyName).Value))

                If sCellValue <> "" Then

                    If mGlobal.IsKeyAllowed(e, mbKeyPressed) Then
                        mbKeyAllowed = True
                        If mbKeyPressed Then ChangesDone(True)
                    Else
                        e.Handled = True
                        mbKeyAllowed = False
                        mbKeyPressed = False
                    End If
                Else
                    ' The row has no company name yet, so every key in this column is swallowed,
                    ' including keys IsKeyAllowed would accept.
                    e.Handled = True
                    mbKeyAllowed = False
                    mbKeyPressed = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles KeyPress Event for the Text Box Controls on Grid
    ''' </summary>
    ''' <param name="sender">The editing text box.</param>
    ''' <param name="e">KeyPressEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub GridCellTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim sCellValue As String = ""
        Dim iRowIndex As Integer = 0
        Try

            iRowIndex = grdCompany.CurrentCell.RowIndex
            If grdCompany.CurrentCell.ColumnIndex = 1 Then
                ' Name cells hold at most 120 characters. MaxLength is set on the editing TextBox
                ' at each key press, so it always matches the column being typed in.
                sender.MaxLength = 120
                mbKeyPressed = True
                ' On the last grid row, which is the new-row line while AllowUserToAddRows is
                ' True, a typed name is refused when the row above has no name. For example, with
                ' rows 0 to 3, a key in row 3's name cell is dropped if row 2's name is blank; row
                ' 0 has no row above it, so it always accepts the key.
                If iRowIndex = grdCompany.Rows.Count - 1 AndAlso iRowIndex > 0 Then
                    sCellValue = Trim(Convert.ToString(grdCompany(1, iRowIndex - 1).Value))
                    If sCellValue = "" Then
                        ' Chr(0) replaces the typed character, so nothing is inserted.
                        e.KeyChar = Chr(0)
                        mbKeyPressed = False
                    End If
                End If
            Else
                sCellValue = Trim(Convert.ToString(grdCompany.Rows(iRowIndex).Cells(miTblCol_CompanyName).Value))

                If sCellValue <> "" Then

                    ' Limits per column: address and email 120 characters, phone 20, Pan 10, and
                    ' the start and end dates 10 each.
                    If grdCompany.CurrentCell.ColumnIndex = 2 Or grdCompany.CurrentCell.ColumnIndex = 4 Then
                        sender.MaxLength = 120
                    ElseIf grdCompany.CurrentCell.ColumnIndex = 3 Then
                        sender.MaxLength = 20
                    ElseIf grdCompany.CurrentCell.ColumnIndex = 5 Then
                        sender.MaxLength = 10
                    ElseIf grdCompany.CurrentCell.ColumnIndex = 6 Or grdCompany.CurrentCell.ColumnIndex = 7 Then
                        sender.MaxLength = 10
                    End If

                    mbKeyPressed = True

                Else
                    ' The row has no name, so the character is dropped and mbKeyPressed stays
                    ' False, as KeyDown left it.
                    e.KeyChar = Chr(0)
                End If
            End If
            ' Any accepted character marks the form as changed, which enables Accept and disables
            ' Delete.
            If mbKeyPressed Then ChangesDone(True)
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

#End Region

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Processes the dialog keys and closes the form when ESC is pressed
    ''' </summary>
    ''' <param name="keyData">The key pressed.</param>
    ''' -----------------------------------------------------------------------------------------------
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Try

            ' Escape is still passed to the base class. The flag makes the next CellValidating
            ' cancel and lets ValidateData show duplicate-name messages during the close that
            ' follows.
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
            ' The Finally block runs after the Return above, so the form is closed only once base
            ' processing of Escape has finished. Closing raises FormClosing, which may prompt to
            ' save.
            If mbESCPressedOnGrid Then
                If keyData = Keys.Escape Then
                    Me.Close()
                End If
            End If
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Initialises all the common objects
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub InitCommonObjects()
        Try
            mocCompany = New cCompany
            mocGlobalGen = New BradeVik.cGlobalGen
            ' New rows stay off until the data is bound; SetGrid turns AllowUserToAddRows on once
            ' the grid has columns.
            grdCompany.AllowUserToAddRows = False
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Cleanup is performed on the object created in FormLoad Event
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub CloseCommonObjects()
        ' Called only from frmCompany_FormClosing, on the paths that do not cancel the close.
        moDialogResult = DialogResult.None
        mocCompany = Nothing
        mocGlobalGen = Nothing
        mocException = Nothing
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Grid Interaction
    ''' </summary>
    ''' <param name="bChanges">True/False</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub ChangesDone(ByVal bChanges As Boolean)

        ' Central switch for the edited state: Accept is enabled exactly when there are unsaved
        ' changes.
        mbChangesDone = bChanges
        btnAccept.Enabled = mbChangesDone
        ' Delete is only ever turned off here, whatever bChanges is; grdCompany_SelectionChanged
        ' enables it again only while no changes are pending, so deleting is unavailable while
        ' edits are unsaved.
        If mnuDelete.Enabled Then
            mnuDelete.Enabled = False
        End If

    End Sub


    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Sets the form appearance according to standards
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub SetFormOnLoad()
        Try

            ' Uses the icon of the default frmMain instance.
            Me.Icon = My.Forms.frmMain.Icon
            Me.CenterToScreen()

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Sets the captions and tool tip according to standards
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub SetCaptionsAndToolTips()

        Dim obToolTip As New ToolTip

        Try

            '---------Set the caption for Form controls------------------------------------------------
            Me.Text = "Company Master"

            '---------Set the captions on toolbar------------------------------------------------------
            mnuDelete.ToolTipText = "Delete Company(s)"

            '--Set tool tip for buttons created------------------------------------------------------
            obToolTip.SetToolTip(btnAccept, "Save")
            obToolTip.SetToolTip(btnClose, "Close")

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            obToolTip = Nothing
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Applys color setting.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub ApplyColorSettingsToGrid()
        Dim obColorSetting As New cColorSetting
        Try
            ' Colouring is left to cColorSetting. SetGrid calls this after every layout pass, and
            ' grdCompany_Sorted colours the grid again after each sort.
            obColorSetting.ApplyColorSetting_ForGrid(grdCompany)

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            obColorSetting = Nothing
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Sets the Company Grid
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub SetGrid()

        Dim bGridAvailable As Boolean = False
        Dim iCnt As Integer = 0
        Try

            ' Layout runs only when the grid has columns, which it gets from binding in
            ' GetCompanys. If loading failed, the grid stays empty and only the colours are
            ' applied.
            If Not grdCompany Is Nothing Then
                If grdCompany.Columns.Count > 0 Then
                    bGridAvailable = True
                End If
            End If

            If bGridAvailable Then

                ' Each column sorts itself when its header is clicked.
                For iCnt = 0 To grdCompany.Columns.Count - 1
                    grdCompany.Columns(iCnt).SortMode = DataGridViewColumnSortMode.Automatic
                Next

                ' The id column stays hidden. grdCompany_DefaultValuesNeeded fills it for new
                ' rows, and both delete paths read it.
                grdCompany.Columns(miTblCol_CompanyId).Visible = False

                ' The leading asterisk marks the one column that ValidateData requires.
                grdCompany.Columns(miTblCol_CompanyName).HeaderText = "* Company Name"
                grdCompany.Columns(miTblCol_CompanyAddress).HeaderText = "Address"
                grdCompany.Columns(miTblCol_CompanyPhone).HeaderText = "Phone"
                grdCompany.Columns(miTblCol_CompanyEmail).HeaderText = "Email"
                grdCompany.Columns(miTblCol_CompanyPan).HeaderText = "Pan"
                grdCompany.Columns(miTblCol_FinancialStartDate).HeaderText = "Financial Start Date"
                grdCompany.Columns(miTblCol_FinancialEndDate).HeaderText = "Financial End Date"

                grdCompany.Columns(miTblCol_CompanyName).Width = 100
                grdCompany.Columns(miTblCol_CompanyAddress).Width = 200
                grdCompany.Columns(miTblCol_CompanyPhone).Width = 80
                grdCompany.Columns(miTblCol_CompanyEmail).Width = 110
                grdCompany.Columns(miTblCol_CompanyPan).Width = 80
                grdCompany.Columns(miTblCol_FinancialStartDate).Width = 80
                grdCompany.Columns(miTblCol_FinancialEndDate).Width = 80

                grdCompany.ColumnHeadersDefaultCellStyle.Font = New Font(grdCompany.Font, FontStyle.Bold)
                ' SetGrid runs again after every save and menu delete, so these settings are
                ' applied again each time the table is rebound.
                grdCompany.AllowUserToAddRows = True
                grdCompany.AllowUserToDeleteRows = True
                grdCompany.AllowUserToOrderColumns = False
                grdCompany.AllowUserToResizeRows = False
                grdCompany.AllowUserToResizeColumns = False
                grdCompany.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                ' Row headers select whole rows, which fills the SelectedRows collection that both
                ' delete paths use, while clicks in cells still select single cells.
                grdCompany.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                grdCompany.MultiSelect = True
                ' Cells enter edit mode as soon as they get focus; RowHeaderMouseClick may switch
                ' this off, and EditingControlShowing switches it back on.
                grdCompany.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            ApplyColorSettingsToGrid()

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the available Company Names from the database into the dataset, to fill into the controls
    ''' displayed on the form
    ''' </summary>
    ''' <returns>True on success and False otherwise</returns>
    ''' -----------------------------------------------------------------------------------------------
    Private Function GetCompanys() As Boolean

        Dim bRetValue As Boolean = False
        Dim sMsg As String = ""

        Try

            ' The True argument goes straight to mocCompany.GetCompanies; the result decides
            ' whether Datatable_Companies is bound.
            bRetValue = mocCompany.GetCompanies(True)

            If Not bRetValue Then

                ' A message from the business object takes precedence; otherwise a generic one is
                ' shown.
                If mocCompany.ErrorMsg <> "" Then
                    sMsg = mocCompany.ErrorMsg
                Else
                    sMsg = "Error occurred while getting details of Company(s)."
                End If

                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else

                ' Binding gives the grid its columns from the table, so every caller runs SetGrid
                ' after this call.
                mbGridDataLoading = True
                grdCompany.DataSource = mocCompany.Datatable_Companies
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' Reset in Finally, so the flag cannot stay True if binding throws.
            mbGridDataLoading = False
            GetCompanys = bRetValue
        End Try

    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    '''  Validates the data entered by the user
    ''' </summary>
    ''' <returns>True on success and False otherwise</returns>
    ''' -----------------------------------------------------------------------------------------------
    Private Function ValidateData() As Boolean

        Dim bRetValue As Boolean = False
        Dim sMsg As String = ""
        Dim sCompanyName As String = ""
        Dim sFinancialStartDate As String = ""
        Dim sFinancialEndDate As String = ""
        ' Counts rows that are either blank or fully valid. Blank rows are included, so a grid
        ' that holds only blank rows still passes.
        Dim iValidData As Long = 0

        Dim iCounter As Int32 = Nothing

#Region " Validate the Company Grid Data "

        Try
            If Not grdCompany Is Nothing Then
                If grdCompany.Rows.Count > 0 Then

                    ' Committing the open edit first makes the typed text part of the rows read
                    ' below.
                    If Me.grdCompany.IsCurrentCellInEditMode Then
                        Me.grdCompany.EndEdit()
                    End If

                    ' Rows are checked in ascending name order, so the first problem reported is
                    ' the first one in that order.
                    grdCompany.Sort(grdCompany.Columns(miTblCol_CompanyName), System.ComponentModel.ListSortDirection.Ascending)

                    If grdCompany.CurrentRow IsNot Nothing AndAlso grdCompany.CurrentCell IsNot Nothing Then
                        ' The current cell's value is assigned back to its own cell in the current
                        ' row, so the value is written before the loop reads it.
                        grdCompany.CurrentRow.Cells(grdCompany.CurrentCell.ColumnIndex).Value = grdCompany.CurrentCell.Value
                    End If

                    ' Cells are unselected one by one, re-reading the count on each pass, until
                    ' nothing is selected. A duplicate found below then selects only its name
                    ' cell, so SelectedCells(0) is that cell.
                    If Not grdCompany.SelectedCells Is Nothing Then
                        iCounter = grdCompany.SelectedCells.Count - 1
                        Do While iCounter > -1
                            grdCompany.SelectedCells(iCounter).Selected = False
                            iCounter = grdCompany.SelectedCells.Count - 1
                        Loop
                    End If

                    ' Each row ends in exactly one branch, and the first failing row stops the
                    ' loop with bRetValue False.
                    For iCounter = 0 To grdCompany.Rows.Count - 1

                        sCompanyName = ""
                        sFinancialStartDate = ""
                        sFinancialEndDate = ""
                        ' EditedFormattedValue gives the text as the user sees it, including an
                        ' edit not yet pushed to the data.
                        sCompanyName = Trim(Convert.ToString(grdCompany.Item(miTblCol_CompanyName, iCounter).EditedFormattedValue))
                        sFinancialStartDate = Trim(Convert.ToString(grdCompany.Item(miTblCol_FinancialStartDate, iCounter).EditedFormattedValue))
                        sFinancialEndDate = Trim(Convert.ToString(grdCompany.Item(miTblCol_FinancialEndDate, iCounter).EditedFormattedValue))

                        ' A row with no name is treated as empty: all its cells are set to empty
                        ' strings, and it does not block the save.
                        If sCompanyName = "" Then
                            iValidData = iValidData + 1
                            grdCompany.Item(miTblCol_CompanyName, iCounter).Value = ""
                            grdCompany.Item(miTblCol_CompanyAddress, iCounter).Value = ""
                            grdCompany.Item(miTblCol_CompanyPhone, iCounter).Value = ""
                            grdCompany.Item(miTblCol_CompanyEmail, iCounter).Value = ""
                            grdCompany.Item(miTblCol_CompanyPan, iCounter).Value = ""
                            grdCompany.Item(miTblCol_FinancialStartDate, iCounter).Value = ""
                            grdCompany.Item(miTblCol_FinancialEndDate, iCounter).Value = ""
                            bRetValue = True
                        ElseIf sCompanyName <> "" AndAlso CheckDuplicateCompanyName(iCounter, sCompanyName) Then

                            ' A duplicate name fails validation. While the form is closing by
                            ' Escape, the message is shown here. Otherwise sMsg is a single space,
                            ' which is empty after Trim so no box is shown, yet is not "" so the
                            ' no-valid-rows message below is not triggered either.
                            If mbESCPressedOnGrid Then
                                sMsg = "Duplicate Company Name. Please enter another Name."
                            Else
                                sMsg = Space(1)
                            End If

                            ' The duplicate's name cell is selected and scrolled to the top, so
                            ' the failing row is in view.
                            grdCompany.Item(miTblCol_CompanyName, iCounter).Selected = True
                            If grdCompany.SelectedCells.Count > 0 Then
                                grdCompany.FirstDisplayedScrollingRowIndex = grdCompany.SelectedCells(0).RowIndex
                                grdCompany.Item(miTblCol_CompanyName, grdCompany.SelectedCells(0).RowIndex).Selected = True
                            End If

                            bRetValue = False

                        ElseIf sFinancialStartDate <> "" AndAlso Not IsDate(sFinancialStartDate) Then

                            ' Dates are optional, but if entered they must pass IsDate under the
                            ' current culture.
                            sMsg = "Invalid Financial Start Date. Please enter a valid date."
                            bRetValue = False

                        ElseIf sFinancialEndDate <> "" AndAlso Not IsDate(sFinancialEndDate) Then

                            sMsg = "Invalid Financial End Date. Please enter a valid date."
                            bRetValue = False

                        Else
                            ' The row is named, is not a duplicate, and has valid or empty dates.
                            iValidData = iValidData + 1
                            bRetValue = True
                        End If

                        ' Stop at the first failing row; its message is the one shown.
                        If Not bRetValue Then
                            Exit For
                        End If
                    Next

                    ' This fallback message applies when no row was counted and no message was
                    ' set. With a single grid row, the changed state is also cleared, so Accept is
                    ' disabled.
                    If iValidData = 0 And sMsg = "" Then
                        sMsg = "No valid Company details to save."
                        If grdCompany.Rows.Count = 1 Then
                            Me.ChangesDone(False)
                        End If
                        bRetValue = False
                    End If
                End If
            End If

            ' Messages are shown only on failure, and only if they are not blank after Trim.
            If Not bRetValue AndAlso Trim(sMsg) <> "" Then
                MessageBox.Show(Trim(sMsg), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            ' The Escape flag lasts for one validation only.
            mbESCPressedOnGrid = False
            ValidateData = bRetValue
        End Try

#End Region

    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validates the entered Company details and saves them
    ''' </summary>
    ''' <returns>True on success and False otherwise</returns>
    ''' -----------------------------------------------------------------------------------------------
    Private Function SaveCompany() As Boolean

        Dim bRetValue As Boolean = False
        Dim irow As Int32 = 0
        Dim sMsg As String = ""

        Try

            ' Nothing is saved unless every row passes ValidateData, which shows its own messages.
            If ValidateData() Then

                ' The rows are sorted by name again before the bound table is handed off.
                grdCompany.Sort(grdCompany.Columns(miTblCol_CompanyName), System.ComponentModel.ListSortDirection.Ascending)

                ' The grid is bound to mocCompany.Datatable_Companies, so the edited rows are
                ' already in that table; this call passes no row data.
                If mocCompany.SaveCompany Then
                    bRetValue = True
                Else
                    bRetValue = False
                    If mocCompany.ErrorMsg <> "" Then
                        sMsg = mocCompany.ErrorMsg
                    Else
                        sMsg = "Error occurred while saving Company Details."
                    End If

                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            SaveCompany = bRetValue
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Checks for Duplicate Company Name for given Company
    ''' </summary>
    ''' <param name="iCurrentRowIndex">The row to skip.</param>
    ''' <param name="sCodeToCheck">The Company Name to look for.</param>
    ''' <returns>True if another row has the same Company Name</returns>
    ''' -----------------------------------------------------------------------------------------------
    Private Function CheckDuplicateCompanyName(ByVal iCurrentRowIndex As Integer, ByVal sCodeToCheck As String) As Boolean

        Dim bRetValue As Boolean = False
        Dim iCounter As Integer = 0
        Dim sCode As String = ""

        Try
            ' An empty name never counts as a duplicate.
            If sCodeToCheck <> "" Then

                For iCounter = 0 To grdCompany.Rows.Count - 1

                    ' The row being checked is skipped, so a name can only match a name in another
                    ' row.
                    If iCounter <> iCurrentRowIndex Then
                        sCode = ""
                        ' Other rows are read by their stored Value, not by their edited text.
                        sCode = Trim(Convert.ToString(grdCompany.Rows(iCounter).Cells(miTblCol_CompanyName).Value))

                        ' The comparison ignores case and outer spaces, so " abc " and "ABC" count
                        ' as the same name.
                        If String.Compare(Trim(sCodeToCheck), Trim(sCode), True) = 0 Then
                            bRetValue = True
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            CheckDuplicateCompanyName = bRetValue
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Deletes the selected Company(s)
    ''' </summary>
    ''' <returns>True on success and False otherwise</returns>
    ''' -----------------------------------------------------------------------------------------------
    Private Function DeleteCompany() As Boolean
        Dim bRetValue As Boolean = False
        Dim sMsg As String = ""

        Try

            ' The caller has already put the ids to delete into mocCompany.CompanyIdsToDelete.
            ' Callers clear mocCompany.NonDeletedCompanies before this call and afterwards show it
            ' as the companies that could not be deleted.
            If mocCompany.DeleteCompany Then
                bRetValue = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            DeleteCompany = bRetValue
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Form Closing Event
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">FormClosingEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub frmCompany_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMsg As String = ""

        Try

            sMsg = "Do you want to save the changes?"

            ' Without unsaved changes, the form closes with no question.
            If mbChangesDone Then

                Select Case MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                    Case Windows.Forms.DialogResult.Yes
                        ' Yes closes the form only if the save succeeds; a failed validation or
                        ' save keeps the form open with the edits intact.
                        If SaveCompany() Then
                            CloseCommonObjects()
                        Else
                            e.Cancel = True
                        End If

                    Case Windows.Forms.DialogResult.No
                        ' No drops the edits and closes.
                        CloseCommonObjects()
                    Case Windows.Forms.DialogResult.Cancel
                        e.Cancel = True

                End Select

            Else
                CloseCommonObjects()
            End If

            ' Cleared whatever the outcome, so a cancelled close does not leave CellValidating
            ' cancelling every later edit.
            mbESCPressedOnGrid = False

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the KeyPress Event
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">KeyPressEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub frmCompany_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Escape reaching the form's own KeyPress also closes the form, through the same
        ' FormClosing prompt.
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Form Load Event
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub frmCompany_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before the Try, so it applies to errors from every load step.
        mocException.ShowMessage = True
        Try

            ' The order matters: the helpers must exist before the data is fetched, and the table
            ' must be bound before SetGrid can lay out its columns.
            Call InitCommonObjects()
            Call SetFormOnLoad()
            Call SetCaptionsAndToolTips()
            Call GetCompanys()
            Call SetGrid()
            ' The form starts with no pending changes, so Accept and Delete are both disabled
            ' until the user edits or selects rows.
            Call ChangesDone(False)
            mnuDelete.Enabled = False

        Catch Ex As Exception
            mocException.HandleException(Ex)

        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    '''Handles the Click Event of Delete Menu
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim iInitParameter As Int32 = 0
        Dim icount As Int32 = 0
        Dim iIndex As Int32 = 0
        Dim sMsg As String = ""

        Try

            If grdCompany.SelectedRows.Count > 0 Then

                For icount = 0 To grdCompany.SelectedRows.Count - 1

                    ' Ids go into CompanyIdsToDelete from index 1 upward, one per selected row;
                    ' with three rows selected they land at 1, 2 and 3. Each id is read from the
                    ' hidden id cell and converted with mocGlobalGen.CLng1.
                    iInitParameter = iInitParameter + 1
                    iIndex = grdCompany.SelectedRows(icount).Index
                    mocCompany.CompanyIdsToDelete(iInitParameter) = mocGlobalGen.CLng1(Convert.ToString(grdCompany.Rows(iIndex).Cells(miTblCol_CompanyId).Value))

                Next

                sMsg = "Are you sure you want to delete selected Company(s)?:"

                ' Nothing is deleted unless the answer is Yes.
                If MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    ' Cleared so that only companies refused by this delete are listed afterwards.
                    mocCompany.NonDeletedCompanies = ""
                    If DeleteCompany() Then
                    End If
                    ' The DeleteCompany result is not checked, and the grid is reloaded either
                    ' way. SetGrid sets SelectionMode back to RowHeaderSelect when the reloaded
                    ' grid has columns.
                    grdCompany.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    Call GetCompanys()
                    Call SetGrid()
                    Call ChangesDone(False)

                    ' Companies that could not be deleted are named in one message after the
                    ' reload.
                    If mocCompany.NonDeletedCompanies <> "" Then
                        sMsg = "Cannot delete following Company(s):" & Space(1) & mocCompany.NonDeletedCompanies & vbCrLf & "Because is/are used in Company Branch."
                        MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' Declining also disables the menu until the selection changes again.
                    mnuDelete.Enabled = False
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Click Event of Accept Button on Form
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim sMsg As String = ""

        Try

            ' After a successful save, the table is fetched and bound again, laid out again, and
            ' the form returns to the unchanged state; on failure the edits stay in the grid.
            If SaveCompany() Then
                Me.GetCompanys()
                Me.SetGrid()
                Me.ChangesDone(False)
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Click Event of Close Button on Form
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Goes through frmCompany_FormClosing, so unsaved edits still prompt.
        Me.Close()
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validates the User entered data in grid
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">DataGridViewCellValidatingEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles grdCompany.CellValidating
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0
        Dim sColValue As String = ""
        Dim sMsg As String = ""
        Dim DateFrom As Date = Nothing
        Dim DateTo As Date = Nothing

        Try
            ' While Escape is closing the form, the check is skipped and validation is cancelled.
            If mbESCPressedOnGrid = False Then
                If Not grdCompany.CurrentCell Is Nothing Then

                    iCol = grdCompany.CurrentCell.ColumnIndex
                    iRow = grdCompany.CurrentCell.RowIndex

                    If iCol = miTblCol_CompanyName Then
                        ' Reads the text being typed, since the new value has not been committed
                        ' yet.
                        sColValue = Trim(Convert.ToString(grdCompany.Item(iCol, iRow).EditedFormattedValue))

                        If sColValue <> "" Then

                            If CheckDuplicateCompanyName(iRow, sColValue) Then
                                sMsg = "Duplicate Company Name. Please enter another Name."
                                MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                ' Cancelling keeps focus in the name cell until the duplicate is
                                ' changed.
                                e.Cancel = True
                                Exit Sub
                            End If
                        Else
                            ' Clearing a name clears the rest of the row, as ValidateData does for
                            ' nameless rows.
                            grdCompany.Rows(iRow).Cells(miTblCol_CompanyAddress).Value = ""
                            grdCompany.Rows(iRow).Cells(miTblCol_CompanyPhone).Value = ""
                            grdCompany.Rows(iRow).Cells(miTblCol_CompanyEmail).Value = ""
                            grdCompany.Rows(iRow).Cells(miTblCol_CompanyPan).Value = ""
                            grdCompany.Rows(iRow).Cells(miTblCol_FinancialStartDate).Value = ""
                            grdCompany.Rows(iRow).Cells(miTblCol_FinancialEndDate).Value = ""
                        End If
                    End If

                    ' On the last row, when it is not the first, an empty name also blanks the
                    ' hidden id cell in column 0, which DefaultValuesNeeded filled for the new
                    ' row.
                    If iRow = grdCompany.Rows.Count - 1 AndAlso iRow > 0 Then
                        sColValue = Trim(Convert.ToString(grdCompany.Item(miTblCol_CompanyName, iRow).EditedFormattedValue))
                        If sColValue = "" Then
                            grdCompany(0, iRow).Value = ""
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

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Suppresses the grid data conversion errors
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">DataGridViewDataErrorEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdCompany.DataError
        ' With a handler attached, the grid does not show its default error dialog, and the empty
        ' Try leaves formatting and parsing errors ignored.
        Try

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the default value for a cell for a row only for new updatable rows
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">DataGridViewRowEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grdCompany.DefaultValuesNeeded
        Dim iMaxCompanyId As Long = 0
        Dim drRows() As DataRow = Nothing
        Dim sFilterExpression As String = ""

        Try

            If e.Row.Index > -1 Then

                ' The Select filter keeps the rows whose CompanyId equals the table's maximum and
                ' is positive.
                sFilterExpression = "CompanyId = MAX(CompanyId) AND CompanyId > 0"
                drRows = mocCompany.Datatable_Companies.Select(sFilterExpression)

                If Not drRows Is Nothing Then
                    If drRows.Length > 0 Then
                        ' The new row's id is one above the largest: if the top id is 7, the new
                        ' row gets 8. Column 0 of the matched DataRow is read as that id.
                        iMaxCompanyId = drRows(drRows.Length - 1)(0) + 1
                        grdCompany(0, e.Row.Index).Value = iMaxCompanyId
                    Else
                        ' No positive id exists yet, for example when the table is empty, so
                        ' numbering starts at 1.
                        grdCompany(0, e.Row.Index).Value = 1
                    End If
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            drRows = Nothing
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Sets up the KeyDown and KeyPress event handlers to the control
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">DataGridViewEditingControlShowingEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdCompany.EditingControlShowing

        Dim oTextBox As System.Windows.Forms.TextBox

        Try
            grdCompany.BeginEdit(True)
            ' Restores EditOnEnter if RowHeaderMouseClick switched it off.
            If grdCompany.EditMode <> DataGridViewEditMode.EditOnEnter Then
                grdCompany.EditMode = DataGridViewEditMode.EditOnEnter
            End If

            If TypeOf e.Control Is System.Windows.Forms.TextBox Then
                oTextBox = CType(e.Control, TextBox)
                ' The grid reuses its editing TextBox, so the handlers are removed before being
                ' added again; each key then reaches each handler once.
                RemoveHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                RemoveHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
                AddHandler oTextBox.KeyDown, AddressOf GridCellTextBox_KeyDown
                AddHandler oTextBox.KeyPress, AddressOf GridCellTextBox_KeyPress
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' An event generated from Row Header Click
    ''' </summary>
    ''' <param name="sender">A reference to DataGrid object</param>
    ''' <param name="e">A reference to DataGridViewCellMouseEventArgs object</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdCompany.RowHeaderMouseClick

        Dim oDataGrid As DataGridView
        Dim oHitTestInfo As DataGridView.HitTestInfo

        ' Each header click starts a fresh delete cycle: the countdown, the stored answer and the
        ' refusal list are cleared, so the next UserDeletingRow asks again.
        miSelectedRowsToDelete = 0
        moDialogResult = DialogResult.None
        mocCompany.NonDeletedCompanies = ""

        Try
            ' Only without unsaved changes does a click on the top-left header switch to
            ' EditOnKeystrokeOrF2 and end any edit in progress.
            If mbChangesDone = False Then
                oDataGrid = CType(sender, DataGridView)
                oHitTestInfo = oDataGrid.HitTest(e.X, e.Y)
                If oHitTestInfo.Type = DataGridViewHitTestType.TopLeftHeader Then
                    oDataGrid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                    oDataGrid.EndEdit()
                End If
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the Selection change Event on Company Grid to enable deletion of selected Company(s)
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCompany.SelectionChanged

        Dim iRow As Int32 = 0
        Dim bCellDisplay As Boolean = False
        Dim iCnt As Int32 = Nothing

        Try
            ' Selection drives the Delete menu only when nothing is unsaved; with changes pending,
            ' the menu stays as ChangesDone left it, which is disabled.
            If mbChangesDone = False Then

                If Me.grdCompany.IsCurrentCellInEditMode Then
                    Me.grdCompany.EndEdit()
                End If

                If grdCompany.SelectedRows.Count > 0 Then

                    For iCnt = 0 To grdCompany.SelectedRows.Count - 1

                        iRow = grdCompany.SelectedRows(iCnt).Index
                        ' Delete is offered if at least one selected row has a name; a selection
                        ' of only blank rows, such as the new-row line, leaves it disabled.
                        If Trim(Convert.ToString(grdCompany.Rows(iRow).Cells(miTblCol_CompanyName).FormattedValue)) <> "" Then
                            bCellDisplay = True
                            Exit For
                        End If
                    Next

                    If bCellDisplay Then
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

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    '''  Handles the Sorted Event of the Company Grid
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">EventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCompany.Sorted
        ' After each sort, the colours are applied again relative to the sorted column's index.
        If Not grdCompany.SortedColumn Is Nothing Then
            Dim obColorSetting As New cColorSetting
            obColorSetting.ApplyColorSettings_AfterSortingColumn(grdCompany, grdCompany.SortedColumn.Index)
            obColorSetting = Nothing
        End If
    End Sub

    ''' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles Canceling of row deletion from the Grid
    ''' </summary>
    ''' <param name="sender">.</param>
    ''' <param name="e">DataGridViewRowCancelEventArgs</param>
    ''' -----------------------------------------------------------------------------------------------
    Private Sub grdCompany_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles grdCompany.UserDeletingRow

        Dim lCompanyId As Long = 0
        Dim sMsg As String = ""
        Dim bCancel As Boolean = False

        Try
            ' The grid raises this once per selected row, and only the first call in a batch asks
            ' for confirmation, recording the answer and the batch size. For example, with three
            ' rows selected and Yes, the counter is set to 3 and drops to 2, 1 and 0 over the
            ' three calls.
            If miSelectedRowsToDelete = 0 Then
                moDialogResult = DialogResult.None
                mocCompany.NonDeletedCompanies = ""
                sMsg = "Are you sure you want to delete selected Company(s)?"
                moDialogResult = MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                miSelectedRowsToDelete = grdCompany.SelectedRows.Count
            End If

            If moDialogResult = Windows.Forms.DialogResult.Yes Then

                lCompanyId = 0
                ' Reads the hidden id of the row being removed.
                lCompanyId = mocGlobalGen.CLng1(Convert.ToString(grdCompany.Rows(e.Row.Index).Cells(miTblCol_CompanyId).Value))
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1

                ' A positive id is a saved company and is deleted at once, one id per call in slot
                ' 1; a row with no id is removed from the grid only.
                If lCompanyId > 0 Then
                    mocCompany.CompanyIdsToDelete(1) = lCompanyId

                    If DeleteCompany() Then
                        ' Applies the current changed state again, which also disables the Delete
                        ' menu.
                        Me.ChangesDone(mbChangesDone)
                    Else
                        ' A failed delete keeps the row in the grid.
                        bCancel = True
                    End If
                Else
                    ' Removing an unsaved row clears the changed state.
                    Me.ChangesDone(False)
                End If
            Else
                ' With No, every row in the batch is kept.
                miSelectedRowsToDelete = miSelectedRowsToDelete - 1
                bCancel = True
            End If

            ' After the last row of the batch, the refused companies are listed once.
            If miSelectedRowsToDelete = 0 Then
                If mocCompany.NonDeletedCompanies <> "" Then
                    sMsg = "Cannot delete following Company(s):" & Space(1) & mocCompany.NonDeletedCompanies & vbCrLf & "Because is/are used in Company Branch."
                    MessageBox.Show(sMsg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            ' A kept row is also unselected.
            If bCancel Then
                e.Cancel = True
                grdCompany.Rows(e.Row.Index).Selected = False
            End If

        Catch ex As System.Exception
            mocException.HandleException(ex)
        End Try
    End Sub


End Class
