' Loads a deposit record into the fixed-deposit screen, resets the screen, and keeps dependent
' controls in step as options change. A deposit is chosen from cmbOurFDNo, either directly or
' through the search button, and fetched by its FD number. LoadFDDAta then writes it into the
' controls, and edit and close modes also show its interest entries in the grid. Option handlers
' share two form flags, mbChangesDone and mbRecalcInt, and loading clears both at the end. New
' deposits take a monthly serial number from the mst_nextsrno counter table, and deletion goes
' through the same FD number.
Imports BradeVik

Partial Public Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

#Region " Common Business Code For FD Screen "
    Private Sub LoadFDDAta(ByVal oDeposit As cDeposit)
        Dim lCompanyId As Integer
        Dim oBankBranch As cBankBranch
        Dim oCompanyBranch As cCompanyBranch

        Try
            ' The commission checkbox follows the percentage: 0 leaves it unchecked and 2.5 checks
            ' it.
            txtCommisionPercent.Text = CStr(oDeposit.CommissionPercentage)

            If oDeposit.CommissionPercentage > 0 Then
                chkCommisionApplicable.Checked = True
            Else
                chkCommisionApplicable.Checked = False
            End If

            cmbAgent.SelectedValue = oDeposit.AgentId
            cmbFirstHolder.SelectedValue = oDeposit.First_DepositorId
            cmbSecondHolder.SelectedValue = oDeposit.Second_DepositorId
            cmbThirdHolder.SelectedValue = oDeposit.Third_DepositorId

            txtDepositAmount.Text = CStr(oDeposit.DepositAmount)
            txtInterestRate.Text = CStr(oDeposit.AnnualInterestRate)
            dtFDStartDate.Text = CStr(oDeposit.DepositStartDate)

            ' The term boxes are blanked first so that zero parts stay empty. For example, 1 year,
            ' 0 months and 15 days shows "1", blank and "15".
            txtYears.Text = ""
            txtDays.Text = ""
            txtMonths.Text = ""

            txtFDReceiptNo.Text = oDeposit.CompanyDepositReceiptNo

            ' Any non-zero term part selects term mode. Only a record with all three parts at zero
            ' falls back to an explicit end date.
            If oDeposit.DepositYears <> 0 Or oDeposit.DepositDays <> 0 Or oDeposit.DepositMonths <> 0 Then
                optSpecifyDays.Checked = True
                If oDeposit.DepositYears <> 0 Then txtYears.Text = CStr(oDeposit.DepositYears)
                If oDeposit.DepositDays <> 0 Then txtDays.Text = CStr(oDeposit.DepositDays)
                If oDeposit.DepositMonths <> 0 Then txtMonths.Text = CStr(oDeposit.DepositMonths)
            Else
                optSpecifyEndDate.Checked = True
                dtFDEndDate.Text = CStr(oDeposit.DepositEndDate)
            End If

            ' A code outside A, E, F and J checks no option, so whatever option was checked before
            ' stays checked.
            Select Case oDeposit.DepositPayableTo
                Case "A" : optDepositRepayAnyOne.Checked = True
                Case "E" : optDepositRepayEOrS.Checked = True
                Case "F" : optDepositRepayFirstDepositor.Checked = True
                Case "J" : optDepositRepayJoint.Checked = True
            End Select

            ' A non-blank cheque number takes precedence over DepositPaidBy. Cash is chosen only
            ' for "C", and any other value is treated as net banking.
            If oDeposit.DepositChequeNo.Trim <> "" Then
                optPaidByCheque.Checked = True
                txtChqueNo.Text = oDeposit.DepositChequeNo
            ElseIf oDeposit.DepositPaidBy = "C" Then
                optPaidByCash.Checked = True
            Else
                optPaidByNetBanking.Checked = True
            End If

            oCompanyBranch = New cCompanyBranch
            oCompanyBranch.BranchIdToGet = oDeposit.CompanyBranchID
            cmbCompany.SelectedValue = oCompanyBranch.GetCompanyID()

            lCompanyId = mocGlobalGen.CInt1(cmbCompany.SelectedValue)
            FillCompanyBranches(lCompanyId)
            cmbBranchofCompany.SelectedValue = oDeposit.CompanyBranchID

            oBankBranch = New cBankBranch
            ' Cash deposits skip the source bank lookup, because HandlePaidBy has already cleared
            ' and disabled those combos.
            If Not optPaidByCash.Checked Then
                oBankBranch.BranchIdToGet = oDeposit.DepositAmountBranchId
                cmbFDPaidFromBank.SelectedValue = oBankBranch.GetBankID()
                cmbFDPaidFromBranch.SelectedValue = oDeposit.DepositAmountBranchId
            End If

            ' These fields are reset before the conditional fill so that values from the
            ' previously shown record do not remain.
            txtIntOnApplication.Text = ""
            chkIntonApplication.Checked = False
            If oDeposit.IntPercentOnApplication <> 0 Then
                chkIntonApplication.Checked = True
                txtIntOnApplication.Text = CStr(oDeposit.IntPercentOnApplication)
                dtApplicationDate.Text = CStr(oDeposit.ApplicationDate)
            End If


            Select Case oDeposit.InterestPayableFrequency
                Case "M" : optIntPayableMonthly.Checked = True
                Case "A" : optIntPayableAnnual.Checked = True
                Case "D" : optIntPayableDaily.Checked = True
                Case "C" : optIntPayableOnMaturity.Checked = True
                Case "Q" : optIntPayableQuarterly.Checked = True
                Case "S" : optIntPayableSixMonthly.Checked = True
            End Select

            Select Case oDeposit.AutoCalcIntPayableDates
                Case "A" : optAutoCalIntPayDates.Checked = True
                Case "M" : optIntPayOnMonthEnds.Checked = True
                Case "S" : optUserDefinedIntPayDates.Checked = True
            End Select

            Select Case oDeposit.InterestCompoundingFrequency
                Case "A"
                    optCompoundingAnnually.Checked = True
                Case "D"
                    optCompoundingDaily.Checked = True
                Case "M"
                    optCompoundingMonthly.Checked = True
                Case "N"
                    optCompoundingNone.Checked = True
                Case "Q"
                    optCompoundingQuarterly.Checked = True
                Case "S"
                    optCompoundingSixMonthly.Checked = True
            End Select

            ' Only the exact text "No" unchecks TDS. Every other value checks it.
            If oDeposit.IsTDSDeducted = "No" Then
                chkDeductTDS.Checked = False
            Else
                chkDeductTDS.Checked = True
            End If

            oBankBranch.BranchIdToGet = oDeposit.IntPayableToBranchId
            cmbIntPayableToBank.SelectedValue = oBankBranch.GetBankID
            cmbIntPayableToBranch.SelectedValue = oDeposit.IntPayableToBranchId

            txtNominee.Text = oDeposit.Nominee
            txtGuardian.Text = oDeposit.Guardian
            txtRemarks.Text = oDeposit.Comments
            txtWitness.Text = oDeposit.Witness

            ' Setting optPrematureFD here fires its handler, which enables the premature amount
            ' and date before they are filled.
            If oDeposit.FDStatus = "C" Or oDeposit.FDStatus = "R" Or oDeposit.FDStatus = "P" Then

                If oDeposit.FDStatus = "C" Then
                    optCloseFD.Checked = True
                ElseIf oDeposit.FDStatus = "R" Then
                    optRenewFD.Checked = True
                ElseIf oDeposit.FDStatus = "P" Then
                    optPrematureFD.Checked = True
                    txtPrematureAmountRcvd.Text = CStr(oDeposit.PreMatureWithdrawalAmount)
                    dtPrematureFD.Text = CStr(oDeposit.PreMatureWithdrawalDate)
                End If

                chkCloseFD.Checked = True

            Else
                chkCloseFD.Checked = False

            End If

            ' Only the exact text "Yes" marks the deposit as recurring.
            If oDeposit.IsRecurring = "Yes" Then
                chkRecurringFD.Checked = True
            Else
                chkRecurringFD.Checked = False
            End If

            lblImageFileName.Text = oDeposit.FDImageFileName
            ' Setting the options above fired CheckedChanged handlers that raised both flags. They
            ' are cleared so that a freshly loaded record counts as unchanged.
            mbRecalcInt = False
            mbChangesDone = False

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking and disables the four pay-date pickers either way. It
    ''' also flags interest for recalculation.
    ''' </summary>
    Private Sub optIntPayOnMonthEnds_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayOnMonthEnds.CheckedChanged

        dtIntPayDate1.Enabled = False
        dtIntPayDate2.Enabled = False
        dtIntPayDate3.Enabled = False
        dtIntPayDate4.Enabled = False
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Returns the screen to defaults for a new or removed record. Saving stays disabled until a
    ''' deposit is selected or a new one is started.
    ''' </summary>
    Private Sub ClearScreen()
        txtFDReceiptNo.Text = ""
        txtOurFdNo.Enabled = False
        txtOurFdNo.Text = ""
        btnSave.Enabled = False
        txtCommisionPercent.Text = ""
        cmbAgent.SelectedIndex = -1
        cmbFirstHolder.SelectedIndex = -1
        cmbSecondHolder.SelectedIndex = -1
        cmbThirdHolder.SelectedIndex = -1
        cmbBranchofCompany.SelectedIndex = -1
        txtDepositAmount.Text = ""
        txtInterestRate.Text = ""
        dtFDStartDate.Text = ""
        txtYears.Text = ""
        txtDays.Text = ""
        txtMonths.Text = ""
        optSpecifyEndDate.Checked = True
        optDepositRepayAnyOne.Checked = True
        txtChqueNo.Text = ""
        optPaidByNetBanking.Checked = True
        cmbCompany.SelectedIndex = -1
        cmbBranchofCompany.SelectedIndex = -1
        cmbFDPaidFromBank.SelectedIndex = -1
        cmbFDPaidFromBranch.SelectedIndex = -1
        txtIntOnApplication.Text = ""
        chkIntonApplication.Checked = False
        chkIntonApplication.Checked = False
        optIntPayableOnMaturity.Checked = True
        optAutoCalIntPayDates.Checked = True
        optCompoundingAnnually.Checked = True
        chkDeductTDS.Checked = False
        cmbIntPayableToBank.SelectedIndex = -1
        cmbIntPayableToBranch.SelectedIndex = -1
        txtNominee.Text = ""
        txtGuardian.Text = ""
        txtRemarks.Text = ""
        txtWitness.Text = ""
        lblImageFileName.Text = ""
        grdReport.DataSource = Nothing
        chkRecurringFD.Checked = False
        ' Reset last, because the option assignments above trigger handlers that set this flag.
        mbChangesDone = False
    End Sub

