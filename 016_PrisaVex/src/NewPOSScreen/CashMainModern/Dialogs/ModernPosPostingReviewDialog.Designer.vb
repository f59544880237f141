Namespace NewPOSScreen.CashMainModern.Dialogs
Partial Public Class ModernPosPostingReviewDialog

    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'ModernPosPostingReviewDialog
        '
        AutoScaleDimensions = New SizeF(96.0F, 96.0F)
        ClientSize = New Size(544, 341)
        Name = "ModernPosPostingReviewDialog"
        ResumeLayout(False)

    End Sub
End Class
End Namespace
