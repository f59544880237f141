''' <summary>
''' Holds one claim line's dates, identifiers and amounts as plain settable properties. DueDate is
''' nullable and may stay Nothing, while InvoiceDate, a non-nullable DateTime, defaults to
''' DateTime.MinValue when never assigned.
''' </summary>
Friend NotInheritable Class PosInsuranceDetailRow

    Public Property InvoiceDate As DateTime

    Public Property DueDate As DateTime?

    Public Property ClaimDetailId As Integer

    Public Property BillNo As Integer

    Public Property InsuranceCompanyName As String

    Public Property PatientName As String

    Public Property ClaimStatus As String

    Public Property InsuranceAmount As Decimal

    Public Property AcceptedAmount As Decimal

    Public Property RejectedAmount As Decimal

    Public Property PaidAmount As Decimal

    Public Property BalanceAmount As Decimal

End Class
