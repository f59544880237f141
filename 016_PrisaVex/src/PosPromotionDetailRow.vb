''' <summary>
''' Holds one sale line's date, bill number, promotion reference, mode and name alongside item
''' quantity, line discount and net sales; no values are derived here.
''' </summary>
Friend NotInheritable Class PosPromotionDetailRow

    Public Property SalesDate As DateTime

    Public Property BillNo As Integer

    Public Property PromotionDocRef As String

    Public Property PromotionMode As String

    Public Property PromotionName As String

    Public Property ItemCode As String

    Public Property ItemName As String

    Public Property NetQty As Decimal

    Public Property LineDiscount As Decimal

    Public Property NetSales As Decimal

End Class
