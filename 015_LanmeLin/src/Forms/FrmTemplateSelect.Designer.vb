Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTemplateSelect
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _gridTemplates As DataGridView
    Friend WithEvents _btnRefresh As Button
    Friend WithEvents _btnSelect As Button
    Friend WithEvents _btnClose As Button
    Friend WithEvents _lblStatus As Label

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        _gridTemplates = New DataGridView()
        _btnRefresh = New Button()
        _btnSelect = New Button()
        _btnClose = New Button()
        _lblStatus = New Label()
        CType(_gridTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' _gridTemplates
        ' 
        _gridTemplates.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _gridTemplates.BackgroundColor = SystemColors.Window
        _gridTemplates.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        _gridTemplates.Location = New Point(12, 12)
        _gridTemplates.Name = "_gridTemplates"
        _gridTemplates.Size = New Size(760, 398)
        _gridTemplates.TabIndex = 0
        ' 
        ' _btnRefresh
        ' 
        _btnRefresh.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        _btnRefresh.Location = New Point(12, 420)
        _btnRefresh.Name = "_btnRefresh"
        _btnRefresh.Size = New Size(100, 27)
        _btnRefresh.TabIndex = 1
        _btnRefresh.Text = "Refresh"
        _btnRefresh.UseVisualStyleBackColor = True
        ' 
        ' _btnSelect
        ' 
        _btnSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        _btnSelect.Location = New Point(560, 420)
        _btnSelect.Name = "_btnSelect"
        _btnSelect.Size = New Size(100, 27)
        _btnSelect.TabIndex = 2
        _btnSelect.Text = "Select"
        _btnSelect.UseVisualStyleBackColor = True
        ' 
        ' _btnClose
        ' 
        _btnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        _btnClose.DialogResult = DialogResult.Cancel
        _btnClose.Location = New Point(672, 420)
        _btnClose.Name = "_btnClose"
        _btnClose.Size = New Size(100, 27)
        _btnClose.TabIndex = 3
        _btnClose.Text = "Close"
        _btnClose.UseVisualStyleBackColor = True
        ' 
        ' _lblStatus
        ' 
        _lblStatus.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _lblStatus.Location = New Point(118, 425)
        _lblStatus.Name = "_lblStatus"
        _lblStatus.Size = New Size(430, 18)
        _lblStatus.TabIndex = 4
        _lblStatus.Text = "Ready"
        ' 
        ' FrmTemplateSelect
        ' 
        AutoScaleDimensions = New SizeF(6.0F, 13.0F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = _btnClose
        ClientSize = New Size(784, 461)
        Controls.Add(_lblStatus)
        Controls.Add(_btnClose)
        Controls.Add(_btnSelect)
        Controls.Add(_btnRefresh)
        Controls.Add(_gridTemplates)
        MinimizeBox = False
        Name = "FrmTemplateSelect"
        StartPosition = FormStartPosition.CenterParent
        Text = "Select saved barcode template"
        CType(_gridTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
End Namespace
