' Collects the fixed-deposit entry screen into a new cDeposit, saves it and then adds or trims its
' interest entries according to the form mode. The change handlers keep two flags that SaveDeposit
' reads. mbChangesDone marks any edit. mbRecalcInt marks edits that affect interest: amount, rate,
' start or end date, term, TDS or the recurring option. SaveDeposit combines mbRecalcInt with
' msFdFormMode and the close checkbox to decide whether to warn before saving and whether to
' rebuild interest entries afterwards. So the handlers must have run for every such edit before
' Save is pressed. The closure, image, application-interest and recurring handlers also enable,
' disable or clear related controls, so the values SaveDeposit reads depend on them.
Option Strict Off
Option Explicit On

Imports BradeVik

Partial Public Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when the user declines the warning, validation fails, cDeposit.SaveDeposit
    ''' reports failure or any exception is raised. bSuccess is set to True only after the save and
    ''' its follow-up interest work and screen refresh all finish.
    ''' </summary>
    Private Function SaveDeposit() As Boolean
        '******************************************************************************
        '   Title              SaveDeposit
        '
        '   Description        Saves the Deposit Information.
        '
        '   Inputs             None.
        '
        '   Returns            True if the deposit was saved.
        '*****************************************************************************
        Dim bSuccess As Boolean
        Dim ocDeposit As cDeposit
        Dim sRepayCriteria As String

        'If Changes done are for a Open or Reopen FD, then this is ok. 
        'If it is a close FD then this is also ok.
        'If it is Edit FD and changes done are only that of Interest not getting recalcualted then ok.
        'Only in case there is a change done to FD which affects interest, show the message.

        If (msFdFormMode = FDMode_UI.EditFD And chkCloseFD.Checked = False And mbRecalcInt = True) Then
            ' Warns only when an existing deposit is edited, is not being closed, and a field
            ' flagged by mbRecalcInt has changed. Answering No leaves the function before
            ' validation, so nothing is saved and False is returned.
            If (MsgBox("Changes made will affect interest calculation. " & _
                "For selected FD interest reconcile details may be present. " & _
                "If you proceed you will loose that data. Are you sure you want to proceed?", _
                MsgBoxStyle.YesNo) = vbNo) Then
                Exit Function
            End If
        End If

        ' Validation runs after the confirmation, so a user may confirm and then still be stopped
        ' by ValidData, again returning False.
        If ValidData() = False Then
            Exit Function
        End If

        'Create the new deposit Class.
        ocDeposit = New cDeposit

        ' Each CDbl and CDate below converts raw control text. Non-numeric or non-date text
        ' throws, lands in the Catch and yields False with nothing saved.
        Try
            'First copy the details in the Deposit class.
            ocDeposit.OurFDNo = txtOurFdNo.Text
            ' mlDepositId is form state that identifies the record being saved, alongside the
            ' user-editable FD numbers.
            ocDeposit.DepositId = mlDepositId
            ocDeposit.CompanyDepositReceiptNo = txtFDReceiptNo.Text

            ' Agent and commission are written as 0 first. A deposit without an agent selection or
            ' with commission unticked stores zero. The percentage text is read only when the
            ' checkbox is ticked.
            ocDeposit.AgentId = 0
            ocDeposit.CommissionPercentage = 0
            If chkCommisionApplicable.Checked = True Then
                ocDeposit.CommissionPercentage = CDbl(txtCommisionPercent.Text)
            End If
            ' Each combo follows one pattern: the id is read from SelectedValue only when the list
            ' has items and one is selected; otherwise the id stays at the 0 set just before it.
            If cmbAgent.Items.Count > 0 Then
                If cmbAgent.SelectedIndex <> -1 Then
                    ocDeposit.AgentId = CInt(cmbAgent.SelectedValue)
                End If
            End If

            ocDeposit.First_DepositorId = 0
            If cmbFirstHolder.Items.Count > 0 Then
                If cmbFirstHolder.SelectedIndex <> -1 Then
                    ocDeposit.First_DepositorId = CInt(cmbFirstHolder.SelectedValue)
                End If
            End If

            ocDeposit.Second_DepositorId = 0
            If cmbSecondHolder.Items.Count > 0 Then
                If cmbSecondHolder.SelectedIndex <> -1 Then
                    ocDeposit.Second_DepositorId = CInt(cmbSecondHolder.SelectedValue)
                End If
            End If

            ocDeposit.Third_DepositorId = 0
            If cmbThirdHolder.Items.Count > 0 Then
                If cmbThirdHolder.SelectedIndex <> -1 Then
                    ocDeposit.Third_DepositorId = CInt(cmbThirdHolder.SelectedValue)
                End If
            End If

            ocDeposit.CompanyBranchID = 0
            If cmbBranchofCompany.Items.Count > 0 Then
                If cmbBranchofCompany.SelectedIndex <> -1 Then
                    ocDeposit.CompanyBranchID = CInt(cmbBranchofCompany.SelectedValue)
                End If
            End If

            ' Amount, rate and start date have no fallback, so empty text in any of them raises an
            ' exception rather than storing zero.
            ocDeposit.DepositAmount = CDbl(txtDepositAmount.Text)
            ocDeposit.AnnualInterestRate = CDbl(txtInterestRate.Text)
            ocDeposit.DepositStartDate = CDate(dtFDStartDate.Text)

            'If the End Date option is chosen then FD End Date is fixed and user can be in
            'no way change it, so this is just to make sure that whatever is stored in the 
            'FD End Date is proper value.
            If optSpecifyEndDate.Checked = True Then
                ' In end-date mode the picker is authoritative and the term parts are stored as
                ' zero.
                ocDeposit.DepositEndDate = CDate(dtFDEndDate.Text)
                ocDeposit.DepositYears = 0
                ocDeposit.DepositMonths = 0
                ocDeposit.DepositDays = 0
            Else
                ' In term mode the end date is derived from the start date by adding years, then
                ' months, then days. Order matters because AddMonths clamps to the month end: a
                ' start on the 31st with 1 month and 1 day goes to the 30th of a 30-day month,
                ' then to the 1st of the next.
                ocDeposit.DepositYears = mocGlobalGen.CInt1(txtYears.Text)
                ocDeposit.DepositMonths = mocGlobalGen.CInt1(txtMonths.Text)
                ocDeposit.DepositDays = mocGlobalGen.CInt1(txtDays.Text)
                ' Months and days are taken again from the text boxes through CInt1 rather than
                ' from the properties just set. The values match because the same conversion is
                ' used.
                ocDeposit.DepositEndDate = ocDeposit.DepositStartDate.AddYears(CInt(ocDeposit.DepositYears))
                ocDeposit.DepositEndDate = ocDeposit.DepositEndDate.AddMonths(mocGlobalGen.CInt1(txtMonths.Text))
                ocDeposit.DepositEndDate = ocDeposit.DepositEndDate.AddDays(mocGlobalGen.CInt1(txtDays.Text))
            End If


            ' Stored as a one-letter code. "J" is the fallback when none of the three other
            ' repayment options is ticked.
            If optDepositRepayAnyOne.Checked = True Then
                sRepayCriteria = "A"
            ElseIf optDepositRepayEOrS.Checked = True Then
                sRepayCriteria = "E"
            ElseIf optDepositRepayFirstDepositor.Checked = True Then
                sRepayCriteria = "F"
            Else
                sRepayCriteria = "J"
            End If
            ocDeposit.DepositPayableTo = sRepayCriteria
            ' Cheque number and paying branch start blank and 0. The cheque number is kept only
            ' for the cheque option, and the paid-by code falls back to "N" when neither cash nor
            ' cheque is chosen.
            ocDeposit.DepositChequeNo = ""
            ocDeposit.DepositAmountBranchId = 0
            If optPaidByCheque.Checked = True Then
                ocDeposit.DepositChequeNo = txtChqueNo.Text
            End If
            If optPaidByCash.Checked = True Then
                ocDeposit.DepositPaidBy = "C"
            ElseIf optPaidByCheque.Checked = True Then
                ocDeposit.DepositPaidBy = "Q"
            Else
                ocDeposit.DepositPaidBy = "N"
            End If

            ' The paying branch is read regardless of the paid-by option, whenever a branch is
            ' selected.
            If cmbFDPaidFromBranch.Items.Count > 0 Then
                If cmbFDPaidFromBranch.SelectedIndex <> -1 Then
                    ocDeposit.DepositAmountBranchId = CInt(cmbFDPaidFromBranch.SelectedValue)
                End If
            End If

            'Get Interest on Application/ATM information.
            If chkIntonApplication.Checked = True Then
                ' Application interest fields are set only when ticked. Otherwise they keep
                ' whatever a new cDeposit holds, since no value is assigned here.
                ocDeposit.IntPercentOnApplication = CDbl(txtIntOnApplication.Text)
                ocDeposit.ApplicationDate = CDate(dtApplicationDate.Text)
            End If

            'Get Interest Payable information.
            If optIntPayableMonthly.Checked = True Then
                ' If none of the six frequency options is checked, no code is assigned and the
                ' cDeposit default remains. The compounding block below behaves the same way.
                ocDeposit.InterestPayableFrequency = "M"
            ElseIf optIntPayableAnnual.Checked = True Then
                ocDeposit.InterestPayableFrequency = "A"
            ElseIf optIntPayableDaily.Checked = True Then
                ocDeposit.InterestPayableFrequency = "D"
            ElseIf optIntPayableOnMaturity.Checked = True Then
                ocDeposit.InterestPayableFrequency = "C"
            ElseIf optIntPayableQuarterly.Checked = True Then
                ocDeposit.InterestPayableFrequency = "Q"
            ElseIf optIntPayableSixMonthly.Checked = True Then
                ocDeposit.InterestPayableFrequency = "S"
            End If

            'If Auto calculate interest dates then there is no need to store the 
            'interest dates, other wise store the dates entered manually by the user.
            If optAutoCalIntPayDates.Checked = True Then
                ' Manual dates are stored only in the "S" case, and only for pickers whose own
                ' checkbox is ticked. With "A" or "M", InterestDate1 to 4 are never assigned.
                ocDeposit.AutoCalcIntPayableDates = "A"
            ElseIf optIntPayOnMonthEnds.Checked = True Then
                ocDeposit.AutoCalcIntPayableDates = "M"
            Else
                ocDeposit.AutoCalcIntPayableDates = "S"
                If dtIntPayDate1.Checked = True Then
                    ocDeposit.InterestDate1 = CDate(dtIntPayDate1.Text)
                End If
                If dtIntPayDate2.Checked = True Then
                    ocDeposit.InterestDate2 = CDate(dtIntPayDate2.Text)
                End If
                If dtIntPayDate3.Checked = True Then
                    ocDeposit.InterestDate3 = CDate(dtIntPayDate3.Text)
                End If
                If dtIntPayDate4.Checked = True Then
                    ocDeposit.InterestDate4 = CDate(dtIntPayDate4.Text)
                End If
            End If

            'Get the Interest Compounding frequency.
            If optCompoundingAnnually.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "A"
            ElseIf optCompoundingDaily.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "D"
            ElseIf optCompoundingMonthly.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "M"
            ElseIf optCompoundingNone.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "N"
            ElseIf optCompoundingQuarterly.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "Q"
            ElseIf optCompoundingSixMonthly.Checked = True Then
                ocDeposit.InterestCompoundingFrequency = "S"
            End If

            'Check if the interest compounding dates are auto calculated or not.
            If optCompoundingAutoCalcDates.Checked = True Then
                ' These flags are stored as "Yes"/"No" strings, unlike the single-letter codes
                ' used for the frequencies.
                ocDeposit.AutoCalcIntCompoundingDate = "Yes"
            Else
                ocDeposit.AutoCalcIntCompoundingDate = "No"
            End If

            'Get the TDS information.
            If chkDeductTDS.Checked = True Then
                ocDeposit.IsTDSDeducted = "Yes"
            Else
                ocDeposit.IsTDSDeducted = "No"
            End If

            'Interest payable to which branch of company
            If cmbIntPayableToBranch.Items.Count > 0 Then
                If cmbIntPayableToBranch.SelectedIndex <> -1 Then
                    ocDeposit.IntPayableToBranchId = CInt(cmbIntPayableToBranch.SelectedValue)
                End If
            End If

            ocDeposit.Nominee = txtNominee.Text
            ocDeposit.Guardian = txtGuardian.Text
            ocDeposit.Comments = txtRemarks.Text
            ocDeposit.Witness = txtWitness.Text
            ' Status comes from the text box, which chkCloseFD_CheckedChanged sets to "O" when
            ' closure is unticked in reopen mode.
            ocDeposit.FDStatus = txtFdStatus.Text

            ' Premature withdrawal data is stored only in close mode, with both the premature
            ' option and the close checkbox ticked. The date uses the picker Value rather than its
            ' Text.
            If msFdFormMode = FDMode_UI.CloseFD Then
                'Deposit Closure information.
                If optPrematureFD.Checked = True And chkCloseFD.Checked = True Then
                    ocDeposit.PreMatureWithdrawalDate = dtPrematureFD.Value
                    ocDeposit.PreMatureWithdrawalAmount = CDbl(txtPrematureAmountRcvd.Text)
                End If
            End If

            ' Concatenating with "" turns a Nothing label text into an empty string.
            ocDeposit.FDImageFileName = "" & lblImageFileName.Text
            'Is this recurring fd or not.
            If chkRecurringFD.Checked = True Then
                ocDeposit.IsRecurring = "Yes"
            Else
                ocDeposit.IsRecurring = "No"
            End If

            'Once the Basic information is proper, go ahead and save it.
            If ocDeposit.SaveDeposit() = True Then
                'Update the interest entries of the saved deposit.
                If msFdFormMode = FDMode_UI.OpenFD _
                    Or (msFdFormMode = FDMode_UI.EditFD And mbRecalcInt = True) _
                    Or (msFdFormMode = FDMode_UI.ReopenFD And chkCloseFD.Checked = False) Then
                    ' Interest entries are rebuilt for a new deposit, for an edit that changed
                    ' interest inputs, or for a reopen that is not being closed. Inside that
                    ' branch they are skipped when the close box is ticked. An edit with
                    ' mbRecalcInt False keeps its existing entries.
                    If chkCloseFD.Checked = False Then
                        'Add the Interest Entries to the deposit.
                        ocDeposit.MakeInterestEntries()
                    End If
                    ' Clears the FD number selection after the save.
                    cmbOurFDNo.SelectedIndex = -1
                ElseIf msFdFormMode = FDMode_UI.CloseFD Then
                    ' A premature closure removes interest entries using the withdrawal date. This
                    ' runs only after the deposit itself saved, so a failed save leaves interest
                    ' untouched.
                    If optPrematureFD.Checked = True Then
                        ocDeposit.DeleteInterest(dtPrematureFD.Value)
                    End If
                End If

                ' The FD number list is refilled with a mode letter for open, close and reopen.
                ' Edit and create modes keep the current list.
                If msFdFormMode = FDMode_UI.OpenFD Then
                    FillCombo_OurFDNo("A")

                ElseIf msFdFormMode = FDMode_UI.CloseFD Then
                    FillCombo_OurFDNo("O")

                ElseIf msFdFormMode = FDMode_UI.ReopenFD Then
                    FillCombo_OurFDNo("R")
                End If

                'Reset all the deposit screen.
                ClearScreen()

                'For Create deposit add, the basic information needs to be disabled.
                If msFdFormMode = FDMode_UI.CreateFD Then
                    ' After a create-mode save, the basic-information panel and tabs are disabled.
                    pnlFDBasicInfo.Enabled = False
                    TabControl1.Enabled = False
                End If

                ' Set only after the save and every step above finished without an exception.
                bSuccess = True
            Else
                MsgBox("Error occurred while saving Fixed deposit details.")
            End If
        Catch ex As Exception
            ' An exception raised after ocDeposit.SaveDeposit succeeded, for example while making
            ' interest entries, still returns False even though the deposit row was written.
            mocException.HandleException(ex)
        End Try

        Return bSuccess
    End Function
    Private Sub chkCloseFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCloseFD.CheckedChanged
        '*************************************************************************
        ' Function      chkCloseFD_CheckedChanged
        ' 
        ' Objective     Handles the event of check changed. If deposit is closed
        '               the the group box containing FD closure details is 
        '               enabled for user entry.
        ' 
        ' Parameters    sender, e
        '
        ' Outputs       None
        '
        ' Returns       None
        '*************************************************************************
        If chkCloseFD.Checked = True Then
            grpClosure.Enabled = True
        Else
            grpClosure.Enabled = False
            ' Unticking closure disables the group and clears the amount received. SaveDeposit
            ' also checks this box before storing premature details, so a hidden stale amount is
            ' never saved.
            txtPrematureAmountRcvd.Text = ""
            ' Unticking the closure of a reopened deposit makes it open again.
            If msFdFormMode = FDMode_UI.ReopenFD Then txtFdStatus.Text = "O"
        End If
        ' Marks the form as changed but not mbRecalcInt; in edit mode the interest warning is
        ' driven only by the interest fields.
        mbChangesDone = True
    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        '*************************************************************************
        ' Function      btnOpenFile_Click
        ' 
        ' Objective     Handles the event of Image file browse button being clicked.
        ' 
        ' Parameters    sender, e
        '
        ' Outputs       None
        '
        ' Returns       None
        '*************************************************************************

        Try
            With OpenFileDialog1
                .DefaultExt = "*.bmp,*jpg,*.gif"
                ' The name is cleared so the dialog never preselects the previously chosen image.
                .FileName = ""
                .Filter = "Picture Files (*.bmp)|*.bmp|GIF (*.gif)|*.gif |jpg (*.jpg)|*.jpg"
                .AddExtension = True
                ' Browsing starts in the application folder rather than the last folder used.
                .InitialDirectory = Application.StartupPath
                .Title = "Select Image File"
            End With

            ' Only an OK result replaces the stored file name and flags a change. Cancel keeps the
            ' previous image path, which SaveDeposit copies from lblImageFileName.
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                lblImageFileName.Text = OpenFileDialog1.FileName
                mbChangesDone = True
            End If

        Catch ex As Exception
            mocException.HandleException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Amount and rate text changes set only mbRecalcInt, not mbChangesDone. The date pickers and
    ''' TDS box below set both.
    ''' </summary>
    Private Sub txtDepositAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDepositAmount.TextChanged
        mbRecalcInt = True
    End Sub

    Private Sub txtInterestRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInterestRate.TextChanged
        mbRecalcInt = True
    End Sub

    ''' <summary>
    ''' A start date change affects interest, including a term-derived end date.
    ''' </summary>
    Private Sub dtFDStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFDStartDate.ValueChanged
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Changing the end date marks interest for recalculation, and in edit mode leads to the
    ''' warning before saving.
    ''' </summary>
    Private Sub dtFDEndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFDEndDate.ValueChanged
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Each term part flags recalculation, because SaveDeposit derives the end date from years,
    ''' months and days in term mode.
    ''' </summary>
    Private Sub txtYears_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtYears.TextChanged
        mbRecalcInt = True
    End Sub

    Private Sub txtMonths_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMonths.TextChanged
        mbRecalcInt = True
    End Sub

    Private Sub txtDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDays.TextChanged
        mbRecalcInt = True
    End Sub


    ''' <summary>
    ''' TDS deduction changes interest amounts, so both flags are set.
    ''' </summary>
    Private Sub chkDeductTDS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeductTDS.CheckedChanged
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    Private Sub cmdFdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFdImage.Click

    End Sub

    ''' <summary>
    ''' Holder, branch and agent selections set only mbChangesDone, so they never trigger the
    ''' edit-mode warning or an interest rebuild.
    ''' </summary>
    Private Sub cmbFirstHolder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFirstHolder.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    Private Sub cmbSecondHolder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecondHolder.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    Private Sub cmbThirdHolder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbThirdHolder.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    Private Sub cmbBranchofCompany_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBranchofCompany.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' The paying branch is a plain change; it does not flag interest recalculation.
    ''' </summary>
    Private Sub cmbFDPaidFromBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFDPaidFromBranch.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    Private Sub cmbAgent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAgent.SelectedIndexChanged
        mbChangesDone = True
    End Sub


    ''' <summary>
    ''' The interest payout branch is also a plain change, with no recalculation flag.
    ''' </summary>
    Private Sub cmbIntPayableToBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIntPayableToBranch.SelectedIndexChanged
        mbChangesDone = True
    End Sub

    Private Sub chkIntonApplication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntonApplication.CheckedChanged
        ' Unticking clears and disables the percentage box. SaveDeposit reads that text only while
        ' the box is ticked, so a cleared empty value is never converted.
        If chkIntonApplication.Checked = True Then
            txtIntOnApplication.Enabled = True
        Else
            txtIntOnApplication.Text = ""
            txtIntOnApplication.Enabled = False
        End If
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' The application date is saved only while application interest is ticked, but any change
    ''' still marks the form as changed.
    ''' </summary>
    Private Sub dtApplicationDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtApplicationDate.ValueChanged
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' SaveDeposit reads this picker only in close mode with the premature option and close box
    ''' ticked.
    ''' </summary>
    Private Sub dtPrematureFD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtPrematureFD.ValueChanged
        mbChangesDone = True
    End Sub

    Private Sub chkRecurringFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecurringFD.CheckedChanged
        ' Both flags are set because the recurring option changes how interest is calculated and
        ' stored.
        mbChangesDone = True
        mbRecalcInt = True
        ' Recurring forces on-maturity interest payment and monthly compounding and locks both
        ' groups. The term is set to the days option with years and days blank and disabled, so
        ' only months remains editable. TDS is unticked and locked; that change also runs
        ' chkDeductTDS_CheckedChanged.
        If chkRecurringFD.Checked = True Then
            'Since this is recurring fd, disable a few options
            'and set some that are necessary.
            grpInterestPayable.Enabled = False
            optIntPayableOnMaturity.Checked = True
            grpCompounding.Enabled = False
            optCompoundingMonthly.Checked = True
            optSpecifyDays.Checked = True
            txtDays.Text = ""
            txtDays.Enabled = False
            txtYears.Text = ""
            txtYears.Enabled = False
            chkDeductTDS.Checked = False
            chkDeductTDS.Enabled = False
        Else
            'Enable back the disabled options.
            grpInterestPayable.Enabled = True
            grpCompounding.Enabled = True
            txtDays.Enabled = True
            txtYears.Enabled = True
            chkDeductTDS.Enabled = True
        End If
    End Sub

    Private Sub chkSearchCompanyFD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSearchCompanyFD.CheckedChanged
        ' Only the caption changes here; the choice between company and our FDR number is read
        ' wherever the search runs.
        If chkSearchCompanyFD.Checked = True Then
            lblSearchFDR.Text = "Goto Company FDR No"
        Else
            lblSearchFDR.Text = "Goto Our FDR No"
        End If
    End Sub

End Class
