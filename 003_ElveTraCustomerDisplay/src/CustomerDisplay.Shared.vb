' Turns sale data into fixed-size text frames for a customer display. It also provides the helpers
' the display drivers share: case-insensitive enum parsing for serial settings, hex-string-to-byte
' conversion and comparison, and single-line text fitting. DisplayPriceFormatter reads rows,
' columns, decimals, currency, direction and item template from one settings object, whose
' defaults it ensures in its constructor. Every Build method passes its lines through
' NormalizeLines, which truncates or pads each line to the column width and returns Rows lines.
' Amounts are rounded away from zero and then formatted in the configured culture.
Imports System.Globalization
Imports System.IO.Ports
Imports System.Text.RegularExpressions

Public Class DisplayPriceFormatter
    ''' <summary>
    ''' Held by reference, so later changes to the settings object affect formatting; only the
    ''' culture is fixed at construction.
    ''' </summary>
    Private ReadOnly _settings As CustomerDisplaySettings
    Private ReadOnly _culture As CultureInfo

    Public Sub New(settings As CustomerDisplaySettings)
        If settings Is Nothing Then
            Throw New ArgumentNullException("settings")
        End If

        ' EnsureDefaults runs before anything reads the settings, including CultureName on the
        ' next lines.
        settings.EnsureDefaults()
        _settings = settings
        _culture = CreateCulture(settings.CultureName)
    End Sub

    ''' <summary>
    ''' Always uses grouping separators and always appends a currency: the code or the symbol,
    ''' depending on ShowCurrencyCode. Example with two decimal places under en-US: 1234.565 rounds
    ''' away from zero to 1234.57 and formats as "1,234.57", then a space and the currency. Trim
    ''' drops the trailing space when the currency text is empty.
    ''' </summary>
    Public Function FormatAmount(amount As Decimal) As String
        Dim rounded As Decimal = Math.Round(amount, _settings.DecimalPlaces, MidpointRounding.AwayFromZero)
        Dim formattedNumber As String = rounded.ToString("N" & _settings.DecimalPlaces.ToString(CultureInfo.InvariantCulture), _culture)

        If _settings.ShowCurrencyCode Then
            Return (formattedNumber & " " & _settings.CurrencyCode).Trim()
        End If

        Return (formattedNumber & " " & _settings.CurrencySymbol).Trim()
    End Function

    ''' <summary>
    ''' Item-line variant whose currency suffix and grouping both follow the VFD settings instead of
    ''' the general ones.
    ''' </summary>
    Public Function FormatVfdAmount(amount As Decimal) As String
        Return FormatVfdAmount(amount, _settings.Vfd.ShowCurrencyOnItemLine, _settings.Vfd.UseGroupingSeparators)
    End Function

    Public Function BuildIdleLines() As IList(Of String)
        Return NormalizeLines(New String() {_settings.Labels.IdleLine1, _settings.Labels.IdleLine2})
    End Function

    Public Function BuildMessageLines(line1 As String, line2 As String) As IList(Of String)
        Return NormalizeLines(New String() {line1, line2})
    End Function

    ''' <summary>
    ''' Single-item display: the item's line total is also shown as the bill total.
    ''' </summary>
    Public Function BuildItemLines(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal) As IList(Of String)
        Return BuildSaleItemLines(itemName, quantity, unitPrice, lineTotal, lineTotal)
    End Function

    ''' <summary>
    ''' Builds the item frame according to the VFD item template. On a display with one row or
    ''' fewer, only the fitted product name is shown. The bill total is formatted before any line is
    ''' built, so a total that cannot fit throws first.
    ''' </summary>
    Public Function BuildSaleItemLines(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal, billTotal As Decimal) As IList(Of String)
        If _settings.Rows <= 1 Then
            Return NormalizeLines(New String() {FitProduct(itemName, _settings.Columns)})
        End If

        Dim productName As String = NormalizeProductName(itemName)
        ' Uses the invariant culture with up to three decimals and drops trailing zeros: 2.000
        ' gives "2", and 1.50 gives "1.5".
        Dim quantityText As String = quantity.ToString("0.###", CultureInfo.InvariantCulture)
        Dim unitPriceText As String = FormatVfdAmount(unitPrice)
        Dim lineTotalText As String = FormatVfdAmount(lineTotal)
        ' Throws CustomerDisplayException when the total cannot fit even without currency and
        ' grouping.
        Dim billTotalText As String = FormatBillTotalForWidth(billTotal)

        Dim firstLine As String
        Dim secondLine As String
        Select Case _settings.Vfd.GetItemTemplate()
            Case VfdItemTemplateType.ProductQuantityPriceBillTotal
                firstLine = FitProduct(productName, _settings.Columns)
                secondLine = BuildLeftRightLine(quantityText & "x" & unitPriceText, billTotalText)
            Case VfdItemTemplateType.ProductLineTotalBillTotal
                firstLine = FitProduct(productName, _settings.Columns)
                secondLine = BuildLeftRightLine(lineTotalText, billTotalText)
            Case VfdItemTemplateType.QuantityProductUnitPriceBillTotal
                ' Example: quantity "2" makes the prefix "2x ", so on a 20-column display the
                ' product gets 17 columns. A prefix wider than the display leaves the product
                ' empty, and NormalizeLines then truncates the prefix.
                Dim quantityPrefix As String = quantityText & "x "
                firstLine = quantityPrefix & FitProduct(productName, Math.Max(0, _settings.Columns - quantityPrefix.Length))
                secondLine = BuildLeftRightLine(unitPriceText, billTotalText)
            Case VfdItemTemplateType.ProductBillTotalOnly
                firstLine = FitProduct(productName, _settings.Columns)
                secondLine = BuildLeftRightLine("", billTotalText)
            Case VfdItemTemplateType.Custom
                ' The first custom line is not split on "|"; only the second custom line supports
                ' left|right alignment.
                firstLine = ExpandCustomTemplate(_settings.Vfd.CustomLine1Template, productName, quantityText, unitPriceText, lineTotalText, billTotalText)
                Dim secondLineTemplate As String = ExpandCustomTemplate(_settings.Vfd.CustomLine2Template, productName, quantityText, unitPriceText, lineTotalText, billTotalText)
                secondLine = BuildCustomLine(secondLineTemplate)
            ' Any other template value shows the product on the first line and unit price plus
            ' bill total on the second.
            Case Else
                firstLine = FitProduct(productName, _settings.Columns)
                secondLine = BuildLeftRightLine(unitPriceText, billTotalText)
        End Select

        ' Only two lines are passed, so on displays with more rows NormalizeLines adds blank
        ' lines.
        Return NormalizeLines(New String() {firstLine, secondLine})
    End Function

    Public Function BuildAmountLines(label As String, amount As Decimal) As IList(Of String)
        Return NormalizeLines(New String() {BuildLabelAmountLine(label, amount)})
    End Function

    Public Function BuildPaymentLines(paidAmount As Decimal, changeAmount As Decimal) As IList(Of String)
        Return NormalizeLines(New String() {
            BuildLabelAmountLine(_settings.Labels.Paid, paidAmount),
            BuildLabelAmountLine(_settings.Labels.Change, changeAmount)
        })
    End Function

    ''' <summary>
    ''' Every returned line goes through TextUtil.Fit. Lines beyond Rows are dropped and missing
    ''' lines are filled with blank, possibly padded, lines, so callers get exactly Rows lines when
    ''' Rows is zero or more. A Nothing sequence is treated as empty.
    ''' </summary>
    Public Function NormalizeLines(lines As IEnumerable(Of String)) As IList(Of String)
        Dim normalized As New List(Of String)()
        Dim sourceLines As IEnumerable(Of String) = If(lines, Enumerable.Empty(Of String)())
        Dim direction As DisplayTextDirection = _settings.GetDirection()

        For Each line As String In sourceLines
            If normalized.Count >= _settings.Rows Then
                Exit For
            End If

            normalized.Add(TextUtil.Fit(line, _settings.Columns, direction, _settings.PadLines))
        Next

        While normalized.Count < _settings.Rows
            normalized.Add(TextUtil.Fit("", _settings.Columns, direction, _settings.PadLines))
        End While

        Return normalized
    End Function

    ''' <summary>
    ''' Uses "N" (with group separators) or "F" (without) in the configured culture. For example,
    ''' 1234.5 with two places gives "1,234.50" or "1234.50" under en-US.
    ''' </summary>
    Private Function FormatVfdAmount(amount As Decimal, includeCurrency As Boolean, useGrouping As Boolean) As String
        Dim rounded As Decimal = Math.Round(amount, _settings.DecimalPlaces, MidpointRounding.AwayFromZero)
        Dim numberFormat As String = If(useGrouping, "N", "F")
        Dim formattedNumber As String = rounded.ToString(numberFormat & _settings.DecimalPlaces.ToString(CultureInfo.InvariantCulture), _culture)

        If Not includeCurrency Then
            Return formattedNumber
        End If

        Dim currency As String = If(_settings.ShowCurrencyCode, _settings.CurrencyCode, _settings.CurrencySymbol)
        Return (formattedNumber & " " & currency).Trim()
    End Function

    ''' <summary>
    ''' Tries the configured VFD format first; if that is wider than Columns, it retries with no
    ''' currency and no grouping. Example on a 10-column display: "12,345.67 EUR" (13 characters) is
    ''' too wide, but "12345.67" (8) fits. A Columns value of zero or less disables the check.
    ''' </summary>
    Private Function FormatBillTotalForWidth(amount As Decimal) As String
        Dim formatted As String = FormatVfdAmount(amount)
        If _settings.Columns <= 0 OrElse formatted.Length <= _settings.Columns Then
            Return formatted
        End If

        formatted = FormatVfdAmount(amount, False, False)
        If formatted.Length <= _settings.Columns Then
            Return formatted
        End If

        Throw New CustomerDisplayException("The bill total '" & formatted & "' does not fit in a " & _settings.Columns.ToString(CultureInfo.InvariantCulture) & "-column customer display. The value was not truncated.")
    End Function

    ''' <summary>
    ''' Puts the left value flush left and the right value flush right across Columns. Example with
    ''' 20 columns: "2x3.50" (6) and "7.00" (4) need 6+1+4 = 11, so 10 spaces go between them. When
    ''' both cannot fit with at least one space, the left value is dropped and only the right one is
    ''' shown, right-aligned.
    ''' </summary>
    Private Function BuildLeftRightLine(leftValue As String, rightValue As String) As String
        Dim left As String = TextUtil.ToSingleDisplayLine(leftValue, True)
        Dim right As String = TextUtil.ToSingleDisplayLine(rightValue, True)
        Dim width As Integer = _settings.Columns

        ' Without a width there is nothing to align, so the values are joined by one space.
        If width <= 0 Then
            Return If(left.Length = 0, right, left & " " & right)
        End If

        ' The right value is never truncated; a bill total wider than the display is an error.
        If right.Length > width Then
            Throw New CustomerDisplayException("The bill total does not fit in the configured VFD width.")
        End If

        If left.Length = 0 Then
            Return right.PadLeft(width)
        End If

        Dim separatorWidth As Integer = 1
        If left.Length + separatorWidth + right.Length > width Then
            Return right.PadLeft(width)
        End If

        Dim paddingWidth As Integer = width - left.Length - right.Length
        Return left & New String(" "c, paddingWidth) & right
    End Function

    ''' <summary>
    ''' Splits a custom template line at the first "|" only; any later "|" characters stay in the
    ''' right part. A line without "|" is returned unaligned and fitted later by NormalizeLines.
    ''' </summary>
    Private Function BuildCustomLine(value As String) As String
        Dim separatorIndex As Integer = value.IndexOf("|"c)
        If separatorIndex < 0 Then
            Return value
        End If

        Dim leftValue As String = value.Substring(0, separatorIndex)
        Dim rightValue As String = value.Substring(separatorIndex + 1)
        Return BuildLeftRightLine(leftValue, rightValue)
    End Function

    ''' <summary>
    ''' Tokens are replaced in the order shown, so text inserted for an earlier token is itself
    ''' searched for the later tokens. A Nothing template expands to an empty line.
    ''' </summary>
    Private Shared Function ExpandCustomTemplate(template As String,
                                                 product As String,
                                                 quantity As String,
                                                 unitPrice As String,
                                                 lineTotal As String,
                                                 billTotal As String) As String
        Dim expanded As String = If(template, "")
        expanded = ReplaceToken(expanded, "Product", product)
        expanded = ReplaceToken(expanded, "Quantity", quantity)
        expanded = ReplaceToken(expanded, "UnitPrice", unitPrice)
        expanded = ReplaceToken(expanded, "LineTotal", lineTotal)
        expanded = ReplaceToken(expanded, "BillTotal", billTotal)
        Return expanded
    End Function

    ''' <summary>
    ''' Matches "{name}" without regard to case. The replacement comes from a MatchEvaluator, so "$"
    ''' characters in product names or amounts are inserted literally rather than read as
    ''' substitution patterns.
    ''' </summary>
    Private Shared Function ReplaceToken(value As String, tokenName As String, replacement As String) As String
        Return Regex.Replace(If(value, ""),
                             "\{" & Regex.Escape(tokenName) & "\}",
                             Function(match) If(replacement, ""),
                             RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
    End Function

    ''' <summary>
    ''' Products longer than width are cut to width: TruncateStart keeps the last characters, and
    ''' any other mode keeps the first. Example with width 5: "Chocolate Bar" becomes "e Bar" or
    ''' "Choco".
    ''' </summary>
    Private Function FitProduct(value As String, width As Integer) As String
        Dim product As String = NormalizeProductName(value)

        If width <= 0 Then
            Return ""
        End If

        If product.Length <= width Then
            Return product
        End If

        If _settings.Vfd.GetProductOverflow() = VfdProductOverflowMode.TruncateStart Then
            Return product.Substring(product.Length - width, width)
        End If

        Return product.Substring(0, width)
    End Function

    ''' <summary>
    ''' Left-to-right lines keep the full amount at the right and shorten the label to fit. Example
    ''' with 20 columns: amount "12.50 $" (7 characters) leaves 12 columns for the label, so
    ''' "Change" (6) is followed by 7 spaces. Right-to-left lines put the amount first and rely on
    ''' Fit to pad on the left.
    ''' </summary>
    Private Function BuildLabelAmountLine(label As String, amount As Decimal) As String
        Dim amountText As String = FormatAmount(amount)
        Dim labelText As String = If(label, "")

        If _settings.Columns <= 0 Then
            Return labelText & " " & amountText
        End If

        If _settings.GetDirection() = DisplayTextDirection.RightToLeft Then
            Return TextUtil.Fit(amountText & " " & labelText, _settings.Columns, DisplayTextDirection.RightToLeft, _settings.PadLines)
        End If

        ' The minus one reserves at least one space between label and amount.
        Dim labelWidth As Integer = _settings.Columns - amountText.Length - 1
        ' When the amount alone fills the line, the combined text is fitted and cut from the end,
        ' which can shorten the amount.
        If labelWidth <= 0 Then
            Return TextUtil.Fit(labelText & " " & amountText, _settings.Columns, DisplayTextDirection.LeftToRight, _settings.PadLines)
        End If

        If labelText.Length > labelWidth Then
            labelText = labelText.Substring(0, labelWidth)
        End If

        Dim spaces As Integer = _settings.Columns - labelText.Length - amountText.Length
        If spaces < 1 Then
            spaces = 1
        End If

        Return labelText & New String(" "c, spaces) & amountText
    End Function

    Private Shared Function NormalizeProductName(value As String) As String
        Return TextUtil.ToSingleDisplayLine(value, True)
    End Function

    ''' <summary>
    ''' An unknown or Nothing culture name falls back to the invariant culture, so construction does
    ''' not fail.
    ''' </summary>
    Private Shared Function CreateCulture(cultureName As String) As CultureInfo
        Try
            Return New CultureInfo(cultureName)

        Catch
            Return CultureInfo.InvariantCulture

        End Try
    End Function

