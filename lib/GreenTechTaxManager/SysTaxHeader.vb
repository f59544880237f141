''' <summary>
''' One row of dbo.sys_tax_header with the summary of its dbo.sys_tax_details lines:
''' TaxPercentage is the sum of the line rates, TaxList their tax names and TaxValues their rates,
''' both comma-separated in line order. VatIncludePrice 0 means prices exclude tax.
''' </summary>
Public Class SysTaxHeader
    Public Property Id As Integer
    Public Property EnName As String
    Public Property ArName As String
    Public Property VatCategory As String
    Public Property VatIncludePrice As Integer
    Public Property TaxPercentage As Decimal
    Public Property TaxList As String
    Public Property TaxValues As String
End Class
