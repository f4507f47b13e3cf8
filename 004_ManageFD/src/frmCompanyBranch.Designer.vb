<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompanyBranch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompanyBranch))
        Me.cmbSelectCompany = New System.Windows.Forms.ComboBox
        Me.grdCompanyBranch = New System.Windows.Forms.DataGridView
        Me.oToolStrip = New System.Windows.Forms.ToolStrip
        Me.mnuDelete = New System.Windows.Forms.ToolStripButton
        Me.lblSelectCompany = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAccept = New System.Windows.Forms.Button
        Me.oStatusStrip = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        CType(Me.grdCompanyBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.oToolStrip.SuspendLayout()
        Me.oStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSelectCompany
        '
        Me.cmbSelectCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectCompany.FormattingEnabled = True
        Me.cmbSelectCompany.Location = New System.Drawing.Point(152, 31)
        Me.cmbSelectCompany.Name = "cmbSelectCompany"
        Me.cmbSelectCompany.Size = New System.Drawing.Size(202, 21)
        Me.cmbSelectCompany.TabIndex = 1
        '
        'grdCompanyBranch
        '
        Me.grdCompanyBranch.AllowUserToAddRows = False
        Me.grdCompanyBranch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCompanyBranch.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCompanyBranch.Location = New System.Drawing.Point(3, 58)
        Me.grdCompanyBranch.Name = "grdCompanyBranch"
        Me.grdCompanyBranch.Size = New System.Drawing.Size(673, 435)
        Me.grdCompanyBranch.TabIndex = 2
        '
        'oToolStrip
        '
        Me.oToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelete})
        Me.oToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.oToolStrip.Name = "oToolStrip"
        Me.oToolStrip.Size = New System.Drawing.Size(679, 25)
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
        'lblSelectCompany
        '
        Me.lblSelectCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectCompany.Location = New System.Drawing.Point(23, 31)
        Me.lblSelectCompany.Name = "lblSelectCompany"
        Me.lblSelectCompany.Size = New System.Drawing.Size(123, 23)
        Me.lblSelectCompany.TabIndex = 0
        Me.lblSelectCompany.Text = "Select Company"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(634, 501)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(42, 42)
        Me.btnClose.TabIndex = 4
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.Image = CType(resources.GetObject("btnAccept.Image"), System.Drawing.Image)
        Me.btnAccept.Location = New System.Drawing.Point(586, 501)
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
        Me.oStatusStrip.Size = New System.Drawing.Size(679, 22)
        Me.oStatusStrip.SizingGrip = False
        Me.oStatusStrip.TabIndex = 5
        Me.oStatusStrip.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'frmCompanyBranch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(679, 572)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.oStatusStrip)
        Me.Controls.Add(Me.lblSelectCompany)
        Me.Controls.Add(Me.oToolStrip)
        Me.Controls.Add(Me.grdCompanyBranch)
        Me.Controls.Add(Me.cmbSelectCompany)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompanyBranch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Company Branch"
        CType(Me.grdCompanyBranch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.oToolStrip.ResumeLayout(False)
        Me.oToolStrip.PerformLayout()
        Me.oStatusStrip.ResumeLayout(False)
        Me.oStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSelectCompany As System.Windows.Forms.ComboBox
    Friend WithEvents grdCompanyBranch As System.Windows.Forms.DataGridView
    Friend WithEvents oToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSelectCompany As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents oStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
End Class
