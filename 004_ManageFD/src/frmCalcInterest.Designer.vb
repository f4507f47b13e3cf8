<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalcInterest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalcInterest))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.dtTransactionDate = New System.Windows.Forms.DateTimePicker()
        Me.lblTranDate = New System.Windows.Forms.Label()
        Me.cmbFirstHolder = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grpReport = New System.Windows.Forms.GroupBox()
        Me.btnExportData = New System.Windows.Forms.Button()
        Me.grdReport = New System.Windows.Forms.DataGridView()
        Me.grpReport.SuspendLayout()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(384, 49)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(42, 42)
        Me.btnSave.TabIndex = 4
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(445, 49)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 5
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'dtTransactionDate
        '
        Me.dtTransactionDate.Checked = False
        Me.dtTransactionDate.CustomFormat = "yyyy"
        Me.dtTransactionDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTransactionDate.Location = New System.Drawing.Point(144, 49)
        Me.dtTransactionDate.Name = "dtTransactionDate"
        Me.dtTransactionDate.Size = New System.Drawing.Size(110, 20)
        Me.dtTransactionDate.TabIndex = 3
        Me.dtTransactionDate.Value = New Date(2011, 2, 25, 0, 0, 0, 0)
        '
        'lblTranDate
        '
        Me.lblTranDate.AutoSize = True
        Me.lblTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranDate.Location = New System.Drawing.Point(32, 53)
        Me.lblTranDate.Name = "lblTranDate"
        Me.lblTranDate.Size = New System.Drawing.Size(91, 13)
        Me.lblTranDate.TabIndex = 2
        Me.lblTranDate.Text = "For FY Ending "
        '
        'cmbFirstHolder
        '
        Me.cmbFirstHolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstHolder.DropDownWidth = 110
        Me.cmbFirstHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFirstHolder.FormattingEnabled = True
        Me.cmbFirstHolder.Location = New System.Drawing.Point(144, 12)
        Me.cmbFirstHolder.Name = "cmbFirstHolder"
        Me.cmbFirstHolder.Size = New System.Drawing.Size(361, 21)
        Me.cmbFirstHolder.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Depositor"
        '
        'grpReport
        '
        Me.grpReport.Controls.Add(Me.btnExportData)
        Me.grpReport.Controls.Add(Me.grdReport)
        Me.grpReport.Location = New System.Drawing.Point(6, 97)
        Me.grpReport.Name = "grpReport"
        Me.grpReport.Size = New System.Drawing.Size(523, 329)
        Me.grpReport.TabIndex = 91
        Me.grpReport.TabStop = False
        '
        'btnExportData
        '
        Me.btnExportData.Location = New System.Drawing.Point(185, 19)
        Me.btnExportData.Name = "btnExportData"
        Me.btnExportData.Size = New System.Drawing.Size(136, 23)
        Me.btnExportData.TabIndex = 96
        Me.btnExportData.Text = "Export To Excel"
        Me.btnExportData.UseVisualStyleBackColor = True
        '
        'grdReport
        '
        Me.grdReport.AllowUserToAddRows = False
        Me.grdReport.AllowUserToDeleteRows = False
        Me.grdReport.AllowUserToOrderColumns = True
        Me.grdReport.AllowUserToResizeRows = False
        Me.grdReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdReport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdReport.Location = New System.Drawing.Point(6, 46)
        Me.grdReport.Name = "grdReport"
        Me.grdReport.ReadOnly = True
        Me.grdReport.Size = New System.Drawing.Size(517, 277)
        Me.grdReport.TabIndex = 95
        '
        'frmCalcInterest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 99)
        Me.Controls.Add(Me.grpReport)
        Me.Controls.Add(Me.cmbFirstHolder)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dtTransactionDate)
        Me.Controls.Add(Me.lblTranDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalcInterest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compute PPF Interest"
        Me.grpReport.ResumeLayout(False)
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents dtTransactionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTranDate As System.Windows.Forms.Label
    Friend WithEvents cmbFirstHolder As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents grpReport As System.Windows.Forms.GroupBox
    Friend WithEvents grdReport As System.Windows.Forms.DataGridView
    Friend WithEvents btnExportData As System.Windows.Forms.Button
End Class
