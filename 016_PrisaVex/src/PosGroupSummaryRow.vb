''' <summary>
''' Holds sales, return, net and cost figures for one group; it computes nothing, so NetQty and
''' NetSales hold only what callers assign.
''' </summary>
Friend NotInheritable Class PosGroupSummaryRow

    Public Property GroupCode As String

    Public Property GroupName As String

    Public Property SalesQty As Decimal

    Public Property ReturnQty As Decimal

    Public Property NetQty As Decimal

    Public Property GrossSales As Decimal

    Public Property ReturnAmount As Decimal

    Public Property NetSales As Decimal

    Public Property NetCost As Decimal

End Class
