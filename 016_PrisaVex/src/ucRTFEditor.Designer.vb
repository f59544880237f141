<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucRTFEditor
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_new = New System.Windows.Forms.ToolStripButton("New")
        Me.btn_open = New System.Windows.Forms.ToolStripButton("Open")
        Me.btn_save = New System.Windows.Forms.ToolStripButton("Save")
        Me.btn_print = New System.Windows.Forms.ToolStripButton("Print")
        Me.btn_h1 = New System.Windows.Forms.ToolStripButton("H1")
        Me.btn_h2 = New System.Windows.Forms.ToolStripButton("H2")
        Me.btn_h3 = New System.Windows.Forms.ToolStripButton("H3")
        Me.btn_normal = New System.Windows.Forms.ToolStripButton("Normal")
        Me.btn_bold = New System.Windows.Forms.ToolStripButton("B")
        Me.btn_italic = New System.Windows.Forms.ToolStripButton("I")
        Me.btn_underline = New System.Windows.Forms.ToolStripButton("U")
        Me.btn_bullet = New System.Windows.Forms.ToolStripButton("Bullets")
        Me.btn_indent = New System.Windows.Forms.ToolStripButton("Indent")
        Me.btn_outdent = New System.Windows.Forms.ToolStripButton("Outdent")
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lbl_status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SuspendLayout()
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new, Me.btn_open, Me.btn_save, Me.btn_print, Me.btn_h1, Me.btn_h2, Me.btn_h3, Me.btn_normal, Me.btn_bold, Me.btn_italic, Me.btn_underline, Me.btn_bullet, Me.btn_indent, Me.btn_outdent})
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.Add(Me.lbl_status)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Size = New System.Drawing.Size(600, 300)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_open As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_h1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_h2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_h3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_normal As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_bold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_italic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_underline As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_bullet As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_indent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_outdent As System.Windows.Forms.ToolStripButton
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lbl_status As System.Windows.Forms.ToolStripStatusLabel
End Class
