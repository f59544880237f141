' Declares property-only data holders nested in InsuranceService, with no logic of their own:
' patient policy details, invoice claim records, a split of an amount between patient and insurer,
' report filter criteria, claim creation input and claim status change requests. None of them
' validates or computes anything, so consistency between amounts, such as shares adding up to a
' total, rests entirely on the code that fills them. Under Option Strict On, filling the Decimal,
' Integer and nullable Date properties from database or text values needs explicit conversions.
Option Strict On
Imports System.Data.SqlClient

Partial Public NotInheritable Class InsuranceService

#Region "طبقة البيانات — DataClasses"

    Partial Public Class PatientInsuranceInfo
        Public Property InsuranceAccountName As String
        Public Property NationalityCode As String
        Public Property CompanyName As String
        ''' <summary>
        ''' Both a fixed DeductAmount and a DeductPercentage are held; nothing in this class says
        ''' which applies when both are set.
        ''' </summary>
        Public Property DeductAmount As Decimal
        Public Property DeductPercentage As Decimal
        Public Property MemberNo As String
        Public Property PolicyNo As String
        ''' <summary>
        ''' Nullable, so a policy with no recorded expiry stays Nothing instead of taking the
        ''' default Date value.
        ''' </summary>
        Public Property PolicyExpiryDate As Date?
        Public Property ApprovalReference As String

        ''' <summary>الحد الأقصى للتغطية في السياسة.</summary>
        Public Property PolicyLimitAmount As Decimal
    End Class

    ''' <summary>معلومات الفاتورة المرتبطة بكود التأمين (كيان الجسر)</summary>
    Public Class InvoiceInsuranceInfo
        Public Property DocRef As String
        Public Property SourceDocType As String
        Public Property BranchCode As String
        Public Property PatientCustomerCode As String
        ''' <summary>
        ''' A plain Integer, so a record whose company is never set reads 0, not Nothing.
        ''' </summary>
        Public Property InsuranceCompanyId As Integer
        Public Property InsuranceCustomerCode As String
        Public Property DeductAmount As Decimal
        Public Property DeductPercentage As Decimal
        Public Property AccountRef As String
        Public Property TotalInvoiceAmount As Decimal
        Public Property InsuranceAmount As Decimal
        Public Property PatientAmount As Decimal
        Public Property AcceptedAmount As Decimal
        Public Property RejectedAmount As Decimal
        Public Property PaidAmount As Decimal
        Public Property WriteOffAmount As Decimal
        Public Property BalanceAmount As Decimal
        ''' <summary>
        ''' Nullable, so Nothing means no due date is set.
        ''' </summary>
        Public Property DueDate As Date?
        Public Property Status As String
        ''' <summary>
        ''' Unset, this reads 0, which a caller cannot tell apart from a real identifier of 0.
        ''' </summary>
        Public Property ClaimDetailId As Integer
        Public Property MemberNo As String
        Public Property PolicyNo As String
        Public Property ApprovalReference As String
    End Class

    ''' <summary>نتيجة تقسيم المبلغ بين المريض والتأمين</summary>
    Public Class InsuranceShareResult
        Public Property TotalAmount As Decimal
        Public Property PatientShare As Decimal
        Public Property InsuranceShare As Decimal
        Public Property DeductAmount As Decimal
        Public Property DeductPercentage As Decimal
        ''' <summary>
        ''' A Boolean defaults to False, so a result whose IsValid is never set reads as invalid.
        ''' </summary>
        Public Property IsValid As Boolean
        Public Property Message As String
    End Class

    ''' <summary>معاملات الفلترة لكشوفات المطالبات</summary>
    Public Class ClaimReportFilter
        ''' <summary>
        ''' Unset, this filter holds 0, while the String and Date? criteria hold Nothing.
        ''' </summary>
        Public Property InsuranceCompanyId As Integer
        ''' <summary>
        ''' Each bound of a range is nullable on its own, so either end can be left open.
        ''' </summary>
        Public Property DateFrom As Date?
        Public Property DateTo As Date?
        Public Property BranchCode As String
        Public Property Status As String
        Public Property CustomerCode As String
        Public Property DocRef As String
        Public Property DueDateFrom As Date?
        Public Property DueDateTo As Date?
        Public Property ViewMode As String
    End Class

#End Region

    ''' <summary>بيانات المطالبة المطلوب إنشاؤها</summary>
    Public Class ClaimInput
        Public Property SourceDocType As String
        Public Property DocRef As String
        Public Property BranchCode As String
        ''' <summary>
        ''' Unlike DueDate this is not nullable, so if it is never set it holds the default Date
        ''' value.
        ''' </summary>
        Public Property InvoiceDate As Date
        Public Property InsuranceCompanyId As Integer
        Public Property InsuranceCustomerCode As String
        Public Property PatientCustomerCode As String
        Public Property AccountRef As String
        Public Property TotalInvoiceAmount As Decimal
        Public Property InsuranceAmount As Decimal
        Public Property PatientAmount As Decimal
        Public Property DeductAmount As Decimal
        Public Property DeductPercentage As Decimal
        Public Property DueDate As Date?
        Public Property Status As String
        Public Property MemberNo As String
        Public Property PolicyNo As String
        Public Property ApprovalReference As String
        Public Property UserId As String
    End Class

    ''' <summary>طلب تغيير حالة المطالبة</summary>
    Partial Public Class ClaimStatusChangeRequest
        Public Property ClaimDetailId As Integer
        Public Property NewStatus As String
        ''' <summary>
        ''' A Decimal that defaults to 0 when a request does not set it.
        ''' </summary>
        Public Property Amount As Decimal
        Public Property Reason As String
        Public Property SettlementReference As String
        Public Property SettlementAccountRef As String
    End Class

End Class
