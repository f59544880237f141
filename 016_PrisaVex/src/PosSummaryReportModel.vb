''' <summary>
''' Holds everything needed to render a POS business summary for one branch and period: header
''' values, company details, per-section row lists, totals and section options. Callers fill the
''' lists and scalar properties, and HasData then tells whether any section has rows to show. The
''' lists start empty and the model does no calculation of its own.
''' </summary>
Friend NotInheritable Class PosSummaryReportModel
Public Property Title As String = "POS Business Summary"
    Public Property BranchCode As String
    Public Property BranchName As String
    ''' <summary>
    ''' FromDate and ToDate are nullable, so either end of the period may be left unset, and nothing
    ''' here checks that FromDate precedes ToDate.
    ''' </summary>
    Public Property FromDate As Date?
    Public Property ToDate As Date?
    Public Property PrintedAt As Date
    Public Property Company As New PosSummaryCompanyInfo
    ''' <summary>
    ''' Each row list starts empty rather than Nothing, so callers can add rows without creating the
    ''' list first, and HasData can read Count directly.
    ''' </summary>
    Public Property SummaryRows As New List(Of PosSummaryDailyRow)
    Public Property PaymentSummaryRows As New List(Of PosPaymentSummaryRow)
    Public Property SalesDetailRows As New List(Of PosSalesDetailRow)
    Public Property PaymentDetailRows As New List(Of PosPaymentDetailRow)
    Public Property CashMovementSummaryRows As New List(Of PosCashMovementSummaryRow)
    Public Property CashMovementDetailRows As New List(Of PosCashMovementDetailRow)
    Public Property ExpenseSummaryRows As New List(Of PosExpenseSummaryRow)
    Public Property ExpenseDetailRows As New List(Of PosExpenseDetailRow)
    Public Property CreditPendingSummaryRows As New List(Of PosCreditPendingSummaryRow)
    Public Property CreditPendingDetailRows As New List(Of PosCreditPendingDetailRow)
    Public Property CreditCollectionSummaryRows As New List(Of PosCreditCollectionSummaryRow)
    Public Property CreditCollectionDetailRows As New List(Of PosCreditCollectionDetailRow)
    Public Property InsuranceSummaryRows As New List(Of PosInsuranceSummaryRow)
    Public Property InsuranceDetailRows As New List(Of PosInsuranceDetailRow)
    Public Property PromotionSummaryRows As New List(Of PosPromotionSummaryRow)
    Public Property PromotionDetailRows As New List(Of PosPromotionDetailRow)
    Public Property AdjustmentSummaryRows As New List(Of PosAdjustmentSummaryRow)
    Public Property ItemSummaryRows As New List(Of PosItemSummaryRow)
    Public Property GroupSummaryRows As New List(Of PosGroupSummaryRow)
    Public Property Totals As New PosSummaryTotals
    Public Property Sections As New PosSummarySectionOptions
	''' <summary>
	''' HasData returns True as soon as any of the nineteen row lists holds a row, short-circuiting
	''' left to right. Title, branch, dates, Company, Totals and Sections are not consulted, so a
	''' model with only Totals filled still reports False. A list replaced with Nothing would make
	''' its Count read fail.
	''' </summary>
	Public ReadOnly Property HasData As Boolean
		Get
            Return (SummaryRows.Count > 0 OrElse PaymentSummaryRows.Count > 0 OrElse SalesDetailRows.Count > 0 OrElse PaymentDetailRows.Count > 0 OrElse CashMovementSummaryRows.Count > 0 OrElse CashMovementDetailRows.Count > 0 OrElse ExpenseSummaryRows.Count > 0 OrElse ExpenseDetailRows.Count > 0 OrElse CreditPendingSummaryRows.Count > 0 OrElse CreditPendingDetailRows.Count > 0 OrElse CreditCollectionSummaryRows.Count > 0 OrElse CreditCollectionDetailRows.Count > 0 OrElse InsuranceSummaryRows.Count > 0 OrElse InsuranceDetailRows.Count > 0 OrElse PromotionSummaryRows.Count > 0 OrElse PromotionDetailRows.Count > 0 OrElse AdjustmentSummaryRows.Count > 0 OrElse ItemSummaryRows.Count > 0) _
                OrElse GroupSummaryRows.Count > 0

        End Get
	End Property
End Class
