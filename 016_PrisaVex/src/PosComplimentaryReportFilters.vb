''' <summary>
''' Holds the criteria for a POS complimentary report: a from and a to date, each with its own
''' enabled flag, and text criteria for shift, POS, cashier, customer, item and reason code with its
''' caption. CreateDefault builds a starting set, and Clone makes an independent copy.
''' </summary>
Public Class PosComplimentaryReportFilters
    Public Property DateFromEnabled As Boolean
    Public Property DateFrom As Date
    Public Property DateToEnabled As Boolean
    Public Property DateTo As Date
    Public Property ShiftIdText As String
    Public Property PosId As String
    Public Property CashierId As String
    Public Property CustomerId As String
    Public Property ItemCode As String
    Public Property ReasonCode As String
    Public Property ReasonCaption As String

    ''' <summary>
    ''' Both date bounds are enabled and set to Date.Today, so the default range covers only today.
    ''' Every text criterion is empty except the reason caption, which gets a fixed Arabic label.
    ''' </summary>
    Public Shared Function CreateDefault() As PosComplimentaryReportFilters
        Return New PosComplimentaryReportFilters() With {
            .DateFromEnabled = True,
            .DateFrom = Date.Today,
            .DateToEnabled = True,
            .DateTo = Date.Today,
            .ShiftIdText = "",
            .PosId = "",
            .CashierId = "",
            .CustomerId = "",
            .ItemCode = "",
            .ReasonCode = "",
            .ReasonCaption = "جميع الأسباب"
        }
    End Function

    ''' <summary>
    ''' Booleans and dates are copied as they are. Each string goes through If(x, ""), so a Nothing
    ''' in the source becomes "" and the copy never holds a Nothing string.
    ''' </summary>
    Public Function Clone() As PosComplimentaryReportFilters
        Return New PosComplimentaryReportFilters() With {
            .DateFromEnabled = DateFromEnabled,
            .DateFrom = DateFrom,
            .DateToEnabled = DateToEnabled,
            .DateTo = DateTo,
            .ShiftIdText = If(ShiftIdText, ""),
            .PosId = If(PosId, ""),
            .CashierId = If(CashierId, ""),
            .CustomerId = If(CustomerId, ""),
            .ItemCode = If(ItemCode, ""),
            .ReasonCode = If(ReasonCode, ""),
            .ReasonCaption = If(ReasonCaption, "")
        }
    End Function
End Class
