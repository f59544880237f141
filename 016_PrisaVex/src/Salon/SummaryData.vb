' Plain data containers for a summary: SummaryData holds four integer counts and lists of payment,
' customer, staff and service rows, and each row type is a set of auto-implemented properties with
' no logic. Nothing here computes or validates values, so whatever fills these objects decides
' what the counts and amounts mean.
Imports PrisaVex.Salon
Namespace Salon

    ''' <summary>
    ''' Represents a single customer row.
    ''' Uses DebuggerDisplay for better debugging of collections.
    ''' </summary>
    <DebuggerDisplay("DocRef={DocRef}, Customer={CustomerName}, Net={NetAmount}")>
    Public Class CustomerRow
        Public Property DocRef As String
        Public Property DocDate As Date
        Public Property CustomerName As String
        Public Property CustomerMobile As String
        Public Property DiscountAmount As Decimal
        Public Property NetAmount As Decimal
        Public Property TaxAmount As Decimal
        Public Property invoiceCount As Integer
    End Class


    ''' <summary>
    ''' Represents the daily summary.
    ''' </summary>
    Public Class SummaryData
        Public Property AllCnt As Integer
        Public Property PindingCount As Integer
        Public Property InvoiceCount As Integer
        Public Property CanceledCount As Integer
        ''' <summary>
        ''' Each list property is created along with the object, so callers can add rows straight
        ''' away. The setter can still replace a list, including with Nothing.
        ''' </summary>
        Public Property Payments As New List(Of PaymentRow)
        Public Property Customers As New List(Of CustomerRow)
        Public Property Staffs As New List(Of StaffSummaryModel)
        ''' <summary>
        ''' This has the same effect as the As New form above, written as an explicit initializer.
        ''' </summary>
        Public Property Services As List(Of ItemSummaryModel) =
                             New List(Of ItemSummaryModel)
    End Class

    ''' <summary>
    ''' The debugger label shows TotalAmount under the name Net.
    ''' </summary>
    <DebuggerDisplay("Staff={StaffName}, DocRef={DocRef}, Net={TotalAmount}")>
    Public Class StaffSummaryModel
        Public Property DocRef As String
        Public Property TotalAmount As Decimal
        Public Property StaffName As String
        Public Property StaffID As String
        Public Property Trn As Integer
        Public Property TaxAmount As Decimal
        Public Property DiscountAmount As Decimal
        Public Property DocDate As Date
    End Class

    Public Class PaymentRow
        Public Property PaymentClass As String
        Public Property PaymentCode As String
        Public Property RowsCount As Integer
        Public Property TotalAmount As Decimal
    End Class

    Public Class ItemSummaryModel
        Public Property DocRef As String
        Public Property DocDate As Date
        Public Property TotalAmount As Decimal
        Public Property CategoryName As String
        Public Property ServiceName As String
        Public Property Qty As Decimal
        Public Property DiscountAmount As Decimal
        Public Property Status As String
    End Class

End Namespace
