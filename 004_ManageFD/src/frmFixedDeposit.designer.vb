Partial Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFixedDeposit))
        Me.txtFDReceiptNo = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblFDReeciptNo = New System.Windows.Forms.Label()
        Me.oMenu = New System.Windows.Forms.ToolStrip()
        Me.mnuNewDeposit = New System.Windows.Forms.ToolStripButton()
        Me.mnuCopyFD = New System.Windows.Forms.ToolStripButton()
        Me.mnuDelete = New System.Windows.Forms.ToolStripButton()
        Me.optSpecifyDays = New System.Windows.Forms.RadioButton()
        Me.optSpecifyEndDate = New System.Windows.Forms.RadioButton()
        Me.pnlFDBasicInfo = New System.Windows.Forms.Panel()
        Me.chkRecurringFD = New System.Windows.Forms.CheckBox()
        Me.lblSelectImageFile = New System.Windows.Forms.Label()
        Me.lblImageFileName = New System.Windows.Forms.Label()
        Me.dtFDStartDate = New System.Windows.Forms.DateTimePicker()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.cmbCompany = New System.Windows.Forms.ComboBox()
        Me.txtInterestRate = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblBrnachofCompany = New System.Windows.Forms.Label()
        Me.cmbBranchofCompany = New System.Windows.Forms.ComboBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.txtDepositAmount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.dtFDEndDate = New System.Windows.Forms.DateTimePicker()
        Me.txtDays = New System.Windows.Forms.TextBox()
        Me.txtMonths = New System.Windows.Forms.TextBox()
        Me.txtYears = New System.Windows.Forms.TextBox()
        Me.lblDays = New System.Windows.Forms.Label()
        Me.lblMonths = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPerosnalDetails = New System.Windows.Forms.TabPage()
        Me.pnlPersonalDetails = New System.Windows.Forms.Panel()
        Me.cmbThirdHolder = New System.Windows.Forms.ComboBox()
        Me.cmbSecondHolder = New System.Windows.Forms.ComboBox()
        Me.cmbFirstHolder = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtCommisionPercent = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbAgent = New System.Windows.Forms.ComboBox()
        Me.chkCommisionApplicable = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.optPaidByCash = New System.Windows.Forms.RadioButton()
        Me.txtChqueNo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbFDPaidFromBranch = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.optPaidByCheque = New System.Windows.Forms.RadioButton()
        Me.optPaidByNetBanking = New System.Windows.Forms.RadioButton()
        Me.cmbFDPaidFromBank = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optDepositRepayFirstDepositor = New System.Windows.Forms.RadioButton()
        Me.optDepositRepayJoint = New System.Windows.Forms.RadioButton()
        Me.optDepositRepayAnyOne = New System.Windows.Forms.RadioButton()
        Me.optDepositRepayEOrS = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tabInterest = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmbIntPayableToBranch = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbIntPayableToBank = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtIntOnApplication = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtApplicationDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkIntonApplication = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkDeductTDS = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grpCompounding = New System.Windows.Forms.GroupBox()
        Me.optCompoundingNone = New System.Windows.Forms.RadioButton()
        Me.optCompoundingDaily = New System.Windows.Forms.RadioButton()
        Me.optCompoundingAnnually = New System.Windows.Forms.RadioButton()
        Me.optCompoundingSixMonthly = New System.Windows.Forms.RadioButton()
        Me.optCompoundingMonthly = New System.Windows.Forms.RadioButton()
        Me.optCompoundingQuarterly = New System.Windows.Forms.RadioButton()
        Me.optCompoundingUserDefinedDates = New System.Windows.Forms.RadioButton()
        Me.optCompoundingAutoCalcDates = New System.Windows.Forms.RadioButton()
        Me.dtCompoundDate4 = New System.Windows.Forms.DateTimePicker()
        Me.dtCompoundDate3 = New System.Windows.Forms.DateTimePicker()
        Me.dtCompoundDate2 = New System.Windows.Forms.DateTimePicker()
        Me.dtCompoundDate1 = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optIntPayOnMonthEnds = New System.Windows.Forms.RadioButton()
        Me.dtIntPayDate4 = New System.Windows.Forms.DateTimePicker()
        Me.dtIntPayDate3 = New System.Windows.Forms.DateTimePicker()
        Me.dtIntPayDate2 = New System.Windows.Forms.DateTimePicker()
        Me.dtIntPayDate1 = New System.Windows.Forms.DateTimePicker()
        Me.optUserDefinedIntPayDates = New System.Windows.Forms.RadioButton()
        Me.optAutoCalIntPayDates = New System.Windows.Forms.RadioButton()
        Me.grpInterestPayable = New System.Windows.Forms.GroupBox()
        Me.optIntPayableOnMaturity = New System.Windows.Forms.RadioButton()
        Me.optIntPayableDaily = New System.Windows.Forms.RadioButton()
        Me.optIntPayableAnnual = New System.Windows.Forms.RadioButton()
        Me.optIntPayableSixMonthly = New System.Windows.Forms.RadioButton()
        Me.optIntPayableMonthly = New System.Windows.Forms.RadioButton()
        Me.optIntPayableQuarterly = New System.Windows.Forms.RadioButton()
        Me.tabCalcIntDetails = New System.Windows.Forms.TabPage()
        Me.grdReport = New System.Windows.Forms.DataGridView()
        Me.tabMaturity = New System.Windows.Forms.TabPage()
        Me.grpClosure = New System.Windows.Forms.GroupBox()
        Me.dtPrematureFD = New System.Windows.Forms.DateTimePicker()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtPrematureAmountRcvd = New System.Windows.Forms.TextBox()
        Me.lblPrematureWithdrawDate = New System.Windows.Forms.Label()
        Me.optPrematureFD = New System.Windows.Forms.RadioButton()
        Me.lblRenewalAmount = New System.Windows.Forms.Label()
        Me.optCloseFD = New System.Windows.Forms.RadioButton()
        Me.txtRenewalAmount = New System.Windows.Forms.TextBox()
        Me.optRenewFD = New System.Windows.Forms.RadioButton()
        Me.chkCloseFD = New System.Windows.Forms.CheckBox()
        Me.tabOther = New System.Windows.Forms.TabPage()
        Me.cmdFdImage = New System.Windows.Forms.Button()
        Me.lblFdImage = New System.Windows.Forms.Label()
        Me.txtRemarks = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtWitness = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtGuardian = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtNominee = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtOurFdNo = New System.Windows.Forms.TextBox()
        Me.lblOurFDNo = New System.Windows.Forms.Label()
        Me.cmbOurFDNo = New System.Windows.Forms.ComboBox()
        Me.txtFdStatus = New System.Windows.Forms.TextBox()
        Me.txtSearchFDNo = New System.Windows.Forms.TextBox()
        Me.lblSearchFDR = New System.Windows.Forms.Label()
        Me.chkSearchCompanyFD = New System.Windows.Forms.CheckBox()
        Me.btnShowData = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.oMenu.SuspendLayout
        Me.pnlFDBasicInfo.SuspendLayout
        Me.TabControl1.SuspendLayout
        Me.tabPerosnalDetails.SuspendLayout
        Me.pnlPersonalDetails.SuspendLayout
        Me.GroupBox6.SuspendLayout
        Me.GroupBox5.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.tabInterest.SuspendLayout
        Me.GroupBox8.SuspendLayout
        Me.GroupBox7.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.grpCompounding.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.grpInterestPayable.SuspendLayout
        Me.tabCalcIntDetails.SuspendLayout
        CType(Me.grdReport,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabMaturity.SuspendLayout
        Me.grpClosure.SuspendLayout
        Me.tabOther.SuspendLayout
        Me.SuspendLayout
        '
        'txtFDReceiptNo
        '
        Me.txtFDReceiptNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtFDReceiptNo.Location = New System.Drawing.Point(523, 35)
        Me.txtFDReceiptNo.Name = "txtFDReceiptNo"
        Me.txtFDReceiptNo.Size = New System.Drawing.Size(152, 20)
        Me.txtFDReceiptNo.TabIndex = 1
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"),System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(585, 632)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(42, 42)
        Me.btnSave.TabIndex = 20
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"),System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(633, 632)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 21
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'lblFDReeciptNo
        '
        Me.lblFDReeciptNo.AutoSize = true
        Me.lblFDReeciptNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFDReeciptNo.Location = New System.Drawing.Point(302, 38)
        Me.lblFDReeciptNo.Name = "lblFDReeciptNo"
        Me.lblFDReeciptNo.Size = New System.Drawing.Size(216, 13)
        Me.lblFDReeciptNo.TabIndex = 22
        Me.lblFDReeciptNo.Text = "* Company Fixed Deposit Receipt No"
        '
        'oMenu
        '
        Me.oMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewDeposit, Me.mnuCopyFD, Me.mnuDelete})
        Me.oMenu.Location = New System.Drawing.Point(0, 0)
        Me.oMenu.Name = "oMenu"
        Me.oMenu.Size = New System.Drawing.Size(684, 25)
        Me.oMenu.TabIndex = 25
        Me.oMenu.TabStop = true
        Me.oMenu.Text = "F"
        '
        'mnuNewDeposit
        '
        Me.mnuNewDeposit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuNewDeposit.Image = CType(resources.GetObject("mnuNewDeposit.Image"),System.Drawing.Image)
        Me.mnuNewDeposit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNewDeposit.Name = "mnuNewDeposit"
        Me.mnuNewDeposit.Size = New System.Drawing.Size(23, 22)
        Me.mnuNewDeposit.Text = "New Transaction"
        '
        'mnuCopyFD
        '
        Me.mnuCopyFD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuCopyFD.Image = CType(resources.GetObject("mnuCopyFD.Image"),System.Drawing.Image)
        Me.mnuCopyFD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCopyFD.Name = "mnuCopyFD"
        Me.mnuCopyFD.Size = New System.Drawing.Size(23, 22)
        Me.mnuCopyFD.Text = "Copy"
        '
        'mnuDelete
        '
        Me.mnuDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuDelete.Image = CType(resources.GetObject("mnuDelete.Image"),System.Drawing.Image)
        Me.mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(23, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'optSpecifyDays
        '
        Me.optSpecifyDays.AutoSize = true
        Me.optSpecifyDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optSpecifyDays.Location = New System.Drawing.Point(19, 109)
        Me.optSpecifyDays.Name = "optSpecifyDays"
        Me.optSpecifyDays.Size = New System.Drawing.Size(161, 17)
        Me.optSpecifyDays.TabIndex = 9
        Me.optSpecifyDays.Text = "Specify Number of Days"
        Me.optSpecifyDays.UseVisualStyleBackColor = true
        '
        'optSpecifyEndDate
        '
        Me.optSpecifyEndDate.AutoSize = true
        Me.optSpecifyEndDate.Checked = true
        Me.optSpecifyEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optSpecifyEndDate.Location = New System.Drawing.Point(19, 79)
        Me.optSpecifyEndDate.Name = "optSpecifyEndDate"
        Me.optSpecifyEndDate.Size = New System.Drawing.Size(124, 17)
        Me.optSpecifyEndDate.TabIndex = 7
        Me.optSpecifyEndDate.TabStop = true
        Me.optSpecifyEndDate.Text = "Specify End Date"
        Me.optSpecifyEndDate.UseVisualStyleBackColor = true
        '
        'pnlFDBasicInfo
        '
        Me.pnlFDBasicInfo.Controls.Add(Me.chkRecurringFD)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblSelectImageFile)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblImageFileName)
        Me.pnlFDBasicInfo.Controls.Add(Me.dtFDStartDate)
        Me.pnlFDBasicInfo.Controls.Add(Me.btnOpenFile)
        Me.pnlFDBasicInfo.Controls.Add(Me.cmbCompany)
        Me.pnlFDBasicInfo.Controls.Add(Me.txtInterestRate)
        Me.pnlFDBasicInfo.Controls.Add(Me.Label23)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblBrnachofCompany)
        Me.pnlFDBasicInfo.Controls.Add(Me.cmbBranchofCompany)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblCompany)
        Me.pnlFDBasicInfo.Controls.Add(Me.txtDepositAmount)
        Me.pnlFDBasicInfo.Controls.Add(Me.Label4)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblStartDate)
        Me.pnlFDBasicInfo.Controls.Add(Me.dtFDEndDate)
        Me.pnlFDBasicInfo.Controls.Add(Me.txtDays)
        Me.pnlFDBasicInfo.Controls.Add(Me.txtMonths)
        Me.pnlFDBasicInfo.Controls.Add(Me.txtYears)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblDays)
        Me.pnlFDBasicInfo.Controls.Add(Me.lblMonths)
        Me.pnlFDBasicInfo.Controls.Add(Me.Label1)
        Me.pnlFDBasicInfo.Controls.Add(Me.optSpecifyEndDate)
        Me.pnlFDBasicInfo.Controls.Add(Me.optSpecifyDays)
        Me.pnlFDBasicInfo.Location = New System.Drawing.Point(18, 62)
        Me.pnlFDBasicInfo.Name = "pnlFDBasicInfo"
        Me.pnlFDBasicInfo.Size = New System.Drawing.Size(657, 138)
        Me.pnlFDBasicInfo.TabIndex = 36
        '
        'chkRecurringFD
        '
        Me.chkRecurringFD.AutoSize = true
        Me.chkRecurringFD.Location = New System.Drawing.Point(505, 109)
        Me.chkRecurringFD.Name = "chkRecurringFD"
        Me.chkRecurringFD.Size = New System.Drawing.Size(89, 17)
        Me.chkRecurringFD.TabIndex = 13
        Me.chkRecurringFD.Text = "Recurring FD"
        Me.chkRecurringFD.UseVisualStyleBackColor = true
        '
        'lblSelectImageFile
        '
        Me.lblSelectImageFile.AutoSize = true
        Me.lblSelectImageFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSelectImageFile.Location = New System.Drawing.Point(364, 77)
        Me.lblSelectImageFile.Name = "lblSelectImageFile"
        Me.lblSelectImageFile.Size = New System.Drawing.Size(67, 13)
        Me.lblSelectImageFile.TabIndex = 40
        Me.lblSelectImageFile.Text = "Select File"
        Me.lblSelectImageFile.Visible = false
        '
        'lblImageFileName
        '
        Me.lblImageFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageFileName.Location = New System.Drawing.Point(437, 76)
        Me.lblImageFileName.Name = "lblImageFileName"
        Me.lblImageFileName.Size = New System.Drawing.Size(172, 20)
        Me.lblImageFileName.TabIndex = 41
        Me.lblImageFileName.Visible = false
        '
        'dtFDStartDate
        '
        Me.dtFDStartDate.Checked = false
        Me.dtFDStartDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtFDStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFDStartDate.Location = New System.Drawing.Point(474, 51)
        Me.dtFDStartDate.Name = "dtFDStartDate"
        Me.dtFDStartDate.Size = New System.Drawing.Size(110, 20)
        Me.dtFDStartDate.TabIndex = 6
        Me.dtFDStartDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Image = CType(resources.GetObject("btnOpenFile.Image"),System.Drawing.Image)
        Me.btnOpenFile.Location = New System.Drawing.Point(615, 73)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(31, 27)
        Me.btnOpenFile.TabIndex = 42
        Me.btnOpenFile.UseVisualStyleBackColor = true
        Me.btnOpenFile.Visible = false
        '
        'cmbCompany
        '
        Me.cmbCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCompany.DropDownWidth = 110
        Me.cmbCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbCompany.FormattingEnabled = true
        Me.cmbCompany.Location = New System.Drawing.Point(104, 20)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(294, 21)
        Me.cmbCompany.TabIndex = 0
        '
        'txtInterestRate
        '
        Me.txtInterestRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtInterestRate.Location = New System.Drawing.Point(309, 51)
        Me.txtInterestRate.MaxLength = 6
        Me.txtInterestRate.Name = "txtInterestRate"
        Me.txtInterestRate.Size = New System.Drawing.Size(89, 20)
        Me.txtInterestRate.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label23.Location = New System.Drawing.Point(214, 51)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(90, 13)
        Me.Label23.TabIndex = 80
        Me.Label23.Text = "* Interest Rate"
        '
        'lblBrnachofCompany
        '
        Me.lblBrnachofCompany.AutoSize = true
        Me.lblBrnachofCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblBrnachofCompany.Location = New System.Drawing.Point(404, 20)
        Me.lblBrnachofCompany.Name = "lblBrnachofCompany"
        Me.lblBrnachofCompany.Size = New System.Drawing.Size(56, 13)
        Me.lblBrnachofCompany.TabIndex = 67
        Me.lblBrnachofCompany.Text = "* Branch"
        '
        'cmbBranchofCompany
        '
        Me.cmbBranchofCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBranchofCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbBranchofCompany.FormattingEnabled = true
        Me.cmbBranchofCompany.Location = New System.Drawing.Point(474, 20)
        Me.cmbBranchofCompany.Name = "cmbBranchofCompany"
        Me.cmbBranchofCompany.Size = New System.Drawing.Size(159, 21)
        Me.cmbBranchofCompany.TabIndex = 1
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = true
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCompany.Location = New System.Drawing.Point(10, 20)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(67, 13)
        Me.lblCompany.TabIndex = 78
        Me.lblCompany.Text = "* Company"
        '
        'txtDepositAmount
        '
        Me.txtDepositAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDepositAmount.Location = New System.Drawing.Point(104, 51)
        Me.txtDepositAmount.MaxLength = 10
        Me.txtDepositAmount.Name = "txtDepositAmount"
        Me.txtDepositAmount.Size = New System.Drawing.Size(89, 20)
        Me.txtDepositAmount.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 76
        Me.Label4.Text = "* Amount"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = true
        Me.lblStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(403, 51)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(74, 13)
        Me.lblStartDate.TabIndex = 75
        Me.lblStartDate.Text = "* Start Date"
        '
        'dtFDEndDate
        '
        Me.dtFDEndDate.Checked = false
        Me.dtFDEndDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtFDEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFDEndDate.Location = New System.Drawing.Point(217, 79)
        Me.dtFDEndDate.Name = "dtFDEndDate"
        Me.dtFDEndDate.Size = New System.Drawing.Size(110, 20)
        Me.dtFDEndDate.TabIndex = 8
        Me.dtFDEndDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'txtDays
        '
        Me.txtDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDays.Location = New System.Drawing.Point(449, 109)
        Me.txtDays.MaxLength = 4
        Me.txtDays.Name = "txtDays"
        Me.txtDays.Size = New System.Drawing.Size(38, 20)
        Me.txtDays.TabIndex = 12
        '
        'txtMonths
        '
        Me.txtMonths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtMonths.Location = New System.Drawing.Point(352, 109)
        Me.txtMonths.MaxLength = 3
        Me.txtMonths.Name = "txtMonths"
        Me.txtMonths.Size = New System.Drawing.Size(46, 20)
        Me.txtMonths.TabIndex = 11
        '
        'txtYears
        '
        Me.txtYears.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtYears.Location = New System.Drawing.Point(263, 109)
        Me.txtYears.MaxLength = 2
        Me.txtYears.Name = "txtYears"
        Me.txtYears.Size = New System.Drawing.Size(32, 20)
        Me.txtYears.TabIndex = 10
        '
        'lblDays
        '
        Me.lblDays.AutoSize = true
        Me.lblDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDays.Location = New System.Drawing.Point(408, 109)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(35, 13)
        Me.lblDays.TabIndex = 42
        Me.lblDays.Text = "Days"
        '
        'lblMonths
        '
        Me.lblMonths.AutoSize = true
        Me.lblMonths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMonths.Location = New System.Drawing.Point(301, 109)
        Me.lblMonths.Name = "lblMonths"
        Me.lblMonths.Size = New System.Drawing.Size(48, 13)
        Me.lblMonths.TabIndex = 40
        Me.lblMonths.Text = "Months"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.Location = New System.Drawing.Point(209, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Years"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabPerosnalDetails)
        Me.TabControl1.Controls.Add(Me.tabInterest)
        Me.TabControl1.Controls.Add(Me.tabCalcIntDetails)
        Me.TabControl1.Controls.Add(Me.tabMaturity)
        Me.TabControl1.Controls.Add(Me.tabOther)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TabControl1.Location = New System.Drawing.Point(18, 206)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(661, 424)
        Me.TabControl1.TabIndex = 62
        '
        'tabPerosnalDetails
        '
        Me.tabPerosnalDetails.BackColor = System.Drawing.Color.Transparent
        Me.tabPerosnalDetails.Controls.Add(Me.pnlPersonalDetails)
        Me.tabPerosnalDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabPerosnalDetails.Name = "tabPerosnalDetails"
        Me.tabPerosnalDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPerosnalDetails.Size = New System.Drawing.Size(653, 398)
        Me.tabPerosnalDetails.TabIndex = 1
        Me.tabPerosnalDetails.Text = "Personal & Bank & Agent  Details"
        Me.tabPerosnalDetails.UseVisualStyleBackColor = true
        '
        'pnlPersonalDetails
        '
        Me.pnlPersonalDetails.Controls.Add(Me.cmbThirdHolder)
        Me.pnlPersonalDetails.Controls.Add(Me.cmbSecondHolder)
        Me.pnlPersonalDetails.Controls.Add(Me.cmbFirstHolder)
        Me.pnlPersonalDetails.Controls.Add(Me.GroupBox6)
        Me.pnlPersonalDetails.Controls.Add(Me.GroupBox5)
        Me.pnlPersonalDetails.Controls.Add(Me.GroupBox4)
        Me.pnlPersonalDetails.Controls.Add(Me.Label9)
        Me.pnlPersonalDetails.Controls.Add(Me.Label8)
        Me.pnlPersonalDetails.Controls.Add(Me.Label7)
        Me.pnlPersonalDetails.Location = New System.Drawing.Point(0, 7)
        Me.pnlPersonalDetails.Name = "pnlPersonalDetails"
        Me.pnlPersonalDetails.Size = New System.Drawing.Size(653, 458)
        Me.pnlPersonalDetails.TabIndex = 0
        '
        'cmbThirdHolder
        '
        Me.cmbThirdHolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThirdHolder.DropDownWidth = 110
        Me.cmbThirdHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbThirdHolder.FormattingEnabled = true
        Me.cmbThirdHolder.Location = New System.Drawing.Point(142, 73)
        Me.cmbThirdHolder.Name = "cmbThirdHolder"
        Me.cmbThirdHolder.Size = New System.Drawing.Size(361, 21)
        Me.cmbThirdHolder.TabIndex = 2
        '
        'cmbSecondHolder
        '
        Me.cmbSecondHolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecondHolder.DropDownWidth = 110
        Me.cmbSecondHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbSecondHolder.FormattingEnabled = true
        Me.cmbSecondHolder.Location = New System.Drawing.Point(142, 43)
        Me.cmbSecondHolder.Name = "cmbSecondHolder"
        Me.cmbSecondHolder.Size = New System.Drawing.Size(361, 21)
        Me.cmbSecondHolder.TabIndex = 1
        '
        'cmbFirstHolder
        '
        Me.cmbFirstHolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstHolder.DropDownWidth = 110
        Me.cmbFirstHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbFirstHolder.FormattingEnabled = true
        Me.cmbFirstHolder.Location = New System.Drawing.Point(142, 10)
        Me.cmbFirstHolder.Name = "cmbFirstHolder"
        Me.cmbFirstHolder.Size = New System.Drawing.Size(361, 21)
        Me.cmbFirstHolder.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtCommisionPercent)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.cmbAgent)
        Me.GroupBox6.Controls.Add(Me.chkCommisionApplicable)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(20, 293)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(516, 77)
        Me.GroupBox6.TabIndex = 76
        Me.GroupBox6.TabStop = false
        Me.GroupBox6.Text = "Commision Details"
        '
        'txtCommisionPercent
        '
        Me.txtCommisionPercent.Enabled = false
        Me.txtCommisionPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCommisionPercent.Location = New System.Drawing.Point(144, 45)
        Me.txtCommisionPercent.Name = "txtCommisionPercent"
        Me.txtCommisionPercent.Size = New System.Drawing.Size(89, 20)
        Me.txtCommisionPercent.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label14.Location = New System.Drawing.Point(13, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 13)
        Me.Label14.TabIndex = 62
        Me.Label14.Text = "Commison %"
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label13.Location = New System.Drawing.Point(141, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 60
        Me.Label13.Text = "Name of Agent"
        '
        'cmbAgent
        '
        Me.cmbAgent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAgent.DropDownWidth = 110
        Me.cmbAgent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbAgent.FormattingEnabled = true
        Me.cmbAgent.Location = New System.Drawing.Point(248, 18)
        Me.cmbAgent.Name = "cmbAgent"
        Me.cmbAgent.Size = New System.Drawing.Size(227, 21)
        Me.cmbAgent.TabIndex = 1
        '
        'chkCommisionApplicable
        '
        Me.chkCommisionApplicable.AutoSize = true
        Me.chkCommisionApplicable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkCommisionApplicable.Location = New System.Drawing.Point(14, 20)
        Me.chkCommisionApplicable.Name = "chkCommisionApplicable"
        Me.chkCommisionApplicable.Size = New System.Drawing.Size(99, 17)
        Me.chkCommisionApplicable.TabIndex = 0
        Me.chkCommisionApplicable.Text = "Is Applicable"
        Me.chkCommisionApplicable.UseVisualStyleBackColor = true
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.optPaidByCash)
        Me.GroupBox5.Controls.Add(Me.txtChqueNo)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.cmbFDPaidFromBranch)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.optPaidByCheque)
        Me.GroupBox5.Controls.Add(Me.optPaidByNetBanking)
        Me.GroupBox5.Controls.Add(Me.cmbFDPaidFromBank)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(15, 148)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(488, 139)
        Me.GroupBox5.TabIndex = 75
        Me.GroupBox5.TabStop = false
        Me.GroupBox5.Text = "* Payment Details"
        '
        'optPaidByCash
        '
        Me.optPaidByCash.AutoSize = true
        Me.optPaidByCash.Location = New System.Drawing.Point(288, 28)
        Me.optPaidByCash.Name = "optPaidByCash"
        Me.optPaidByCash.Size = New System.Drawing.Size(71, 17)
        Me.optPaidByCash.TabIndex = 61
        Me.optPaidByCash.Text = "By Cash"
        Me.optPaidByCash.UseVisualStyleBackColor = true
        '
        'txtChqueNo
        '
        Me.txtChqueNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtChqueNo.Location = New System.Drawing.Point(144, 114)
        Me.txtChqueNo.Name = "txtChqueNo"
        Me.txtChqueNo.Size = New System.Drawing.Size(89, 20)
        Me.txtChqueNo.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label12.Location = New System.Drawing.Point(13, 114)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "Cheque No"
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label11.Location = New System.Drawing.Point(17, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 13)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Name of Branch"
        '
        'cmbFDPaidFromBranch
        '
        Me.cmbFDPaidFromBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFDPaidFromBranch.DropDownWidth = 110
        Me.cmbFDPaidFromBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbFDPaidFromBranch.FormattingEnabled = true
        Me.cmbFDPaidFromBranch.Location = New System.Drawing.Point(144, 87)
        Me.cmbFDPaidFromBranch.Name = "cmbFDPaidFromBranch"
        Me.cmbFDPaidFromBranch.Size = New System.Drawing.Size(331, 21)
        Me.cmbFDPaidFromBranch.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label10.Location = New System.Drawing.Point(17, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 13)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "Name of Bank"
        '
        'optPaidByCheque
        '
        Me.optPaidByCheque.AutoSize = true
        Me.optPaidByCheque.Checked = true
        Me.optPaidByCheque.Location = New System.Drawing.Point(144, 28)
        Me.optPaidByCheque.Name = "optPaidByCheque"
        Me.optPaidByCheque.Size = New System.Drawing.Size(109, 17)
        Me.optPaidByCheque.TabIndex = 1
        Me.optPaidByCheque.TabStop = true
        Me.optPaidByCheque.Text = "By cheque/DD"
        Me.optPaidByCheque.UseVisualStyleBackColor = true
        '
        'optPaidByNetBanking
        '
        Me.optPaidByNetBanking.AutoSize = true
        Me.optPaidByNetBanking.Location = New System.Drawing.Point(8, 28)
        Me.optPaidByNetBanking.Name = "optPaidByNetBanking"
        Me.optPaidByNetBanking.Size = New System.Drawing.Size(91, 17)
        Me.optPaidByNetBanking.TabIndex = 0
        Me.optPaidByNetBanking.Text = "NetBanking"
        Me.optPaidByNetBanking.UseVisualStyleBackColor = true
        '
        'cmbFDPaidFromBank
        '
        Me.cmbFDPaidFromBank.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFDPaidFromBank.DropDownWidth = 110
        Me.cmbFDPaidFromBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbFDPaidFromBank.FormattingEnabled = true
        Me.cmbFDPaidFromBank.Location = New System.Drawing.Point(144, 55)
        Me.cmbFDPaidFromBank.Name = "cmbFDPaidFromBank"
        Me.cmbFDPaidFromBank.Size = New System.Drawing.Size(331, 21)
        Me.cmbFDPaidFromBank.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optDepositRepayFirstDepositor)
        Me.GroupBox4.Controls.Add(Me.optDepositRepayJoint)
        Me.GroupBox4.Controls.Add(Me.optDepositRepayAnyOne)
        Me.GroupBox4.Controls.Add(Me.optDepositRepayEOrS)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(14, 95)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(481, 48)
        Me.GroupBox4.TabIndex = 74
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Deposit Repayable To"
        '
        'optDepositRepayFirstDepositor
        '
        Me.optDepositRepayFirstDepositor.AutoSize = true
        Me.optDepositRepayFirstDepositor.Location = New System.Drawing.Point(300, 19)
        Me.optDepositRepayFirstDepositor.Name = "optDepositRepayFirstDepositor"
        Me.optDepositRepayFirstDepositor.Size = New System.Drawing.Size(107, 17)
        Me.optDepositRepayFirstDepositor.TabIndex = 0
        Me.optDepositRepayFirstDepositor.Text = "First Depositor"
        Me.optDepositRepayFirstDepositor.UseVisualStyleBackColor = true
        '
        'optDepositRepayJoint
        '
        Me.optDepositRepayJoint.AutoSize = true
        Me.optDepositRepayJoint.Location = New System.Drawing.Point(238, 19)
        Me.optDepositRepayJoint.Name = "optDepositRepayJoint"
        Me.optDepositRepayJoint.Size = New System.Drawing.Size(52, 17)
        Me.optDepositRepayJoint.TabIndex = 3
        Me.optDepositRepayJoint.Text = "Joint"
        Me.optDepositRepayJoint.UseVisualStyleBackColor = true
        '
        'optDepositRepayAnyOne
        '
        Me.optDepositRepayAnyOne.AutoSize = true
        Me.optDepositRepayAnyOne.Location = New System.Drawing.Point(150, 19)
        Me.optDepositRepayAnyOne.Name = "optDepositRepayAnyOne"
        Me.optDepositRepayAnyOne.Size = New System.Drawing.Size(67, 17)
        Me.optDepositRepayAnyOne.TabIndex = 2
        Me.optDepositRepayAnyOne.Text = "Anyone"
        Me.optDepositRepayAnyOne.UseVisualStyleBackColor = true
        '
        'optDepositRepayEOrS
        '
        Me.optDepositRepayEOrS.AutoSize = true
        Me.optDepositRepayEOrS.Checked = true
        Me.optDepositRepayEOrS.Location = New System.Drawing.Point(6, 19)
        Me.optDepositRepayEOrS.Name = "optDepositRepayEOrS"
        Me.optDepositRepayEOrS.Size = New System.Drawing.Size(124, 17)
        Me.optDepositRepayEOrS.TabIndex = 1
        Me.optDepositRepayEOrS.TabStop = true
        Me.optDepositRepayEOrS.Text = "Either or Survivor"
        Me.optDepositRepayEOrS.UseVisualStyleBackColor = true
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "Third Holder"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label8.Location = New System.Drawing.Point(11, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 13)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Second Holder"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label7.Location = New System.Drawing.Point(11, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 71
        Me.Label7.Text = "* First Holder"
        '
        'tabInterest
        '
        Me.tabInterest.BackColor = System.Drawing.Color.Transparent
        Me.tabInterest.Controls.Add(Me.GroupBox8)
        Me.tabInterest.Controls.Add(Me.GroupBox7)
        Me.tabInterest.Controls.Add(Me.GroupBox3)
        Me.tabInterest.Controls.Add(Me.GroupBox2)
        Me.tabInterest.Controls.Add(Me.GroupBox1)
        Me.tabInterest.Controls.Add(Me.grpInterestPayable)
        Me.tabInterest.Location = New System.Drawing.Point(4, 22)
        Me.tabInterest.Name = "tabInterest"
        Me.tabInterest.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInterest.Size = New System.Drawing.Size(653, 398)
        Me.tabInterest.TabIndex = 0
        Me.tabInterest.Text = "Interest & TDS Options"
        Me.tabInterest.UseVisualStyleBackColor = true
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.cmbIntPayableToBranch)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.cmbIntPayableToBank)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(11, 279)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(312, 90)
        Me.GroupBox8.TabIndex = 79
        Me.GroupBox8.TabStop = false
        Me.GroupBox8.Text = "Interest and Maturity Proceeeds to "
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label19.Location = New System.Drawing.Point(25, 59)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(98, 13)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "Name of Branch"
        '
        'cmbIntPayableToBranch
        '
        Me.cmbIntPayableToBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIntPayableToBranch.DropDownWidth = 110
        Me.cmbIntPayableToBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbIntPayableToBranch.FormattingEnabled = true
        Me.cmbIntPayableToBranch.Location = New System.Drawing.Point(152, 59)
        Me.cmbIntPayableToBranch.Name = "cmbIntPayableToBranch"
        Me.cmbIntPayableToBranch.Size = New System.Drawing.Size(154, 21)
        Me.cmbIntPayableToBranch.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = true
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label20.Location = New System.Drawing.Point(25, 27)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(87, 13)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Name of Bank"
        '
        'cmbIntPayableToBank
        '
        Me.cmbIntPayableToBank.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIntPayableToBank.DropDownWidth = 110
        Me.cmbIntPayableToBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbIntPayableToBank.FormattingEnabled = true
        Me.cmbIntPayableToBank.Location = New System.Drawing.Point(152, 27)
        Me.cmbIntPayableToBank.Name = "cmbIntPayableToBank"
        Me.cmbIntPayableToBank.Size = New System.Drawing.Size(154, 21)
        Me.cmbIntPayableToBank.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtIntOnApplication)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.dtApplicationDate)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.chkIntonApplication)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(15, 204)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(516, 69)
        Me.GroupBox7.TabIndex = 78
        Me.GroupBox7.TabStop = false
        Me.GroupBox7.Text = "Interest on Application  Details"
        '
        'txtIntOnApplication
        '
        Me.txtIntOnApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtIntOnApplication.Location = New System.Drawing.Point(394, 43)
        Me.txtIntOnApplication.Name = "txtIntOnApplication"
        Me.txtIntOnApplication.Size = New System.Drawing.Size(89, 20)
        Me.txtIntOnApplication.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(398, 26)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Interest Rate on Application From Applcation Date to Start Date"
        '
        'dtApplicationDate
        '
        Me.dtApplicationDate.Checked = false
        Me.dtApplicationDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtApplicationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtApplicationDate.Location = New System.Drawing.Point(394, 20)
        Me.dtApplicationDate.Name = "dtApplicationDate"
        Me.dtApplicationDate.Size = New System.Drawing.Size(110, 20)
        Me.dtApplicationDate.TabIndex = 1
        Me.dtApplicationDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label3.Location = New System.Drawing.Point(274, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "Application Date"
        '
        'chkIntonApplication
        '
        Me.chkIntonApplication.AutoSize = true
        Me.chkIntonApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkIntonApplication.Location = New System.Drawing.Point(6, 20)
        Me.chkIntonApplication.Name = "chkIntonApplication"
        Me.chkIntonApplication.Size = New System.Drawing.Size(224, 17)
        Me.chkIntonApplication.TabIndex = 0
        Me.chkIntonApplication.Text = "Is Interest on Application Payable?"
        Me.chkIntonApplication.UseVisualStyleBackColor = true
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkDeductTDS)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(537, 206)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(108, 42)
        Me.GroupBox3.TabIndex = 66
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "TDS"
        '
        'chkDeductTDS
        '
        Me.chkDeductTDS.AutoSize = true
        Me.chkDeductTDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkDeductTDS.Location = New System.Drawing.Point(9, 20)
        Me.chkDeductTDS.Name = "chkDeductTDS"
        Me.chkDeductTDS.Size = New System.Drawing.Size(96, 17)
        Me.chkDeductTDS.TabIndex = 0
        Me.chkDeductTDS.Text = "Deduct TDS"
        Me.chkDeductTDS.UseVisualStyleBackColor = true
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grpCompounding)
        Me.GroupBox2.Controls.Add(Me.optCompoundingUserDefinedDates)
        Me.GroupBox2.Controls.Add(Me.optCompoundingAutoCalcDates)
        Me.GroupBox2.Controls.Add(Me.dtCompoundDate4)
        Me.GroupBox2.Controls.Add(Me.dtCompoundDate3)
        Me.GroupBox2.Controls.Add(Me.dtCompoundDate2)
        Me.GroupBox2.Controls.Add(Me.dtCompoundDate1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(620, 62)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "* Interest Compounding"
        '
        'grpCompounding
        '
        Me.grpCompounding.Controls.Add(Me.optCompoundingNone)
        Me.grpCompounding.Controls.Add(Me.optCompoundingDaily)
        Me.grpCompounding.Controls.Add(Me.optCompoundingAnnually)
        Me.grpCompounding.Controls.Add(Me.optCompoundingSixMonthly)
        Me.grpCompounding.Controls.Add(Me.optCompoundingMonthly)
        Me.grpCompounding.Controls.Add(Me.optCompoundingQuarterly)
        Me.grpCompounding.Location = New System.Drawing.Point(8, 16)
        Me.grpCompounding.Name = "grpCompounding"
        Me.grpCompounding.Size = New System.Drawing.Size(459, 41)
        Me.grpCompounding.TabIndex = 78
        Me.grpCompounding.TabStop = false
        '
        'optCompoundingNone
        '
        Me.optCompoundingNone.AutoSize = true
        Me.optCompoundingNone.Checked = true
        Me.optCompoundingNone.Location = New System.Drawing.Point(397, 18)
        Me.optCompoundingNone.Name = "optCompoundingNone"
        Me.optCompoundingNone.Size = New System.Drawing.Size(55, 17)
        Me.optCompoundingNone.TabIndex = 4
        Me.optCompoundingNone.TabStop = true
        Me.optCompoundingNone.Text = "None"
        Me.optCompoundingNone.UseVisualStyleBackColor = true
        '
        'optCompoundingDaily
        '
        Me.optCompoundingDaily.AutoSize = true
        Me.optCompoundingDaily.Location = New System.Drawing.Point(505, 18)
        Me.optCompoundingDaily.Name = "optCompoundingDaily"
        Me.optCompoundingDaily.Size = New System.Drawing.Size(53, 17)
        Me.optCompoundingDaily.TabIndex = 55
        Me.optCompoundingDaily.Text = "Daily"
        Me.optCompoundingDaily.UseVisualStyleBackColor = true
        Me.optCompoundingDaily.Visible = false
        '
        'optCompoundingAnnually
        '
        Me.optCompoundingAnnually.AutoSize = true
        Me.optCompoundingAnnually.Location = New System.Drawing.Point(318, 18)
        Me.optCompoundingAnnually.Name = "optCompoundingAnnually"
        Me.optCompoundingAnnually.Size = New System.Drawing.Size(64, 17)
        Me.optCompoundingAnnually.TabIndex = 3
        Me.optCompoundingAnnually.Text = "Annual"
        Me.optCompoundingAnnually.UseVisualStyleBackColor = true
        '
        'optCompoundingSixMonthly
        '
        Me.optCompoundingSixMonthly.AutoSize = true
        Me.optCompoundingSixMonthly.Location = New System.Drawing.Point(208, 18)
        Me.optCompoundingSixMonthly.Name = "optCompoundingSixMonthly"
        Me.optCompoundingSixMonthly.Size = New System.Drawing.Size(90, 17)
        Me.optCompoundingSixMonthly.TabIndex = 2
        Me.optCompoundingSixMonthly.Text = "Six Monthly"
        Me.optCompoundingSixMonthly.UseVisualStyleBackColor = true
        '
        'optCompoundingMonthly
        '
        Me.optCompoundingMonthly.AutoSize = true
        Me.optCompoundingMonthly.Location = New System.Drawing.Point(16, 18)
        Me.optCompoundingMonthly.Name = "optCompoundingMonthly"
        Me.optCompoundingMonthly.Size = New System.Drawing.Size(69, 17)
        Me.optCompoundingMonthly.TabIndex = 0
        Me.optCompoundingMonthly.Text = "Monthly"
        Me.optCompoundingMonthly.UseVisualStyleBackColor = true
        '
        'optCompoundingQuarterly
        '
        Me.optCompoundingQuarterly.AutoSize = true
        Me.optCompoundingQuarterly.Location = New System.Drawing.Point(114, 18)
        Me.optCompoundingQuarterly.Name = "optCompoundingQuarterly"
        Me.optCompoundingQuarterly.Size = New System.Drawing.Size(80, 17)
        Me.optCompoundingQuarterly.TabIndex = 1
        Me.optCompoundingQuarterly.Text = "Quarterly "
        Me.optCompoundingQuarterly.UseVisualStyleBackColor = true
        '
        'optCompoundingUserDefinedDates
        '
        Me.optCompoundingUserDefinedDates.AutoSize = true
        Me.optCompoundingUserDefinedDates.Location = New System.Drawing.Point(24, 86)
        Me.optCompoundingUserDefinedDates.Name = "optCompoundingUserDefinedDates"
        Me.optCompoundingUserDefinedDates.Size = New System.Drawing.Size(340, 17)
        Me.optCompoundingUserDefinedDates.TabIndex = 1
        Me.optCompoundingUserDefinedDates.Text = "Compounding will be on these specific dates every year"
        Me.optCompoundingUserDefinedDates.UseVisualStyleBackColor = true
        Me.optCompoundingUserDefinedDates.Visible = false
        '
        'optCompoundingAutoCalcDates
        '
        Me.optCompoundingAutoCalcDates.AutoSize = true
        Me.optCompoundingAutoCalcDates.Checked = true
        Me.optCompoundingAutoCalcDates.Location = New System.Drawing.Point(25, 63)
        Me.optCompoundingAutoCalcDates.Name = "optCompoundingAutoCalcDates"
        Me.optCompoundingAutoCalcDates.Size = New System.Drawing.Size(277, 17)
        Me.optCompoundingAutoCalcDates.TabIndex = 0
        Me.optCompoundingAutoCalcDates.TabStop = true
        Me.optCompoundingAutoCalcDates.Text = "Auto Calc InterestCompounding Dates Dates"
        Me.optCompoundingAutoCalcDates.UseVisualStyleBackColor = true
        '
        'dtCompoundDate4
        '
        Me.dtCompoundDate4.Checked = false
        Me.dtCompoundDate4.CustomFormat = "dd-MMM-yyyy"
        Me.dtCompoundDate4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtCompoundDate4.Location = New System.Drawing.Point(404, 109)
        Me.dtCompoundDate4.Name = "dtCompoundDate4"
        Me.dtCompoundDate4.ShowCheckBox = true
        Me.dtCompoundDate4.Size = New System.Drawing.Size(110, 20)
        Me.dtCompoundDate4.TabIndex = 5
        Me.dtCompoundDate4.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtCompoundDate4.Visible = false
        '
        'dtCompoundDate3
        '
        Me.dtCompoundDate3.Checked = false
        Me.dtCompoundDate3.CustomFormat = "dd-MMM-yyyy"
        Me.dtCompoundDate3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtCompoundDate3.Location = New System.Drawing.Point(276, 109)
        Me.dtCompoundDate3.Name = "dtCompoundDate3"
        Me.dtCompoundDate3.ShowCheckBox = true
        Me.dtCompoundDate3.Size = New System.Drawing.Size(110, 20)
        Me.dtCompoundDate3.TabIndex = 4
        Me.dtCompoundDate3.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtCompoundDate3.Visible = false
        '
        'dtCompoundDate2
        '
        Me.dtCompoundDate2.Checked = false
        Me.dtCompoundDate2.CustomFormat = "dd-MMM-yyyy"
        Me.dtCompoundDate2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtCompoundDate2.Location = New System.Drawing.Point(153, 109)
        Me.dtCompoundDate2.Name = "dtCompoundDate2"
        Me.dtCompoundDate2.ShowCheckBox = true
        Me.dtCompoundDate2.Size = New System.Drawing.Size(110, 20)
        Me.dtCompoundDate2.TabIndex = 3
        Me.dtCompoundDate2.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtCompoundDate2.Visible = false
        '
        'dtCompoundDate1
        '
        Me.dtCompoundDate1.Checked = false
        Me.dtCompoundDate1.CustomFormat = "dd-MMM-yyyy"
        Me.dtCompoundDate1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtCompoundDate1.Location = New System.Drawing.Point(25, 109)
        Me.dtCompoundDate1.Name = "dtCompoundDate1"
        Me.dtCompoundDate1.ShowCheckBox = true
        Me.dtCompoundDate1.Size = New System.Drawing.Size(110, 20)
        Me.dtCompoundDate1.TabIndex = 2
        Me.dtCompoundDate1.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtCompoundDate1.Visible = false
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.optIntPayOnMonthEnds)
        Me.GroupBox1.Controls.Add(Me.dtIntPayDate4)
        Me.GroupBox1.Controls.Add(Me.dtIntPayDate3)
        Me.GroupBox1.Controls.Add(Me.dtIntPayDate2)
        Me.GroupBox1.Controls.Add(Me.dtIntPayDate1)
        Me.GroupBox1.Controls.Add(Me.optUserDefinedIntPayDates)
        Me.GroupBox1.Controls.Add(Me.optAutoCalIntPayDates)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(14, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(620, 69)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "* Interest Payable Dates"
        '
        'optIntPayOnMonthEnds
        '
        Me.optIntPayOnMonthEnds.AutoSize = true
        Me.optIntPayOnMonthEnds.Location = New System.Drawing.Point(9, 42)
        Me.optIntPayOnMonthEnds.Name = "optIntPayOnMonthEnds"
        Me.optIntPayOnMonthEnds.Size = New System.Drawing.Size(398, 17)
        Me.optIntPayOnMonthEnds.TabIndex = 1
        Me.optIntPayOnMonthEnds.Text = "Financial Month/Six month/Quarter/Year end Balance on Maturity"
        Me.optIntPayOnMonthEnds.UseVisualStyleBackColor = true
        '
        'dtIntPayDate4
        '
        Me.dtIntPayDate4.Checked = false
        Me.dtIntPayDate4.CustomFormat = "dd-MMM-yyyy"
        Me.dtIntPayDate4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtIntPayDate4.Location = New System.Drawing.Point(400, 74)
        Me.dtIntPayDate4.Name = "dtIntPayDate4"
        Me.dtIntPayDate4.ShowCheckBox = true
        Me.dtIntPayDate4.Size = New System.Drawing.Size(110, 20)
        Me.dtIntPayDate4.TabIndex = 6
        Me.dtIntPayDate4.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtIntPayDate4.Visible = false
        '
        'dtIntPayDate3
        '
        Me.dtIntPayDate3.Checked = false
        Me.dtIntPayDate3.CustomFormat = "dd-MMM-yyyy"
        Me.dtIntPayDate3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtIntPayDate3.Location = New System.Drawing.Point(272, 74)
        Me.dtIntPayDate3.Name = "dtIntPayDate3"
        Me.dtIntPayDate3.ShowCheckBox = true
        Me.dtIntPayDate3.Size = New System.Drawing.Size(110, 20)
        Me.dtIntPayDate3.TabIndex = 5
        Me.dtIntPayDate3.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtIntPayDate3.Visible = false
        '
        'dtIntPayDate2
        '
        Me.dtIntPayDate2.Checked = false
        Me.dtIntPayDate2.CustomFormat = "dd-MMM-yyyy"
        Me.dtIntPayDate2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtIntPayDate2.Location = New System.Drawing.Point(149, 74)
        Me.dtIntPayDate2.Name = "dtIntPayDate2"
        Me.dtIntPayDate2.ShowCheckBox = true
        Me.dtIntPayDate2.Size = New System.Drawing.Size(110, 20)
        Me.dtIntPayDate2.TabIndex = 4
        Me.dtIntPayDate2.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtIntPayDate2.Visible = false
        '
        'dtIntPayDate1
        '
        Me.dtIntPayDate1.Checked = false
        Me.dtIntPayDate1.CustomFormat = "dd-MMM"
        Me.dtIntPayDate1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtIntPayDate1.Location = New System.Drawing.Point(21, 74)
        Me.dtIntPayDate1.Name = "dtIntPayDate1"
        Me.dtIntPayDate1.ShowCheckBox = true
        Me.dtIntPayDate1.Size = New System.Drawing.Size(110, 20)
        Me.dtIntPayDate1.TabIndex = 3
        Me.dtIntPayDate1.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        Me.dtIntPayDate1.Visible = false
        '
        'optUserDefinedIntPayDates
        '
        Me.optUserDefinedIntPayDates.AutoSize = true
        Me.optUserDefinedIntPayDates.Location = New System.Drawing.Point(10, 76)
        Me.optUserDefinedIntPayDates.Name = "optUserDefinedIntPayDates"
        Me.optUserDefinedIntPayDates.Size = New System.Drawing.Size(543, 17)
        Me.optUserDefinedIntPayDates.TabIndex = 2
        Me.optUserDefinedIntPayDates.Text = "Interest will be paid on these specific dates every year and balance will be paid" & _ 
            " on maturity"
        Me.optUserDefinedIntPayDates.UseVisualStyleBackColor = true
        Me.optUserDefinedIntPayDates.Visible = false
        '
        'optAutoCalIntPayDates
        '
        Me.optAutoCalIntPayDates.AutoSize = true
        Me.optAutoCalIntPayDates.Checked = true
        Me.optAutoCalIntPayDates.Location = New System.Drawing.Point(10, 19)
        Me.optAutoCalIntPayDates.Name = "optAutoCalIntPayDates"
        Me.optAutoCalIntPayDates.Size = New System.Drawing.Size(216, 17)
        Me.optAutoCalIntPayDates.TabIndex = 0
        Me.optAutoCalIntPayDates.TabStop = true
        Me.optAutoCalIntPayDates.Text = "Auto Calc Interest Payment Dates"
        Me.optAutoCalIntPayDates.UseVisualStyleBackColor = true
        '
        'grpInterestPayable
        '
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableOnMaturity)
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableDaily)
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableAnnual)
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableSixMonthly)
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableMonthly)
        Me.grpInterestPayable.Controls.Add(Me.optIntPayableQuarterly)
        Me.grpInterestPayable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grpInterestPayable.Location = New System.Drawing.Point(14, 6)
        Me.grpInterestPayable.Name = "grpInterestPayable"
        Me.grpInterestPayable.Size = New System.Drawing.Size(499, 48)
        Me.grpInterestPayable.TabIndex = 63
        Me.grpInterestPayable.TabStop = false
        Me.grpInterestPayable.Text = "* Interest Payable"
        '
        'optIntPayableOnMaturity
        '
        Me.optIntPayableOnMaturity.AutoSize = true
        Me.optIntPayableOnMaturity.Checked = true
        Me.optIntPayableOnMaturity.Location = New System.Drawing.Point(400, 19)
        Me.optIntPayableOnMaturity.Name = "optIntPayableOnMaturity"
        Me.optIntPayableOnMaturity.Size = New System.Drawing.Size(90, 17)
        Me.optIntPayableOnMaturity.TabIndex = 5
        Me.optIntPayableOnMaturity.TabStop = true
        Me.optIntPayableOnMaturity.Text = "On Maturity"
        Me.optIntPayableOnMaturity.UseVisualStyleBackColor = true
        '
        'optIntPayableDaily
        '
        Me.optIntPayableDaily.AutoSize = true
        Me.optIntPayableDaily.Location = New System.Drawing.Point(538, 25)
        Me.optIntPayableDaily.Name = "optIntPayableDaily"
        Me.optIntPayableDaily.Size = New System.Drawing.Size(53, 17)
        Me.optIntPayableDaily.TabIndex = 4
        Me.optIntPayableDaily.Text = "Daily"
        Me.optIntPayableDaily.UseVisualStyleBackColor = true
        Me.optIntPayableDaily.Visible = false
        '
        'optIntPayableAnnual
        '
        Me.optIntPayableAnnual.AutoSize = true
        Me.optIntPayableAnnual.Location = New System.Drawing.Point(308, 19)
        Me.optIntPayableAnnual.Name = "optIntPayableAnnual"
        Me.optIntPayableAnnual.Size = New System.Drawing.Size(64, 17)
        Me.optIntPayableAnnual.TabIndex = 3
        Me.optIntPayableAnnual.Text = "Annual"
        Me.optIntPayableAnnual.UseVisualStyleBackColor = true
        '
        'optIntPayableSixMonthly
        '
        Me.optIntPayableSixMonthly.AutoSize = true
        Me.optIntPayableSixMonthly.Location = New System.Drawing.Point(198, 19)
        Me.optIntPayableSixMonthly.Name = "optIntPayableSixMonthly"
        Me.optIntPayableSixMonthly.Size = New System.Drawing.Size(90, 17)
        Me.optIntPayableSixMonthly.TabIndex = 2
        Me.optIntPayableSixMonthly.Text = "Six Monthly"
        Me.optIntPayableSixMonthly.UseVisualStyleBackColor = true
        '
        'optIntPayableMonthly
        '
        Me.optIntPayableMonthly.AutoSize = true
        Me.optIntPayableMonthly.Location = New System.Drawing.Point(6, 19)
        Me.optIntPayableMonthly.Name = "optIntPayableMonthly"
        Me.optIntPayableMonthly.Size = New System.Drawing.Size(69, 17)
        Me.optIntPayableMonthly.TabIndex = 0
        Me.optIntPayableMonthly.Text = "Monthly"
        Me.optIntPayableMonthly.UseVisualStyleBackColor = true
        '
        'optIntPayableQuarterly
        '
        Me.optIntPayableQuarterly.AutoSize = true
        Me.optIntPayableQuarterly.Location = New System.Drawing.Point(104, 19)
        Me.optIntPayableQuarterly.Name = "optIntPayableQuarterly"
        Me.optIntPayableQuarterly.Size = New System.Drawing.Size(80, 17)
        Me.optIntPayableQuarterly.TabIndex = 1
        Me.optIntPayableQuarterly.Text = "Quarterly "
        Me.optIntPayableQuarterly.UseVisualStyleBackColor = true
        '
        'tabCalcIntDetails
        '
        Me.tabCalcIntDetails.Controls.Add(Me.grdReport)
        Me.tabCalcIntDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabCalcIntDetails.Name = "tabCalcIntDetails"
        Me.tabCalcIntDetails.Size = New System.Drawing.Size(653, 398)
        Me.tabCalcIntDetails.TabIndex = 4
        Me.tabCalcIntDetails.Text = "Calculated Interest Details"
        Me.tabCalcIntDetails.UseVisualStyleBackColor = true
        '
        'grdReport
        '
        Me.grdReport.AllowUserToAddRows = false
        Me.grdReport.AllowUserToDeleteRows = false
        Me.grdReport.AllowUserToOrderColumns = true
        Me.grdReport.AllowUserToResizeRows = false
        Me.grdReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdReport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdReport.Location = New System.Drawing.Point(3, 3)
        Me.grdReport.Name = "grdReport"
        Me.grdReport.ReadOnly = true
        Me.grdReport.Size = New System.Drawing.Size(639, 392)
        Me.grdReport.TabIndex = 7
        '
        'tabMaturity
        '
        Me.tabMaturity.BackColor = System.Drawing.Color.Transparent
        Me.tabMaturity.Controls.Add(Me.grpClosure)
        Me.tabMaturity.Controls.Add(Me.chkCloseFD)
        Me.tabMaturity.Location = New System.Drawing.Point(4, 22)
        Me.tabMaturity.Name = "tabMaturity"
        Me.tabMaturity.Size = New System.Drawing.Size(653, 398)
        Me.tabMaturity.TabIndex = 2
        Me.tabMaturity.Text = "Maturity/Renewal Details"
        Me.tabMaturity.UseVisualStyleBackColor = true
        '
        'grpClosure
        '
        Me.grpClosure.Controls.Add(Me.dtPrematureFD)
        Me.grpClosure.Controls.Add(Me.Label27)
        Me.grpClosure.Controls.Add(Me.txtPrematureAmountRcvd)
        Me.grpClosure.Controls.Add(Me.lblPrematureWithdrawDate)
        Me.grpClosure.Controls.Add(Me.optPrematureFD)
        Me.grpClosure.Controls.Add(Me.lblRenewalAmount)
        Me.grpClosure.Controls.Add(Me.optCloseFD)
        Me.grpClosure.Controls.Add(Me.txtRenewalAmount)
        Me.grpClosure.Controls.Add(Me.optRenewFD)
        Me.grpClosure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grpClosure.Location = New System.Drawing.Point(21, 70)
        Me.grpClosure.Name = "grpClosure"
        Me.grpClosure.Size = New System.Drawing.Size(569, 163)
        Me.grpClosure.TabIndex = 65
        Me.grpClosure.TabStop = false
        Me.grpClosure.Text = "Closure/Renewal Details"
        '
        'dtPrematureFD
        '
        Me.dtPrematureFD.Checked = false
        Me.dtPrematureFD.CustomFormat = "dd-MMM-yyyy"
        Me.dtPrematureFD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtPrematureFD.Location = New System.Drawing.Point(443, 95)
        Me.dtPrematureFD.Name = "dtPrematureFD"
        Me.dtPrematureFD.Size = New System.Drawing.Size(110, 20)
        Me.dtPrematureFD.TabIndex = 4
        Me.dtPrematureFD.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'Label27
        '
        Me.Label27.AutoSize = true
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label27.Location = New System.Drawing.Point(266, 132)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(155, 13)
        Me.Label27.TabIndex = 65
        Me.Label27.Text = "Premature  Amount Recvd"
        '
        'txtPrematureAmountRcvd
        '
        Me.txtPrematureAmountRcvd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPrematureAmountRcvd.Location = New System.Drawing.Point(443, 129)
        Me.txtPrematureAmountRcvd.Name = "txtPrematureAmountRcvd"
        Me.txtPrematureAmountRcvd.Size = New System.Drawing.Size(89, 20)
        Me.txtPrematureAmountRcvd.TabIndex = 5
        '
        'lblPrematureWithdrawDate
        '
        Me.lblPrematureWithdrawDate.AutoSize = true
        Me.lblPrematureWithdrawDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPrematureWithdrawDate.Location = New System.Drawing.Point(246, 97)
        Me.lblPrematureWithdrawDate.Name = "lblPrematureWithdrawDate"
        Me.lblPrematureWithdrawDate.Size = New System.Drawing.Size(159, 13)
        Me.lblPrematureWithdrawDate.TabIndex = 64
        Me.lblPrematureWithdrawDate.Text = "Premature Withdrawl  Date"
        '
        'optPrematureFD
        '
        Me.optPrematureFD.AutoSize = true
        Me.optPrematureFD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optPrematureFD.Location = New System.Drawing.Point(5, 95)
        Me.optPrematureFD.Name = "optPrematureFD"
        Me.optPrematureFD.Size = New System.Drawing.Size(142, 17)
        Me.optPrematureFD.TabIndex = 3
        Me.optPrematureFD.Text = "Premature Withdrawl"
        Me.optPrematureFD.UseVisualStyleBackColor = true
        '
        'lblRenewalAmount
        '
        Me.lblRenewalAmount.AutoSize = true
        Me.lblRenewalAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRenewalAmount.Location = New System.Drawing.Point(284, 58)
        Me.lblRenewalAmount.Name = "lblRenewalAmount"
        Me.lblRenewalAmount.Size = New System.Drawing.Size(102, 13)
        Me.lblRenewalAmount.TabIndex = 60
        Me.lblRenewalAmount.Text = "Renewal Amount"
        Me.lblRenewalAmount.Visible = false
        '
        'optCloseFD
        '
        Me.optCloseFD.AutoSize = true
        Me.optCloseFD.Checked = true
        Me.optCloseFD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optCloseFD.Location = New System.Drawing.Point(6, 22)
        Me.optCloseFD.Name = "optCloseFD"
        Me.optCloseFD.Size = New System.Drawing.Size(137, 17)
        Me.optCloseFD.TabIndex = 0
        Me.optCloseFD.TabStop = true
        Me.optCloseFD.Text = "Close Fixed Deposit"
        Me.optCloseFD.UseVisualStyleBackColor = true
        '
        'txtRenewalAmount
        '
        Me.txtRenewalAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRenewalAmount.Location = New System.Drawing.Point(443, 55)
        Me.txtRenewalAmount.Name = "txtRenewalAmount"
        Me.txtRenewalAmount.Size = New System.Drawing.Size(89, 20)
        Me.txtRenewalAmount.TabIndex = 2
        Me.txtRenewalAmount.Visible = false
        '
        'optRenewFD
        '
        Me.optRenewFD.AutoSize = true
        Me.optRenewFD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optRenewFD.Location = New System.Drawing.Point(6, 58)
        Me.optRenewFD.Name = "optRenewFD"
        Me.optRenewFD.Size = New System.Drawing.Size(145, 17)
        Me.optRenewFD.TabIndex = 1
        Me.optRenewFD.Text = "Renew Fixed Deposit"
        Me.optRenewFD.UseVisualStyleBackColor = true
        '
        'chkCloseFD
        '
        Me.chkCloseFD.AutoSize = true
        Me.chkCloseFD.Enabled = false
        Me.chkCloseFD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkCloseFD.Location = New System.Drawing.Point(21, 36)
        Me.chkCloseFD.Name = "chkCloseFD"
        Me.chkCloseFD.Size = New System.Drawing.Size(308, 17)
        Me.chkCloseFD.TabIndex = 0
        Me.chkCloseFD.Text = "Close /Renew/Premature Withdrawl Fixed deposit"
        Me.chkCloseFD.UseVisualStyleBackColor = true
        '
        'tabOther
        '
        Me.tabOther.BackColor = System.Drawing.Color.Transparent
        Me.tabOther.Controls.Add(Me.cmdFdImage)
        Me.tabOther.Controls.Add(Me.lblFdImage)
        Me.tabOther.Controls.Add(Me.txtRemarks)
        Me.tabOther.Controls.Add(Me.Label22)
        Me.tabOther.Controls.Add(Me.txtWitness)
        Me.tabOther.Controls.Add(Me.Label17)
        Me.tabOther.Controls.Add(Me.txtGuardian)
        Me.tabOther.Controls.Add(Me.Label16)
        Me.tabOther.Controls.Add(Me.txtNominee)
        Me.tabOther.Controls.Add(Me.Label15)
        Me.tabOther.Location = New System.Drawing.Point(4, 22)
        Me.tabOther.Name = "tabOther"
        Me.tabOther.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOther.Size = New System.Drawing.Size(653, 398)
        Me.tabOther.TabIndex = 3
        Me.tabOther.Text = "Nominee /Guardian / Other Details"
        Me.tabOther.UseVisualStyleBackColor = true
        '
        'cmdFdImage
        '
        Me.cmdFdImage.Location = New System.Drawing.Point(122, 267)
        Me.cmdFdImage.Name = "cmdFdImage"
        Me.cmdFdImage.Size = New System.Drawing.Size(32, 23)
        Me.cmdFdImage.TabIndex = 4
        Me.cmdFdImage.Text = "..."
        Me.cmdFdImage.UseVisualStyleBackColor = true
        Me.cmdFdImage.Visible = false
        '
        'lblFdImage
        '
        Me.lblFdImage.AutoSize = true
        Me.lblFdImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFdImage.Location = New System.Drawing.Point(20, 267)
        Me.lblFdImage.Name = "lblFdImage"
        Me.lblFdImage.Size = New System.Drawing.Size(58, 13)
        Me.lblFdImage.TabIndex = 38
        Me.lblFdImage.Text = "Show FD"
        Me.lblFdImage.Visible = false
        '
        'txtRemarks
        '
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(122, 145)
        Me.txtRemarks.Multiline = true
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(381, 104)
        Me.txtRemarks.TabIndex = 3
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label22.Location = New System.Drawing.Point(19, 145)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 13)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "Remarks"
        '
        'txtWitness
        '
        Me.txtWitness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtWitness.Location = New System.Drawing.Point(122, 103)
        Me.txtWitness.Name = "txtWitness"
        Me.txtWitness.Size = New System.Drawing.Size(381, 20)
        Me.txtWitness.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = true
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label17.Location = New System.Drawing.Point(19, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(52, 13)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Witness"
        '
        'txtGuardian
        '
        Me.txtGuardian.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtGuardian.Location = New System.Drawing.Point(122, 61)
        Me.txtGuardian.Name = "txtGuardian"
        Me.txtGuardian.Size = New System.Drawing.Size(381, 20)
        Me.txtGuardian.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = true
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label16.Location = New System.Drawing.Point(19, 61)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Guardian"
        '
        'txtNominee
        '
        Me.txtNominee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtNominee.Location = New System.Drawing.Point(122, 22)
        Me.txtNominee.Name = "txtNominee"
        Me.txtNominee.Size = New System.Drawing.Size(381, 20)
        Me.txtNominee.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = true
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label15.Location = New System.Drawing.Point(19, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Nominee"
        '
        'txtOurFdNo
        '
        Me.txtOurFdNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtOurFdNo.Location = New System.Drawing.Point(108, 35)
        Me.txtOurFdNo.Name = "txtOurFdNo"
        Me.txtOurFdNo.Size = New System.Drawing.Size(149, 20)
        Me.txtOurFdNo.TabIndex = 0
        '
        'lblOurFDNo
        '
        Me.lblOurFDNo.AutoSize = true
        Me.lblOurFDNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblOurFDNo.Location = New System.Drawing.Point(10, 38)
        Me.lblOurFDNo.Name = "lblOurFDNo"
        Me.lblOurFDNo.Size = New System.Drawing.Size(72, 13)
        Me.lblOurFDNo.TabIndex = 70
        Me.lblOurFDNo.Text = "*Our FD No"
        '
        'cmbOurFDNo
        '
        Me.cmbOurFDNo.DropDownWidth = 110
        Me.cmbOurFDNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmbOurFDNo.FormattingEnabled = true
        Me.cmbOurFDNo.Location = New System.Drawing.Point(108, 34)
        Me.cmbOurFDNo.Name = "cmbOurFDNo"
        Me.cmbOurFDNo.Size = New System.Drawing.Size(175, 21)
        Me.cmbOurFDNo.TabIndex = 0
        Me.cmbOurFDNo.Visible = false
        '
        'txtFdStatus
        '
        Me.txtFdStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtFdStatus.Location = New System.Drawing.Point(497, 764)
        Me.txtFdStatus.MaxLength = 4
        Me.txtFdStatus.Name = "txtFdStatus"
        Me.txtFdStatus.Size = New System.Drawing.Size(89, 20)
        Me.txtFdStatus.TabIndex = 71
        Me.txtFdStatus.Visible = false
        '
        'txtSearchFDNo
        '
        Me.txtSearchFDNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtSearchFDNo.Location = New System.Drawing.Point(305, 642)
        Me.txtSearchFDNo.Name = "txtSearchFDNo"
        Me.txtSearchFDNo.Size = New System.Drawing.Size(131, 20)
        Me.txtSearchFDNo.TabIndex = 72
        Me.txtSearchFDNo.Visible = false
        '
        'lblSearchFDR
        '
        Me.lblSearchFDR.AutoSize = true
        Me.lblSearchFDR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSearchFDR.Location = New System.Drawing.Point(168, 643)
        Me.lblSearchFDR.Name = "lblSearchFDR"
        Me.lblSearchFDR.Size = New System.Drawing.Size(107, 13)
        Me.lblSearchFDR.TabIndex = 73
        Me.lblSearchFDR.Text = "Goto Our FDR No"
        Me.lblSearchFDR.Visible = false
        '
        'chkSearchCompanyFD
        '
        Me.chkSearchCompanyFD.AutoSize = true
        Me.chkSearchCompanyFD.Location = New System.Drawing.Point(17, 642)
        Me.chkSearchCompanyFD.Name = "chkSearchCompanyFD"
        Me.chkSearchCompanyFD.Size = New System.Drawing.Size(141, 17)
        Me.chkSearchCompanyFD.TabIndex = 78
        Me.chkSearchCompanyFD.Text = "Search Company FD No"
        Me.chkSearchCompanyFD.UseVisualStyleBackColor = true
        Me.chkSearchCompanyFD.Visible = false
        '
        'btnShowData
        '
        Me.btnShowData.Location = New System.Drawing.Point(442, 642)
        Me.btnShowData.Name = "btnShowData"
        Me.btnShowData.Size = New System.Drawing.Size(75, 23)
        Me.btnShowData.TabIndex = 77
        Me.btnShowData.Text = "Show Data"
        Me.btnShowData.UseVisualStyleBackColor = true
        Me.btnShowData.Visible = false
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmFixedDeposit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 694)
        Me.Controls.Add(Me.chkSearchCompanyFD)
        Me.Controls.Add(Me.btnShowData)
        Me.Controls.Add(Me.txtSearchFDNo)
        Me.Controls.Add(Me.lblSearchFDR)
        Me.Controls.Add(Me.txtFdStatus)
        Me.Controls.Add(Me.cmbOurFDNo)
        Me.Controls.Add(Me.txtOurFdNo)
        Me.Controls.Add(Me.lblOurFDNo)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlFDBasicInfo)
        Me.Controls.Add(Me.oMenu)
        Me.Controls.Add(Me.txtFDReceiptNo)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblFDReeciptNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmFixedDeposit"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fixed Deposit"
        Me.oMenu.ResumeLayout(false)
        Me.oMenu.PerformLayout
        Me.pnlFDBasicInfo.ResumeLayout(false)
        Me.pnlFDBasicInfo.PerformLayout
        Me.TabControl1.ResumeLayout(false)
        Me.tabPerosnalDetails.ResumeLayout(false)
        Me.pnlPersonalDetails.ResumeLayout(false)
        Me.pnlPersonalDetails.PerformLayout
        Me.GroupBox6.ResumeLayout(false)
        Me.GroupBox6.PerformLayout
        Me.GroupBox5.ResumeLayout(false)
        Me.GroupBox5.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.tabInterest.ResumeLayout(false)
        Me.GroupBox8.ResumeLayout(false)
        Me.GroupBox8.PerformLayout
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.grpCompounding.ResumeLayout(false)
        Me.grpCompounding.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.grpInterestPayable.ResumeLayout(false)
        Me.grpInterestPayable.PerformLayout
        Me.tabCalcIntDetails.ResumeLayout(false)
        CType(Me.grdReport,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabMaturity.ResumeLayout(false)
        Me.tabMaturity.PerformLayout
        Me.grpClosure.ResumeLayout(false)
        Me.grpClosure.PerformLayout
        Me.tabOther.ResumeLayout(false)
        Me.tabOther.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class
