<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_html_preview
    Inherits MyFrmStyle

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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnThermalPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintDialog = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnFitView = New System.Windows.Forms.ToolStripButton()
        Me.lblZoom = New System.Windows.Forms.ToolStripLabel()
        Me.cboZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.btnExportExcel = New System.Windows.Forms.ToolStripButton()
        Me.btnExportPdf = New System.Windows.Forms.ToolStripButton()
        Me.btn_action = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 31)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(27, 25)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(1095, 467)
        Me.WebBrowser1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnThermalPrint, Me.btnPrintDialog, Me.ToolStripButton1, Me.btnFitView, Me.lblZoom, Me.cboZoom, Me.btnExportExcel, Me.btnExportPdf, Me.btn_action})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1095, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnThermalPrint
        '
        Me.btnThermalPrint.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnThermalPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnThermalPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnThermalPrint.Name = "btnThermalPrint"
        Me.btnThermalPrint.Size = New System.Drawing.Size(129, 28)
        Me.btnThermalPrint.Text = "Thermall Print"
        '
        'btnPrintDialog
        '
        Me.btnPrintDialog.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnPrintDialog.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrintDialog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintDialog.Name = "btnPrintDialog"
        Me.btnPrintDialog.Size = New System.Drawing.Size(67, 28)
        Me.btnPrintDialog.Text = "Print"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.filefind
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(88, 28)
        Me.ToolStripButton1.Text = "Preview"
        '
        'btnFitView
        '
        Me.btnFitView.AccessibleDescription = "Scale narrow report layouts to fit the preview width"
        Me.btnFitView.AccessibleName = "Fit View"
        Me.btnFitView.CheckOnClick = True
        Me.btnFitView.Image = My.Resources.Resources.icons8_enlarge_16
        Me.btnFitView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFitView.Name = "btnFitView"
        Me.btnFitView.Size = New System.Drawing.Size(90, 28)
        Me.btnFitView.Text = "Fit View"
        Me.btnFitView.ToolTipText = "Scale narrow thermal layouts to fit the viewer width"
        '
        'lblZoom
        '
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(46, 28)
        Me.lblZoom.Text = "Zoom"
        '
        'cboZoom
        '
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.Items.AddRange(New Object() {"Fit", "50%", "75%", "100%", "125%", "150%", "200%", "300%"})
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(90, 31)
        Me.cboZoom.ToolTipText = "Change preview zoom"
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Image = My.Resources.Resources.excelx32
        Me.btnExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(134, 28)
        Me.btnExportExcel.Text = "Export To Excel"
        AddHandler Me.btnExportExcel.Click, AddressOf Me.btnExportExcel_Click_1
        '
        'btnExportPdf
        '
        Me.btnExportPdf.Image = My.Resources.Resources.pdf_32x32
        Me.btnExportPdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportPdf.Name = "btnExportPdf"
        Me.btnExportPdf.Size = New System.Drawing.Size(111, 28)
        Me.btnExportPdf.Text = "Export PDF"
        Me.btnExportPdf.ToolTipText = "Export report preview to PDF"
        '
        'btn_action
        '
        Me.btn_action.Image = My.Resources.Resources.agree32
        Me.btn_action.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_action.Name = "btn_action"
        Me.btn_action.Size = New System.Drawing.Size(156, 28)
        Me.btn_action.Text = "Hide Zero Balance"
        Me.btn_action.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblStatus, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 498)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1095, 25)
        Me.StatusStrip1.TabIndex = 2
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
        'frm_html_preview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1095, 523)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_html_preview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Viewer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnPrintDialog As ToolStripButton
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents btn_action As ToolStripButton
    Friend WithEvents btnExportExcel As ToolStripButton
    Friend WithEvents btnExportPdf As ToolStripButton
    Friend WithEvents btnFitView As ToolStripButton
    Friend WithEvents lblZoom As ToolStripLabel
    Friend WithEvents cboZoom As ToolStripComboBox
    Friend WithEvents btnThermalPrint As ToolStripButton
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
End Class
