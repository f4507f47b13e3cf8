<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptInterest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRptInterest))
        Me.dtFromDate = New System.Windows.Forms.DateTimePicker
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtToDate = New System.Windows.Forms.DateTimePicker
        Me.pnlCompany = New System.Windows.Forms.Panel
        Me.lstCompanies = New System.Windows.Forms.CheckedListBox
        Me.optAnyCompany = New System.Windows.Forms.RadioButton
        Me.optSelectedCompanies = New System.Windows.Forms.RadioButton
        Me.pnlDepositor = New System.Windows.Forms.Panel
        Me.lstDepositors = New System.Windows.Forms.CheckedListBox
        Me.optAnyDepositor = New System.Windows.Forms.RadioButton
        Me.optSelectedDepositors = New System.Windows.Forms.RadioButton
        Me.pnlBank = New System.Windows.Forms.Panel
        Me.lstBanks = New System.Windows.Forms.CheckedListBox
        Me.optInterestInAnyBank = New System.Windows.Forms.RadioButton
        Me.optInterestInSelectedBanks = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnShowData = New System.Windows.Forms.Button
        Me.btnExportData = New System.Windows.Forms.Button
        Me.grpInterestBy = New System.Windows.Forms.GroupBox
        Me.optGroupNone = New System.Windows.Forms.RadioButton
        Me.optGroupDaily = New System.Windows.Forms.RadioButton
        Me.optGroupAnnually = New System.Windows.Forms.RadioButton
        Me.optGrpMonthly = New System.Windows.Forms.RadioButton
        Me.optGroupQuarterly = New System.Windows.Forms.RadioButton
        Me.chkGroupCompany = New System.Windows.Forms.CheckBox
        Me.chkGroupDepositor = New System.Windows.Forms.CheckBox
        Me.chkGroupBank = New System.Windows.Forms.CheckBox
        Me.grpData = New System.Windows.Forms.GroupBox
        Me.grdReport = New System.Windows.Forms.DataGridView
        Me.grpDate = New System.Windows.Forms.GroupBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdShowChart = New System.Windows.Forms.Button
        Me.pnlCompany.SuspendLayout()
        Me.pnlDepositor.SuspendLayout()
        Me.pnlBank.SuspendLayout()
        Me.grpInterestBy.SuspendLayout()
        Me.grpData.SuspendLayout()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtFromDate
        '
        Me.dtFromDate.Checked = False
        Me.dtFromDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFromDate.Location = New System.Drawing.Point(88, 15)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.ShowCheckBox = True
        Me.dtFromDate.Size = New System.Drawing.Size(110, 20)
        Me.dtFromDate.TabIndex = 0
        Me.dtFromDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'lblFromDate
        '
        Me.lblFromDate.AutoSize = True
        Me.lblFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.Location = New System.Drawing.Point(17, 16)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(65, 13)
        Me.lblFromDate.TabIndex = 65
        Me.lblFromDate.Text = "From Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(254, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "To Date"
        '
        'dtToDate
        '
        Me.dtToDate.Checked = False
        Me.dtToDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtToDate.Location = New System.Drawing.Point(332, 12)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.ShowCheckBox = True
        Me.dtToDate.Size = New System.Drawing.Size(110, 20)
        Me.dtToDate.TabIndex = 1
        Me.dtToDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'pnlCompany
        '
        Me.pnlCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompany.Controls.Add(Me.lstCompanies)
        Me.pnlCompany.Controls.Add(Me.optAnyCompany)
        Me.pnlCompany.Controls.Add(Me.optSelectedCompanies)
        Me.pnlCompany.Location = New System.Drawing.Point(341, 70)
        Me.pnlCompany.Name = "pnlCompany"
        Me.pnlCompany.Size = New System.Drawing.Size(320, 221)
        Me.pnlCompany.TabIndex = 68
        '
        'lstCompanies
        '
        Me.lstCompanies.CheckOnClick = True
        Me.lstCompanies.FormattingEnabled = True
        Me.lstCompanies.Location = New System.Drawing.Point(13, 39)
        Me.lstCompanies.Name = "lstCompanies"
        Me.lstCompanies.Size = New System.Drawing.Size(293, 169)
        Me.lstCompanies.TabIndex = 2
        '
        'optAnyCompany
        '
        Me.optAnyCompany.AutoSize = True
        Me.optAnyCompany.Checked = True
        Me.optAnyCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAnyCompany.Location = New System.Drawing.Point(13, 3)
        Me.optAnyCompany.Name = "optAnyCompany"
        Me.optAnyCompany.Size = New System.Drawing.Size(101, 17)
        Me.optAnyCompany.TabIndex = 0
        Me.optAnyCompany.TabStop = True
        Me.optAnyCompany.Text = "Any Company"
        Me.optAnyCompany.UseVisualStyleBackColor = True
        '
        'optSelectedCompanies
        '
        Me.optSelectedCompanies.AutoSize = True
        Me.optSelectedCompanies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSelectedCompanies.Location = New System.Drawing.Point(139, 3)
        Me.optSelectedCompanies.Name = "optSelectedCompanies"
        Me.optSelectedCompanies.Size = New System.Drawing.Size(140, 17)
        Me.optSelectedCompanies.TabIndex = 1
        Me.optSelectedCompanies.Text = "Selected Companies"
        Me.optSelectedCompanies.UseVisualStyleBackColor = True
        '
        'pnlDepositor
        '
        Me.pnlDepositor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDepositor.Controls.Add(Me.lstDepositors)
        Me.pnlDepositor.Controls.Add(Me.optAnyDepositor)
        Me.pnlDepositor.Controls.Add(Me.optSelectedDepositors)
        Me.pnlDepositor.Location = New System.Drawing.Point(15, 70)
        Me.pnlDepositor.Name = "pnlDepositor"
        Me.pnlDepositor.Size = New System.Drawing.Size(320, 221)
        Me.pnlDepositor.TabIndex = 69
        '
        'lstDepositors
        '
        Me.lstDepositors.CheckOnClick = True
        Me.lstDepositors.FormattingEnabled = True
        Me.lstDepositors.Location = New System.Drawing.Point(13, 39)
        Me.lstDepositors.Name = "lstDepositors"
        Me.lstDepositors.Size = New System.Drawing.Size(293, 169)
        Me.lstDepositors.TabIndex = 2
        '
        'optAnyDepositor
        '
        Me.optAnyDepositor.AutoSize = True
        Me.optAnyDepositor.Checked = True
        Me.optAnyDepositor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAnyDepositor.Location = New System.Drawing.Point(13, 3)
        Me.optAnyDepositor.Name = "optAnyDepositor"
        Me.optAnyDepositor.Size = New System.Drawing.Size(104, 17)
        Me.optAnyDepositor.TabIndex = 0
        Me.optAnyDepositor.TabStop = True
        Me.optAnyDepositor.Text = "Any Depositor"
        Me.optAnyDepositor.UseVisualStyleBackColor = True
        '
        'optSelectedDepositors
        '
        Me.optSelectedDepositors.AutoSize = True
        Me.optSelectedDepositors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSelectedDepositors.Location = New System.Drawing.Point(139, 3)
        Me.optSelectedDepositors.Name = "optSelectedDepositors"
        Me.optSelectedDepositors.Size = New System.Drawing.Size(167, 17)
        Me.optSelectedDepositors.TabIndex = 1
        Me.optSelectedDepositors.Text = "Selected First Depositors"
        Me.optSelectedDepositors.UseVisualStyleBackColor = True
        '
        'pnlBank
        '
        Me.pnlBank.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBank.Controls.Add(Me.lstBanks)
        Me.pnlBank.Controls.Add(Me.optInterestInAnyBank)
        Me.pnlBank.Controls.Add(Me.optInterestInSelectedBanks)
        Me.pnlBank.Location = New System.Drawing.Point(676, 70)
        Me.pnlBank.Name = "pnlBank"
        Me.pnlBank.Size = New System.Drawing.Size(330, 221)
        Me.pnlBank.TabIndex = 70
        '
        'lstBanks
        '
        Me.lstBanks.CheckOnClick = True
        Me.lstBanks.FormattingEnabled = True
        Me.lstBanks.Location = New System.Drawing.Point(13, 39)
        Me.lstBanks.Name = "lstBanks"
        Me.lstBanks.Size = New System.Drawing.Size(293, 169)
        Me.lstBanks.TabIndex = 2
        '
        'optInterestInAnyBank
        '
        Me.optInterestInAnyBank.AutoSize = True
        Me.optInterestInAnyBank.Checked = True
        Me.optInterestInAnyBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInterestInAnyBank.Location = New System.Drawing.Point(3, 3)
        Me.optInterestInAnyBank.Name = "optInterestInAnyBank"
        Me.optInterestInAnyBank.Size = New System.Drawing.Size(140, 17)
        Me.optInterestInAnyBank.TabIndex = 0
        Me.optInterestInAnyBank.TabStop = True
        Me.optInterestInAnyBank.Text = "Interest in Any Bank"
        Me.optInterestInAnyBank.UseVisualStyleBackColor = True
        '
        'optInterestInSelectedBanks
        '
        Me.optInterestInSelectedBanks.AutoSize = True
        Me.optInterestInSelectedBanks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInterestInSelectedBanks.Location = New System.Drawing.Point(149, 3)
        Me.optInterestInSelectedBanks.Name = "optInterestInSelectedBanks"
        Me.optInterestInSelectedBanks.Size = New System.Drawing.Size(175, 17)
        Me.optInterestInSelectedBanks.TabIndex = 1
        Me.optInterestInSelectedBanks.Text = "Interest in Selected Banks"
        Me.optInterestInSelectedBanks.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(959, 628)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 4
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnShowData
        '
        Me.btnShowData.Location = New System.Drawing.Point(766, 309)
        Me.btnShowData.Name = "btnShowData"
        Me.btnShowData.Size = New System.Drawing.Size(75, 23)
        Me.btnShowData.TabIndex = 0
        Me.btnShowData.Text = "Show Data"
        Me.btnShowData.UseVisualStyleBackColor = True
        '
        'btnExportData
        '
        Me.btnExportData.Location = New System.Drawing.Point(847, 309)
        Me.btnExportData.Name = "btnExportData"
        Me.btnExportData.Size = New System.Drawing.Size(136, 23)
        Me.btnExportData.TabIndex = 1
        Me.btnExportData.Text = "Export To Excel"
        Me.btnExportData.UseVisualStyleBackColor = True
        '
        'grpInterestBy
        '
        Me.grpInterestBy.Controls.Add(Me.optGroupNone)
        Me.grpInterestBy.Controls.Add(Me.optGroupDaily)
        Me.grpInterestBy.Controls.Add(Me.optGroupAnnually)
        Me.grpInterestBy.Controls.Add(Me.optGrpMonthly)
        Me.grpInterestBy.Controls.Add(Me.optGroupQuarterly)
        Me.grpInterestBy.Location = New System.Drawing.Point(15, 297)
        Me.grpInterestBy.Name = "grpInterestBy"
        Me.grpInterestBy.Size = New System.Drawing.Size(359, 41)
        Me.grpInterestBy.TabIndex = 79
        Me.grpInterestBy.TabStop = False
        Me.grpInterestBy.Text = "Interest group by"
        '
        'optGroupNone
        '
        Me.optGroupNone.AutoSize = True
        Me.optGroupNone.Checked = True
        Me.optGroupNone.Location = New System.Drawing.Point(299, 15)
        Me.optGroupNone.Name = "optGroupNone"
        Me.optGroupNone.Size = New System.Drawing.Size(51, 17)
        Me.optGroupNone.TabIndex = 4
        Me.optGroupNone.TabStop = True
        Me.optGroupNone.Text = "None"
        Me.optGroupNone.UseVisualStyleBackColor = True
        '
        'optGroupDaily
        '
        Me.optGroupDaily.AutoSize = True
        Me.optGroupDaily.Location = New System.Drawing.Point(245, 16)
        Me.optGroupDaily.Name = "optGroupDaily"
        Me.optGroupDaily.Size = New System.Drawing.Size(48, 17)
        Me.optGroupDaily.TabIndex = 3
        Me.optGroupDaily.Text = "Daily"
        Me.optGroupDaily.UseVisualStyleBackColor = True
        '
        'optGroupAnnually
        '
        Me.optGroupAnnually.AutoSize = True
        Me.optGroupAnnually.Location = New System.Drawing.Point(170, 16)
        Me.optGroupAnnually.Name = "optGroupAnnually"
        Me.optGroupAnnually.Size = New System.Drawing.Size(58, 17)
        Me.optGroupAnnually.TabIndex = 2
        Me.optGroupAnnually.Text = "Annual"
        Me.optGroupAnnually.UseVisualStyleBackColor = True
        '
        'optGrpMonthly
        '
        Me.optGrpMonthly.AutoSize = True
        Me.optGrpMonthly.Location = New System.Drawing.Point(16, 18)
        Me.optGrpMonthly.Name = "optGrpMonthly"
        Me.optGrpMonthly.Size = New System.Drawing.Size(62, 17)
        Me.optGrpMonthly.TabIndex = 0
        Me.optGrpMonthly.Text = "Monthly"
        Me.optGrpMonthly.UseVisualStyleBackColor = True
        '
        'optGroupQuarterly
        '
        Me.optGroupQuarterly.AutoSize = True
        Me.optGroupQuarterly.Location = New System.Drawing.Point(94, 15)
        Me.optGroupQuarterly.Name = "optGroupQuarterly"
        Me.optGroupQuarterly.Size = New System.Drawing.Size(70, 17)
        Me.optGroupQuarterly.TabIndex = 1
        Me.optGroupQuarterly.Text = "Quarterly "
        Me.optGroupQuarterly.UseVisualStyleBackColor = True
        '
        'chkGroupCompany
        '
        Me.chkGroupCompany.AutoSize = True
        Me.chkGroupCompany.Location = New System.Drawing.Point(6, 15)
        Me.chkGroupCompany.Name = "chkGroupCompany"
        Me.chkGroupCompany.Size = New System.Drawing.Size(73, 17)
        Me.chkGroupCompany.TabIndex = 0
        Me.chkGroupCompany.Text = " Company"
        Me.chkGroupCompany.UseVisualStyleBackColor = True
        '
        'chkGroupDepositor
        '
        Me.chkGroupDepositor.AutoSize = True
        Me.chkGroupDepositor.Location = New System.Drawing.Point(119, 15)
        Me.chkGroupDepositor.Name = "chkGroupDepositor"
        Me.chkGroupDepositor.Size = New System.Drawing.Size(71, 17)
        Me.chkGroupDepositor.TabIndex = 1
        Me.chkGroupDepositor.Text = "Depositor"
        Me.chkGroupDepositor.UseVisualStyleBackColor = True
        '
        'chkGroupBank
        '
        Me.chkGroupBank.AutoSize = True
        Me.chkGroupBank.Location = New System.Drawing.Point(229, 15)
        Me.chkGroupBank.Name = "chkGroupBank"
        Me.chkGroupBank.Size = New System.Drawing.Size(51, 17)
        Me.chkGroupBank.TabIndex = 2
        Me.chkGroupBank.Text = "Bank"
        Me.chkGroupBank.UseVisualStyleBackColor = True
        '
        'grpData
        '
        Me.grpData.Controls.Add(Me.chkGroupCompany)
        Me.grpData.Controls.Add(Me.chkGroupBank)
        Me.grpData.Controls.Add(Me.chkGroupDepositor)
        Me.grpData.Location = New System.Drawing.Point(381, 297)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(325, 41)
        Me.grpData.TabIndex = 82
        Me.grpData.TabStop = False
        Me.grpData.Text = "Group Data by"
        '
        'grdReport
        '
        Me.grdReport.AllowUserToAddRows = False
        Me.grdReport.AllowUserToDeleteRows = False
        Me.grdReport.AllowUserToOrderColumns = True
        Me.grdReport.AllowUserToResizeRows = False
        Me.grdReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdReport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdReport.Location = New System.Drawing.Point(15, 345)
        Me.grdReport.MultiSelect = False
        Me.grdReport.Name = "grdReport"
        Me.grdReport.Size = New System.Drawing.Size(981, 277)
        Me.grdReport.TabIndex = 2
        '
        'grpDate
        '
        Me.grpDate.Controls.Add(Me.lblFromDate)
        Me.grpDate.Controls.Add(Me.dtFromDate)
        Me.grpDate.Controls.Add(Me.Label1)
        Me.grpDate.Controls.Add(Me.dtToDate)
        Me.grpDate.Location = New System.Drawing.Point(264, 12)
        Me.grpDate.Name = "grpDate"
        Me.grpDate.Size = New System.Drawing.Size(491, 41)
        Me.grpDate.TabIndex = 83
        Me.grpDate.TabStop = False
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(911, 628)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(42, 42)
        Me.btnSave.TabIndex = 3
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(12, 628)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(290, 13)
        Me.lblStatus.TabIndex = 85
        Me.lblStatus.Text = "D-Deposit W- Withdraw I - Interest  O-Op Balance"
        Me.lblStatus.Visible = False
        '
        'cmdShowChart
        '
        Me.cmdShowChart.Location = New System.Drawing.Point(464, 628)
        Me.cmdShowChart.Name = "cmdShowChart"
        Me.cmdShowChart.Size = New System.Drawing.Size(75, 23)
        Me.cmdShowChart.TabIndex = 86
        Me.cmdShowChart.Text = "Show Chart"
        Me.cmdShowChart.UseVisualStyleBackColor = True
        Me.cmdShowChart.Visible = False
        '
        'frmRptInterest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 673)
        Me.Controls.Add(Me.cmdShowChart)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpDate)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.grpInterestBy)
        Me.Controls.Add(Me.btnExportData)
        Me.Controls.Add(Me.btnShowData)
        Me.Controls.Add(Me.grdReport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlBank)
        Me.Controls.Add(Me.pnlDepositor)
        Me.Controls.Add(Me.pnlCompany)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRptInterest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interest Report"
        Me.pnlCompany.ResumeLayout(False)
        Me.pnlCompany.PerformLayout()
        Me.pnlDepositor.ResumeLayout(False)
        Me.pnlDepositor.PerformLayout()
        Me.pnlBank.ResumeLayout(False)
        Me.pnlBank.PerformLayout()
        Me.grpInterestBy.ResumeLayout(False)
        Me.grpInterestBy.PerformLayout()
        Me.grpData.ResumeLayout(False)
        Me.grpData.PerformLayout()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDate.ResumeLayout(False)
        Me.grpDate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnlCompany As System.Windows.Forms.Panel
    Friend WithEvents lstCompanies As System.Windows.Forms.CheckedListBox
    Friend WithEvents optAnyCompany As System.Windows.Forms.RadioButton
    Friend WithEvents optSelectedCompanies As System.Windows.Forms.RadioButton
    Friend WithEvents pnlDepositor As System.Windows.Forms.Panel
    Friend WithEvents lstDepositors As System.Windows.Forms.CheckedListBox
    Friend WithEvents optAnyDepositor As System.Windows.Forms.RadioButton
    Friend WithEvents optSelectedDepositors As System.Windows.Forms.RadioButton
    Friend WithEvents pnlBank As System.Windows.Forms.Panel
    Friend WithEvents lstBanks As System.Windows.Forms.CheckedListBox
    Friend WithEvents optInterestInAnyBank As System.Windows.Forms.RadioButton
    Friend WithEvents optInterestInSelectedBanks As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnShowData As System.Windows.Forms.Button
    Friend WithEvents btnExportData As System.Windows.Forms.Button
    Friend WithEvents grpInterestBy As System.Windows.Forms.GroupBox
    Friend WithEvents optGroupNone As System.Windows.Forms.RadioButton
    Friend WithEvents optGroupDaily As System.Windows.Forms.RadioButton
    Friend WithEvents optGroupAnnually As System.Windows.Forms.RadioButton
    Friend WithEvents optGrpMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents optGroupQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents chkGroupCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupDepositor As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroupBank As System.Windows.Forms.CheckBox
    Friend WithEvents grpData As System.Windows.Forms.GroupBox
    Friend WithEvents grdReport As System.Windows.Forms.DataGridView
    Friend WithEvents grpDate As System.Windows.Forms.GroupBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdShowChart As System.Windows.Forms.Button
End Class
