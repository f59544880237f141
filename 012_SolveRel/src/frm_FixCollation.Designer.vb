<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_FixCollation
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.cmbCollation = New System.Windows.Forms.ComboBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.btnFix = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblCurrent
        '
        Me.lblCurrent.Location = New System.Drawing.Point(12, 12)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(560, 23)
        Me.lblCurrent.Text = "Reading the database collation..."
        '
        'lblTarget
        '
        Me.lblTarget.Location = New System.Drawing.Point(12, 45)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(110, 23)
        Me.lblTarget.Text = "New collation"
        '
        'cmbCollation
        '
        Me.cmbCollation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCollation.Location = New System.Drawing.Point(128, 42)
        Me.cmbCollation.Name = "cmbCollation"
        Me.cmbCollation.Size = New System.Drawing.Size(444, 21)
        Me.cmbCollation.TabIndex = 0
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(12, 78)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(560, 300)
        Me.txtLog.TabIndex = 3
        Me.txtLog.WordWrap = False
        '
        'btnFix
        '
        Me.btnFix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFix.Location = New System.Drawing.Point(372, 390)
        Me.btnFix.Name = "btnFix"
        Me.btnFix.Size = New System.Drawing.Size(110, 28)
        Me.btnFix.TabIndex = 1
        Me.btnFix.Text = "Fix Collation"
        Me.btnFix.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(488, 390)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 28)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frm_FixCollation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(584, 430)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.cmbCollation)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.btnFix)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frm_FixCollation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fix Collation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCurrent As Label
    Friend WithEvents lblTarget As Label
    Friend WithEvents cmbCollation As ComboBox
    Friend WithEvents txtLog As TextBox
    Friend WithEvents btnFix As Button
    Friend WithEvents btnClose As Button
End Class
