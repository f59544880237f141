<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_financial_close_exceptions
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.btnAcceptWarning = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.txtSummary = New System.Windows.Forms.TextBox()
        Me.dgvExceptions = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1.SuspendLayout()
        Me.grpHeader.SuspendLayout()
        CType(Me.dgvExceptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = Global.PrisaVex.My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnExport, Me.btnAcceptWarning, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1188, 66)
        Me.ToolStrip1.TabIndex = 0
        '
        'btnExport
        '
        Me.btnExport.Image = Global.PrisaVex.My.Resources.Resources.Printer
        Me.btnExport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(80, 63)
        Me.btnExport.Text = "Export"
        '
        'btnAcceptWarning
        '
        Me.btnAcceptWarning.Image = Global.PrisaVex.My.Resources.Resources.Save
        Me.btnAcceptWarning.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAcceptWarning.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAcceptWarning.Name = "btnAcceptWarning"
        Me.btnAcceptWarning.Size = New System.Drawing.Size(142, 63)
        Me.btnAcceptWarning.Text = "Accept Warning"
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.Image = Global.PrisaVex.My.Resources.Resources.Closeing
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(73, 63)
        Me.closebutton.Text = "Close"
        '
        'grpHeader
        '
        Me.grpHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpHeader.Controls.Add(Me.txtSummary)
        Me.grpHeader.Location = New System.Drawing.Point(15, 73)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(1158, 62)
        Me.grpHeader.TabIndex = 1
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "Summary"
        '
        'txtSummary
        '
        Me.txtSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSummary.Location = New System.Drawing.Point(18, 25)
        Me.txtSummary.Name = "txtSummary"
        Me.txtSummary.ReadOnly = True
        Me.txtSummary.Size = New System.Drawing.Size(1124, 22)
        Me.txtSummary.TabIndex = 0
        '
        'dgvExceptions
        '
        Me.dgvExceptions.AllowUserToAddRows = False
        Me.dgvExceptions.AllowUserToDeleteRows = False
        Me.dgvExceptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvExceptions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvExceptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExceptions.Location = New System.Drawing.Point(15, 149)
        Me.dgvExceptions.Name = "dgvExceptions"
        Me.dgvExceptions.ReadOnly = True
        Me.dgvExceptions.RowHeadersWidth = 51
        Me.dgvExceptions.RowTemplate.Height = 24
        Me.dgvExceptions.Size = New System.Drawing.Size(1158, 446)
        Me.dgvExceptions.TabIndex = 2
        '
        'frm_financial_close_exceptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1188, 608)
        Me.Controls.Add(Me.dgvExceptions)
        Me.Controls.Add(Me.grpHeader)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frm_financial_close_exceptions"
        Me.Text = "Financial Close Exceptions"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        CType(Me.dgvExceptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnExport As ToolStripButton
    Friend WithEvents btnAcceptWarning As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents grpHeader As GroupBox
    Friend WithEvents txtSummary As TextBox
    Friend WithEvents dgvExceptions As DataGridView
End Class
