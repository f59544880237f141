' Looks up tax headers loaded by Load and turns them into a tax percentage, a VAT-included flag,
' or a price with tax added. Every lookup goes through GetTaxHeader, which returns a zero-rate
' default header when nothing is loaded, when the id is not found, or when the search throws.
' Because of this, the other methods never receive a missing header.
Imports System.Globalization

Namespace Services
Public Class MaxTaxService

    Public Property TaxManagement As GreenTechTaxManager.TaxManagement

    Public Property SysTaxHeaders As List(Of GreenTechTaxManager.SysTaxHeader)

    Public Sub Load(connectionDetails As GreenTechConnections.GreenTechConnection)
        If connectionDetails Is Nothing Then
            Throw New ArgumentNullException(NameOf(connectionDetails))
        End If

        TaxManagement = New GreenTechTaxManager.TaxManagement(connectionDetails)
        ' If the loader returns null, an empty list takes its place, so later lookups fall back to
        ' the default header.
        SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()

        If SysTaxHeaders Is Nothing Then
            SysTaxHeaders = New List(Of GreenTechTaxManager.SysTaxHeader)()
        End If
    End Sub

    Public Function GetTaxHeader(taxHeaderId As Integer) As GreenTechTaxManager.SysTaxHeader
        Try
            If SysTaxHeaders Is Nothing Then
                Return CreateDefaultTaxHeader()
            End If

            Dim match = SysTaxHeaders.FirstOrDefault(Function(t) t.Id = taxHeaderId)

            If match Is Nothing Then
                Return CreateDefaultTaxHeader()
            End If

            Return match

        Catch
            Return CreateDefaultTaxHeader()
        End Try
    End Function

    Public Function ApplyTaxIfRequired(price As Decimal, taxHeaderId As Integer) As Decimal
        Dim tax = GetTaxHeader(taxHeaderId)

        ' Tax is added only when VatIncludePrice is 0. For example, 9.99 at 5% gives 10.4895,
        ' which rounds to 10.490. Unknown ids use the default header, so the price comes back
        ' unchanged except for rounding to three decimals.
        If tax IsNot Nothing AndAlso tax.VatIncludePrice = 0 Then
            Return Decimal.Round(price * (1D + (GetTaxPercentage(taxHeaderId) / 100D)), 3, MidpointRounding.AwayFromZero)
        End If

        Return price
    End Function

    Public Function GetTaxPercentage(taxHeaderId As Integer) As Decimal
        Dim tax = GetTaxHeader(taxHeaderId)
        If tax Is Nothing Then
            Return 0D
        End If

        Try
            ' If the conversion fails, the result is 0 instead of an exception.
            Return Convert.ToDecimal(tax.TaxPercentage, CultureInfo.InvariantCulture)
        Catch
            Return 0D
        End Try
    End Function

    Public Function GetVatIncludePrice(taxHeaderId As Integer) As Integer
        Dim tax = GetTaxHeader(taxHeaderId)
        If tax Is Nothing Then
            Return 0
        End If

        Try
            Return Convert.ToInt32(tax.VatIncludePrice, CultureInfo.InvariantCulture)
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function CreateDefaultTaxHeader() As GreenTechTaxManager.SysTaxHeader
        Return New GreenTechTaxManager.SysTaxHeader With {
            .Id = 0,
            .TaxPercentage = 0D,
            .TaxList = "",
            .TaxValues = "",
            .VatCategory = "",
            .VatIncludePrice = 0
        }
    End Function

End Class
End Namespace
