''' <summary>
''' Holds a bill count and totals for one promotion as settable properties; BillCount defaults to
''' zero and nothing is computed.
''' </summary>
Friend NotInheritable Class PosPromotionSummaryRow

    Public Property PromotionDocRef As String

    Public Property PromotionMode As String

    Public Property PromotionName As String

    Public Property BillCount As Integer

    Public Property NetQty As Decimal

    Public Property LineDiscount As Decimal

    Public Property PromotedNetSales As Decimal

End Class
