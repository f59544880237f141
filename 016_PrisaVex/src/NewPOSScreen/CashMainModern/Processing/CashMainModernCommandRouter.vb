' Dispatches a command kind to whatever handles it and returns that step's dialog result. Payment
' goes to a payment processor, and quantity and price edits go to a transaction controller. Most
' other kinds call the dialog service directly. VoidLine calls ShowNotMigrated on the adapter, and
' unmatched kinds fall through to a non-accepted result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class CashMainModernCommandRouter
    Private ReadOnly dialogService As IPosDialogService
    Private ReadOnly transactionController As CashMainModernTransactionController
    Private ReadOnly paymentProcessor As CashMainModernPaymentProcessor
    Private ReadOnly externalAdapter As New ExternalPosModuleAdapter()

    ''' <summary>
    ''' The same service instance is handed to the controller and processor, so every dialog from
    ''' this router goes through one service.
    ''' </summary>
    Public Sub New(dialogService As IPosDialogService)
        Me.dialogService = dialogService
        Me.transactionController = New CashMainModernTransactionController(dialogService)
        Me.paymentProcessor = New CashMainModernPaymentProcessor(dialogService)
    End Sub

    Public Function Execute(owner As IWin32Window, command As PosCommandKind) As PosDialogResult
        Select Case command
            Case PosCommandKind.PayBill
                Return paymentProcessor.RequestPayment(owner)
            Case PosCommandKind.Quantity
                Return transactionController.RequestQuantity(owner)
            Case PosCommandKind.UnitPrice
                Return transactionController.RequestUnitPrice(owner)
            Case PosCommandKind.NetPrice
                Return transactionController.RequestNetPrice(owner)
            Case PosCommandKind.Customer
                Return dialogService.RequestCustomer(owner)
            Case PosCommandKind.ItemSearch
                ' Execute receives only the kind, so the item request always starts with empty
                ' text, even when a barcode produced the command.
                Return dialogService.RequestItem(owner, "")
            Case PosCommandKind.OrderMode
                Return dialogService.RequestOrderMode(owner)
            Case PosCommandKind.Modifiers
                Return dialogService.RequestModifiers(owner)
            Case PosCommandKind.ReturnBill
                Return dialogService.RequestReturnBill(owner)
            Case PosCommandKind.Reprint
                Return dialogService.RequestReprint(owner)
            Case PosCommandKind.BillNotes
                Return dialogService.RequestBillNotes(owner)
            Case PosCommandKind.HoldBill
                Return dialogService.RequestHoldRemark(owner)
            Case PosCommandKind.VoidLine
                externalAdapter.ShowNotMigrated(owner, command.ToString())
                ' Enum ToString gives the member name, so TextValue becomes "VoidLine" here.
                Return New PosDialogResult() With {.Accepted = False, .TextValue = command.ToString()}
            Case Else
                ' Kinds with no case, including None, return a non-accepted result with empty
                ' text.
                Return New PosDialogResult() With {.Accepted = False}
        End Select
    End Function
End Class
End Namespace
