<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBillSummaryViewer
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
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnExportExcel = New System.Windows.Forms.Button()
        Me.btnExportPdf = New System.Windows.Forms.Button()
        Me.btnPrintPreview = New System.Windows.Forms.Button()
        Me.btnCloseViewer = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblExportStatus = New System.Windows.Forms.Label()
        Me.prgExport = New System.Windows.Forms.ProgressBar()
        Me.pnlGridHost = New System.Windows.Forms.Panel()
        Me.dgvSummary = New DoubleBufferedDataGridView()
        Me.pnlScrollHost = New System.Windows.Forms.Panel()
        Me.vSummaryScroll = New System.Windows.Forms.VScrollBar()
        Me.dgvFooter = New DoubleBufferedDataGridView()
        Me.pnlTop.SuspendLayout()
        Me.pnlGridHost.SuspendLayout()
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScrollHost.SuspendLayout()
        CType(Me.dgvFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.btnExportExcel)
        Me.pnlTop.Controls.Add(Me.btnExportPdf)
        Me.pnlTop.Controls.Add(Me.btnPrintPreview)
        Me.pnlTop.Controls.Add(Me.btnCloseViewer)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Controls.Add(Me.lblSubtitle)
        Me.pnlTop.Controls.Add(Me.lblExportStatus)
        Me.pnlTop.Controls.Add(Me.prgExport)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        Me.pnlTop.Size = New System.Drawing.Size(1350, 88)
        Me.pnlTop.TabIndex = 0
        '
        'btnExportExcel
        '
        Me.btnExportExcel.BackColor = System.Drawing.Color.White
        Me.btnExportExcel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.btnExportExcel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnExportExcel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnExportExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportExcel.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnExportExcel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnExportExcel.Location = New System.Drawing.Point(12, 18)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(140, 36)
        Me.btnExportExcel.TabIndex = 0
        Me.btnExportExcel.Text = "Export Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = False
        '
        'btnExportPdf
        '
        Me.btnExportPdf.BackColor = System.Drawing.Color.White
        Me.btnExportPdf.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.btnExportPdf.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnExportPdf.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnExportPdf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportPdf.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnExportPdf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnExportPdf.Location = New System.Drawing.Point(164, 18)
        Me.btnExportPdf.Name = "btnExportPdf"
        Me.btnExportPdf.Size = New System.Drawing.Size(140, 36)
        Me.btnExportPdf.TabIndex = 1
        Me.btnExportPdf.Text = "Export PDF"
        Me.btnExportPdf.UseVisualStyleBackColor = False
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.BackColor = System.Drawing.Color.White
        Me.btnPrintPreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.btnPrintPreview.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnPrintPreview.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnPrintPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrintPreview.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnPrintPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnPrintPreview.Location = New System.Drawing.Point(316, 18)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(140, 36)
        Me.btnPrintPreview.TabIndex = 2
        Me.btnPrintPreview.Text = "Print Preview"
        Me.btnPrintPreview.UseVisualStyleBackColor = False
        '
        'btnCloseViewer
        '
        Me.btnCloseViewer.BackColor = System.Drawing.Color.White
        Me.btnCloseViewer.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.btnCloseViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnCloseViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnCloseViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseViewer.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnCloseViewer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer))
        Me.btnCloseViewer.Location = New System.Drawing.Point(1200, 8)
        Me.btnCloseViewer.Name = "btnCloseViewer"
        Me.btnCloseViewer.Size = New System.Drawing.Size(140, 36)
        Me.btnCloseViewer.TabIndex = 4
        Me.btnCloseViewer.Text = "Close"
        Me.btnCloseViewer.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(544, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(518, 28)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Sales Summary (Bill Wise)"
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(544, 40)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(518, 20)
        Me.lblSubtitle.TabIndex = 6
        '
        'lblExportStatus
        '
        Me.lblExportStatus.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.lblExportStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblExportStatus.Location = New System.Drawing.Point(544, 61)
        Me.lblExportStatus.Name = "lblExportStatus"
        Me.lblExportStatus.Size = New System.Drawing.Size(255, 17)
        Me.lblExportStatus.TabIndex = 7
        Me.lblExportStatus.Visible = False
        '
        'prgExport
        '
        Me.prgExport.Location = New System.Drawing.Point(16, 56)
        Me.prgExport.MarqueeAnimationSpeed = 30
        Me.prgExport.Name = "prgExport"
        Me.prgExport.Size = New System.Drawing.Size(288, 17)
        Me.prgExport.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.prgExport.TabIndex = 8
        Me.prgExport.Visible = False
        '
        'pnlGridHost
        '
        Me.pnlGridHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.pnlGridHost.Controls.Add(Me.dgvSummary)
        Me.pnlGridHost.Controls.Add(Me.pnlScrollHost)
        Me.pnlGridHost.Controls.Add(Me.dgvFooter)
        Me.pnlGridHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGridHost.Location = New System.Drawing.Point(0, 88)
        Me.pnlGridHost.Name = "pnlGridHost"
        Me.pnlGridHost.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlGridHost.Size = New System.Drawing.Size(1350, 641)
        Me.pnlGridHost.TabIndex = 1
        '
        'dgvSummary
        '
        Me.dgvSummary.BackgroundColor = System.Drawing.Color.White
        Me.dgvSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSummary.Location = New System.Drawing.Point(10, 10)
        Me.dgvSummary.Name = "dgvSummary"
        Me.dgvSummary.RowHeadersWidth = 51
        Me.dgvSummary.Size = New System.Drawing.Size(1296, 568)
        Me.dgvSummary.TabIndex = 0
        '
        'pnlScrollHost
        '
        Me.pnlScrollHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.pnlScrollHost.Controls.Add(Me.vSummaryScroll)
        Me.pnlScrollHost.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlScrollHost.Location = New System.Drawing.Point(1306, 10)
        Me.pnlScrollHost.Name = "pnlScrollHost"
        Me.pnlScrollHost.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.pnlScrollHost.Size = New System.Drawing.Size(34, 568)
        Me.pnlScrollHost.TabIndex = 1
        '
        'vSummaryScroll
        '
        Me.vSummaryScroll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vSummaryScroll.LargeChange = 1
        Me.vSummaryScroll.Location = New System.Drawing.Point(4, 0)
        Me.vSummaryScroll.Name = "vSummaryScroll"
        Me.vSummaryScroll.Size = New System.Drawing.Size(30, 568)
        Me.vSummaryScroll.TabIndex = 0
        '
        'dgvFooter
        '
        Me.dgvFooter.BackgroundColor = System.Drawing.Color.White
        Me.dgvFooter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFooter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgvFooter.Location = New System.Drawing.Point(10, 578)
        Me.dgvFooter.Name = "dgvFooter"
        Me.dgvFooter.RowHeadersWidth = 51
        Me.dgvFooter.Size = New System.Drawing.Size(1330, 53)
        Me.dgvFooter.TabIndex = 2
        '
        'frmBillSummaryViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.pnlGridHost)
        Me.Controls.Add(Me.pnlTop)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1100, 700)
        Me.Name = "frmBillSummaryViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Summary"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTop.ResumeLayout(False)
        Me.pnlGridHost.ResumeLayout(False)
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScrollHost.ResumeLayout(False)
        CType(Me.dgvFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As Panel
    Friend WithEvents btnExportExcel As Button
    Friend WithEvents btnExportPdf As Button
    Friend WithEvents btnPrintPreview As Button
    Friend WithEvents btnCloseViewer As Button
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents lblExportStatus As Label
    Friend WithEvents prgExport As ProgressBar
    Friend WithEvents pnlGridHost As Panel
    Friend WithEvents dgvSummary As DoubleBufferedDataGridView
    Friend WithEvents pnlScrollHost As Panel
    Friend WithEvents vSummaryScroll As VScrollBar
    Friend WithEvents dgvFooter As DoubleBufferedDataGridView
End Class
