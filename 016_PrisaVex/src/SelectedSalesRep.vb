''' <summary>
''' A sales representative (server) picked for a sale or appointment line, with the commission
''' they earn on it as a percent, an amount, or both.
''' </summary>
Public Class SelectedSalesRep
    Public Property Code As String
    Public Property SalesManID As String
    Public Property Name As String
    Public Property CommissionPerc As Decimal
    Public Property CommissionAmt As Decimal
End Class
