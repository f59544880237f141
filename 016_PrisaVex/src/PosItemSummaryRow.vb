''' <summary>
''' Holds one item's sales, return, net and cost figures, with GroupName kept as text; the sealed,
''' assembly-only class performs no calculation of its own.
''' </summary>
Friend NotInheritable Class PosItemSummaryRow

    Public Property ItemCode As String

    Public Property ItemName As String

    Public Property GroupName As String

    Public Property SalesQty As Decimal

    Public Property ReturnQty As Decimal

    Public Property NetQty As Decimal

    Public Property GrossSales As Decimal

    Public Property ReturnAmount As Decimal

    Public Property NetSales As Decimal

    Public Property NetCost As Decimal

End Class
