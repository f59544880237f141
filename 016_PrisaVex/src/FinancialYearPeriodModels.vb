''' <summary>
''' Plain data holders for fiscal years, the periods inside them, and a per-period summary row; they
''' carry no behaviour of their own. A period refers to its year through FiscalYearId, and the
''' summary row repeats year and period identity beside counts and display text so it can be shown
''' or exported as one flat record.
''' </summary>
Public Class FiscalYearInfo
    Public Property FiscalYearId As Integer
    Public Property YearCode As String
    Public Property YearName As String
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property StatusCode As String
End Class

Public Class FiscalPeriodInfo
    Public Property FiscalPeriodId As Integer
    ''' <summary>
    ''' Matches FiscalYearInfo.FiscalYearId of the year that owns this period.
    ''' </summary>
    Public Property FiscalYearId As Integer
    Public Property PeriodNo As Integer
    Public Property PeriodCode As String
    Public Property PeriodName As String
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property StatusCode As String
End Class

Public Class PeriodSummaryInfo
    Public Property FiscalYearId As Integer
    Public Property FiscalPeriodId As Integer
    Public Property YearCode As String
    Public Property PeriodNo As Integer
    Public Property PeriodCode As String
    Public Property StatusCode As String
    Public Property StartDate As Date
    Public Property EndDate As Date
    ''' <summary>
    ''' The four counts are independent integers; nothing here checks that they add up or stay
    ''' non-negative.
    ''' </summary>
    Public Property JournalCount As Integer
    Public Property BlockingCount As Integer
    Public Property WarningCount As Integer
    Public Property InfoCount As Integer
    Public Property LastCloseText As String
    Public Property StoreStatusText As String
End Class
