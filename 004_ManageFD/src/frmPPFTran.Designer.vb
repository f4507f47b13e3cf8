<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPFTran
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPFTran))
        Me.cmbFirstHolder = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.dtTransactionDate = New System.Windows.Forms.DateTimePicker
        Me.txtDepositAmount = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTranDate = New System.Windows.Forms.Label
        Me.optDeposit = New System.Windows.Forms.RadioButton
        Me.optWithdraw = New System.Windows.Forms.RadioButton
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSelectTransaction = New System.Windows.Forms.Button
        Me.oToolStrip = New System.Windows.Forms.ToolStrip
        Me.mnuNew = New System.Windows.Forms.ToolStripButton
        Me.mnuDelete = New System.Windows.Forms.ToolStripButton
        Me.mnuCancel = New System.Windows.Forms.ToolStripButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.oToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbFirstHolder
        '
        Me.cmbFirstHolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstHolder.DropDownWidth = 110
        Me.cmbFirstHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFirstHolder.FormattingEnabled = True
        Me.cmbFirstHolder.Location = New System.Drawing.Point(119, 80)
        Me.cmbFirstHolder.Name = "cmbFirstHolder"
        Me.cmbFirstHolder.Size = New System.Drawing.Size(361, 21)
        Me.cmbFirstHolder.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmbFirstHolder, "Select Depositor")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "Depositor"
        '
        'dtTransactionDate
        '
        Me.dtTransactionDate.Checked = False
        Me.dtTransactionDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtTransactionDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTransactionDate.Location = New System.Drawing.Point(353, 107)
        Me.dtTransactionDate.Name = "dtTransactionDate"
        Me.dtTransactionDate.Size = New System.Drawing.Size(110, 20)
        Me.dtTransactionDate.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.dtTransactionDate, "Enter Date")
        Me.dtTransactionDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'txtDepositAmount
        '
        Me.txtDepositAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDepositAmount.Location = New System.Drawing.Point(118, 108)
        Me.txtDepositAmount.Name = "txtDepositAmount"
        Me.txtDepositAmount.Size = New System.Drawing.Size(89, 20)
        Me.txtDepositAmount.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtDepositAmount, "Enter Amount")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(29, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "Amount"
        '
        'lblTranDate
        '
        Me.lblTranDate.AutoSize = True
        Me.lblTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranDate.Location = New System.Drawing.Point(226, 111)
        Me.lblTranDate.Name = "lblTranDate"
        Me.lblTranDate.Size = New System.Drawing.Size(105, 13)
        Me.lblTranDate.TabIndex = 79
        Me.lblTranDate.Text = "Transaction Date"
        '
        'optDeposit
        '
        Me.optDeposit.AutoSize = True
        Me.optDeposit.Checked = True
        Me.optDeposit.Location = New System.Drawing.Point(119, 57)
        Me.optDeposit.Name = "optDeposit"
        Me.optDeposit.Size = New System.Drawing.Size(61, 17)
        Me.optDeposit.TabIndex = 1
        Me.optDeposit.TabStop = True
        Me.optDeposit.Text = "Deposit"
        Me.optDeposit.UseVisualStyleBackColor = True
        '
        'optWithdraw
        '
        Me.optWithdraw.AutoSize = True
        Me.optWithdraw.Location = New System.Drawing.Point(211, 57)
        Me.optWithdraw.Name = "optWithdraw"
        Me.optWithdraw.Size = New System.Drawing.Size(70, 17)
        Me.optWithdraw.TabIndex = 2
        Me.optWithdraw.Text = "Withdraw"
        Me.optWithdraw.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(374, 134)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(42, 42)
        Me.btnSave.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(432, 134)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnClose, "Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSelectTransaction
        '
        Me.btnSelectTransaction.Image = CType(resources.GetObject("btnSelectTransaction.Image"), System.Drawing.Image)
        Me.btnSelectTransaction.Location = New System.Drawing.Point(118, 28)
        Me.btnSelectTransaction.Name = "btnSelectTransaction"
        Me.btnSelectTransaction.Size = New System.Drawing.Size(31, 27)
        Me.btnSelectTransaction.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnSelectTransaction, "Select PPF Transaction")
        Me.btnSelectTransaction.UseVisualStyleBackColor = True
        '
        'oToolStrip
        '
        Me.oToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuDelete, Me.mnuCancel})
        Me.oToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.oToolStrip.Name = "oToolStrip"
        Me.oToolStrip.Size = New System.Drawing.Size(484, 25)
        Me.oToolStrip.TabIndex = 87
        Me.oToolStrip.TabStop = True
        Me.oToolStrip.Text = "ToolStrip1"
        '
        'mnuNew
        '
        Me.mnuNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuNew.Image = CType(resources.GetObject("mnuNew.Image"), System.Drawing.Image)
        Me.mnuNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(23, 22)
        Me.mnuNew.Text = "New"
        '
        'mnuDelete
        '
        Me.mnuDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuDelete.Image = CType(resources.GetObject("mnuDelete.Image"), System.Drawing.Image)
        Me.mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(23, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'mnuCancel
        '
        Me.mnuCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuCancel.Image = CType(resources.GetObject("mnuCancel.Image"), System.Drawing.Image)
        Me.mnuCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCancel.Name = "mnuCancel"
        Me.mnuCancel.Size = New System.Drawing.Size(23, 22)
        Me.mnuCancel.Text = "ToolStripButton1"
        Me.mnuCancel.ToolTipText = "Cancel"
        '
        'frmPPFTran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 187)
        Me.Controls.Add(Me.oToolStrip)
        Me.Controls.Add(Me.btnSelectTransaction)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.optDeposit)
        Me.Controls.Add(Me.optWithdraw)
        Me.Controls.Add(Me.dtTransactionDate)
        Me.Controls.Add(Me.txtDepositAmount)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblTranDate)
        Me.Controls.Add(Me.cmbFirstHolder)
        Me.Controls.Add(Me.Label7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPPFTran"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Public Provident Fund"
        Me.oToolStrip.ResumeLayout(False)
        Me.oToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbFirstHolder As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtTransactionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDepositAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTranDate As System.Windows.Forms.Label
    Friend WithEvents optDeposit As System.Windows.Forms.RadioButton
    Friend WithEvents optWithdraw As System.Windows.Forms.RadioButton
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSelectTransaction As System.Windows.Forms.Button
    Friend WithEvents oToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
