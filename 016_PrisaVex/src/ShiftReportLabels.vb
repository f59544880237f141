''' <summary>
''' Holds the text for a shift report as one writable String per entry, grouped by blank lines into
''' header, cash, sales, payment, order-mode, gift and user, and item and group sections. It has no
''' methods or logic, so whatever fills it sets each property directly and readers get the same
''' value back.
''' </summary>
Class ShiftReportLabels
    ''' <summary>
    ''' Every property is an auto-implemented String that starts as Nothing, so any entry that is
    ''' never assigned reads back as Nothing.
    ''' </summary>
    Public Property Title As String
    Public Property ShiftNo As String
    ''' <summary>
    ''' The brackets escape the Date keyword so it can be a property name, and callers still write
    ''' it as .Date.
    ''' </summary>
    Public Property [Date] As String
    Public Property UserId As String
    Public Property PosId As String
    Public Property OpenTime As String
    Public Property CloseTime As String

    Public Property CashBlock As String
    Public Property DrawerOpen As String
    Public Property CashSales As String
    Public Property OtherIn As String
    Public Property ExpensesOut As String
    Public Property CreditCustomers As String
    Public Property PurchaseReturnCash As String
    Public Property DrawerTotal As String
    Public Property DeliveredAmount As String
    Public Property DiffShortOver As String

    Public Property SalesBlock As String
    Public Property GrossSales As String
    Public Property ItemDiscount As String
    Public Property InvoiceDiscount As String
    Public Property Complimentary As String
    ''' <summary>
    ''' ComplimentaryCount is a String like every other property, so a count is stored as text, not
    ''' as a number.
    ''' </summary>
    Public Property ComplimentaryCount As String
    Public Property Vat As String
    Public Property NetSales As String

    Public Property PaymentDetails As String
    Public Property PaymentTotal As String
    Public Property PaymentType As String
    Public Property Amount As String

    Public Property OrderModeBlock As String
    Public Property OrderMode As String
    Public Property OrderModeTotal As String
    Public Property Unknown As String

    Public Property ShiftCol As String
    Public Property GiftBlock As String
    Public Property GiftSold As String
    Public Property GiftRecharge As String
    Public Property SalesByUser As String
    Public Property UserCol As String
    Public Property TotalSalesReturn As String
    Public Property totalSalesVoid As String


    Public Property ItemSummary As String
    Public Property GroupSummary As String
    Public Property ItemCode As String
    Public Property ItemName As String
    Public Property GroupName As String
    Public Property SalesQty As String
    Public Property ReturnQty As String
    Public Property NetQty As String
    Public Property ReturnAmount As String
    Public Property NetCost As String
    Public Property Items As String
    Public Property Groups As String
    Public Property Total As String

End Class
