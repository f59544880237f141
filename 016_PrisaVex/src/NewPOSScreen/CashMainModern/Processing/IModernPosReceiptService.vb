' Printing contract with three entry points: reprint by bill number, print the in-progress bill
' state, or print a posted bill master with a copy count that defaults to one.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosReceiptService
        Function Reprint(billNo As String) As ModernPosOperationResult
        Function PrintCurrentBill(state As ModernPosBillState) As ModernPosOperationResult
        Function PrintPostedBill(postedBill As BillMasterModel, Optional copies As Integer = 1) As ModernPosOperationResult
    End Interface
End Namespace
