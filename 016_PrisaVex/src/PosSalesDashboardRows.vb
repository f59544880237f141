''' <summary>
''' Nine sealed, assembly-internal row types carry point-of-sale dashboard data as plain
''' auto-implemented properties, with no logic, validation or shared state. Cash movement, expenses,
''' pending credit and credit collections each get a summary type and a detail type, and payment
''' details have a detail type alone. Totals and counts are only stored here, so whatever fills a
''' row decides their values and keeps them consistent.
''' </summary>
Friend NotInheritable Class PosPaymentDetailRow
    Public Property MethodType As String
    Public Property MethodName As String
    Public Property BillNo As Integer
    Public Property PayType As String
    Public Property PaymentGiven As Decimal
    Public Property PayAmount As Decimal
    Public Property ForeignAmount As Decimal
    Public Property Rate As Decimal
    Public Property SalesDate As Date
    ''' <summary>
    ''' Nullable, unlike SalesDate, so a row may have no stamp; check HasValue before reading Value.
    ''' </summary>
    Public Property StampDateTime As Date?
    Public Property CardNo As String
    ''' <summary>
    ''' Stored on its own; nothing here derives it from PaymentGiven or PayAmount.
    ''' </summary>
    Public Property BalanceAmount As Decimal
    Public Property SalesMan As String
    Public Property UserName As String
    Public Property LocationName As String
End Class

Friend NotInheritable Class PosCashMovementSummaryRow
    Public Property MovementGroup As String
    ''' <summary>
    ''' Set independently of MovementGroup; nothing here makes rows of one group share the same
    ''' value.
    ''' </summary>
    Public Property GroupOrder As Integer
    Public Property MethodCode As String
    Public Property MethodName As String
    Public Property TransactionCount As Integer
    Public Property Amount As Decimal
End Class

Friend NotInheritable Class PosCashMovementDetailRow
    Public Property SalesDate As Date
    Public Property MovementGroup As String
    Public Property GroupOrder As Integer
    Public Property SourceType As String
    ''' <summary>
    ''' A String, whereas the credit detail rows keep their bill and receipt numbers as Integer.
    ''' </summary>
    Public Property DocumentNo As String
    Public Property DocumentType As String
    Public Property Description As String
    Public Property MethodCode As String
    Public Property MethodName As String
    Public Property Amount As Decimal
    Public Property UserName As String
End Class

Friend NotInheritable Class PosExpenseSummaryRow
    Public Property ExpenseCode As String
    Public Property ExpenseName As String
    Public Property DocumentCount As Integer
    Public Property NetAmount As Decimal
    Public Property VatAmount As Decimal
    ''' <summary>
    ''' Not computed from NetAmount and VatAmount; no rule here keeps it equal to their sum.
    ''' </summary>
    Public Property TotalAmount As Decimal
End Class

Friend NotInheritable Class PosExpenseDetailRow
    Public Property DocumentDate As Date
    Public Property DocumentRef As String
    Public Property ExpenseCode As String
    Public Property ExpenseName As String
    Public Property Description As String
    Public Property UserName As String
    Public Property NetAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property TotalAmount As Decimal
End Class

Friend NotInheritable Class PosCreditPendingSummaryRow
    Public Property CustomerCode As String
    Public Property CustomerName As String
    Public Property BillCount As Integer
    Public Property CreditAmount As Decimal
    Public Property CollectedAmount As Decimal
    ''' <summary>
    ''' Kept as given, not derived from CreditAmount and CollectedAmount.
    ''' </summary>
    Public Property PendingAmount As Decimal
End Class

Friend NotInheritable Class PosCreditPendingDetailRow
    Public Property SalesDate As Date
    Public Property BillNo As Integer
    Public Property CustomerCode As String
    Public Property CustomerName As String
    Public Property CreditAmount As Decimal
    Public Property CollectedAmount As Decimal
    Public Property PendingAmount As Decimal
End Class

Friend NotInheritable Class PosCreditCollectionSummaryRow
    Public Property CustomerCode As String
    Public Property CustomerName As String
    Public Property ReceiptCount As Integer
    Public Property CollectedAmount As Decimal
End Class

Friend NotInheritable Class PosCreditCollectionDetailRow
    Public Property SalesDate As Date
    Public Property ReceiptNo As Integer
    Public Property BillNo As Integer
    Public Property CustomerCode As String
    Public Property CustomerName As String
    Public Property Description As String
    ''' <summary>
    ''' Only a collected figure is kept per receipt; no credit or pending amount appears on this
    ''' row.
    ''' </summary>
    Public Property CollectedAmount As Decimal
End Class
