''' <summary>
''' Holds the data for a point-of-sale summary report: a SQL collation check, per-section toggles,
''' the company and branch header, daily overview rows, payment-method rows and per-bill sales rows.
''' Only the collation and section-option classes hold logic. The other classes are settable
''' property bags with no validation or links between their values. Collation values are fixed at
''' construction, while every other class can be filled and changed freely after creation.
''' </summary>
Friend NotInheritable Class PosSummarySqlCollationInfo
    ''' <summary>
    ''' نتيجة تشخيص collation بين السيرفر وقاعدة البيانات و tempdb.
    ''' </summary>
    Public Sub New(serverCollation As String, databaseCollation As String, tempDbCollation As String)
        ' Nothing is turned into an empty string and padding is trimmed, so the properties never
        ' return Nothing and " X " compares equal to "X".
        _serverCollation = If(serverCollation, String.Empty).Trim()
        _databaseCollation = If(databaseCollation, String.Empty).Trim()
        _tempDbCollation = If(tempDbCollation, String.Empty).Trim()
    End Sub

    Private ReadOnly _serverCollation As String
    Private ReadOnly _databaseCollation As String
    Private ReadOnly _tempDbCollation As String

    Public ReadOnly Property ServerCollation As String
        Get
            Return _serverCollation
        End Get
    End Property

    Public ReadOnly Property DatabaseCollation As String
        Get
            Return _databaseCollation
        End Get
    End Property

    Public ReadOnly Property TempDbCollation As String
        Get
            Return _tempDbCollation
        End Get
    End Property

    Public ReadOnly Property HasCollationMismatch As Boolean
        Get
            ' Both checks compare against the database collation, so server and tempdb are only
            ' compared indirectly. With server "A", database "a" and tempdb "B", the ordinal
            ' case-insensitive test finds the first pair equal and the second unequal, so the
            ' result is True.
            Return Not String.Equals(ServerCollation, DatabaseCollation, StringComparison.OrdinalIgnoreCase) _
                OrElse Not String.Equals(TempDbCollation, DatabaseCollation, StringComparison.OrdinalIgnoreCase)
        End Get
    End Property
End Class

Friend NotInheritable Class PosSummarySectionOptions
    ''' <summary>
    ''' A new instance selects every section except IncludeItems, so HasAnySelection starts out
    ''' True.
    ''' </summary>
    Public Property IncludeOverview As Boolean = True
    Public Property IncludeSummary As Boolean = True
    Public Property IncludePaymentSummary As Boolean = True
    Public Property IncludePaymentDetails As Boolean = True
    Public Property IncludeSalesDetails As Boolean = True
    Public Property IncludeCashMovements As Boolean = True
    Public Property IncludeCashMovementDetails As Boolean = True
    Public Property IncludeCreditCollections As Boolean = True
    Public Property IncludeCreditCollectionDetails As Boolean = True
    Public Property IncludeInsurance As Boolean = True
    Public Property IncludeInsuranceDetails As Boolean = True
    Public Property IncludePromotions As Boolean = True
    Public Property IncludePromotionDetails As Boolean = True
    Public Property IncludeExpenses As Boolean = True
    Public Property IncludeExpenseDetails As Boolean = True
    Public Property IncludeCreditPending As Boolean = True
    Public Property IncludeCreditPendingDetails As Boolean = True
    ''' <summary>
    ''' Items is the only section off by default, and callers must set it explicitly to include it.
    ''' </summary>
    Public Property IncludeItems As Boolean = False
    Public Property IncludeGroups As Boolean = True

    ''' <summary>
    ''' The detail flags are independent of their summary flags, so a details section can stay
    ''' selected while its summary is cleared.
    ''' </summary>
    Public ReadOnly Property HasAnySelection As Boolean
        Get
            ' This is a plain OR over all nineteen Include flags, so it becomes False only once
            ' every one of them has been cleared.
            Return IncludeOverview OrElse IncludeSummary OrElse IncludePaymentSummary OrElse IncludePaymentDetails _
                OrElse IncludeSalesDetails OrElse IncludeCashMovements OrElse IncludeCashMovementDetails OrElse IncludeCreditCollections _
                OrElse IncludeCreditCollectionDetails OrElse IncludeInsurance OrElse IncludeInsuranceDetails OrElse IncludePromotions _
                OrElse IncludePromotionDetails OrElse IncludeExpenses OrElse IncludeExpenseDetails OrElse IncludeCreditPending _
                OrElse IncludeCreditPendingDetails OrElse IncludeItems OrElse IncludeGroups
        End Get
    End Property
End Class

Friend NotInheritable Class PosSummaryCompanyInfo
    ''' <summary>
    ''' بيانات رأس التقرير للشركة والفرع.
    ''' </summary>
    Public Property CompanyName As String
    ''' <summary>
    ''' None of these header fields is required or checked, so any of them may be Nothing when read.
    ''' </summary>
    Public Property CompanyNameArabic As String
    Public Property BranchCode As String
    Public Property BranchName As String
    Public Property Tel As String
    Public Property Tel2 As String
    Public Property Mobile As String
    Public Property Fax As String
    Public Property City As String
    Public Property Country As String
    Public Property PoBox As String
End Class

Friend NotInheritable Class PosSummaryDailyRow
    ' Shared daily overview rows.
    Public Property SalesDate As Date
    Public Property BillCount As Integer
    ''' <summary>
    ''' The start and end times are stored as text rather than Date values, so nothing in this class
    ''' parses them or checks them against SalesDate.
    ''' </summary>
    Public Property StartTimeText As String
    Public Property EndTimeText As String
    Public Property GrossSales As Decimal
    Public Property NetSales As Decimal
    Public Property CashSales As Decimal
    Public Property OtherSales As Decimal
    Public Property CreditCustomer As Decimal
    Public Property CashIn As Decimal
    Public Property CashOut As Decimal
    Public Property Discount As Decimal
    Public Property LineDiscount As Decimal
    Public Property ComplimentaryCount As Integer
    Public Property ComplimentaryAmount As Decimal
    Public Property SalesReturn As Decimal
    Public Property SalesVoid As Decimal
    Public Property Vat As Decimal
    Public Property Rounding As Decimal
    Public Property TotalCost As Decimal
    Public Property NewGiftCard As Decimal
    Public Property RechargeGiftCard As Decimal
End Class

Friend NotInheritable Class PosPaymentSummaryRow
    Public Property MethodType As String
    Public Property MethodName As String
    ''' <summary>
    ''' Rate and Amount are stored independently, and nothing here derives one from the other.
    ''' </summary>
    Public Property Rate As Decimal
    Public Property Amount As Decimal
End Class

Friend NotInheritable Class PosSalesDetailRow
    ' Shared detailed sales rows.
    Public Property SalesDate As Date
    Public Property BillNo As Integer
    Public Property BillType As String
    Public Property CustomerName As String
    Public Property UserName As String
    Public Property LocationName As String
    Public Property GrossSales As Decimal
    Public Property Discount As Decimal
    Public Property Vat As Decimal
    Public Property Rounding As Decimal
    ''' <summary>
    ''' NetSales is stored as given, and nothing here recomputes it from GrossSales, Discount, Vat
    ''' or Rounding.
    ''' </summary>
    Public Property NetSales As Decimal
End Class
