' Routes quantity, unit price and net price prompts to the injected dialog service. Each method
' passes the owner window through and returns the service's result unchanged, and the class holds
' no state of its own.
Namespace NewPOSScreen.CashMainModern.Processing
Public Class CashMainModernTransactionController
    Private ReadOnly dialogService As IPosDialogService

    Public Sub New(dialogService As IPosDialogService)
        Me.dialogService = dialogService
    End Sub

    Public Function RequestQuantity(owner As IWin32Window) As Models.PosDialogResult
        Return dialogService.RequestQuantity(owner)
    End Function

    Public Function RequestUnitPrice(owner As IWin32Window) As Models.PosDialogResult
        Return dialogService.RequestUnitPrice(owner)
    End Function

    Public Function RequestNetPrice(owner As IWin32Window) As Models.PosDialogResult
        Return dialogService.RequestNetPrice(owner)
    End Function
End Class
End Namespace
