<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_bill_details
    Inherits MyFrmStyle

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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnPrintActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuPrintSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbTemplate = New System.Windows.Forms.ToolStripComboBox()
        Me.btnCancelSelected = New System.Windows.Forms.ToolStripButton()
        Me.btnResettleBillPayment = New System.Windows.Forms.ToolStripButton()
        Me.btnExportActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuExportSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportAllPdf = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.WebBrowser1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1314, 630)
        Me.SplitContainer1.SplitterDistance = 516
        Me.SplitContainer1.SplitterWidth = 13
        Me.SplitContainer1.TabIndex = 0
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(516, 630)
        Me.WebBrowser1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 47)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(785, 583)
        Me.DataGridView1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrintActions, Me.cmbTemplate, Me.btnCancelSelected, Me.btnExportActions, Me.btnResettleBillPayment})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(785, 47)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnPrintActions
        '
        Me.btnPrintActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintSelected, Me.mnuPrintAll, Me.mnuPrintTag})
        Me.btnPrintActions.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnPrintActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintActions.Name = "btnPrintActions"
        Me.btnPrintActions.Size = New System.Drawing.Size(53, 44)
        Me.btnPrintActions.Text = "Print"
        Me.btnPrintActions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuPrintSelected
        '
        Me.mnuPrintSelected.Name = "mnuPrintSelected"
        Me.mnuPrintSelected.Size = New System.Drawing.Size(224, 26)
        Me.mnuPrintSelected.Text = "Print Selected"
        '
        'mnuPrintAll
        '
        Me.mnuPrintAll.Name = "mnuPrintAll"
        Me.mnuPrintAll.Size = New System.Drawing.Size(224, 26)
        Me.mnuPrintAll.Text = "Print All"
        '
        'mnuPrintTag
        '
        Me.mnuPrintTag.Name = "mnuPrintTag"
        Me.mnuPrintTag.Size = New System.Drawing.Size(224, 26)
        Me.mnuPrintTag.Text = "Print Tag"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(121, 47)
        '
        'btnCancelSelected
        '
        Me.btnCancelSelected.Image = My.Resources.Resources.cancel_close_10374
        Me.btnCancelSelected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelSelected.Name = "btnCancelSelected"
        Me.btnCancelSelected.Size = New System.Drawing.Size(82, 44)
        Me.btnCancelSelected.Text = "Cancel Bill"
        Me.btnCancelSelected.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnResettleBillPayment
        '
        Me.btnResettleBillPayment.Image = My.Resources.Resources.paste_70x50
        Me.btnResettleBillPayment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResettleBillPayment.Name = "btnResettleBillPayment"
        Me.btnResettleBillPayment.Size = New System.Drawing.Size(134, 44)
        Me.btnResettleBillPayment.Text = "Re-Settle Payment"
        Me.btnResettleBillPayment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnExportActions
        '
        Me.btnExportActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportSelected, Me.mnuExportAllPdf})
        Me.btnExportActions.Image = My.Resources.Resources.Save_copy
        Me.btnExportActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportActions.Name = "btnExportActions"
        Me.btnExportActions.Size = New System.Drawing.Size(66, 44)
        Me.btnExportActions.Text = "Export"
        Me.btnExportActions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuExportSelected
        '
        Me.mnuExportSelected.Name = "mnuExportSelected"
        Me.mnuExportSelected.Size = New System.Drawing.Size(224, 26)
        Me.mnuExportSelected.Text = "Export Selected"
        '
        'mnuExportAllPdf
        '
        Me.mnuExportAllPdf.Name = "mnuExportAllPdf"
        Me.mnuExportAllPdf.Size = New System.Drawing.Size(224, 26)
        Me.mnuExportAllPdf.Text = "Export All PDF"
        '
        'frm_bill_details
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1314, 630)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frm_bill_details"
        Me.Text = "POS Bill"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnPrintActions As ToolStripDropDownButton
    Friend WithEvents cmbTemplate As ToolStripComboBox
    Friend WithEvents btnCancelSelected As ToolStripButton
    Friend WithEvents btnResettleBillPayment As ToolStripButton
    Friend WithEvents btnExportActions As ToolStripDropDownButton
    Friend WithEvents mnuPrintSelected As ToolStripMenuItem
    Friend WithEvents mnuPrintAll As ToolStripMenuItem
    Friend WithEvents mnuPrintTag As ToolStripMenuItem
    Friend WithEvents mnuExportSelected As ToolStripMenuItem
    Friend WithEvents mnuExportAllPdf As ToolStripMenuItem
End Class
