''' <summary>
''' Data holder for one item: its codes and name, unit and factor, costs and prices, quantity on
''' hand, tax and VAT fields, stock type, group, and a DataRow it can carry. It has only
''' auto-implemented properties and no logic.
''' </summary>
Public Class itemDetails
    Public Property Item_code As String
    Public Property Barcode As String
    Public Property Factor As Integer
    Public Property Unit As String
    Public Property avg_cost As Double
    Public Property Buy_Price As Double
    Public Property sales_price As Double
    Public Property on_hand As Double
    Public Property Last_Buy_Price As Double
    Public Property force_batch_ref As Boolean
    Public Property taxHeaderID As Integer
    Public Property taxPercentage As Double
    Public Property taxList As String
    Public Property taxValues As String
    Public Property vatCategory As String
    Public Property stock_type As String
    Public Property IS_Item As Boolean
    Public Property Item_Name As String
    Public Property tag_price As Double
    Public Property _DataRow As DataRow
    Public Property GroupCode As String
    Public Property GroupName As String

End Class
