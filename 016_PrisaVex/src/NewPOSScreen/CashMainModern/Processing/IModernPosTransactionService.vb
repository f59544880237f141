' Owns the bill being edited, which is exposed through State. Initialize starts an empty bill for
' a session. LoadBill and LoadReturnBill seed it from a stored bill. The line methods change lines
' by line id, and every call reports an operation result.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosTransactionService
        ReadOnly Property State As ModernPosBillState
        Function Initialize(session As ModernPosSessionContext) As ModernPosOperationResult
        Function LoadBill(bill As BillMasterModel, session As ModernPosSessionContext) As ModernPosOperationResult
        ''' <summary>
        ''' The returned source transaction ids are passed alongside the source bill that the return
        ''' is built from.
        ''' </summary>
        Function LoadReturnBill(sourceBill As BillMasterModel, session As ModernPosSessionContext, returnedSourceTranIds As IEnumerable(Of Integer)) As ModernPosOperationResult
        ''' <summary>
        ''' Omitting unitPriceOverride passes -1D, so any real price override must be supplied
        ''' explicitly.
        ''' </summary>
        Function AddItem(item As ModernPosItemModel, quantity As Decimal, Optional unitPriceOverride As Decimal = -1D) As ModernPosOperationResult
        Function SetQuantity(lineId As Integer, quantity As Decimal) As ModernPosOperationResult
        Function SetUnitPrice(lineId As Integer, unitPrice As Decimal) As ModernPosOperationResult
        Function SetNetPrice(lineId As Integer, netPrice As Decimal) As ModernPosOperationResult
        Function ApplyLineDiscount(lineId As Integer, discountAmount As Decimal) As ModernPosOperationResult
        Function VoidLine(lineId As Integer) As ModernPosOperationResult
    End Interface
End Namespace
