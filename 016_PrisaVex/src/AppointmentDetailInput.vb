''' <summary>
''' Holds the fields of one detail line as auto-implemented properties with no behaviour, so nothing
''' here checks or derives quantities, prices, discounts, taxes or totals; any consistency among
''' them is left to the code that fills the object.
''' </summary>
Public Class AppointmentDetailInput
   Public Property DocRef As String
   Public Property Line_Type As String
   Public Property Locn_Code As String
   Public Property Item_Code As String
   Public Property Item_Descr As String
   ''' <summary>
   ''' Decimal properties left unset read as 0 and String properties as Nothing, so an omitted value
   ''' looks the same as a real zero.
   ''' </summary>
   Public Property Item_Qty As Decimal
   Public Property Item_Unit As String
   Public Property Item_Factor As Decimal
   Public Property Item_Price As Decimal
   Public Property Disc_Amt As Decimal
   Public Property Disc_Perc As Decimal
   Public Property Loc_Tot_Amt As Decimal
   Public Property For_Tot_Amt As Decimal
   Public Property Item_Price_For As Decimal
   Public Property Vat_Amt As Decimal
   Public Property Barcode As String
   Public Property Comment As String
   Public Property Total As Decimal
   Public Property Total_Cost As Decimal
   Public Property Total_Line_Discount As Decimal
   Public Property Sales_Man_Code As String
   Public Property Sales_Man_Perc As Decimal
   Public Property Sales_Man_Amt As Decimal
   Public Property LineRounding As Decimal
   Public Property TaxHeaderID As Integer
   Public Property TaxPercentage As Decimal
   ''' <summary>
   ''' Both tax fields are plain strings, and the class imposes no format or pairing between them.
   ''' </summary>
   Public Property TaxList As String
   Public Property TaxValues As String
   Public Property VatCategory As String
End Class
