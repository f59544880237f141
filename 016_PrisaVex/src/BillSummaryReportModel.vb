' Holds the data for a bill summary report: the branch and optional date filters, an ordered list
' of payment column names, one row per bill with its amounts and per-payment values, and the
' report totals. These classes only store values and compute no totals. Payment dictionaries
' compare keys case-insensitively, so names that differ only in case share one entry.
Imports System.Collections.Generic
Imports System.Linq

' ============================================================================
' BillSummaryReportModel.vb
' Description : Report model for Bill Summary Report (single table).
' Summary     : Stores bill-level rows with dynamic payment columns and
'               aggregated totals for the selected branch/date filters.
' ============================================================================

Public NotInheritable Class BillSummaryReportModel
    Public Property Title As String
    Public Property BranchCode As String
    Public Property FromDate As Date?
    Public Property ToDate As Date?
    ''' <summary>
    ''' A plain list: nothing stops duplicate names or names that no row's PaymentValues contains.
    ''' </summary>
    Public ReadOnly Property PaymentColumns As New List(Of String)
    Public ReadOnly Property Rows As New List(Of BillSummaryRow)
    ''' <summary>
    ''' Unlike Rows and PaymentColumns, Totals can be replaced as a whole.
    ''' </summary>
    Public Property Totals As New BillSummaryTotals()
End Class

Public NotInheritable Class BillSummaryRow
    Public Property BillNo As Integer
    Public Property BranchCode As String
    Public Property ShiftId As Integer
    Public Property SalesDate As Date
    Public Property GrossAmount As Decimal
    Public Property DiscountAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property NetAmount As Decimal
    Public Property OrderMode As String
    Public Property IsCanceled As Boolean
    ''' <summary>
    ''' For example, "Cash" and "CASH" map to the same entry.
    ''' </summary>
    Public ReadOnly Property PaymentValues As New Dictionary(Of String, Decimal)(System.StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Property HasPayments As Boolean
        Get
            ' A bill whose payment entries are all zero counts as having no payments, the same as
            ' one with no entries at all.
            Return PaymentValues.Count > 0 AndAlso PaymentValues.Values.Any(Function(v) v <> 0D)
        End Get
    End Property
End Class

Public NotInheritable Class BillSummaryTotals
    Public Property GrossAmount As Decimal
    Public Property DiscountAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property NetAmount As Decimal
    ''' <summary>
    ''' Uses the same case-insensitive comparer as each row's PaymentValues, so a lookup that works
    ''' on a row's keys also works here.
    ''' </summary>
    Public ReadOnly Property PaymentTotals As New Dictionary(Of String, Decimal)(System.StringComparer.OrdinalIgnoreCase)
End Class
