<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_financial_close_report
    Inherits System.Windows.Forms.Form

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
        pnlActions = New System.Windows.Forms.Panel()
        btnExportExcel = New System.Windows.Forms.Button()
        btnExportPdf = New System.Windows.Forms.Button()
        lblHint = New System.Windows.Forms.Label()
        tabs = New System.Windows.Forms.TabControl()
        tabSummary = New System.Windows.Forms.TabPage()
        dgvSummary = New System.Windows.Forms.DataGridView()
        tabValidation = New System.Windows.Forms.TabPage()
        dgvValidation = New System.Windows.Forms.DataGridView()
        tabHistory = New System.Windows.Forms.TabPage()
        dgvHistory = New System.Windows.Forms.DataGridView()
        pnlActions.SuspendLayout()
        tabs.SuspendLayout()
        tabSummary.SuspendLayout()
        CType(dgvSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        tabValidation.SuspendLayout()
        CType(dgvValidation, System.ComponentModel.ISupportInitialize).BeginInit()
        tabHistory.SuspendLayout()
        CType(dgvHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' pnlActions
        ' 
        pnlActions.Controls.Add(btnExportExcel)
        pnlActions.Controls.Add(btnExportPdf)
        pnlActions.Controls.Add(lblHint)
        pnlActions.Dock = System.Windows.Forms.DockStyle.Top
        pnlActions.Height = 44
        pnlActions.Name = "pnlActions"
        ' 
        ' btnExportExcel
        ' 
        btnExportExcel.Location = New System.Drawing.Point(12, 8)
        btnExportExcel.Name = "btnExportExcel"
        btnExportExcel.Size = New System.Drawing.Size(130, 28)
        btnExportExcel.Text = "Export Excel"
        btnExportExcel.UseVisualStyleBackColor = True
        ' 
        ' btnExportPdf
        ' 
        btnExportPdf.Location = New System.Drawing.Point(148, 8)
        btnExportPdf.Name = "btnExportPdf"
        btnExportPdf.Size = New System.Drawing.Size(130, 28)
        btnExportPdf.Text = "Export PDF"
        btnExportPdf.UseVisualStyleBackColor = True
        ' 
        ' lblHint
        ' 
        lblHint.AutoSize = True
        lblHint.Location = New System.Drawing.Point(292, 14)
        lblHint.Name = "lblHint"
        lblHint.Size = New System.Drawing.Size(316, 16)
        lblHint.Text = "Exports include Summary, Validation, and Close History."
        ' 
        ' tabs
        ' 
        tabs.Controls.Add(tabSummary)
        tabs.Controls.Add(tabValidation)
        tabs.Controls.Add(tabHistory)
        tabs.Dock = System.Windows.Forms.DockStyle.Fill
        tabs.Location = New System.Drawing.Point(0, 44)
        tabs.Name = "tabs"
        tabs.SelectedIndex = 0
        ' 
        ' tabSummary
        ' 
        tabSummary.Controls.Add(dgvSummary)
        tabSummary.Location = New System.Drawing.Point(4, 25)
        tabSummary.Name = "tabSummary"
        tabSummary.Padding = New System.Windows.Forms.Padding(3)
        tabSummary.Size = New System.Drawing.Size(1176, 687)
        tabSummary.Text = "Summary"
        tabSummary.UseVisualStyleBackColor = True
        ' 
        ' dgvSummary
        ' 
        dgvSummary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        dgvSummary.Dock = System.Windows.Forms.DockStyle.Fill
        dgvSummary.ReadOnly = True
        dgvSummary.Name = "dgvSummary"
        ' 
        ' tabValidation
        ' 
        tabValidation.Controls.Add(dgvValidation)
        tabValidation.Location = New System.Drawing.Point(4, 25)
        tabValidation.Name = "tabValidation"
        tabValidation.Padding = New System.Windows.Forms.Padding(3)
        tabValidation.Size = New System.Drawing.Size(1176, 687)
        tabValidation.Text = "Validation"
        tabValidation.UseVisualStyleBackColor = True
        ' 
        ' dgvValidation
        ' 
        dgvValidation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        dgvValidation.Dock = System.Windows.Forms.DockStyle.Fill
        dgvValidation.ReadOnly = True
        dgvValidation.Name = "dgvValidation"
        ' 
        ' tabHistory
        ' 
        tabHistory.Controls.Add(dgvHistory)
        tabHistory.Location = New System.Drawing.Point(4, 25)
        tabHistory.Name = "tabHistory"
        tabHistory.Padding = New System.Windows.Forms.Padding(3)
        tabHistory.Size = New System.Drawing.Size(1176, 687)
        tabHistory.Text = "Close History"
        tabHistory.UseVisualStyleBackColor = True
        ' 
        ' dgvHistory
        ' 
        dgvHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        dgvHistory.Dock = System.Windows.Forms.DockStyle.Fill
        dgvHistory.ReadOnly = True
        dgvHistory.Name = "dgvHistory"
        ' 
        ' frm_financial_close_report
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(8F, 16F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(1184, 716)
        Controls.Add(tabs)
        Controls.Add(pnlActions)
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Name = "frm_financial_close_report"
        Text = "Financial Close Report"
        pnlActions.ResumeLayout(False)
        pnlActions.PerformLayout()
        tabs.ResumeLayout(False)
        tabSummary.ResumeLayout(False)
        CType(dgvSummary, System.ComponentModel.ISupportInitialize).EndInit()
        tabValidation.ResumeLayout(False)
        CType(dgvValidation, System.ComponentModel.ISupportInitialize).EndInit()
        tabHistory.ResumeLayout(False)
        CType(dgvHistory, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlActions As Panel
    Friend WithEvents btnExportExcel As Button
    Friend WithEvents btnExportPdf As Button
    Friend WithEvents lblHint As Label
    Friend WithEvents tabs As TabControl
    Friend WithEvents tabSummary As TabPage
    Friend WithEvents tabValidation As TabPage
    Friend WithEvents tabHistory As TabPage
    Friend WithEvents dgvSummary As DataGridView
    Friend WithEvents dgvValidation As DataGridView
    Friend WithEvents dgvHistory As DataGridView
End Class
