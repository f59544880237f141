<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HtmlViewerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me._browser = New System.Windows.Forms.WebBrowser()
        Me._toolbar = New System.Windows.Forms.ToolStrip()
        Me._btnPrint = New System.Windows.Forms.ToolStripButton()
        Me._btnExportPdf = New System.Windows.Forms.ToolStripButton()
        Me._btnExportExcel = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me._toolbar.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_browser
        '
        Me._browser.AllowWebBrowserDrop = False
        Me._browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me._browser.IsWebBrowserContextMenuEnabled = False
        Me._browser.Location = New System.Drawing.Point(0, 42)
        Me._browser.Margin = New System.Windows.Forms.Padding(4)
        Me._browser.MinimumSize = New System.Drawing.Size(27, 25)
        Me._browser.Name = "_browser"
        Me._browser.ScriptErrorsSuppressed = True
        Me._browser.Size = New System.Drawing.Size(798, 332)
        Me._browser.TabIndex = 1
        '
        '_toolbar
        '
        Me._toolbar.AutoSize = False
        Me._toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._btnPrint, Me._btnExportPdf, Me._btnExportExcel})
        Me._toolbar.Location = New System.Drawing.Point(0, 0)
        Me._toolbar.Name = "_toolbar"
        Me._toolbar.Size = New System.Drawing.Size(798, 42)
        Me._toolbar.TabIndex = 2
        Me._toolbar.Text = "ToolStrip1"
        '
        '_btnPrint
        '
        Me._btnPrint.Image = My.Resources.Resources.Printer
        Me._btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._btnPrint.Name = "_btnPrint"
        Me._btnPrint.Size = New System.Drawing.Size(59, 39)
        Me._btnPrint.Text = "Print"
        '
        '_btnExportPdf
        '
        Me._btnExportPdf.Image = My.Resources.Resources.pdf_32x32
        Me._btnExportPdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._btnExportPdf.Name = "_btnExportPdf"
        Me._btnExportPdf.Size = New System.Drawing.Size(102, 39)
        Me._btnExportPdf.Text = "Export PDF"
        '
        '_btnExportExcel
        '
        Me._btnExportExcel.Image = My.Resources.Resources.xls32x32
        Me._btnExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._btnExportExcel.Name = "_btnExportExcel"
        Me._btnExportExcel.Size = New System.Drawing.Size(110, 39)
        Me._btnExportExcel.Text = "Export Excel"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblStatus, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 374)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(798, 25)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(49, 20)
        Me.ToolStripStatusLabel1.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(17, 20)
        Me.lblStatus.Text = "0"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(400, 19)
        '
        'HtmlViewerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._browser)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me._toolbar)
        Me.DoubleBuffered = True
        Me.Name = "HtmlViewerControl"
        Me.Size = New System.Drawing.Size(798, 399)
        Me._toolbar.ResumeLayout(False)
        Me._toolbar.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents _browser As WebBrowser
    Friend WithEvents _toolbar As ToolStrip
    Friend WithEvents _btnPrint As ToolStripButton
    Friend WithEvents _btnExportPdf As ToolStripButton
    Friend WithEvents _btnExportExcel As ToolStripButton
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As ToolStripProgressBar
End Class
