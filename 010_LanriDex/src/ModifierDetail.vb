''' <summary>
''' One item belonging to a modifier through ModifierId, with its own id, item code and barcode,
''' optional quantity bounds, factor and price, and English and Arabic captions.
''' </summary>
Public Class ModifierDetail
    Public Property ModifierItemId As Integer
    Public Property ModifierId As Integer
    Public Property ItemCode As String
    Public Property Qty As Double?
    Public Property Barcode As String
    Public Property Factor As Double?
    Public Property MinQty As Double?
    Public Property MaxQty As Double?
    Public Property Price As Double?
    Public Property ModifiedDate As Date?
    Public Property CaptionEnglishName As String
    Public Property CaptionArabicName As String

End Class
