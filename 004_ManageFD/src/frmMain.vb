' Main window of the fixed-deposit program: each menu item and button opens another form modally,
' first setting a mode property where one form serves several tasks. frmFixedDeposit is shared by
' create, open, edit, close and reopen, frmRptInterest by every report, and frmCalcInterest and
' frmMasters take single-letter codes. After each ShowDialog returns, the form's default instance
' is set to Nothing, which disposes it so the next use starts from a fresh form with no leftover
' state. Where a menu item and a button do the same task, both call one private method. A backup
' command copies the database file into the startup folder.
Imports AldeRo
Public Class frmMain

    Private Sub mnuDeposit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeposit.Click

    End Sub

    ''' <summary>
    ''' FdFormMode must be assigned before ShowDialog, because the dialog runs with whatever mode is
    ''' set when it opens. Both mnuApplyForFD and btnApplyForFD call this method, so a change here
    ''' affects both.
    ''' </summary>
    Private Sub ApplyForFD()
        frmFixedDeposit.FdFormMode = FDMode_UI.CreateFD
        frmFixedDeposit.ShowDialog()
        frmFixedDeposit = Nothing
    End Sub

    Private Sub mnuApplyForFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuApplyForFD.Click
        ApplyForFD()
    End Sub

    ''' <summary>
    ''' Shared by mnuOpenFD and btnOpenFD, with the same set-mode, show and release sequence as
    ''' ApplyForFD but in OpenFD mode.
    ''' </summary>
    Private Sub OpenFD()
        frmFixedDeposit.FdFormMode = FDMode_UI.OpenFD
        frmFixedDeposit.ShowDialog()
        frmFixedDeposit = Nothing
    End Sub
    Private Sub mnuOpenFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenFD.Click
        OpenFD()
    End Sub

    ''' <summary>
    ''' The mode passed is EditFD, so viewing and changing a deposit use the same form mode. Both
    ''' the view/modify menu item and btnViewFD call this method.
    ''' </summary>
    Private Sub ViewFD()
        frmFixedDeposit.FdFormMode = FDMode_UI.EditFD
        frmFixedDeposit.ShowDialog()
        frmFixedDeposit = Nothing
    End Sub
    Private Sub ViewModifyFDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewModifyFDToolStripMenuItem.Click
        ViewFD()
    End Sub

    ''' <summary>
    ''' Close, renew and premature closure all pass the single CloseFD mode; this handler does not
    ''' distinguish between them.
    ''' </summary>
    Private Sub mnuCloseRenewPrematureFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseRenewPrematureFD.Click
        frmFixedDeposit.FdFormMode = FDMode_UI.CloseFD
        frmFixedDeposit.ShowDialog()
        frmFixedDeposit = Nothing
    End Sub

    Private Sub InterestDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterestDetailsToolStripMenuItem.Click
        ' Every report goes through frmRptInterest. This handler and the PPF statement, reconcile,
        ' FD details, maturity and combined handlers differ only in the ReportMode value they set.
        frmRptInterest.ReportMode = ReportMode_Opt.Interest
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing

    End Sub

    Private Sub PPFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PPFToolStripMenuItem.Click

    End Sub

    Private Sub PPFTransactionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PPFTransactionsToolStripMenuItem.Click
        ' frmPPFTran is shown without any mode being set.
        frmPPFTran.ShowDialog()
        frmPPFTran = Nothing

    End Sub

    Private Sub MakeInterestEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeInterestEntryToolStripMenuItem.Click
        ' CalcMode is a plain string rather than an enum: "P" here and "A" in the accrued-interest
        ' handler. A mistyped letter still compiles.
        frmCalcInterest.CalcMode = "P"
        frmCalcInterest.ShowDialog()
        frmCalcInterest = Nothing
    End Sub

    Private Sub MaturityDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaturityDetailsToolStripMenuItem.Click

    End Sub

    Private Sub PPFStatementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PPFStatementToolStripMenuItem.Click
        frmRptInterest.ReportMode = ReportMode_Opt.PPF
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing
    End Sub

    Private Sub AccruedInterestDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccruedInterestDetailsToolStripMenuItem.Click
        frmCalcInterest.CalcMode = "A"
        frmCalcInterest.ShowDialog()
        frmCalcInterest = Nothing
    End Sub

    Private Sub ReopenFDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReopenFDToolStripMenuItem.Click
        ' ReopenFD is a separate mode from CloseFD, and no helper method or button leads to it.
        frmFixedDeposit.FdFormMode = FDMode_UI.ReopenFD
        frmFixedDeposit.ShowDialog()
        frmFixedDeposit = Nothing
    End Sub

    Private Sub ReconcileInterestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReconcileInterestToolStripMenuItem.Click
        frmRptInterest.ReportMode = ReportMode_Opt.Reconcile
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing

    End Sub

    Private Sub mnuBankMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBankMaster.Click
        ' The bank, branch and company forms take no mode; each is shown modally and then
        ' released.
        frmBanks.ShowDialog()
        frmBanks = Nothing
    End Sub

    Private Sub mnuBankBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBankBranch.Click
        frmBankBranch.ShowDialog()
        frmBankBranch = Nothing
    End Sub
    Private Sub mnuCompanyMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompanyMaster.Click
        frmCompany.ShowDialog()
        frmCompany = Nothing
    End Sub

    Private Sub mnuCompanyBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompanyBranch.Click
        frmCompanyBranch.ShowDialog()
        frmCompanyBranch = Nothing
    End Sub

    Private Sub PPFRateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PPFRateToolStripMenuItem.Click
        ' frmMasters serves several lists selected by a letter: "P" from the PPF rate menu, "T"
        ' from TDS rate, "A" from agents and "D" from depositors. The letter has to be set before
        ' ShowDialog.
        frmMasters.FormMode = "P"
        frmMasters.ShowDialog()
        frmMasters = Nothing
    End Sub

    Private Sub TDSRateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDSRateToolStripMenuItem.Click
        frmMasters.FormMode = "T"
        frmMasters.ShowDialog()
        frmMasters = Nothing
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        ' The Lic settings are assigned before HasLicence is called, so the check runs with
        ' ShowDialog on and against product 10, version 1.
        AldeRo.Lic.ShowDialog = True
        Lic.ProductId = 10
        Lic.ProductVersion = 1
        Dim s As String
        If Lic.HasLicence() Then
        Else
            s = Lic.GetInfoString
        End If
        ' gbIsDemoVersion is recomputed after the licence step, so the visibility check below sees
        ' the new state within the same session.
        CheckForDemoVersion()

        If gbIsDemoVersion = False Then
            RegisterToolStripMenuItem.Visible = False
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title is the fixed caption with Application.ProductVersion appended directly, with
        ' no separator.
        Me.Text = "Manage Fixed Deposit" + Application.ProductVersion
        ' The register entry is hidden at startup when the demo flag is already False.
        If gbIsDemoVersion = False Then
            RegisterToolStripMenuItem.Visible = False
        End If
    End Sub

    Private Sub FDDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDDetailsToolStripMenuItem.Click
        frmRptInterest.ReportMode = ReportMode_Opt.FDDetails
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing

    End Sub

    Private Sub mnuAgents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAgents.Click
        frmMasters.FormMode = "A"
        frmMasters.ShowDialog()
        frmMasters = Nothing

    End Sub

    Private Sub DepositorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepositorsToolStripMenuItem.Click
        frmMasters.FormMode = "D"
        frmMasters.ShowDialog()
        frmMasters = Nothing

    End Sub

    Private Sub MaturityDetailsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaturityDetailsToolStripMenuItem1.Click
        frmRptInterest.ReportMode = ReportMode_Opt.Maturity
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing
    End Sub

    Private Sub MaturityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaturityToolStripMenuItem.Click
        ' The weekly and monthly maturity reports have helper methods because both a menu item and
        ' a button open each of them.
        Matruritiesinaweek()
    End Sub

    Private Sub Matruritiesinaweek()
        frmRptInterest.ReportMode = ReportMode_Opt.Maturity_Weekly
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing
    End Sub

    Private Sub MaturitiesInAMonthFromTodayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaturitiesInAMonthFromTodayToolStripMenuItem.Click
        MaturitiesinAmonth()
    End Sub

    Private Sub MaturitiesinAmonth()
        frmRptInterest.ReportMode = ReportMode_Opt.Maturity_Monthly
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing

    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()
        AboutBox1 = Nothing
    End Sub

    Private Sub ReadmeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadmeToolStripMenuItem.Click
        frmReadMe.ShowDialog()
        frmReadMe = Nothing
    End Sub

    Private Sub btnApplyForFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyForFD.Click
        ApplyForFD()
    End Sub

    Private Sub btnOpenFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFD.Click
        OpenFD()
    End Sub

    Private Sub btnViewFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewFD.Click
        ViewFD()
    End Sub

    Private Sub btnWeeklyMaturity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeeklyMaturity.Click
        Matruritiesinaweek()
    End Sub

    Private Sub btnMonthlyMaturity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonthlyMaturity.Click
        MaturitiesinAmonth()
    End Sub

    Private Sub BackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToolStripMenuItem.Click
        Dim sFileName As String
        Try
            ' The name embeds Now.Date.ToOADate, which is the date as days since 30 December 1899.
            ' Because Now.Date has no time part, the value is a whole number: 1 January 1900 gives
            ' 2 and the file managefd2.mdb. All backups made on the same day therefore share one
            ' name.
            sFileName = Application.StartupPath & "\managefd" & Now.Date.ToOADate & ".mdb"
            If System.IO.File.Exists(gsDataBasePath) = True Then
                ' Overwrite is True, so a second backup on the same day replaces the first instead
                ' of throwing.
                System.IO.File.Copy(gsDataBasePath, sFileName, True)
                ' This existence check confirms the target file is present before success is
                ' reported.
                If System.IO.File.Exists(sFileName) Then
                    MsgBox("Backup successful, Check " + sFileName)
                Else
                    MsgBox("Error occurred while creating backup")
                End If
            Else
                MsgBox("Source File not found. Cannot perform backup.")
            End If

        Catch ex As Exception
            ' Any exception from building the path or from Copy ends up here. It shows the same
            ' message as the failed post-copy check, and the exception text is not displayed.
            MsgBox("Error occurred while creating backup")
        End Try
    End Sub

    Private Sub CombineInterestAndMaturityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombineInterestAndMaturityToolStripMenuItem.Click
        ' The combined interest-and-maturity report uses frmRptInterest with its own ReportMode
        ' value.
        frmRptInterest.ReportMode = ReportMode_Opt.Interest_And_Maturity
        frmRptInterest.ShowDialog()
        frmRptInterest = Nothing
    End Sub

End Class
