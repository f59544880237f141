''' <summary>
''' Holds a claim count and amount totals for one insurance company and claim status; unset numeric
''' properties stay zero and unset strings stay Nothing.
''' </summary>
Friend NotInheritable Class PosInsuranceSummaryRow

    Public Property InsuranceCompanyId As Integer

    Public Property InsuranceCompanyName As String

    Public Property ClaimStatus As String

    Public Property ClaimCount As Integer

    Public Property InsuranceAmount As Decimal

    Public Property AcceptedAmount As Decimal

    Public Property RejectedAmount As Decimal

    Public Property PaidAmount As Decimal

    Public Property BalanceAmount As Decimal

End Class
