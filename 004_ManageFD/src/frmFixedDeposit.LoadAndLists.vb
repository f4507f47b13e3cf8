' Sets up and runs the fixed-deposit entry form: the mode given through FdFormMode decides at load
' which tab pages, panels, menus and deposit numbers the form shows. Load then clears the screen
' and fills the company, bank, depositor and agent lists, each through FillCombo, which raises
' mbDataLoading so that selection handlers skip work while a list is being bound. Picking a
' company or a paid-from bank loads that item's branches into the combo that depends on it.
' mbChangesDone records user edits, and closing the form while it is set asks whether to save and
' can cancel the close.
Imports ManageFD.mDBFields
Imports ManageFD.mDBComboFields
Imports ManageFD.mVariables
Imports ManageFD.mGlobal
Imports BradeVik
Partial Public Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load reads msFdFormMode only once, so this must be set before the form is shown; a later
    ''' change has no effect on the layout.
    ''' </summary>
    Public WriteOnly Property FdFormMode() As FDMode_UI
        Set(ByVal meNewFDMode As FDMode_UI)
            msFdFormMode = meNewFDMode
        End Set
    End Property

    Private Sub DateTimePicker14_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Maps the option letter to the deposit data mode: "O" and "C" both select OpenFD, and any
    ''' other letter leaves cDeposit's default mode. If GetDepositNos returns Nothing, cmbOurFDNo
    ''' keeps whatever list it already had.
    ''' </summary>
    Private Sub FillCombo_OurFDNo(ByVal sOption As String)
        Dim oDeposit As New cDeposit
        Try
            If sOption = "A" Then oDeposit.FDDataModeToGet = GetFDData_CLS.AppliedFoFD
            If sOption = "O" Then oDeposit.FDDataModeToGet = GetFDData_CLS.OpenFD
            If sOption = "C" Then oDeposit.FDDataModeToGet = GetFDData_CLS.OpenFD
            If sOption = "R" Then oDeposit.FDDataModeToGet = GetFDData_CLS.CRP
            Dim oDatatable As System.Data.DataTable = oDeposit.GetDepositNos("OUR")
            If oDatatable IsNot Nothing Then
                FillCombo(cmbOurFDNo, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oDeposit = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Yes saves and closes only if the save succeeds, No closes and drops the edits, and Cancel
    ''' keeps the form open. With no recorded change the form closes without asking.
    ''' </summary>
    Private Sub frmFixedDeposit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sMsg As String = ""
        Try
            sMsg = "Do you want to save the changes?"
            Dim rsp As New DialogResult
            If mbChangesDone = True Then
                rsp = System.Windows.Forms.MessageBox.Show(sMsg, gsMessageBox_Title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If rsp = Windows.Forms.DialogResult.Yes Then
                    ' A new deposit is saved only within the trial limit, as btnSave does.
                    Dim blnNext As Boolean = (msFdFormMode <> FDMode_UI.CreateFD OrElse AllowSaveForTrialVersion("D")) AndAlso SaveDeposit()
                    ' AndAlso and OrElse short-circuit, so SaveDeposit runs only outside CreateFD
                    ' mode or after the trial check passes. A failed trial check or a failed save
                    ' both reach the Else branch and keep the form open.
                    If blnNext = True Then
                    Else
                        e.Cancel = True
                    End If

                ElseIf rsp = Windows.Forms.DialogResult.No Then
                ElseIf rsp = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else  'IN CASE ANY TEXT OR DATE IS NOT MODIFIED AND FORM CLOSES THEN NO MSG WILL BE DISPLAYED.
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Escape goes through Close, so it still passes through the save prompt in FormClosing. Any
    ''' other character that raises KeyPress counts as an edit, even one that changes nothing.
    ''' </summary>
    Private Sub frmFixedDeposit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.Close()
        Else
            mbChangesDone = True
        End If
    End Sub

    Private Sub frmFixedDeposit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkCloseFD.Checked = True   'THIS WILL ENABLE VALIDATIONS.
        chkCloseFD.Checked = False

        'now showing background of previous form. 
        Me.BackColor = frmMain.BackColor
        Me.Icon = frmMain.Icon

        'MODE
        If (msFdFormMode = FDMode_UI.CreateFD) Then
            ' Both calls use index 2 because the first removal shifts the later pages down. Of the
            ' designer's pages 0 to 3, pages 2 and 3 are removed, leaving 0 and 1.
            TabControl1.TabPages.RemoveAt(2)
            TabControl1.TabPages.RemoveAt(2)
            lblFDReeciptNo.Visible = False
            txtFDReceiptNo.Visible = False
            lblFdImage.Visible = False
            lblSelectImageFile.Visible = False
            lblImageFileName.Visible = False
            btnOpenFile.Visible = False
            cmdFdImage.Visible = False
            cmbOurFDNo.Visible = False
            Me.Text = "Create Fixed Deposit"
            txtFdStatus.Text = "A"
            mnuDelete.Visible = False
            mnuCopyFD.Visible = False
            chkCloseFD.Enabled = False
            pnlFDBasicInfo.Enabled = False
            TabControl1.Enabled = False
        ElseIf (msFdFormMode = FDMode_UI.OpenFD) Then
            ' The tabs are hidden, so the form is cut to 330 high and both buttons move to 250 to
            ' stay inside it. The number list is then filled with applied ("A") deposits, not open
            ' ones.
            TabControl1.Visible = False
            cmbCompany.Enabled = False
            cmbBranchofCompany.Enabled = False
            Me.Height = 330
            btnSave.Top = 250
            btnClose.Top = 250
            cmbOurFDNo.Visible = True
            Me.Text = "Generate FD Interest Information"
            txtFdStatus.Text = "O"
            txtOurFdNo.Visible = False
            FillCombo_OurFDNo("A")
            oMenu.Visible = False
            Me.CenterToScreen()

            chkCloseFD.Enabled = False

        ElseIf (msFdFormMode = FDMode_UI.EditFD) Then
            cmbOurFDNo.Visible = True
            txtOurFdNo.Visible = False
            txtFDReceiptNo.Visible = True
            Me.Text = "View/Edit/Delete Fixed Deposit"
            txtFdStatus.Text = "O"
            FillCombo_OurFDNo("O")
            mnuDelete.Visible = True
            mnuCopyFD.Visible = False
            mnuNewDeposit.Visible = False

            chkSearchCompanyFD.Visible = True
            lblSearchFDR.Visible = True
            txtSearchFDNo.Visible = True
            btnShowData.Visible = True

            Me.chkCloseFD.Enabled = False
            Me.chkCloseFD.Checked = False
            ' Only the page at index 3 goes in this mode, so pages 0 to 2 stay.
            Me.TabControl1.TabPages.RemoveAt(3)     'FOR CONTACT PERSON.

        ElseIf (msFdFormMode = FDMode_UI.CloseFD) Then
            cmbOurFDNo.Visible = True
            txtOurFdNo.Visible = False
            txtFDReceiptNo.Visible = True
            txtFDReceiptNo.Enabled = False
            ' Here only the designer's page 1 is removed, and the close checkbox stays checked and
            ' enabled for the close, renew and withdrawal flow.
            TabControl1.TabPages.RemoveAt(1)
            oMenu.Visible = False
            pnlFDBasicInfo.Enabled = False
            Me.Text = "Close/Renew/Premature withdrawl of Fixed Deposit"
            pnlPersonalDetails.Enabled = False
            mnuNewDeposit.Visible = False
            FillCombo_OurFDNo("C")

            chkCloseFD.Checked = True
            chkCloseFD.Enabled = True

        ElseIf (msFdFormMode = FDMode_UI.ReopenFD) Then
            cmbOurFDNo.Visible = True
            txtOurFdNo.Visible = False
            txtFDReceiptNo.Visible = False
            TabControl1.TabPages.RemoveAt(1) 'FDDETAILS
            ' This index counts after the page at 1 is gone: the page that was at index 2 in the
            ' designer layout.
            TabControl1.TabPages.RemoveAt(1)    'CALC INT DETAILS
            oMenu.Visible = False
            pnlFDBasicInfo.Enabled = False
            Me.Text = "Reopen Fixed Deposit"
            pnlPersonalDetails.Enabled = False
            mnuNewDeposit.Visible = False
            FillCombo_OurFDNo("R")
            txtFdStatus.Text = "O"
            chkCloseFD.Enabled = True
        End If
        ' The selection handlers call CInt1 on this object. They do no work while the lists are
        ' being bound because FillCombo sets mbDataLoading, so it only has to exist before the
        ' user can pick a company or bank.
        mocGlobalGen = New cGlobalGen


        ClearScreen()
        LoadMasterData()

        ' Cleared after ClearScreen and LoadMasterData so that the work done while loading is not
        ' taken as a user edit by the close prompt.
        mbChangesDone = False
    End Sub

    ''' <summary>
    ''' Fills every master list once at load, and each list is fetched on its own. Branch combos are
    ''' not filled here; they wait for a company or bank to be picked.
    ''' </summary>
    Private Sub LoadMasterData()

        FillCompanies()
        FillIntPayableToBanks()
        FillPaidFromBanks()

        FillFirstDepositor()
        FillSecondDepositor()
        FillThirdDepositor()

        FillAgents()

    End Sub

    ''' <summary>
    ''' moAgentDataTable is cleared first, so if GetAgents fails it stays Nothing rather than
    ''' keeping an earlier table, and cmbAgent keeps its old contents.
    ''' </summary>
    Private Sub FillAgents()

        Dim oAgent As New cAgent
        moAgentDataTable = Nothing
        Try
            If oAgent.GetAgents(True) = True Then
                moAgentDataTable = oAgent.Datatable_Agents
                FillCombo(cmbAgent, moAgentDataTable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oAgent = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' This filler and FillIntPayableToBanks both write mobankDataTable. In LoadMasterData's order
    ''' this one runs last, so its table is the one left in that field.
    ''' </summary>
    Private Sub FillPaidFromBanks()

        Dim oBank As New cBank
        mobankDataTable = Nothing
        Try
            If oBank.GetBanks(True) = True Then
                mobankDataTable = oBank.Datatable_Banks
                FillCombo(cmbFDPaidFromBank, mobankDataTable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oBank = Nothing
        End Try

    End Sub

    Private Sub FillIntPayableToBanks()

        Dim oBank As New cBank
        ' Cleared for the same reason as in FillAgents: a failed GetBanks leaves the field
        ' Nothing.
        mobankDataTable = Nothing
        Try
            If oBank.GetBanks(True) = True Then
                mobankDataTable = oBank.Datatable_Banks
                FillCombo(cmbIntPayableToBank, mobankDataTable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oBank = Nothing
        End Try

    End Sub

    Private Sub FillCompanies()

        Dim oCompany As New cCompany

        moCompaniesDataTable = Nothing
        ' Set before rebinding, while the selection handler can still run. FillCombo then sets
        ' SelectedIndex to -1 under mbDataLoading, so the company starts with no selection.
        cmbCompany.SelectedValue = 0

        Try
            If oCompany.GetCompanies(True) = True Then
                moCompaniesDataTable = oCompany.Datatable_Companies
                FillCombo(cmbCompany, moCompaniesDataTable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oCompany = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Each holder combo gets its data from a separate GetDepositors call, so the three lists are
    ''' bound to their own fetched tables.
    ''' </summary>
    Private Sub FillFirstDepositor()
        Dim oDepositor As New cDepositor
        Dim oDatatable As New DataTable
        Dim odt As New DataTable
        Try
            If oDepositor.GetDepositors(True) = True Then
                oDatatable = oDepositor.Datatable_Depositors
                FillCombo(cmbFirstHolder, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oDepositor = Nothing
        End Try
    End Sub

    Private Sub FillSecondDepositor()

        Dim oDepositor As New cDepositor
        Dim oDatatable As New DataTable
        Dim odt As New DataTable
        Try
            If oDepositor.GetDepositors(True) = True Then
                oDatatable = oDepositor.Datatable_Depositors
                FillCombo(cmbSecondHolder, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oDepositor = Nothing
        End Try
    End Sub

    Private Sub FillThirdDepositor()

        Dim oDepositor As New cDepositor
        Dim oDatatable As New DataTable
        Dim odt As New DataTable
        Try
            If oDepositor.GetDepositors(True) = True Then
                oDatatable = oDepositor.Datatable_Depositors
                FillCombo(cmbThirdHolder, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oDepositor = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Column 0 becomes the value and column 1 the displayed text, so every table passed in needs
    ''' at least two columns. SelectedIndex -1 leaves nothing chosen. The Finally block clears
    ''' mbDataLoading even when binding throws, so later selections are handled again.
    ''' </summary>
    Private Sub FillCombo(ByRef oComboBox As System.Windows.Forms.ComboBox, ByVal oDatatable As DataTable)
        Try
            mbDataLoading = True
            If oDatatable IsNot Nothing Then
                oComboBox.DataSource = oDatatable
                oComboBox.DisplayMember = oDatatable.Columns(1).ColumnName
                oComboBox.ValueMember = oDatatable.Columns(0).ColumnName
                oComboBox.DropDownStyle = ComboBoxStyle.DropDownList
                oComboBox.SelectedIndex = -1
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            mbDataLoading = False
            oDatatable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Example: picking a company whose SelectedValue converts to 7 through CInt1 loads the
    ''' branches of company 7 and marks the form changed. Clearing the selection unbinds the branch
    ''' combo instead, so no stale branches stay on screen.
    ''' </summary>
    Private Sub cmbCompany_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCompany.SelectedIndexChanged
        Dim lngCompanyId As Int32 = 0
        If mbDataLoading = False Then
            If cmbCompany.Items.Count > 0 Then
                If cmbCompany.SelectedIndex <> -1 Then
                    lngCompanyId = mocGlobalGen.CInt1(cmbCompany.SelectedValue)
                    FillCompanyBranches(lngCompanyId)
                    mbChangesDone = True
                Else
                    cmbBranchofCompany.DataSource = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' If GetCompanyBranches returns False, cmbBranchofCompany keeps its previous list and binding.
    ''' </summary>
    Private Sub FillCompanyBranches(ByVal iCompanyId As Int32)
        Dim oCompanyBranches As New cCompanyBranch
        Dim oDatatable As DataTable = Nothing
        Try
            oCompanyBranches.CompanyIdToGet = iCompanyId
            If oCompanyBranches.GetCompanyBranches(True) = True Then
                oDatatable = oCompanyBranches.Datatable_CompanyBranches
                FillCombo(cmbBranchofCompany, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oCompanyBranches = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the company handler, clearing the bank selection leaves cmbFDPaidFromBranch bound to
    ''' the last bank's branches. Only the paid-from bank loads branches here.
    ''' </summary>
    Private Sub cmbFDPaidFromBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFDPaidFromBank.SelectedIndexChanged
        Dim iBankId As Int32 = 0
        If mbDataLoading = False Then
            If cmbFDPaidFromBank.Items.Count > 0 Then
                If cmbFDPaidFromBank.SelectedIndex <> -1 Then
                    iBankId = mocGlobalGen.CInt1(cmbFDPaidFromBank.SelectedValue)
                    FillBankBranches(iBankId, cmbFDPaidFromBranch)
                    mbChangesDone = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the target combo as a parameter, so the same fetch-and-bind steps can fill the branch
    ''' list for any bank combo. A failed fetch leaves that combo unchanged.
    ''' </summary>
    Private Sub FillBankBranches(ByVal iBankId As Int32, ByVal cmbBankBrnach As System.Windows.Forms.ComboBox)
        Dim oBankBranches As cBankBranch

        oBankBranches = New cBankBranch
        Dim oDatatable As DataTable = Nothing
        Try
            oBankBranches.BankIdToGet = iBankId
            If oBankBranches.GetBankBranches(True) = True Then
                oDatatable = oBankBranches.Datatable_BankBranches
                FillCombo(cmbBankBrnach, oDatatable)
            End If
        Catch ex As Exception
            mocException.HandleException(ex)
        Finally
            oBankBranches = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the option is selected and when it is cleared, so
    ''' HandleInterestPayable runs on both changes.
    ''' </summary>
    Private Sub optIntPayableMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableMonthly.CheckedChanged
        HandleInterestPayable()
    End Sub
End Class
