''' <summary>
''' Holds the header fields of a customer document as settable properties with no logic of its own:
''' its reference, customer, currency, amounts, discounts, VAT, salesman and payment details.
''' </summary>
Public Class AppointmentHeaderInput
    Public Property DocRef As String
    Public Property DocType As String
    ''' <summary>
    ''' Because DocDate is a non-nullable Date, it holds the default 1 January 0001 if never set,
    ''' rather than Nothing.
    ''' </summary>
    Public Property DocDate As Date

    Public Property CustCode As String
    Public Property CustName As String
    Public Property Mobile As String
    Public Property PriceCode As String
    Public Property LocnCode As String
    ''' <summary>
    ''' This field and the other Date? fields stay Nothing until assigned, while Decimal amounts
    ''' default to 0.
    ''' </summary>
    Public Property Cust_Date As Date?
    Public Property Curr As String
    Public Property Rate As Decimal
    Public Property CustAmt As Decimal
    Public Property BaseAmt As Decimal
    Public Property DueDate As Date?
    Public Property TranAmt As Decimal
    Public Property DiscAmt As Decimal
    Public Property DiscPer As Decimal
    Public Property Usr As String
    Public Property Status As String
    Public Property Sales_Man As String
    Public Property Vat_Amt As Decimal
    Public Property Avg_Cost As Decimal
    Public Property Sales_Perc As Decimal
    Public Property Sales_Man_Name As String
    Public Property Customer_Balance As Decimal
    Public Property Modifiy_Date As Date?
    Public Property Branch_Code As String
    Public Property Vated_Amt As Decimal
    Public Property Lpo_Ref As String
    Public Property Payment_Method As String
    Public Property Payment_Acc_Ref As String
    Public Property Doc_Due As Date?
    Public Property Line_Discount As Decimal
    Public Property FromDocRef_AppRef As String
End Class
