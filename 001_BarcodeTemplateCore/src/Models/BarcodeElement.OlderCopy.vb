' Defines a barcode label element and a resolver that picks the barcode type actually used for a
' resolved value. Resolve keeps the element's Symbology in Manual mode or when the value is blank.
' Otherwise it checks, in order: parenthesised GS1 text, then an all-digit value matched by length
' and check digit, then, in AutoAllow2D mode only, text that calls for QRCode. Anything left
' becomes Code128. The element-based overload passes the element's Symbology, AutoDetectMode and
' AutoCheckDigit into the value-based one.
Namespace Models
<Serializable()> _
Public Class BarcodeElement
    Inherits LabelElement

    ''' <summary>
    ''' Defaults give a working element without configuration: a manual Code128 bound to the
    ''' {Barcode} placeholder, with visible Arial 8 text.
    ''' </summary>
    Public Sub New()
        ValueExpression = "{Barcode}"
        AutoDetectMode = BarcodeAutoDetectMode.Manual
        Symbology = BarcodeGenerator.BarcodeType.Code128
        VisualStyle = BarcodeGenerator.BarcodeVisualStyle.Auto
        ShowText = True
        QuietZonePixels = 8
        AutoCheckDigit = True
        FontName = "Arial"
        FontSize = 8.0F
    End Sub

    Public Property ValueExpression As String

    <System.ComponentModel.Category("Barcode")> _
    <System.ComponentModel.DisplayName("Auto detect mode")> _
    <System.ComponentModel.Description("Manual keeps Symbology. Auto modes choose an effective barcode type from the resolved value at preview, validation, and print time.")> _
    Public Property AutoDetectMode As BarcodeAutoDetectMode

    ''' <summary>
    ''' Printed as-is only in Manual mode or for a blank value; in the auto modes Resolve may
    ''' replace it.
    ''' </summary>
    Public Property Symbology As BarcodeGenerator.BarcodeType

    <System.ComponentModel.Category("Barcode")> _
    <System.ComponentModel.DisplayName("Visual style")> _
    <System.ComponentModel.Description("Auto uses retail EAN/UPC text and guard bars, ITF-14 bearer bars, and GS1 label text when suitable. ScannerSafe keeps the plain module renderer.")> _
    Public Property VisualStyle As BarcodeGenerator.BarcodeVisualStyle
    Public Property ShowText As Boolean
    Public Property QuietZonePixels As Integer
    Public Property AutoCheckDigit As Boolean
    <System.ComponentModel.TypeConverter(GetType(BarcodeTemplate.Core.Design.InstalledFontNameConverter))> _
    Public Property FontName As String
    Public Property FontSize As Single

End Class

