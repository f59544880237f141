Namespace NewPOSScreen.CashMainModern.Dialogs
Partial Class ModernPosFinalUatEvidenceDialog
    Inherits ModernPosDialogBase

    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'ModernPosFinalUatEvidenceDialog
        '
        AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        ClientSize = New Size(544, 341)
        Name = "ModernPosFinalUatEvidenceDialog"
        ResumeLayout(False)
    End Sub

End Class
End Namespace
