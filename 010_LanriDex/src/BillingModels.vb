' Plain data classes carry the parts of a bill: package lines, an appointment header, kids and
' leasing entries, payment lines, cheque details and per-tax totals. PaymentDetail is the only
' class with logic: CloneList gives a bill its own payment objects, and CreditNoteBarcode turns a
' credit-note payment's card number into a barcode string. The other classes only hold values for
' their callers.
Imports SolviLorConnections.OrderModels

''' <summary>
''' Adds package-group and modifier identifiers to the members inherited from BillTransaction.
''' </summary>
Public Class PackageItem
    Inherits BillTransaction
    Public Property PackageGroupName As String
    Public Property ChangeQty As Boolean
    Public Property modifire_group_id As Integer
    Public Property pos_modifier_id As Integer
    Public Property pos_modifier_item_id As Integer
End Class
Public Class AppHeader
    Public Property DocRef As String
    Public Property AppDate As Date
    Public Property CustCode As String
    Public Property SalesRepCode As String
    Public Property StartAppTime As Date
    Public Property EndAppTime As Date
    Public Property BillNo As Integer
    Public Property Status As String
    Public Property LocCode As String
    Public Property StampDateTime As Date
    Public Property UserId As String
    Public Property BranchCode As String
End Class
Public Class KidsTransaction
    Public Property BillNo As Integer
    Public Property BranchCode As String
    Public Property TranId As Integer
    Public Property CustomerCode As String
    Public Property Age As Integer
    Public Property Qty As Double
    Public Property InTime As Date
    Public Property Status As String
    Public Property OutTime As Date
    Public Property NetPrice As Double
    Public Property KidsName As String
End Class
Public Class LeasingTransaction
    Public Property BillNo As Integer
    Public Property TranId As Integer
    Public Property StartLeasing As Date
    Public Property EndLeasing As Date
    Public Property Descr As String
    Public Property StampDateTime As Date
    Public Property Serial As String
    Public Property Barcode As String
    Public Property ItemCode As String
    Public Property BranchCode As String
End Class
Public Class PaymentDetail
    Property PaymentName As String
    Property FcAmt As Double
    Property LcAmt As Double
    Public Property PayMode As String
    Property BillNo As Integer
    Property CardNo As String
    Property PayType As String
    Property CustomerName As String
    Property GiftCustName As String
    Property GiftMobile As String
    Property PaymentGiven As Double
    Property OtherBalance As Double
    Property Rate As Double
    Property PAYMODETYPE As String
    ''' <summary>Ledger account of the payment method (or the customer's receivable for credit).</summary>
    Public Property AccRef As String
    Public Property ChargePerc As Decimal
    Public Property posID As String

    ''' <summary>Copies of the lines, so the bill's list does not share objects with the caller's.</summary>
    Public Shared Function CloneList(list As List(Of PaymentDetail)) As List(Of PaymentDetail)
        ' Nothing yields an empty list rather than Nothing, so callers can loop over the result
        ' without a null check.
        If list Is Nothing Then Return New List(Of PaymentDetail)()
        ' MemberwiseClone makes a shallow copy, which fully duplicates these properties because
        ' they are all numbers or immutable strings. Nothing entries stay Nothing at the same
        ' index, so a three-item list with a missing middle line returns three items with Nothing
        ' in the middle.
        Return list.Select(Function(p) If(p Is Nothing, Nothing, DirectCast(p.MemberwiseClone(), PaymentDetail))).ToList()
    End Function

    ''' <summary>
    ''' Only credit-note payments get a value: a PayMode of "CN" in any letter case, such as "cn",
    ''' passes, while any other mode, including Nothing, returns an empty string.
    ''' </summary>
    Public ReadOnly Property CreditNoteBarcode() As String
        Get
            Try
                If Not String.Equals(PayMode, "CN", StringComparison.OrdinalIgnoreCase) Then Return String.Empty

                ' A Nothing CardNo becomes empty, so " 123 " is encoded as "123", and a blank
                ' number returns an empty string without calling the encoder.
                Dim data = If(CardNo, String.Empty).Trim()

                If data = String.Empty Then Return String.Empty

                Return SolviLorQR.Barcode_Base64(data)
            Catch ex As Exception
                MsgBox("CreditNoteBarcode failed: " & ex.Message, MsgBoxStyle.Critical)
                Return String.Empty
            End Try
        End Get
    End Property
End Class

Public Class ChequePayment
    Public Property PaymentTrn As Integer
    Public Property BillNo As Integer
    Public Property BranchCode As String
    Public Property BankName As String
    Public Property ChequeDate As Date
    Public Property Amount As Double
    Public Property Descr As String
    Public Property Status As String
    Public Property Code As String
End Class
''' <summary>
''' Holds one row per tax header, with the rate, the taxable base, the total VAT amount, and English
''' and Arabic names.
''' </summary>
Public Class VatSummary
    Public Property TaxHeaderId As String
    Public Property TaxPercentage As Double
    Public Property TotalVatAmt As Double
    Public Property TaxableAmt As Double
    Public Property TaxEnName As String
    Public Property TaxArName As String
End Class
