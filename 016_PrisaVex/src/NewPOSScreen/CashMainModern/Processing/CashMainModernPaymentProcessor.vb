' Forwards payment requests to the injected dialog service, passing the owner window through and
' returning its result unchanged.
Namespace NewPOSScreen.CashMainModern.Processing
Public Class CashMainModernPaymentProcessor
    Private ReadOnly dialogService As IPosDialogService

    Public Sub New(dialogService As IPosDialogService)
        Me.dialogService = dialogService
    End Sub

    Public Function RequestPayment(owner As IWin32Window) As Models.PosDialogResult
        Return dialogService.RequestPayment(owner)
    End Function
End Class
End Namespace
