<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MastersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBanks = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBankMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBankBranch = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAgents = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompany = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompanyMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompanyBranch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUser = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.TDSRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PPFRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DepositorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TransactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeposit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuApplyForFD = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenFD = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewModifyFDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseRenewPrematureFD = New System.Windows.Forms.ToolStripMenuItem
        Me.ReopenFDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReconcileInterestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReconcileMaturityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PPFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PPFTransactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeInterestEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InterestDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaturityDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaturityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaturitiesInAMonthFromTodayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaturityDetailsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.FDDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AccruedInterestDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PPFStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReadmeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnApplyForFD = New System.Windows.Forms.ToolStripButton
        Me.btnOpenFD = New System.Windows.Forms.ToolStripButton
        Me.btnViewFD = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnWeeklyMaturity = New System.Windows.Forms.ToolStripButton
        Me.btnMonthlyMaturity = New System.Windows.Forms.ToolStripButton
        Me.CombineInterestAndMaturityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MastersToolStripMenuItem, Me.TransactionsToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(818, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MastersToolStripMenuItem
        '
        Me.MastersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBanks, Me.ToolStripMenuItem3, Me.mnuAgents, Me.mnuCompany, Me.mnuUser, Me.ToolStripMenuItem1, Me.TDSRateToolStripMenuItem, Me.PPFRateToolStripMenuItem, Me.DepositorsToolStripMenuItem, Me.ToolStripMenuItem2, Me.RegisterToolStripMenuItem})
        Me.MastersToolStripMenuItem.Name = "MastersToolStripMenuItem"
        Me.MastersToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.MastersToolStripMenuItem.Text = "Masters"
        '
        'mnuBanks
        '
        Me.mnuBanks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBankMaster, Me.mnuBankBranch})
        Me.mnuBanks.Name = "mnuBanks"
        Me.mnuBanks.Size = New System.Drawing.Size(125, 22)
        Me.mnuBanks.Text = "Banks"
        '
        'mnuBankMaster
        '
        Me.mnuBankMaster.Name = "mnuBankMaster"
        Me.mnuBankMaster.Size = New System.Drawing.Size(133, 22)
        Me.mnuBankMaster.Text = "Bank Master"
        '
        'mnuBankBranch
        '
        Me.mnuBankBranch.Name = "mnuBankBranch"
        Me.mnuBankBranch.Size = New System.Drawing.Size(133, 22)
        Me.mnuBankBranch.Text = "Bank Branch"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(122, 6)
        '
        'mnuAgents
        '
        Me.mnuAgents.Name = "mnuAgents"
        Me.mnuAgents.Size = New System.Drawing.Size(125, 22)
        Me.mnuAgents.Text = "Agents"
        '
        'mnuCompany
        '
        Me.mnuCompany.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompanyMaster, Me.mnuCompanyBranch})
        Me.mnuCompany.Name = "mnuCompany"
        Me.mnuCompany.Size = New System.Drawing.Size(125, 22)
        Me.mnuCompany.Text = "Company"
        '
        'mnuCompanyMaster
        '
        Me.mnuCompanyMaster.Name = "mnuCompanyMaster"
        Me.mnuCompanyMaster.Size = New System.Drawing.Size(155, 22)
        Me.mnuCompanyMaster.Text = "Company Master"
        '
        'mnuCompanyBranch
        '
        Me.mnuCompanyBranch.Name = "mnuCompanyBranch"
        Me.mnuCompanyBranch.Size = New System.Drawing.Size(155, 22)
        Me.mnuCompanyBranch.Text = "Company Branch"
        '
        'mnuUser
        '
        Me.mnuUser.Name = "mnuUser"
        Me.mnuUser.Size = New System.Drawing.Size(125, 22)
        Me.mnuUser.Text = "User"
        Me.mnuUser.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(122, 6)
        '
        'TDSRateToolStripMenuItem
        '
        Me.TDSRateToolStripMenuItem.Name = "TDSRateToolStripMenuItem"
        Me.TDSRateToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.TDSRateToolStripMenuItem.Text = "TDS Rate"
        '
        'PPFRateToolStripMenuItem
        '
        Me.PPFRateToolStripMenuItem.Name = "PPFRateToolStripMenuItem"
        Me.PPFRateToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.PPFRateToolStripMenuItem.Text = "PPF Rate"
        '
        'DepositorsToolStripMenuItem
        '
        Me.DepositorsToolStripMenuItem.Name = "DepositorsToolStripMenuItem"
        Me.DepositorsToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.DepositorsToolStripMenuItem.Text = "Depositors"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(122, 6)
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.RegisterToolStripMenuItem.Text = "Register"
        '
        'TransactionsToolStripMenuItem
        '
        Me.TransactionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeposit, Me.ReconcileInterestToolStripMenuItem, Me.ReconcileMaturityToolStripMenuItem, Me.PPFToolStripMenuItem})
        Me.TransactionsToolStripMenuItem.Name = "TransactionsToolStripMenuItem"
        Me.TransactionsToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.TransactionsToolStripMenuItem.Text = "Transactions"
        '
        'mnuDeposit
        '
        Me.mnuDeposit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuApplyForFD, Me.mnuOpenFD, Me.ViewModifyFDToolStripMenuItem, Me.mnuCloseRenewPrematureFD, Me.ReopenFDToolStripMenuItem})
        Me.mnuDeposit.Name = "mnuDeposit"
        Me.mnuDeposit.Size = New System.Drawing.Size(162, 22)
        Me.mnuDeposit.Text = "Fixed Deposit"
        '
        'mnuApplyForFD
        '
        Me.mnuApplyForFD.Name = "mnuApplyForFD"
        Me.mnuApplyForFD.Size = New System.Drawing.Size(207, 22)
        Me.mnuApplyForFD.Text = "Apply For FD"
        '
        'mnuOpenFD
        '
        Me.mnuOpenFD.Name = "mnuOpenFD"
        Me.mnuOpenFD.Size = New System.Drawing.Size(207, 22)
        Me.mnuOpenFD.Text = "Open FD"
        '
        'ViewModifyFDToolStripMenuItem
        '
        Me.ViewModifyFDToolStripMenuItem.Name = "ViewModifyFDToolStripMenuItem"
        Me.ViewModifyFDToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ViewModifyFDToolStripMenuItem.Text = "View/Modify FD"
        '
        'mnuCloseRenewPrematureFD
        '
        Me.mnuCloseRenewPrematureFD.Name = "mnuCloseRenewPrematureFD"
        Me.mnuCloseRenewPrematureFD.Size = New System.Drawing.Size(207, 22)
        Me.mnuCloseRenewPrematureFD.Text = "Close/Renew/Premature FD"
        '
        'ReopenFDToolStripMenuItem
        '
        Me.ReopenFDToolStripMenuItem.Name = "ReopenFDToolStripMenuItem"
        Me.ReopenFDToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ReopenFDToolStripMenuItem.Text = "Reopen FD"
        '
        'ReconcileInterestToolStripMenuItem
        '
        Me.ReconcileInterestToolStripMenuItem.Name = "ReconcileInterestToolStripMenuItem"
        Me.ReconcileInterestToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ReconcileInterestToolStripMenuItem.Text = "Reconcile Interest"
        '
        'ReconcileMaturityToolStripMenuItem
        '
        Me.ReconcileMaturityToolStripMenuItem.Name = "ReconcileMaturityToolStripMenuItem"
        Me.ReconcileMaturityToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ReconcileMaturityToolStripMenuItem.Text = "Reconcile Maturity"
        Me.ReconcileMaturityToolStripMenuItem.Visible = False
        '
        'PPFToolStripMenuItem
        '
        Me.PPFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PPFTransactionsToolStripMenuItem, Me.MakeInterestEntryToolStripMenuItem})
        Me.PPFToolStripMenuItem.Name = "PPFToolStripMenuItem"
        Me.PPFToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PPFToolStripMenuItem.Text = "PPF"
        '
        'PPFTransactionsToolStripMenuItem
        '
        Me.PPFTransactionsToolStripMenuItem.Name = "PPFTransactionsToolStripMenuItem"
        Me.PPFTransactionsToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.PPFTransactionsToolStripMenuItem.Text = "PPF Transactions"
        '
        'MakeInterestEntryToolStripMenuItem
        '
        Me.MakeInterestEntryToolStripMenuItem.Name = "MakeInterestEntryToolStripMenuItem"
        Me.MakeInterestEntryToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.MakeInterestEntryToolStripMenuItem.Text = "Make Interest Entry"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InterestDetailsToolStripMenuItem, Me.MaturityDetailsToolStripMenuItem, Me.CombineInterestAndMaturityToolStripMenuItem, Me.FDDetailsToolStripMenuItem, Me.AccruedInterestDetailsToolStripMenuItem, Me.PPFStatementToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'InterestDetailsToolStripMenuItem
        '
        Me.InterestDetailsToolStripMenuItem.Name = "InterestDetailsToolStripMenuItem"
        Me.InterestDetailsToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.InterestDetailsToolStripMenuItem.Text = "Interest Details"
        '
        'MaturityDetailsToolStripMenuItem
        '
        Me.MaturityDetailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaturityToolStripMenuItem, Me.MaturitiesInAMonthFromTodayToolStripMenuItem, Me.MaturityDetailsToolStripMenuItem1})
        Me.MaturityDetailsToolStripMenuItem.Name = "MaturityDetailsToolStripMenuItem"
        Me.MaturityDetailsToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.MaturityDetailsToolStripMenuItem.Text = "Maturity Details"
        '
        'MaturityToolStripMenuItem
        '
        Me.MaturityToolStripMenuItem.Name = "MaturityToolStripMenuItem"
        Me.MaturityToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.MaturityToolStripMenuItem.Text = "Maturities in a week from Today"
        '
        'MaturitiesInAMonthFromTodayToolStripMenuItem
        '
        Me.MaturitiesInAMonthFromTodayToolStripMenuItem.Name = "MaturitiesInAMonthFromTodayToolStripMenuItem"
        Me.MaturitiesInAMonthFromTodayToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.MaturitiesInAMonthFromTodayToolStripMenuItem.Text = "Maturities in a month from Today"
        '
        'MaturityDetailsToolStripMenuItem1
        '
        Me.MaturityDetailsToolStripMenuItem1.Name = "MaturityDetailsToolStripMenuItem1"
        Me.MaturityDetailsToolStripMenuItem1.Size = New System.Drawing.Size(232, 22)
        Me.MaturityDetailsToolStripMenuItem1.Text = "Maturity Details"
        '
        'FDDetailsToolStripMenuItem
        '
        Me.FDDetailsToolStripMenuItem.Name = "FDDetailsToolStripMenuItem"
        Me.FDDetailsToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.FDDetailsToolStripMenuItem.Text = "FD Details"
        '
        'AccruedInterestDetailsToolStripMenuItem
        '
        Me.AccruedInterestDetailsToolStripMenuItem.Name = "AccruedInterestDetailsToolStripMenuItem"
        Me.AccruedInterestDetailsToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.AccruedInterestDetailsToolStripMenuItem.Text = "Accrued Interest Details"
        '
        'PPFStatementToolStripMenuItem
        '
        Me.PPFStatementToolStripMenuItem.Name = "PPFStatementToolStripMenuItem"
        Me.PPFStatementToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.PPFStatementToolStripMenuItem.Text = "PPF Statement"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackupToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'BackupToolStripMenuItem
        '
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.BackupToolStripMenuItem.Text = "Backup"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadmeToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ReadmeToolStripMenuItem
        '
        Me.ReadmeToolStripMenuItem.Name = "ReadmeToolStripMenuItem"
        Me.ReadmeToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.ReadmeToolStripMenuItem.Text = "Readme"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Enabled = False
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(242, 224)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(364, 126)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLogo.TabIndex = 9
        Me.picLogo.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnApplyForFD, Me.btnOpenFD, Me.btnViewFD, Me.ToolStripSeparator1, Me.btnWeeklyMaturity, Me.btnMonthlyMaturity})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(818, 25)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnApplyForFD
        '
        Me.btnApplyForFD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnApplyForFD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnApplyForFD.Name = "btnApplyForFD"
        Me.btnApplyForFD.Size = New System.Drawing.Size(71, 22)
        Me.btnApplyForFD.Text = "Apply for FD"
        Me.btnApplyForFD.ToolTipText = "Apply For FD"
        '
        'btnOpenFD
        '
        Me.btnOpenFD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOpenFD.Image = CType(resources.GetObject("btnOpenFD.Image"), System.Drawing.Image)
        Me.btnOpenFD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFD.Name = "btnOpenFD"
        Me.btnOpenFD.Size = New System.Drawing.Size(53, 22)
        Me.btnOpenFD.Text = "Open FD"
        Me.btnOpenFD.ToolTipText = "Open FD"
        '
        'btnViewFD
        '
        Me.btnViewFD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnViewFD.Image = CType(resources.GetObject("btnViewFD.Image"), System.Drawing.Image)
        Me.btnViewFD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnViewFD.Name = "btnViewFD"
        Me.btnViewFD.Size = New System.Drawing.Size(49, 22)
        Me.btnViewFD.Text = "View FD"
        Me.btnViewFD.ToolTipText = "View FD"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnWeeklyMaturity
        '
        Me.btnWeeklyMaturity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnWeeklyMaturity.Image = CType(resources.GetObject("btnWeeklyMaturity.Image"), System.Drawing.Image)
        Me.btnWeeklyMaturity.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWeeklyMaturity.Name = "btnWeeklyMaturity"
        Me.btnWeeklyMaturity.Size = New System.Drawing.Size(96, 22)
        Me.btnWeeklyMaturity.Text = "Weekly Maturities"
        Me.btnWeeklyMaturity.ToolTipText = "Weekly Maturities from Current Date"
        '
        'btnMonthlyMaturity
        '
        Me.btnMonthlyMaturity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMonthlyMaturity.Image = CType(resources.GetObject("btnMonthlyMaturity.Image"), System.Drawing.Image)
        Me.btnMonthlyMaturity.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMonthlyMaturity.Name = "btnMonthlyMaturity"
        Me.btnMonthlyMaturity.Size = New System.Drawing.Size(102, 22)
        Me.btnMonthlyMaturity.Text = "Monthly Maturities "
        Me.btnMonthlyMaturity.ToolTipText = "Monthly Maturities from current date"
        '
        'CombineInterestAndMaturityToolStripMenuItem
        '
        Me.CombineInterestAndMaturityToolStripMenuItem.Name = "CombineInterestAndMaturityToolStripMenuItem"
        Me.CombineInterestAndMaturityToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.CombineInterestAndMaturityToolStripMenuItem.Text = "Combine Interest and Maturity"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(818, 560)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage Fixed Deposit"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MastersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBanks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAgents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompany As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeposit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReconcileInterestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReconcileMaturityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuApplyForFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseRenewPrematureFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewModifyFDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InterestDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaturityDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccruedInterestDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TDSRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PPFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PPFTransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeInterestEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PPFRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PPFStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReopenFDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankMaster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankBranch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompanyMaster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompanyBranch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DepositorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MaturityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaturitiesInAMonthFromTodayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaturityDetailsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadmeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnApplyForFD As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpenFD As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnViewFD As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnWeeklyMaturity As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMonthlyMaturity As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CombineInterestAndMaturityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
