''' <summary>
''' One loyalty benefit a promotion gave on a bill line (or on the whole bill for a voucher):
''' points moved, discount given or voucher used, signed negative on returns.
''' </summary>
Public Class LoyaltyBenefitLedgerEntry
    Public Property LineSn As Integer
    Public Property BranchCode As String
    Public Property BillNo As Integer
    Public Property TranId As Integer
    Public Property CustCode As String
    Public Property LoyaltyCode As String
    Public Property PromotionDocRef As String
    Public Property ItemCode As String
    Public Property Barcode As String
    Public Property Qty As Decimal
    Public Property EligibleAmount As Decimal
    ''' <summary>POINTS, DISCOUNT or VOUCHER.</summary>
    Public Property BenefitType As String
    Public Property PointsDelta As Decimal
    Public Property DiscountAmt As Decimal
    Public Property VoucherDocRef As String
    Public Property SourceBillNo As Integer?
    Public Property SourceTranId As Integer?
    Public Property IsReversal As Boolean
    Public Property SalesDate As Date
    Public Property UserId As String
    Public Property PosId As String
End Class
