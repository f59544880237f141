' Defines a serializable barcode element and a static resolver that picks the barcode type
' actually drawn for a value. The resolver reads the element's Symbology, AutoDetectMode and
' AutoCheckDigit, then tests the value in a fixed order. Manual mode or a blank value keeps the
' manual symbology. A leading bracketed prefix yields GS1-128, and an all-digit value goes through
' length rules. Other text becomes QR only when 2D is allowed, and Code 128 otherwise.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports BarcodeGenerator
Imports BarcodeTemplate.Core.Design

Namespace Models

    <Serializable>
    Public Class BarcodeElement
        Inherits LabelElement

        <TypeConverter(GetType(BindingExpressionConverter))>
        Public Property ValueExpression As String = "{Barcode}"

        <Category("Barcode")>
        <DisplayName("Auto detect mode")>
        <Description("Manual keeps Symbology. Auto modes choose an effective barcode type from the resolved value at preview, validation, and print time.")>
        Public Property AutoDetectMode As BarcodeAutoDetectMode = BarcodeAutoDetectMode.Manual

        Public Property Symbology As BarcodeType = BarcodeType.Code128

        <Category("Barcode")>
        <DisplayName("Visual style")>
        <Description("Auto uses retail EAN/UPC text and guard bars, ITF-14 bearer bars, and GS1 label text when suitable. ScannerSafe keeps the plain module renderer.")>
        Public Property VisualStyle As BarcodeVisualStyle = BarcodeVisualStyle.Auto

        Public Property ShowText As Boolean = True

        Public Property QuietZonePixels As Integer = 8

        Public Property AutoCheckDigit As Boolean = True

        <TypeConverter(GetType(InstalledFontNameConverter))>
        Public Property FontName As String = "Arial"

        Public Property FontSize As Single = 8

    End Class

    Public NotInheritable Class BarcodeSymbologyResolver

        Private Sub New()
        End Sub

        ''' <summary>
        ''' A null element yields Code 128 whatever the value; otherwise the element's own settings
        ''' feed the overload below.
        ''' </summary>
        Public Shared Function Resolve(element As BarcodeElement, value As String) As BarcodeType
            If element Is Nothing Then Return BarcodeType.Code128

            Return Resolve(value, element.Symbology, element.AutoDetectMode, element.AutoCheckDigit)
        End Function

        Public Shared Function Resolve(value As String, manualSymbology As BarcodeType, autoDetectMode As BarcodeAutoDetectMode, Optional autoCheckDigit As Boolean = True) As BarcodeType
            If autoDetectMode = BarcodeAutoDetectMode.Manual Then Return manualSymbology

            ' Null becomes empty and whitespace is trimmed, so a value of only spaces falls back
            ' to the manual symbology.
            Dim text As String = If(value, String.Empty).Trim()
            If text.Length = 0 Then Return manualSymbology

            ' This is tested before the digit rules, so a bracketed value never reaches the
            ' numeric or 2D choices.
            If LooksLikeGs1(text) Then Return BarcodeType.GS1_128

            ' Unicode decimal digits from other scripts, such as full-width or Arabic-Indic ones,
            ' become 0–9 while other characters stay as they are. The length is unchanged, so
            ' IsDigits decides whether the whole value was numeric.
            Dim digits As String = NormalizeDigits(text)
            If digits.Length = text.Length AndAlso IsDigits(digits) Then
                Return ResolveNumeric(digits, autoDetectMode, autoCheckDigit)
            End If

            ' Only AutoAllow2D can return QR; the other auto modes send every remaining value to
            ' Code 128.
            If autoDetectMode = BarcodeAutoDetectMode.AutoAllow2D AndAlso ShouldUse2D(text) Then Return BarcodeType.QR_Code

            Return BarcodeType.Code128
        End Function

        ''' <summary>
        ''' Lengths 7 and 11 map to EAN8 and UPC_A only in AutoRetailGtin. Lengths 8, 13 and 14 also
        ''' qualify in the other auto modes when CheckDigits.IsValidEanUpc accepts them. A 12-digit
        ''' value it rejects becomes EAN13 in AutoRetailGtin with autoCheckDigit True, UPC_A with it
        ''' False, and Code 128 in other modes. Lengths such as 10 always give Code 128.
        ''' </summary>
        Private Shared Function ResolveNumeric(digits As String, autoDetectMode As BarcodeAutoDetectMode, autoCheckDigit As Boolean) As BarcodeType
            Select Case digits.Length
                Case 7
                    Return If(autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin, BarcodeType.EAN8, BarcodeType.Code128)
                Case 8
                    Return If(autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin OrElse CheckDigits.IsValidEanUpc(digits), BarcodeType.EAN8, BarcodeType.Code128)
                Case 11
                    Return If(autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin, BarcodeType.UPC_A, BarcodeType.Code128)
                Case 12
                    If CheckDigits.IsValidEanUpc(digits) Then Return BarcodeType.UPC_A
                    If autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin Then Return If(autoCheckDigit, BarcodeType.EAN13, BarcodeType.UPC_A)
                    ' Plain product identifiers must stay recoverable as scanned unless retail GTIN mode is explicit.
                    Return BarcodeType.Code128
                Case 13
                    Return If(autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin OrElse CheckDigits.IsValidEanUpc(digits), BarcodeType.EAN13, BarcodeType.Code128)
                Case 14
                    Return If(autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin OrElse CheckDigits.IsValidEanUpc(digits), BarcodeType.ITF14, BarcodeType.Code128)
                Case Else
                    Return BarcodeType.Code128
            End Select
        End Function

        Private Shared Function LooksLikeGs1(text As String) As Boolean
            ' At least one character must sit between the brackets: "(1)" passes because ')' is at
            ' index 2, while "()" fails.
            Return text.StartsWith("(", StringComparison.Ordinal) AndAlso text.IndexOf(")"c) > 1
        End Function

        Private Shared Function ShouldUse2D(text As String) As Boolean
            ' More than 48 characters or a line break forces 2D; otherwise 2D is chosen only when
            ' some character falls outside codes 32 to 127.
            If text.Length > 48 Then Return True
            If text.IndexOf(ControlChars.Cr) >= 0 OrElse text.IndexOf(ControlChars.Lf) >= 0 Then Return True

            Return Not IsDirectCode128Text(text)
        End Function

        Private Shared Function IsDirectCode128Text(text As String) As Boolean
            If text Is Nothing Then Return False

            Dim i As Integer
            For i = 0 To text.Length - 1
                Dim code As Integer = AscW(text.Chars(i))
                If code < 32 OrElse code > 127 Then Return False
            Next

            Return True
        End Function

        Private Shared Function NormalizeDigits(value As String) As String
            If value Is Nothing Then Return String.Empty

            Dim builder(value.Length - 1) As Char
            Dim i As Integer
            For i = 0 To value.Length - 1
                Dim digit As Integer = Globalization.CharUnicodeInfo.GetDecimalDigitValue(value(i))
                builder(i) = If(digit >= 0, ChrW(AscW("0"c) + digit), value(i))
            Next
            Return New String(builder)
        End Function

        Private Shared Function IsDigits(value As String) As Boolean
            If String.IsNullOrEmpty(value) Then Return False

            Dim i As Integer
            For i = 0 To value.Length - 1
                If value(i) < "0"c OrElse value(i) > "9"c Then Return False
            Next

            Return True
        End Function

    End Class

End Namespace
