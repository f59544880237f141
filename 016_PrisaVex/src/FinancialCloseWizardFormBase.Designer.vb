Partial Class FinancialCloseWizardFormBase

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FinancialCloseWizardFormBase
        '
        Me.ClientSize = New System.Drawing.Size(551, 399)
        Me.Name = "FinancialCloseWizardFormBase"
        Me.ResumeLayout(False)

    End Sub
End Class
