<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBankBranch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBankBranch))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAccept = New System.Windows.Forms.Button
        Me.oStatusStrip = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSelectBank = New System.Windows.Forms.Label
        Me.oToolStrip = New System.Windows.Forms.ToolStrip
        Me.mnuDelete = New System.Windows.Forms.ToolStripButton
        Me.grdBankBranch = New System.Windows.Forms.DataGridView
        Me.cmbSelectBank = New System.Windows.Forms.ComboBox
        Me.oStatusStrip.SuspendLayout()
        Me.oToolStrip.SuspendLayout()
        CType(Me.grdBankBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(738, 501)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 4
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.Image = CType(resources.GetObject("btnAccept.Image"), System.Drawing.Image)
        Me.btnAccept.Location = New System.Drawing.Point(690, 501)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(42, 42)
        Me.btnAccept.TabIndex = 3
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'oStatusStrip
        '
        Me.oStatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.oStatusStrip.Location = New System.Drawing.Point(0, 550)
        Me.oStatusStrip.Name = "oStatusStrip"
        Me.oStatusStrip.Size = New System.Drawing.Size(783, 22)
        Me.oStatusStrip.SizingGrip = False
        Me.oStatusStrip.TabIndex = 5
        Me.oStatusStrip.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'lblSelectBank
        '
        Me.lblSelectBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectBank.Location = New System.Drawing.Point(23, 31)
        Me.lblSelectBank.Name = "lblSelectBank"
        Me.lblSelectBank.Size = New System.Drawing.Size(123, 23)
        Me.lblSelectBank.TabIndex = 0
        Me.lblSelectBank.Text = "Select Bank"
        '
        'oToolStrip
        '
        Me.oToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelete})
        Me.oToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.oToolStrip.Name = "oToolStrip"
        Me.oToolStrip.Size = New System.Drawing.Size(783, 25)
        Me.oToolStrip.TabIndex = 6
        Me.oToolStrip.TabStop = True
        Me.oToolStrip.Text = "ToolStrip1"
        '
        'mnuDelete
        '
        Me.mnuDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuDelete.Image = CType(resources.GetObject("mnuDelete.Image"), System.Drawing.Image)
        Me.mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(23, 22)
        '
        'grdBankBranch
        '
        Me.grdBankBranch.AllowUserToAddRows = False
        Me.grdBankBranch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBankBranch.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdBankBranch.Location = New System.Drawing.Point(2, 58)
        Me.grdBankBranch.Name = "grdBankBranch"
        Me.grdBankBranch.Size = New System.Drawing.Size(778, 435)
        Me.grdBankBranch.TabIndex = 2
        '
        'cmbSelectBank
        '
        Me.cmbSelectBank.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectBank.FormattingEnabled = True
        Me.cmbSelectBank.Location = New System.Drawing.Point(152, 31)
        Me.cmbSelectBank.Name = "cmbSelectBank"
        Me.cmbSelectBank.Size = New System.Drawing.Size(202, 21)
        Me.cmbSelectBank.TabIndex = 1
        '
        'frmBankBranch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(783, 572)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.oStatusStrip)
        Me.Controls.Add(Me.lblSelectBank)
        Me.Controls.Add(Me.oToolStrip)
        Me.Controls.Add(Me.grdBankBranch)
        Me.Controls.Add(Me.cmbSelectBank)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBankBranch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bank Branch"
        Me.oStatusStrip.ResumeLayout(False)
        Me.oStatusStrip.PerformLayout()
        Me.oToolStrip.ResumeLayout(False)
        Me.oToolStrip.PerformLayout()
        CType(Me.grdBankBranch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents oStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSelectBank As System.Windows.Forms.Label
    Friend WithEvents oToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents grdBankBranch As System.Windows.Forms.DataGridView
    Friend WithEvents cmbSelectBank As System.Windows.Forms.ComboBox
End Class