End Class

Public NotInheritable Class EnumParser
    Private Sub New()
    End Sub

    Public Shared Function ParseCustomerDisplayType(value As String, fallback As CustomerDisplayType) As CustomerDisplayType
        Return DirectCast(ParseEnum(GetType(CustomerDisplayType), value, fallback), CustomerDisplayType)
    End Function

    Public Shared Function ParseTextDirection(value As String, fallback As DisplayTextDirection) As DisplayTextDirection
        Return DirectCast(ParseEnum(GetType(DisplayTextDirection), value, fallback), DisplayTextDirection)
    End Function

    Public Shared Function ParseParity(value As String, fallback As Parity) As Parity
        Return DirectCast(ParseEnum(GetType(Parity), value, fallback), Parity)
    End Function

    Public Shared Function ParseStopBits(value As String, fallback As StopBits) As StopBits
        Return DirectCast(ParseEnum(GetType(StopBits), value, fallback), StopBits)
    End Function

    Public Shared Function ParseHandshake(value As String, fallback As Handshake) As Handshake
        Return DirectCast(ParseEnum(GetType(Handshake), value, fallback), Handshake)
    End Function

    ''' <summary>
    ''' Parsing ignores case, and blank text or any value Enum.Parse rejects returns the fallback.
    ''' Enum.Parse also accepts numeric text, so "5" yields the value 5 whether or not it is
    ''' defined.
    ''' </summary>
    Private Shared Function ParseEnum(enumType As Type, value As String, fallback As Object) As Object
        If String.IsNullOrWhiteSpace(value) Then
            Return fallback
        End If

        Try
            Return [Enum].Parse(enumType, value, True)

        Catch
            Return fallback

        End Try
    End Function

End Class

Public NotInheritable Class HexUtil
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Accepts hex written with or without "0x", separated by spaces, commas, dashes, tabs or line
    ''' breaks. One-digit groups get a leading zero, and longer groups are read two digits at a
    ''' time: "A1B2" gives A1 and B2, and "ABC" gives AB and 0C. Non-hex text makes Byte.Parse
    ''' throw. Blank input gives an empty array.
    ''' </summary>
    Public Shared Function HexToBytes(hexText As String) As Byte()
        If String.IsNullOrWhiteSpace(hexText) Then
            Return New Byte() {}
        End If

        Dim parts() As String = hexText.Replace("0x", "").
                                        Replace("0X", "").
                                        Replace(",", " ").
                                        Replace("-", " ").
                                        Replace(vbCr, " ").
                                        Replace(vbLf, " ").
                                        Replace(vbTab, " ").
                                        Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

        Dim bytes As New List(Of Byte)()
        For Each part As String In parts
            If part.Length = 1 Then
                bytes.Add(Byte.Parse("0" & part, NumberStyles.HexNumber, CultureInfo.InvariantCulture))
            ElseIf part.Length = 2 Then
                bytes.Add(Byte.Parse(part, NumberStyles.HexNumber, CultureInfo.InvariantCulture))
            Else
                For index As Integer = 0 To part.Length - 1 Step 2
                    Dim item As String = part.Substring(index, Math.Min(2, part.Length - index))
                    If item.Length = 1 Then
                        item = "0" & item
                    End If

                    bytes.Add(Byte.Parse(item, NumberStyles.HexNumber, CultureInfo.InvariantCulture))
                Next
            End If
        Next

        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Compares by byte value, so "0x0A, 0x0B" equals "0A0B". Blank text on either side never
    ''' matches.
    ''' </summary>
    Public Shared Function HexEquals(leftText As String, rightText As String) As Boolean
        If String.IsNullOrWhiteSpace(leftText) OrElse String.IsNullOrWhiteSpace(rightText) Then
            Return False
        End If

        Return BytesEqual(HexToBytes(leftText), HexToBytes(rightText))
    End Function

    Public Shared Function HexEqualsBytes(hexText As String, bytes As Byte()) As Boolean
        If String.IsNullOrWhiteSpace(hexText) OrElse bytes Is Nothing Then
            Return False
        End If

        Return BytesEqual(HexToBytes(hexText), bytes)
    End Function

    Private Shared Function BytesEqual(leftBytes As Byte(), rightBytes As Byte()) As Boolean
        ' Empty arrays never match, so two blank commands are not considered equal.
        If leftBytes Is Nothing OrElse rightBytes Is Nothing OrElse leftBytes.Length = 0 OrElse rightBytes.Length = 0 Then
            Return False
        End If

        If leftBytes.Length <> rightBytes.Length Then
            Return False
        End If

        For index As Integer = 0 To leftBytes.Length - 1
            If leftBytes(index) <> rightBytes(index) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class

Public NotInheritable Class TextUtil
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Turns the two-character escapes \r, \n and \t typed in settings into the real control
    ''' characters; Nothing becomes "".
    ''' </summary>
    Public Shared Function DecodeEscaped(value As String) As String
        If value Is Nothing Then
            Return ""
        End If

        Return value.Replace("\r", vbCr).Replace("\n", vbLf).Replace("\t", vbTab)
    End Function

    ''' <summary>
    ''' Flattens the value to one line without collapsing inner spaces and cuts it to columns,
    ''' keeping the start. It then optionally pads: right-to-left text is padded on the left so it
    ''' ends at the right edge. A columns value of zero or less skips both cutting and padding.
    ''' </summary>
    Public Shared Function Fit(value As String, columns As Integer, direction As DisplayTextDirection, pad As Boolean) As String
        value = ToSingleDisplayLine(value, False)
        If columns <= 0 Then
            Return value
        End If

        If value.Length > columns Then
            value = value.Substring(0, columns)
        End If

        If Not pad Then
            Return value
        End If

        If direction = DisplayTextDirection.RightToLeft Then
            Return value.PadLeft(columns)
        End If

        Return value.PadRight(columns)
    End Function

    Public Shared Function ToSingleDisplayLine(value As String, collapseWhitespace As Boolean) As String
        Dim normalized As String = If(value, "")
        ' CR LF is replaced before CR and LF alone, so a Windows line break becomes one space, not
        ' two.
        normalized = normalized.Replace(vbCrLf, " ").
                                Replace(vbCr, " ").
                                Replace(vbLf, " ").
                                Replace(vbTab, " ")

        ' With collapsing on, runs of spaces shrink to one and both ends are trimmed; otherwise
        ' only trailing whitespace is removed.
        If collapseWhitespace Then
            While normalized.Contains("  ")
                normalized = normalized.Replace("  ", " ")
            End While

            Return normalized.Trim()
        End If

        Return normalized.TrimEnd()
    End Function

End Class
