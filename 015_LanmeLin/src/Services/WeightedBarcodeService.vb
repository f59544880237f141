' Builds EAN-13 barcodes that carry a price: a two-digit prefix, a five-digit item number and a
' five-digit price in cents, followed by a computed check digit.
Imports System.Globalization

Namespace Services
Public Class WeightedBarcodeService
    Public Function BuildPriceEmbeddedEan13(prefix As String, itemCodeOrBarcode As String, price As Decimal) As String
        Dim p = DigitsOnly(prefix)
        If p.Length = 0 Then p = "21"
        If p.Length > 2 Then p = p.Substring(0, 2)
        If p.Length < 2 Then p = p.PadLeft(2, "0"c)

        Dim item = DigitsOnly(itemCodeOrBarcode)
        If item.Length = 0 Then item = "0"
        If item.Length > 5 Then item = item.Substring(item.Length - 5)
        item = item.PadLeft(5, "0"c)

        ' Negative prices count as 0, and prices above 999.99 are capped at 99999 cents so the
        ' token stays five digits.
        Dim cents = Math.Round(Math.Max(0D, price) * 100D, MidpointRounding.AwayFromZero)
        If cents > 99999D Then cents = 99999D
        Dim centsValue As Integer = CInt(cents)
        Dim priceToken = centsValue.ToString("D5", CultureInfo.InvariantCulture)

        ' For example, prefix 21, item 12345 and price 1.23 give 211234500123. The check digit is
        ' 4, so the result is 2112345001234.
        Return ToEan13(p & item & priceToken)
    End Function

    Public Function ToEan13(baseDigits As String) As String
        Dim value = DigitsOnly(baseDigits)
        If value.Length < 12 Then value = value.PadLeft(12, "0"c)
        If value.Length > 12 Then value = value.Substring(0, 12)

        Dim sum As Integer = 0
        ' Digits at even positions have weight 1 and digits at odd positions have weight 3. The
        ' check digit brings the weighted sum up to a multiple of 10.
        For index = 0 To 11
            Dim digit = CInt(Char.GetNumericValue(value(index)))
            sum += If(index Mod 2 = 0, digit, digit * 3)
        Next

        Dim checkDigit = (10 - (sum Mod 10)) Mod 10
        Return value & checkDigit.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function DigitsOnly(value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Return New String(value.Where(AddressOf Char.IsDigit).ToArray())
    End Function
End Class
End Namespace
