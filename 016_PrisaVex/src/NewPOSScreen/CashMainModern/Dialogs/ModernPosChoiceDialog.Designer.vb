Namespace NewPOSScreen.CashMainModern.Dialogs
    Partial Public Class ModernPosChoiceDialog
        Inherits ModernPosDialogBase

        Private ReadOnly choiceList As ListBox

        Private Sub InitializeComponent()
            SuspendLayout()
            'ModernPosChoiceDialog
            AutoScaleDimensions = New SizeF(96.0F, 96.0F)
            ClientSize = New Size(544, 341)
            Name = "ModernPosChoiceDialog"
            ResumeLayout(False)
        End Sub
    End Class
End Namespace
