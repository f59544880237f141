Namespace NewPOSScreen.CashMainModern.Dialogs
    Partial Public Class ModernPosDialogBase
        Inherits MyFrmStyle

        Protected ReadOnly RootLayout As TableLayoutPanel
        Protected ReadOnly HeaderLabel As Label
        Protected ReadOnly BodyPanel As Panel
        Protected ReadOnly ActionPanel As FlowLayoutPanel
        Protected ReadOnly BtnOk As Button
        Protected ReadOnly BtnCancel As Button
    End Class
End Namespace
