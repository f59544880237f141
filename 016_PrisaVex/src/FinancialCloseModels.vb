''' <summary>
''' Picks English or Arabic text and layout values for the financial close screens, based on one
''' language check that most helpers re-run on every call, so nothing is cached. IsArabicUi reads
''' the selected language and, only if that read throws, compares the default language id instead.
''' It returns False when both reads throw. T chooses between a pair of strings by that result, and
''' OperationTitle, OperationDescription, RiskText and ResultMessage pass fixed text pairs through T
''' for each operation. The plain data classes that follow carry catch-up close requests, per-year
''' results, plan rows, balance sheet repair requests and previews, diagnostic issues and AP/AR
''' reconciliation lines, with no validation of their own.
''' </summary>
Public NotInheritable Class FinancialCloseText
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A non-Arabic selected language returns False at once. The fallback below runs only when
    ''' reading the selected language throws, not when it merely holds another value.
    ''' </summary>
    Public Shared Function IsArabicUi() As Boolean
        Try
            Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic
        Catch
        End Try

        Try
            ' Compares the default language id against 2 only when the first check threw.
            Return Code.default_language_master_id = 2
        Catch
            ' If both reads fail, the answer is English rather than an exception, so text helpers
            ' can be called at any time without guarding.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The language check runs again on each call, so a language change shows on the next call. For
    ''' example, T("Low", "منخفض") returns "Low" whenever IsArabicUi is False.
    ''' </summary>
    Public Shared Function T(ByVal enText As String, ByVal arText As String) As String
        Return If(IsArabicUi(), arText, enText)
    End Function

    Public Shared Sub ApplyLanguage(ByVal form As Form)
        ' A Nothing form is ignored rather than raising.
        If form Is Nothing Then Return

        ' The form is set left-to-right whatever IsArabicUi returns; among these helpers only
        ' TextAlignment and TextBoxDirection vary with the language.
        form.RightToLeft = Windows.Forms.RightToLeft.No
    End Sub

    Public Shared Function TextAlignment() As ContentAlignment
        Return If(IsArabicUi(), ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
    End Function

    Public Shared Function TextBoxDirection() As RightToLeft
        Return If(IsArabicUi(), RightToLeft.Yes, RightToLeft.No)
    End Function

    ''' <summary>
    ''' Any value not listed, including an integer outside the enum, falls to the generic title, so
    ''' a title is never empty.
    ''' </summary>
    Public Shared Function OperationTitle(ByVal op As FinancialCloseOperation) As String
        Select Case op
            Case FinancialCloseOperation.SoftClose
                Return T("Soft Close", "إقفال مبدئي")
            Case FinancialCloseOperation.HardClose
                Return T("Hard Close", "إقفال نهائي")
            Case FinancialCloseOperation.YearEndClose
                Return T("Year-End Close", "إقفال نهاية السنة")
            Case FinancialCloseOperation.GenerateOpening
                Return T("Generate Opening", "توليد قيد الافتتاح")
            Case FinancialCloseOperation.ReopenPeriod
                Return T("Reopen Period", "إعادة فتح فترة")
            Case FinancialCloseOperation.BatchClose
                Return T("Batch Close", "إقفال جماعي")
            Case FinancialCloseOperation.CatchUpClose
                Return T("Catch-Up Close", "إقفال سنوات سابقة")
            Case Else
                Return T("Financial Close", "الإقفال المالي")
        End Select
    End Function

    ''' <summary>
    ''' Unlike OperationTitle, an unlisted operation gets an empty string here, so callers may need
    ''' to handle a blank description.
    ''' </summary>
    Public Shared Function OperationDescription(ByVal op As FinancialCloseOperation) As String
        Select Case op
            Case FinancialCloseOperation.SoftClose
                Return T("Change the selected period to soft-closed after validation.", "تغيير حالة الفترة إلى مقفلة مبدئيًا بعد التحقق.")
            Case FinancialCloseOperation.HardClose
                Return T("Hard close the selected period and block posting.", "إقفال الفترة نهائيًا ومنع الترحيل عليها.")
            Case FinancialCloseOperation.YearEndClose
                Return T("Create YE_CLOSE journal, transfer P&L to retained earnings, then hard close.", "إنشاء قيد نهاية السنة وترحيل الأرباح والخسائر إلى الأرباح المحتجزة ثم الإقفال النهائي.")
            Case FinancialCloseOperation.GenerateOpening
                Return T("Create or update OPEN journal for the selected fiscal year from prior-year balance sheet.", "إنشاء أو تحديث قيد افتتاح للسنة المالية من أرصدة ميزانية السنة السابقة.")
            Case FinancialCloseOperation.ReopenPeriod
                Return T("Reopen a closed period after approval and reason.", "إعادة فتح فترة مقفلة بعد إدخال السبب والاعتماد.")
            Case FinancialCloseOperation.BatchClose
                Return T("Close periods from fiscal year start to selected period after dry run.", "إقفال الفترات من بداية السنة حتى الفترة المحددة بعد فحص مبدئي.")
            Case FinancialCloseOperation.CatchUpClose
                Return T("Close prior unclosed fiscal years and generate next-year OPEN journals after dry run.", "إقفال السنوات المالية السابقة غير المقفلة وتوليد قيود افتتاح السنة التالية بعد فحص مبدئي.")
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Grades are SoftClose low; HardClose and GenerateOpening medium; YearEndClose, ReopenPeriod,
    ''' BatchClose and CatchUpClose high; anything else empty.
    ''' </summary>
    Public Shared Function RiskText(ByVal op As FinancialCloseOperation) As String
        Select Case op
            Case FinancialCloseOperation.SoftClose
                Return T("Low", "منخفض")
            Case FinancialCloseOperation.HardClose, FinancialCloseOperation.GenerateOpening
                Return T("Medium", "متوسط")
            Case FinancialCloseOperation.YearEndClose, FinancialCloseOperation.ReopenPeriod, FinancialCloseOperation.BatchClose, FinancialCloseOperation.CatchUpClose
                Return T("High", "عالي")
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' The order is: Arabic message if the UI is Arabic and it is non-blank, then the English
    ''' message, then generic text chosen by Success. For example, with an Arabic UI, a blank
    ''' MessageAr and MessageEn "Done", the result is "Done". A Nothing result gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function ResultMessage(ByVal result As FinancialCloseResult) As String
        If result Is Nothing Then Return String.Empty
        If IsArabicUi() AndAlso Not String.IsNullOrWhiteSpace(result.MessageAr) Then Return result.MessageAr
        If Not String.IsNullOrWhiteSpace(result.MessageEn) Then Return result.MessageEn
        Return If(result.Success, T("Operation completed successfully.", "اكتملت العملية بنجاح."), T("Operation failed.", "فشلت العملية."))
    End Function
End Class

''' <summary>
''' Nothing here checks or defaults the fields, so TargetFiscalYearId starts at 0 and the strings
''' start as Nothing until a caller fills them.
''' </summary>
Public Class CatchUpCloseRequest
    Public Property TargetFiscalYearId As Integer
    Public Property ReasonText As String
    Public Property ApprovedBy As String
    Public Property ConfirmationCode As String
    Public Property AdjustmentAccountRef As String
    Public Property ApplyDerivedAmountRepair As Boolean
End Class

''' <summary>
''' YearEndTranRef and OpenTranRef stay 0 unless set, so 0 is what an unset reference looks like to
''' readers of this result.
''' </summary>
Public Class CatchUpCloseYearResult
    Public Property FiscalYearId As Integer
    Public Property YearCode As String
    Public Property Success As Boolean
    Public Property YearEndTranRef As Integer
    Public Property OpenTranRef As Integer
    Public Property MessageText As String
    Public Property Details As String
End Class

''' <summary>
''' A row holds both fiscal year and period identity alongside validation counts, a decimal balance
''' difference and any existing year-end and opening references. No range checks apply to the
''' counts.
''' </summary>
Public Class CatchUpClosePlanRow
    Public Property FiscalYearId As Integer
    Public Property YearCode As String
    Public Property FiscalPeriodId As Integer
    Public Property PeriodNo As Integer
    Public Property PeriodCode As String
    Public Property CurrentStatus As String
    Public Property ValidationStatus As String
    Public Property PlannedAction As String
    Public Property BlockingCount As Integer
    Public Property WarningCount As Integer
    Public Property RepairableAmountCount As Integer
    Public Property BalanceDifference As Decimal
    Public Property ExistingYearEndTranRef As Integer
    Public Property ExistingOpenTranRef As Integer
    Public Property MessageText As String
End Class

''' <summary>
''' Carries the same reason, approval, confirmation and repair-flag fields as CatchUpCloseRequest,
''' but keyed by a single FiscalYearId with no target-year field.
''' </summary>
Public Class BalanceSheetRepairRequest
    Public Property FiscalYearId As Integer
    Public Property AdjustmentAccountRef As String
    Public Property ReasonText As String
    Public Property ApprovedBy As String
    Public Property ConfirmationCode As String
    Public Property ApplyDerivedAmountRepair As Boolean
End Class

''' <summary>
''' Difference and AdjustmentAmount are independent properties; this class does not derive one from
''' the other or keep them consistent.
''' </summary>
Public Class BalanceSheetRepairPreview
    Public Property FiscalYearId As Integer
    Public Property SourceEnd As Date
    Public Property Difference As Decimal
    Public Property AdjustmentAccountRef As String
    Public Property AdjustmentAmount As Decimal
    Public Property DerivedAmountMismatchCount As Integer
    Public Property ApArIssueCount As Integer
    Public Property MessageText As String
End Class

''' <summary>
''' Severity and RuleCode are free strings with no enum or allowed-value check, so matching them
''' depends on the exact text producers use.
''' </summary>
Public Class BalanceSheetDiagnosticIssue
    Public Property Severity As String
    Public Property RuleCode As String
    Public Property SourceName As String
    Public Property AccountRef As String
    Public Property AccountName As String
    Public Property Amount As Decimal
    Public Property MessageText As String
End Class

''' <summary>
''' BalanceAmount is a signed Decimal, and Severity is, as in BalanceSheetDiagnosticIssue, an
''' unconstrained string.
''' </summary>
Public Class ApArReconciliationLine
    Public Property PartyType As String
    Public Property PartyCode As String
    Public Property PartyName As String
    Public Property AccountRef As String
    Public Property AccountName As String
    Public Property AccountType As String
    Public Property BalanceAmount As Decimal
    Public Property Severity As String
    Public Property MessageText As String
End Class
