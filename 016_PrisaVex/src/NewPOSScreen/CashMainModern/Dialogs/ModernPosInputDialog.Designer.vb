Namespace NewPOSScreen.CashMainModern.Dialogs
    Partial Class ModernPosInputDialog

        Private Sub InitializeComponent()
            Me.SuspendLayout()
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.ClientSize = New System.Drawing.Size(544, 341)
            Me.Name = "ModernPosInputDialog"
            Me.ResumeLayout(False)
        End Sub

    End Class
End Namespace