Public NotInheritable Class BarcodeSymbologyResolver
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A missing element yields Code128 whatever the value.
    ''' </summary>
    Public Shared Function Resolve(ByVal element As BarcodeElement, ByVal value As String) As BarcodeGenerator.BarcodeType
        If element Is Nothing Then
            Return BarcodeGenerator.BarcodeType.Code128
        End If

        Return Resolve(value, element.Symbology, element.AutoDetectMode, element.AutoCheckDigit)
    End Function

    Public Shared Function Resolve(ByVal value As String, _
            ByVal manualSymbology As BarcodeGenerator.BarcodeType, _
            ByVal autoDetectMode As BarcodeAutoDetectMode, _
            Optional ByVal autoCheckDigit As Boolean = True) As BarcodeGenerator.BarcodeType
        If autoDetectMode = BarcodeAutoDetectMode.Manual Then
            Return manualSymbology
        End If

        ' Trimming makes a whitespace-only value count as blank, so it keeps the manual symbology.
        Dim text As String = (If(value, String.Empty)).Trim()
        If text.Length = 0 Then
            Return manualSymbology
        End If

        ' This runs before the digit test, so "(01)09501101530003" becomes GS1_128 even in
        ' AutoRetailGtin mode.
        If LooksLikeGs1(text) Then
            Return BarcodeGenerator.BarcodeType.GS1_128
        End If

        ' Digits are tested after normalisation, so Arabic-Indic or other Unicode decimal digits
        ' count as numeric and are passed on as ASCII.
        Dim digits As String = NormalizeDigits(text)
        If digits.Length = text.Length AndAlso IsDigits(digits) Then
            Return ResolveNumeric(digits, autoDetectMode, autoCheckDigit)
        End If

        ' Only AutoAllow2D can reach QRCode; other auto modes send long or multi-line text to
        ' Code128.
        If autoDetectMode = BarcodeAutoDetectMode.AutoAllow2D AndAlso ShouldUse2D(text) Then
            Return BarcodeGenerator.BarcodeType.QRCode
        End If

        Return BarcodeGenerator.BarcodeType.Code128
    End Function

    Private Shared Function ResolveNumeric(ByVal digits As String, _
            ByVal autoDetectMode As BarcodeAutoDetectMode, _
            ByVal autoCheckDigit As Boolean) As BarcodeGenerator.BarcodeType
        ' AutoRetailGtin accepts 7 or 11 digits and failing check digits as retail types. Other
        ' auto modes need a valid check digit for 8, 12, 13 or 14 digits and otherwise fall back
        ' to Code128.
        Dim gs1InputLoose As Boolean = autoDetectMode = BarcodeAutoDetectMode.AutoRetailGtin

        Select Case digits.Length
            Case 7
                Return If(gs1InputLoose, BarcodeGenerator.BarcodeType.UPCE, BarcodeGenerator.BarcodeType.Code128)
            Case 8
                Return If(gs1InputLoose OrElse BarcodeGenerator.CheckDigits.IsValidEanUpc(digits), BarcodeGenerator.BarcodeType.EAN8, BarcodeGenerator.BarcodeType.Code128)
            Case 11
                Return If(gs1InputLoose, BarcodeGenerator.BarcodeType.UPCA, BarcodeGenerator.BarcodeType.Code128)
            ' For example, 12 digits that fail the check become EAN13 in loose mode when
            ' AutoCheckDigit is on, and UPCA when it is off.
            Case 12
                If BarcodeGenerator.CheckDigits.IsValidEanUpc(digits) Then
                    Return BarcodeGenerator.BarcodeType.UPCA
                End If
                If gs1InputLoose Then
                    Return If(autoCheckDigit, BarcodeGenerator.BarcodeType.EAN13, BarcodeGenerator.BarcodeType.UPCA)
                End If
                Return BarcodeGenerator.BarcodeType.Code128
            Case 13
                Return If(gs1InputLoose OrElse BarcodeGenerator.CheckDigits.IsValidEanUpc(digits), BarcodeGenerator.BarcodeType.EAN13, BarcodeGenerator.BarcodeType.Code128)
            Case 14
                Return If(gs1InputLoose OrElse BarcodeGenerator.CheckDigits.IsValidEanUpc(digits), BarcodeGenerator.BarcodeType.ITF14, BarcodeGenerator.BarcodeType.Code128)
        End Select

        ' Other lengths, such as 6 or 10 digits, always end here.
        Return BarcodeGenerator.BarcodeType.Code128
    End Function

    ''' <summary>
    ''' Needs a leading "(" and a ")" at index 2 or later. "(01)…" passes with ")" at index 3, while
    ''' "()" and a lone "(" do not.
    ''' </summary>
    Private Shared Function LooksLikeGs1(ByVal text As String) As Boolean
        Return text.StartsWith("(", StringComparison.Ordinal) AndAlso text.IndexOf(")"c) > 1
    End Function

    ''' <summary>
    ''' Text over 48 characters, any CR or LF, or any character outside code 32–127 selects 2D.
    ''' </summary>
    Private Shared Function ShouldUse2D(ByVal text As String) As Boolean
        If text.Length > 48 Then
            Return True
        End If

        If text.IndexOf(ChrW(13)) >= 0 OrElse text.IndexOf(ChrW(10)) >= 0 Then
            Return True
        End If

        Return Not IsDirectCode128Text(text)
    End Function

    Private Shared Function IsDirectCode128Text(ByVal text As String) As Boolean
        If text Is Nothing Then
            Return False
        End If

        For Each c As Char In text
            Dim code As Integer = AscW(c)
            ' The range is inclusive, so 127 passes while tab (9) fails.
            If code < 32 OrElse code > 127 Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Shared Function NormalizeDigits(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If

        ' The output has the same length as the input; each decimal digit becomes '0' plus its
        ' value, and other characters are copied unchanged.
        Dim chars(value.Length - 1) As Char
        For i As Integer = 0 To value.Length - 1
            Dim current As Integer = Globalization.CharUnicodeInfo.GetDecimalDigitValue(value(i))
            chars(i) = If(current >= 0, ChrW(48 + current), value(i))
        Next
        Return New String(chars)
    End Function

    ''' <summary>
    ''' Accepts only ASCII '0'–'9', which is why callers normalise first; an empty value gives
    ''' False.
    ''' </summary>
    Private Shared Function IsDigits(ByVal value As String) As Boolean
        If String.IsNullOrEmpty(value) Then
            Return False
        End If

        For Each c As Char In value
            If c < "0"c OrElse c > "9"c Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
End Namespace
