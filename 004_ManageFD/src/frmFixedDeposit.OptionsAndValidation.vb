' Drives the fixed deposit form's interest payout and compounding options and checks the form's
' fields before a save. Each interest-payable radio button goes through HandleInterestPayable,
' which resets every payout-date picker and compounding option and then re-enables only those that
' fit the checked frequency. Each compounding radio button goes through HandleCompounding in the
' same way for the compounding-date pickers. Both routines set the shared mbRecalcInt and
' mbChangesDone flags. ValidData checks fields in a fixed order, and its payout/compounding
' pairing rules match what HandleInterestPayable enables. The deposit number field's Validating
' handler looks the number up, loads a matching record when an existing deposit is being opened or
' closed, and decides whether Save is enabled.
Partial Public Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

    'Data declarations

    Private Sub HandleInterestPayable()
        ' Rebuilds the payout and compounding controls from scratch for the checked payout
        ' frequency. Everything is first disabled and compounding is forced to None. The Select
        ' Case below then re-enables only what fits, and offers only compounding periods shorter
        ' than the payout period. For example, Six Monthly enables two payout-date pickers and
        ' daily, monthly and quarterly compounding.
        Dim lsIntPayable As String = ""
        'All must be blank else enabled for set options only
        dtIntPayDate1.Enabled = False
        dtIntPayDate2.Enabled = False
        dtIntPayDate3.Enabled = False
        dtIntPayDate4.Enabled = False
        optCompoundingAnnually.Enabled = False
        optCompoundingDaily.Enabled = False
        optCompoundingMonthly.Enabled = False
        optCompoundingQuarterly.Enabled = False
        optCompoundingSixMonthly.Enabled = False
        optCompoundingNone.Enabled = True
        ' Setting Checked raises CheckedChanged when the value changes, so this can run
        ' optCompoundingNone_CheckedChanged. The two lines after it repeat that clearing, so the
        ' date-mode options are reset either way.
        optCompoundingNone.Checked = True
        optCompoundingAutoCalcDates.Checked = False
        optCompoundingUserDefinedDates.Checked = False

        ' Both payout-date mode options start enabled here; only the On Maturity case turns them
        ' off again.
        optAutoCalIntPayDates.Enabled = True
        optIntPayOnMonthEnds.Enabled = True

        ' Turns the checked payout button into a one-letter code. With no button checked the code
        ' stays empty, no case matches, and the reset state above stands.
        If optIntPayableAnnual.Checked = True Then
            lsIntPayable = "A"
        ElseIf optIntPayableDaily.Checked = True Then
            lsIntPayable = "D"
        ElseIf optIntPayableMonthly.Checked = True Then
            lsIntPayable = "M"
        ElseIf optIntPayableOnMaturity.Checked = True Then
            lsIntPayable = "C"
        ElseIf optIntPayableQuarterly.Checked = True Then
            lsIntPayable = "Q"
        ElseIf optIntPayableSixMonthly.Checked = True Then
            lsIntPayable = "S"
        End If
        Select Case lsIntPayable
            ' Quarterly enables four payout-date pickers and the two shorter compounding periods.
            ' Each case that offers compounding also checks auto-calculated compounding dates.
            Case "Q"
                dtIntPayDate1.Enabled = True
                dtIntPayDate2.Enabled = True
                dtIntPayDate3.Enabled = True
                dtIntPayDate4.Enabled = True
                optCompoundingDaily.Enabled = True
                optCompoundingMonthly.Enabled = True
                optCompoundingAutoCalcDates.Checked = True
            Case "S"
                dtIntPayDate1.Enabled = True
                dtIntPayDate2.Enabled = True
                optCompoundingDaily.Enabled = True
                optCompoundingMonthly.Enabled = True
                optCompoundingQuarterly.Enabled = True
                optCompoundingAutoCalcDates.Checked = True
            Case "A"
                dtIntPayDate1.Enabled = True
                optCompoundingDaily.Enabled = True
                optCompoundingMonthly.Enabled = True
                optCompoundingQuarterly.Enabled = True
                optCompoundingSixMonthly.Enabled = True
                optCompoundingAutoCalcDates.Checked = True
            ' Daily payout enables no date picker and no compounding besides None. Payout dates
            ' are forced to auto-calculated and month-end payout is cleared.
            Case "D"
                optUserDefinedIntPayDates.Checked = False
                optAutoCalIntPayDates.Checked = True
                optIntPayOnMonthEnds.Checked = False
            Case "M"
                dtIntPayDate1.Enabled = True
                optCompoundingDaily.Enabled = True
                optCompoundingAutoCalcDates.Checked = True
            ' On Maturity forces auto-calculated payout dates and disables both date-mode options
            ' so that choice is locked, while all five compounding periods become available.
            Case "C"
                optUserDefinedIntPayDates.Checked = False
                optAutoCalIntPayDates.Checked = True
                optAutoCalIntPayDates.Enabled = False
                optIntPayOnMonthEnds.Enabled = False
                optCompoundingDaily.Enabled = True
                optCompoundingMonthly.Enabled = True
                optCompoundingQuarterly.Enabled = True
                optCompoundingSixMonthly.Enabled = True
                optCompoundingAnnually.Enabled = True
                optCompoundingAutoCalcDates.Checked = True
        End Select
        ' Every change of payout frequency sets both flags, including when no case matched.
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Runs when this button is checked or unchecked. HandleInterestPayable reads only the current
    ''' checked states, so running it more than once per click gives the same result.
    ''' </summary>
    Private Sub optIntPayableQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableQuarterly.CheckedChanged
        HandleInterestPayable()
    End Sub

    Private Sub optIntPayableSixMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableSixMonthly.CheckedChanged
        HandleInterestPayable()
    End Sub

    Private Sub optIntPayableAnnual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableAnnual.CheckedChanged
        HandleInterestPayable()
    End Sub

    Private Sub optIntPayableDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableDaily.CheckedChanged
        HandleInterestPayable()
    End Sub

    Private Sub optIntPayableOnMaturity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntPayableOnMaturity.CheckedChanged
        HandleInterestPayable()
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck and disables the four payout-date pickers either way. It
    ''' never re-enables them; only HandleInterestPayable does that.
    ''' </summary>
    Private Sub optAutoCalIntPayDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoCalIntPayDates.CheckedChanged
        'Turn off the date Choice parameters
        dtIntPayDate1.Enabled = False
        dtIntPayDate2.Enabled = False
        dtIntPayDate3.Enabled = False
        dtIntPayDate4.Enabled = False
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Re-applies HandleInterestPayable, which re-enables the pickers for the current frequency. It
    ''' also resets compounding to None, so any compounding choice made earlier is lost here.
    ''' </summary>
    Private Sub optUserDefinedIntPayDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUserDefinedIntPayDates.CheckedChanged
        Call HandleInterestPayable()
    End Sub

    ''' <summary>
    ''' Runs whenever None is checked or unchecked and clears both compounding date-mode options.
    ''' HandleInterestPayable checks auto-calculated dates again afterwards for frequencies that
    ''' offer compounding.
    ''' </summary>
    Private Sub optCompoundingNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingNone.CheckedChanged
        optCompoundingAutoCalcDates.Checked = False
        optCompoundingUserDefinedDates.Checked = False
    End Sub

    ''' <summary>
    ''' Choosing user-defined compounding dates re-runs HandleCompounding, so the compounding-date
    ''' pickers match the checked period.
    ''' </summary>
    Private Sub optCompoundingUserDefinedDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingUserDefinedDates.CheckedChanged
        Call HandleCompounding()
    End Sub

    ''' <summary>
    ''' Follows the same reset-then-enable pattern as HandleInterestPayable, but for the four
    ''' compounding-date pickers. Quarterly enables four, six monthly two, and annual and monthly
    ''' one each. Daily, None or no selection leave all four disabled. The local variable holds a
    ''' compounding code despite its name, and the compounding date-mode options are not touched.
    ''' </summary>
    Private Sub HandleCompounding()
        Dim lsIntPayable As String = ""
        dtCompoundDate1.Enabled = False
        dtCompoundDate2.Enabled = False
        dtCompoundDate3.Enabled = False
        dtCompoundDate4.Enabled = False

        If optCompoundingAnnually.Checked = True Then
            lsIntPayable = "A"
        ElseIf optCompoundingDaily.Checked = True Then
            lsIntPayable = "D"
        ElseIf optCompoundingMonthly.Checked = True Then
            lsIntPayable = "M"
        ElseIf optCompoundingNone.Checked = True Then
            lsIntPayable = "N"
        ElseIf optCompoundingQuarterly.Checked = True Then
            lsIntPayable = "Q"
        ElseIf optCompoundingSixMonthly.Checked = True Then
            lsIntPayable = "S"
        End If
        Select Case lsIntPayable
            Case "Q"
                dtCompoundDate1.Enabled = True
                dtCompoundDate2.Enabled = True
                dtCompoundDate3.Enabled = True
                dtCompoundDate4.Enabled = True
            Case "S"
                dtCompoundDate1.Enabled = True
                dtCompoundDate2.Enabled = True
            Case "A"
                dtCompoundDate1.Enabled = True
            ' Case D has no body, and VB cases do not fall through, so daily compounding enables
            ' no date picker instead of sharing the monthly branch.
            Case "D"
            Case "M"
                dtCompoundDate1.Enabled = True
        End Select
        ' Both flags are set on every call, even when no picker was enabled.
        mbRecalcInt = True
        mbChangesDone = True
    End Sub

    Private Sub optCompoundingAnnually_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingAnnually.CheckedChanged
        Call HandleCompounding()
    End Sub

    Private Sub optCompoundingMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingMonthly.CheckedChanged
        Call HandleCompounding()
    End Sub

    Private Sub optCompoundingQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingQuarterly.CheckedChanged
        Call HandleCompounding()
    End Sub

    Private Sub optCompoundingSixMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingSixMonthly.CheckedChanged
        Call HandleCompounding()
    End Sub

    Private Sub optCompoundingDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCompoundingDaily.CheckedChanged
        Call HandleCompounding()
    End Sub

    ''' <summary>
    ''' Refills the branch list for the chosen payout bank. The mbDataLoading check stops list
    ''' changes made while the form is loading from refilling branches or marking the form changed.
    ''' An empty list or a cleared selection also does nothing.
    ''' </summary>
    Private Sub cmbIntPayableToBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIntPayableToBank.SelectedIndexChanged
        Dim liBankId As Integer = 0
        If mbDataLoading = False Then
            If cmbIntPayableToBank.Items.Count > 0 Then
                If cmbIntPayableToBank.SelectedIndex <> -1 Then
                    liBankId = mocGlobalGen.CInt1(cmbIntPayableToBank.SelectedValue)
                    Call FillBankBranches(liBankId, cmbIntPayableToBranch)
                    mbChangesDone = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The trial-version check applies only when creating a deposit, and a False result ends the
    ''' click without saving. Opening or closing an existing deposit goes straight to SaveDeposit.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If msFdFormMode = FDMode_UI.CreateFD Then
            If AllowSaveForTrialVersion("D") = False Then Exit Sub
        End If
        SaveDeposit()
    End Sub

    ''' <summary>
    ''' Shows a message and returns False for a failing check. The deposit number and receipt number
    ''' checks run without the ValidData gate, so both messages can appear together. Every check
    ''' after them is gated on ValidData, so from there only the first failure is reported. Any
    ''' exception is passed to mocException, shown, and reported as invalid.
    ''' </summary>
    Private Function ValidData() As Boolean
        ValidData = True
        ' Validate control Data
        Try
            If txtOurFdNo.Text = "" Then
                MsgBox("Our Fixed deposit No cannot be blank")
                ValidData = False
            End If
            If msFdFormMode = FDMode_UI.OpenFD Then
                ' The receipt number is required only when an existing deposit is opened. Trim
                ' makes a spaces-only value count as blank, unlike the deposit number check above.
                If txtFDReceiptNo.Text.Trim = "" Then
                    MsgBox("Company Fixed Deposit Receipt No cannot be blank")
                    ValidData = False
                End If
            End If
            If ValidData And (cmbCompany.SelectedIndex = -1 Or cmbBranchofCompany.SelectedIndex = -1) Then
                MsgBox("Company and Branch should be selected")
                ValidData = False
            End If
            If ValidData And cmbFirstHolder.SelectedIndex = -1 Then
                MsgBox("First depositor should be selected")
                ValidData = False
            ElseIf ValidData Then
                ' Holders are compared by list position. An unselected second or third holder has
                ' index -1 and can never equal a selected first holder, so leaving optional
                ' holders empty passes.
                If cmbFirstHolder.SelectedIndex = cmbSecondHolder.SelectedIndex Then
                    MsgBox("First depositor and second depositor should be distinct ")
                    ValidData = False
                End If
                If ValidData And cmbFirstHolder.SelectedIndex = cmbThirdHolder.SelectedIndex Then
                    MsgBox("First depositor and third depositor should be distinct ")
                    ValidData = False
                End If
                If ValidData Then
                    ' Second and third holders may share the same entry only when that entry's
                    ' element at index 1 is "N/A". Both being unselected (-1) also passes.
                    If cmbThirdHolder.SelectedIndex = cmbSecondHolder.SelectedIndex And cmbSecondHolder.SelectedIndex <> -1 Then
                        If (cmbSecondHolder.SelectedItem(1) <> "N/A") Then
                            MsgBox("Third depositor and second depositor should be distinct ")
                            ValidData = False
                        End If
                    End If
                End If
            End If

            If ValidData Then
                If mocGlobalGen.CSng1(txtDepositAmount.Text) <= 0 Then
                    MsgBox("Deposit Amount should be > 0  ")
                    ValidData = False
                End If
            End If
            If ValidData Then
                If mocGlobalGen.CSng1(txtInterestRate.Text) <= 0 Then
                    MsgBox("Interest should be > 0  ")
                    ValidData = False
                End If
            End If
            ' The end date is checked only when the user chose to give one. Equal start and end
            ' dates are rejected.
            If ValidData Then
                If optSpecifyEndDate.Checked = True Then
                    If dtFDEndDate.Value <= dtFDStartDate.Value Then
                        MsgBox("Fixed deposit End Date should be > Start date ")
                        ValidData = False
                    End If
                End If
            End If
            If ValidData Then
                ' In days/months/years mode, a blank field is skipped, but a filled field must be
                ' positive. The sum of all three then guards the overall duration.
                If optSpecifyDays.Checked = True Then
                    If txtDays.Text <> "" Then
                        If mocGlobalGen.CInt1(txtDays.Text) <= 0 Then
                            MsgBox("Number of days should be >0")
                            ValidData = False
                        End If
                    End If

                    If ValidData Then
                        If txtYears.Text <> "" Then
                            If mocGlobalGen.CInt1(txtYears.Text) <= 0 Then
                                MsgBox("Number of years should be >0")
                                ValidData = False
                            End If
                        End If
                    End If

                    If ValidData Then
                        If txtMonths.Text <> "" Then
                            If mocGlobalGen.CInt1(txtMonths.Text) <= 0 Then
                                MsgBox("Number of Months should be >0")
                                ValidData = False
                            End If
                        End If
                    End If

                    If ValidData Then
                        If mocGlobalGen.CInt1(txtMonths.Text) + mocGlobalGen.CInt1(txtYears.Text) + mocGlobalGen.CInt1(txtDays.Text) <= 0 Then
                            MsgBox("Fixed deposit duration should be >0")
                            ValidData = False
                        End If
                    End If
                End If
            End If
            If ValidData Then
                If chkCommisionApplicable.Checked = True Then
                    If mocGlobalGen.CSng1(txtCommisionPercent.Text) <= 0 Then
                        MsgBox("Commision Percent should be >0")
                        ValidData = False
                    End If
                End If
            End If
            If ValidData Then
                If chkIntonApplication.Checked = True Then
                    If mocGlobalGen.CSng1(txtIntOnApplication.Text) <= 0 Then
                        MsgBox("Interest on Application should be >0")
                        ValidData = False
                    End If
                End If

            End If

            ' The pairing rules mirror what HandleInterestPayable enables: compounding must be
            ' None or a period shorter than the payout period. For example, quarterly payout with
            ' six-monthly compounding fails here. Daily and on-maturity payout have no pairing
            ' check.
            If ValidData Then
                If optIntPayableMonthly.Checked = True Then
                    If optCompoundingDaily.Checked = True Or optCompoundingNone.Checked = True Then
                    Else
                        MsgBox("Compounding option can be daily/none")
                        ValidData = False
                    End If
                End If
            End If
            If ValidData Then
                If optIntPayableQuarterly.Checked = True Then
                    If optCompoundingDaily.Checked = True Or optCompoundingNone.Checked = True Or optCompoundingMonthly.Checked = True Then
                    Else
                        MsgBox("Compounding option can be monthly/daily/none")
                        ValidData = False
                    End If
                End If
            End If
            If ValidData Then
                If optIntPayableSixMonthly.Checked = True Then
                    If optCompoundingDaily.Checked = True Or optCompoundingNone.Checked = True Or optCompoundingQuarterly.Checked = True Or optCompoundingMonthly.Checked = True Then
                    Else
                        MsgBox("Compounding option can be quarterly/monthly/daily/none")
                        ValidData = False
                    End If
                End If
            End If
            If ValidData Then
                If optIntPayableAnnual.Checked = True Then
                    If optCompoundingDaily.Checked = True Or optCompoundingNone.Checked = True Or optCompoundingQuarterly.Checked = True Or optCompoundingSixMonthly.Checked = True Or optCompoundingMonthly.Checked = True Then
                    Else
                        MsgBox("Compounding option can be six monthly/quarterly/monthly/daily/none")
                        ValidData = False
                    End If
                End If
            End If
            ' Bank and branch are required for cheque and net banking payment. A cheque number is
            ' required only for cheque.
            If ValidData Then
                If optPaidByCheque.Checked = True Or optPaidByNetBanking.Checked = True Then
                    If cmbFDPaidFromBank.SelectedIndex = -1 Or cmbFDPaidFromBranch.SelectedIndex = -1 Then
                        MsgBox("Bank Details of Paid from Bank, Branch should be specified")
                        ValidData = False
                    End If
                    If ValidData Then
                        If optPaidByCheque.Checked = True Then
                            If txtChqueNo.Text = "" Then
                                MsgBox("Cheque no cannot be blank")
                                ValidData = False
                            End If
                        End If
                    End If
                End If
            End If
            ' In close mode the Close FD box must be checked. Only premature closure has further
            ' checks: the closing date must be after the start date, and the amount received must
            ' be above zero and no more than the deposit amount.
            If ValidData Then
                If msFdFormMode = FDMode_UI.CloseFD Then
                    If chkCloseFD.Checked = True Then
                        If optPrematureFD.Checked = True Then
                            If dtPrematureFD.Value <= dtFDStartDate.Value Then
                                MsgBox("Premature closure date should be > than FD start date")
                                ValidData = False
                            End If
                            If ValidData Then
                                If mocGlobalGen.CSng1(txtPrematureAmountRcvd.Text) <= 0 Then
                                    MsgBox("Amount received on premature closure should be >0 ")
                                    ValidData = False
                                End If
                            End If
                            If ValidData Then
                                If mocGlobalGen.CSng1(txtPrematureAmountRcvd.Text) > mocGlobalGen.CSng1(txtDepositAmount.Text) Then
                                    MsgBox("Amount received on premature closure should be <= Deposit Amount ")
                                    ValidData = False
                                End If
                            End If
                        End If
                    Else
                        MsgBox("Close FD should be checked")
                        ValidData = False
                    End If
                End If
            End If

            ' A TDS rate of 0 for the start date is treated as no rate being present.
            If ValidData Then
                If chkDeductTDS.Checked Then
                    If GetTDSRate(dtFDStartDate.Value) = 0 Then
                        MsgBox("TDS Rate for specified date is not present")
                        ValidData = False
                    End If
                End If
            End If

        Catch ex As System.Exception
            mocException.HandleException(ex)
            MsgBox(ex.Message)
            ValidData = False
        End Try
    End Function

    ''' <summary>
    ''' Unchecking clears and disables the percent field. ValidData checks the percent only while
    ''' the box is checked, so a stale value is never tested.
    ''' </summary>
    Private Sub chkCommisionApplicable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommisionApplicable.CheckedChanged
        If chkCommisionApplicable.Checked = True Then
            txtCommisionPercent.Enabled = True
        Else
            txtCommisionPercent.Text = ""
            txtCommisionPercent.Enabled = False
        End If
        mbChangesDone = True
    End Sub

    ''' <summary>
    ''' Looks up the typed deposit number each time the field loses focus. Save stays disabled
    ''' unless the number is new or the deposit was loaded for editing or closing.
    ''' </summary>
    Private Sub txtOurFdNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOurFdNo.Validating
        ' Each loss of focus does a fresh lookup. mlDepositId and Save are reset first, so a
        ' lookup that finds nothing leaves the id at 0.
        Dim loDeposit As New cDeposit
        loDeposit.OurFDNoToGet = txtOurFdNo.Text
        mlDepositId = 0
        btnSave.Enabled = False
        If loDeposit.GetDeposit() Then
            mlDepositId = loDeposit.DepositId
            If msFdFormMode = FDMode_UI.CreateFD Then
                MsgBox("FD already exists")
                ' Cancelling the Validating event keeps focus in the field while the typed number
                ' belongs to an existing deposit.
                e.Cancel = True
            ElseIf msFdFormMode = FDMode_UI.OpenFD Or msFdFormMode = FDMode_UI.CloseFD Then
                ' The record is loaded only when its number matches the typed text exactly.
                ' Otherwise focus is held and Save remains disabled.
                If loDeposit.OurFDNo = txtOurFdNo.Text Then
                    Call LoadFDDAta(loDeposit)
                    btnSave.Enabled = True
                Else
                    e.Cancel = True
                End If
            End If
        Else
            ' When no deposit is found, Save is enabled in open and close modes too, even though
            ' no record was loaded.
            btnSave.Enabled = True
        End If
    End Sub

End Class