#End Region
    ''' <summary>
    ''' The status code is written on every CheckedChanged event of the option, including the one
    ''' raised when it is cleared.
    ''' </summary>
    Private Sub optCloseFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCloseFD.CheckedChanged
        txtFdStatus.Text = "C"
        mbChangesDone = True

    End Sub

    Private Sub optRenewFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRenewFD.CheckedChanged
        txtFdStatus.Text = "R"
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Enables the premature-withdrawal inputs only while this option is checked. Unchecking clears
    ''' the amount but leaves the date.
    ''' </summary>
    Private Sub optPrematureFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrematureFD.CheckedChanged

        txtFdStatus.Text = "P"
        If optPrematureFD.Checked Then
            dtPrematureFD.Enabled = True
            txtPrematureAmountRcvd.Enabled = True
        Else
            dtPrematureFD.Enabled = False
            txtPrematureAmountRcvd.Enabled = False
            txtPrematureAmountRcvd.Text = ""
        End If
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Loads the deposit chosen in the FD-number combo, and is also reached when btnShowData
    ''' selects an item.
    ''' </summary>
    Private Sub cmbOurFDNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOurFDNo.SelectedIndexChanged
        Dim oDeposit As cDeposit = New cDeposit
        Dim bSuccess As Boolean
        Dim oRowView As DataRowView

        ' Skipped while the combo is being filled, and when the selection is cleared, which gives
        ' index -1.
        If mbDataLoading Then Exit Sub
        If cmbOurFDNo.SelectedIndex = -1 Then Exit Sub

        oRowView = cmbOurFDNo.SelectedItem
        ' Column 1 of the bound row holds the FD number that is used as the lookup key.
        oDeposit.OurFDNoToGet = CStr(oRowView(1))

        ' The id is zeroed before the fetch so that a failed lookup does not leave the previous
        ' deposit's id.
        mlDepositId = 0
        txtOurFdNo.Text = CStr(oRowView(1))

        bSuccess = oDeposit.GetDeposit()

        If bSuccess Then
            mlDepositId = oDeposit.DepositId
            LoadFDDAta(oDeposit)

            ' Interest entries are listed only in edit and close modes: reopen mode removes the page
            ' that holds the grid.
            If msFdFormMode = FDMode_UI.EditFD Or msFdFormMode = FDMode_UI.CloseFD Then
                '*** Add Interest Entries To Grid
                oDeposit.GroupInterestBy = "N"

                grdReport.DataSource = oDeposit.GetAllInterestEntries()

                ' The "#0.00" format shows 1234.5 as "1234.50". Right alignment lines the amounts
                ' up by their decimals.
                grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("GrossInterestAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                grdReport.Columns("NetInterestAmount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("NetInterestAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                grdReport.Columns("TDSAmount").DefaultCellStyle.Format = "#0.00"
                grdReport.Columns("TDSAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

            End If
            ' Saving is enabled only after a successful fetch.
            btnSave.Enabled = True
        End If
    End Sub

    Private Sub mnuNewDeposit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewDeposit.Click
        ' Clears the form before assigning a fresh number, so nothing from a previous record is
        ' carried into the new deposit.
        ClearScreen()
        txtOurFdNo.Text = GetNextSrNo(Now.Date)
        btnSave.Enabled = True
        pnlFDBasicInfo.Enabled = True
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Reserves the next serial for the given month by reading, incrementing and saving a counter
    ''' row keyed on year and month.
    ''' </summary>
    Private Function GetNextSrNo(ByVal dtFDDate As Date) As String
        Dim oDataAcc As cDatabase = Nothing
        Dim sSql As String
        Dim dtNextSrno As DataTable
        Dim iNextSrno As Long = 1
        Dim bError As Boolean = False
        Dim drNextSrNo As DataRow
        Dim bConnected As Boolean

        sSql = "SELECT * FROM mst_nextsrno WHERE FDYear = " & dtFDDate.Year & " AND " & _
                "FDMonth = " & dtFDDate.Month

        Call InitializaDatabase(oDataAcc)

        bConnected = oDataAcc.OpenConnection()
        If bConnected Then
            bConnected = True

            Try
                dtNextSrno = oDataAcc.GetDataTableUsingDataReader(sSql, "FdSrNo")

                ' A month with no row starts at 1. Otherwise the stored value is incremented; for
                ' example, month 3 holding 7 becomes 8.
                If dtNextSrno.Rows.Count = 0 Then
                    drNextSrNo = dtNextSrno.NewRow()
                    drNextSrNo("FDYear") = dtFDDate.Year
                    drNextSrNo("FDMonth") = dtFDDate.Month
                    drNextSrNo("nextsrno") = 1
                Else
                    drNextSrNo = dtNextSrno.Rows.Item(0)
                    drNextSrNo("nextsrno") = drNextSrNo("nextsrno") + 1
                End If

                ' The row is added only when it was created here. An existing row is already in
                ' the table and is just marked as modified.
                If dtNextSrno.Rows.Count = 0 Then dtNextSrno.Rows.Add(drNextSrNo)
                bError = oDataAcc.Save_To_Database(dtNextSrno, sSql)

                ' If the connection fails or an exception occurs, iNextSrno keeps its initial
                ' value of 1.
                iNextSrno = CLng(drNextSrNo("nextsrno"))

            Catch exp As Exception
                mocException.HandleException(exp)
            Finally
                ' The connection is closed only if it was opened, and this runs even when the save
                ' throws.
                If bConnected Then
                    bConnected = False
                    oDataAcc.CloseConnection()
                End If
            End Try

        End If


        ' The prefix takes its month and year from the clock, not from dtFDDate. mnuNewDeposit
        ' passes today's date, so the two agree there. For the example above the result is
        ' "FD/3/<year>/8".
        Return "FD/" & Now.Month & "/" & Now.Year & "/" & iNextSrno

    End Function

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim oDeposit As cDeposit
        oDeposit = New cDeposit
        ' Requires a selected FD. The deletion is keyed on txtOurFdNo, which
        ' cmbOurFDNo_SelectedIndexChanged fills.
        If cmbOurFDNo.SelectedIndex = -1 Then Exit Sub
        If MsgBox("Are you sure you want to delete the selected FD. Note Delete will also remove interest details if any", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            oDeposit.OurFDNoToGet = txtOurFdNo.Text
            oDeposit.DeleteDeposit()
            ' The FD list is refreshed before the screen is cleared, so the deleted number is no
            ' longer offered.
            FillCombo_OurFDNo("O")
            ClearScreen()
        End If
    End Sub


    ''' <summary>
    ''' Checking this option empties and locks the year, month and day boxes and unlocks the end
    ''' date. The flags are raised on both check and uncheck.
    ''' </summary>
    Private Sub optSpecifyEndDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSpecifyEndDate.CheckedChanged
        If optSpecifyEndDate.Checked Then
            txtDays.Text = ""
            txtYears.Text = ""
            txtMonths.Text = ""
            txtDays.Enabled = False
            txtYears.Enabled = False
            txtMonths.Enabled = False
            dtFDEndDate.Enabled = True
        End If
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' The reverse of the end-date handler. The existing term values are kept rather than cleared.
    ''' </summary>
    Private Sub optSpecifyDays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSpecifyDays.CheckedChanged
        If optSpecifyDays.Checked Then
            txtDays.Enabled = True
            txtYears.Enabled = True
            txtMonths.Enabled = True
            dtFDEndDate.Enabled = False
        End If
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    Private Sub optPaidByCheque_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPaidByCheque.CheckedChanged
        HandlePaidBy()
    End Sub

    Private Sub optPaidByNetBanking_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPaidByNetBanking.CheckedChanged
        HandlePaidBy()
    End Sub

    Private Sub optPaidByCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPaidByCash.CheckedChanged
        HandlePaidBy()
    End Sub
    ''' <summary>
    ''' Shared by all three payment options. Everything is enabled first and then locked again for
    ''' cash, so switching from cash to cheque or net banking reopens the fields.
    ''' </summary>
    Private Sub HandlePaidBy()
        cmbFDPaidFromBank.Enabled = True
        cmbFDPaidFromBranch.Enabled = True
        txtChqueNo.Enabled = True
        If optPaidByCash.Checked Then
            ' For cash, the bank, branch and cheque number are cleared as well as disabled, so no
            ' source account stays attached to the deposit.
            cmbFDPaidFromBank.SelectedIndex = -1
            cmbFDPaidFromBranch.SelectedIndex = -1
            cmbFDPaidFromBank.Enabled = False
            cmbFDPaidFromBranch.Enabled = False
            txtChqueNo.Enabled = False
            txtChqueNo.Text = ""

        End If
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Searches by company receipt number or by our FD number, depending on chkSearchCompanyFD.
    ''' </summary>
    Private Sub btnShowData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowData.Click

        Dim oDeposit As cDeposit
        oDeposit = New cDeposit

        Try
            If chkSearchCompanyFD.Checked Then
                oDeposit.CompanyDepositReceiptNoToGet = txtSearchFDNo.Text
            Else
                oDeposit.OurFDNoToGet = txtSearchFDNo.Text
            End If

            If oDeposit.GetDeposit() Then

                ' The match is made on column 1 of each combo row. Setting SelectedItem raises
                ' SelectedIndexChanged, which performs the actual load.
                For Each icmb As Object In cmbOurFDNo.Items
                    If icmb(1) = oDeposit.OurFDNo Then
                        cmbOurFDNo.SelectedItem = icmb
                        Exit For
                    End If
                Next
            Else
                ' Shown only when the lookup fails. A deposit that is found but absent from the
                ' combo list selects nothing and shows no message.
                MsgBox("Matching FD not found")
            End If

        Catch exp As Exception
            mocException.HandleException(exp)
            oDeposit = Nothing
        End Try
    End Sub
End Class
