' Holds one imported label row with every field kept as raw text, so a grid can show and edit bad
' input without losing it. Each TryGet method trims and converts one field on demand, returning
' False with a readable message when the text is invalid. The shared helpers Clean,
' TryGetOptionalDecimal, TryReadDecimal and TryGetOptionalDate do the parsing. A blank optional
' field is not an error: it reports hasValue False, and callers decide whether to use a default.
Imports System.Globalization

Namespace Models
    ''' <summary>
    ''' Represents one row in the reusable bulk print grid/import flow.
    ''' </summary>
    Public Class BulkPrintRow
        Public Property SourceRowNumber As Integer
        ''' <summary>
        ''' Print starts as "Y" and Quantity as "1", so a new row is selected for one copy before
        ''' anything is filled in.
        ''' </summary>
        Public Property Print As String = "Y"
        Public Property Barcode As String = ""
        Public Property ItemCode As String = ""
        Public Property ProductName As String = ""
        Public Property ProductNameAr As String = ""
        Public Property Price As String = ""
        Public Property Quantity As String = "1"
        Public Property Currency As String = ""
        Public Property Weight As String = ""
        Public Property ProductionDate As String = ""
        Public Property ExpiryDate As String = ""
        Public Property Unit As String = ""
        Public Property Factor As String = ""
        Public Property TaxHeaderId As String = ""
        Public Property PriceCode As String = ""
        Public Property Status As String = ""
        Public Property Message As String = ""

        ''' <summary>
        ''' Lists 15 names, one for each editable text field; SourceRowNumber, Status and Message
        ''' are left out, so they are never read from an import.
        ''' </summary>
        Public Shared Function ImportColumnNames() As String()
            Return New String() {
                "Print",
                "Barcode", "ItemCode", "ProductName", "ProductNameAr",
                "Price", "Quantity", "Currency", "Weight",
                "ProductionDate", "ExpiryDate", "Unit", "Factor",
                "TaxHeaderId", "PriceCode"
            }
        End Function

        Public Shared Function CreateSample() As BulkPrintRow
            Dim Row As New BulkPrintRow() With {
                .Print = "Y",
                .Barcode = "123456789012",
                .ItemCode = "ITEM001",
                .ProductName = "Sample Product",
                .ProductNameAr = "Sample Product Ar",
                .Price = "1.500",
                .Quantity = "1",
                .Currency = "BD",
                .Weight = "0.000"
            }
            ' Dates are written as yyyy-MM-dd in the invariant culture, the first pattern
            ' TryGetOptionalDate tries, so the sample parses back the same on any machine.
            Row.ProductionDate = Date.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Row.ExpiryDate = Date.Today.AddYears(1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Row.Unit = "PCS"
            Row.Factor = "1"
            Row.TaxHeaderId = "0"
            Row.PriceCode = ""
            Return Row
        End Function

        ''' <summary>
        ''' A blank Print counts as selected. Matching ignores case after trimming, so " yes " gives
        ''' True. The message is written only on failure and keeps its old value otherwise.
        ''' </summary>
        Public Function TryGetIsSelected(ByRef selected As Boolean, ByRef message As String) As Boolean
            Dim Value As String = Clean(Me.Print)
            If Value.Length = 0 Then
                selected = True
                Return True
            End If

            If Value.Equals("Y", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("YES", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("TRUE", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("1", StringComparison.OrdinalIgnoreCase) Then
                selected = True
                Return True
            End If

            If Value.Equals("N", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("NO", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("FALSE", StringComparison.OrdinalIgnoreCase) OrElse
               Value.Equals("0", StringComparison.OrdinalIgnoreCase) Then
                selected = False
                Return True
            End If

            message = "Print must be Y or N."
            Return False
        End Function

        ''' <summary>
        ''' A blank quantity means one copy. Accepted values lie above 0 and up to 9999; fractions
        ''' are not rejected, so "2.5" passes.
        ''' </summary>
        Public Function TryGetQuantity(ByRef value As Decimal, ByRef message As String) As Boolean
            If String.IsNullOrWhiteSpace(Me.Quantity) Then
                value = 1
                Return True
            End If

            ' A parse failure and a value of zero or less give the same message, since
            ' TryReadDecimal's result is checked first.
            If Not TryReadDecimal(Me.Quantity, value) OrElse value <= 0 Then
                message = "Quantity must be greater than zero."
                Return False
            End If

            If value > 9999 Then
                message = "Quantity cannot exceed 9999."
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Price and Weight allow zero, while Factor must be above zero. A blank field returns True
        ''' with hasValue False and value 0.
        ''' </summary>
        Public Function TryGetOptionalPrice(ByRef hasValue As Boolean, ByRef value As Decimal, ByRef message As String) As Boolean
            If Not TryGetOptionalDecimal(Me.Price, hasValue, value) OrElse
               (hasValue AndAlso value < 0) Then
                message = "Price must be a valid number greater than or equal to zero."
                Return False
            End If

            Return True
        End Function

        Public Function TryGetOptionalWeight(ByRef hasValue As Boolean, ByRef value As Decimal, ByRef message As String) As Boolean
            If Not TryGetOptionalDecimal(Me.Weight, hasValue, value) OrElse
               (hasValue AndAlso value < 0) Then
                message = "Weight must be a valid number greater than or equal to zero."
                Return False
            End If

            Return True
        End Function

        Public Function TryGetOptionalFactor(ByRef hasValue As Boolean, ByRef value As Decimal, ByRef message As String) As Boolean
            If Not TryGetOptionalDecimal(Me.Factor, hasValue, value) OrElse
               (hasValue AndAlso value <= 0) Then
                message = "Factor must be a valid number greater than zero."
                Return False
            End If

            Return True
        End Function

        Public Function TryGetOptionalTaxHeaderId(ByRef hasValue As Boolean, ByRef value As Integer, ByRef message As String) As Boolean
            Dim numeric As Decimal = 0D
            ' The value must be non-negative, whole and at most Integer.MaxValue before CInt runs,
            ' so "3.0" becomes 3 while "3.5" and "-1" fail; the upper bound keeps the conversion
            ' from overflowing.
            If Not TryGetOptionalDecimal(Me.TaxHeaderId, hasValue, numeric) OrElse
               (hasValue AndAlso (numeric < 0D OrElse numeric > CDec(Integer.MaxValue) OrElse Math.Truncate(numeric) <> numeric)) Then
                message = "TaxHeaderId must be a whole number greater than or equal to zero."
                Return False
            End If

            ' For a blank field numeric is still 0, so value comes back as 0 with hasValue False.
            value = CInt(numeric)
            Return True
        End Function

        Public Function TryGetOptionalProductionDate(ByRef hasValue As Boolean, ByRef value As Date, ByRef message As String) As Boolean
            If Not TryGetOptionalDate(Me.ProductionDate, hasValue, value) Then
                message = "ProductionDate must be a valid date."
                Return False
            End If

            Return True
        End Function

        Public Function TryGetOptionalExpiryDate(ByRef hasValue As Boolean, ByRef value As Date, ByRef message As String) As Boolean
            If Not TryGetOptionalDate(Me.ExpiryDate, hasValue, value) Then
                message = "ExpiryDate must be a valid date."
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Falls back from the row's currency to the caller's default, then to "BD", so the result
        ''' is never empty.
        ''' </summary>
        Public Function EffectiveCurrency(defaultCurrency As String) As String
            Dim value As String = Clean(Me.Currency)
            If value.Length = 0 Then
                value = Clean(defaultCurrency)
            End If
            If value.Length = 0 Then
                value = "BD"
            End If
            Return value
        End Function

        ''' <summary>
        ''' Unlike currency, there is no fixed last resort, so an empty string is returned when both
        ''' codes are blank.
        ''' </summary>
        Public Function EffectivePriceCode(defaultPriceCode As String) As String
            Dim value As String = Clean(Me.PriceCode)
            If value.Length = 0 Then
                value = Clean(defaultPriceCode)
            End If
            Return value
        End Function

        ''' <summary>
        ''' Treats Nothing as an empty string, so callers can test Length without a null check.
        ''' </summary>
        Public Shared Function Clean(value As String) As String
            If value Is Nothing Then
                Return ""
            End If
            Return value.Trim()
        End Function

        Private Shared Function TryGetOptionalDecimal(text As String, ByRef hasValue As Boolean, ByRef value As Decimal) As Boolean
            hasValue = False
            value = 0D

            If String.IsNullOrWhiteSpace(text) Then
                Return True
            End If

            ' hasValue is set before parsing, so a caller sees True with a False return for text
            ' that is present but unreadable.
            hasValue = True
            Return TryReadDecimal(text, value)
        End Function

        Private Shared Function TryReadDecimal(text As String, ByRef value As Decimal) As Boolean
            Dim trimmed As String = Clean(text)
            ' The current culture is tried first, without thousands separators. In a culture that
            ' uses a comma as the decimal separator, "1,500" reads as 1.5, while the invariant
            ' culture would read it as 1500. NumberStyles.Any also accepts currency symbols,
            ' thousands separators and parentheses.
            Return Decimal.TryParse(trimmed, NumberStyles.Any And Not NumberStyles.AllowThousands, CultureInfo.CurrentCulture, value) OrElse
                   Decimal.TryParse(trimmed, NumberStyles.Any, CultureInfo.InvariantCulture, value) OrElse
                   Decimal.TryParse(trimmed, NumberStyles.Any, CultureInfo.CurrentCulture, value)
        End Function

        ''' <summary>
        ''' Tries strict formats first, then the current culture, then the invariant culture, and
        ''' last a spreadsheet-style serial day number.
        ''' </summary>
        Private Shared Function TryGetOptionalDate(text As String, ByRef hasValue As Boolean, ByRef value As Date) As Boolean
            hasValue = False
            value = Date.MinValue

            Dim trimmed As String = Clean(text)
            If trimmed.Length = 0 Then
                Return True
            End If

            hasValue = True

            ' Day-first patterns come before month-first ones, so "03/04/2024" is read as 3 April;
            ' the month-first patterns only match when the first number is above 12.
            Dim formats() As String = {"yyyy-MM-dd", "dd/MM/yyyy", "MM/dd/yyyy", "dd-MM-yyyy", "MM-dd-yyyy", "yyyy/MM/dd"}
            If Date.TryParseExact(trimmed, formats, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
                Return True
            End If

            If Date.TryParse(trimmed, CultureInfo.CurrentCulture, DateTimeStyles.None, value) Then
                Return True
            End If

            If Date.TryParse(trimmed, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
                Return True
            End If

            Dim serial As Decimal = 0D
            ' Only serials strictly between 0 and 100000 are treated as dates, so zero, negatives
            ' and large codes are rejected.
            If TryReadDecimal(trimmed, serial) AndAlso serial > 0D AndAlso serial < 100000D Then
                ' Date.FromOADate counts days from 30 Dec 1899 and .Date drops the time, so 1.75
                ' gives 31 Dec 1899.
                value = Date.FromOADate(CDbl(serial)).Date
                Return True
            End If

            Return False
        End Function
    End Class
End Namespace
