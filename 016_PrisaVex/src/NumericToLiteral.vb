Imports System.Collections.Generic
Imports System.Text

''' <summary>
''' Writes an amount out in words for printed invoices and vouchers (the reports' arabicnum
''' column): Arabic by default, English when asked. The whole part is followed by the currency
''' name, and the fraction, taken to the default currency's decimal places, by the sub-currency
''' name; blank names are left out. For example 1250.5 at two places reads
''' "ألف ومائتان وخمسون و خمسون".
''' </summary>
Public NotInheritable Class NumericToLiteral
    Private Sub New()
    End Sub

    Private Shared ReadOnly ArUnits As String() = {"", "واحد", "اثنان", "ثلاثة", "أربعة", "خمسة", "ستة", "سبعة", "ثمانية", "تسعة", "عشرة",
        "أحد عشر", "اثنا عشر", "ثلاثة عشر", "أربعة عشر", "خمسة عشر", "ستة عشر", "سبعة عشر", "ثمانية عشر", "تسعة عشر"}
    Private Shared ReadOnly ArTens As String() = {"", "", "عشرون", "ثلاثون", "أربعون", "خمسون", "ستون", "سبعون", "ثمانون", "تسعون"}
    Private Shared ReadOnly ArHundreds As String() = {"", "مائة", "مائتان", "ثلاثمائة", "أربعمائة", "خمسمائة", "ستمائة", "سبعمائة", "ثمانمائة", "تسعمائة"}
    ' Singular, dual and plural (3 to 10) of thousand, million and billion.
    Private Shared ReadOnly ArScales As String()() = {
        New String() {"ألف", "ألفان", "آلاف"},
        New String() {"مليون", "مليونان", "ملايين"},
        New String() {"مليار", "ملياران", "مليارات"}}

    Private Shared ReadOnly EnUnits As String() = {"", "one", "two", "three", "four", "five", "six", "seven", "eight", "nine", "ten",
        "eleven", "twelve", "thirteen", "fourteen", "fifteen", "sixteen", "seventeen", "eighteen", "nineteen"}
    Private Shared ReadOnly EnTens As String() = {"", "", "twenty", "thirty", "forty", "fifty", "sixty", "seventy", "eighty", "ninety"}
    Private Shared ReadOnly EnScales As String() = {"thousand", "million", "billion"}

    ''' <summary>
    ''' The amount in words; english False gives Arabic. A negative amount is read with a leading
    ''' minus word.
    ''' </summary>
    Public Shared Function Convert(value As Decimal, english As Boolean, currencyName As String, subCurrencyName As String) As String
        Dim digits As Integer = Math.Max(0, Math.Min(6, LanriDex.LanriDex.Default_Currency_Decimal))
        Dim amount As Decimal = Math.Round(Math.Abs(value), digits, MidpointRounding.AwayFromZero)
        Dim whole As Long = CLng(Math.Truncate(amount))
        Dim fraction As Long = CLng((amount - whole) * CDec(Math.Pow(10, digits)))

        Dim sb As New StringBuilder()
        If value < 0D AndAlso (whole > 0 OrElse fraction > 0) Then sb.Append(If(english, "minus ", "سالب "))
        sb.Append(WholeWords(whole, english))
        AppendName(sb, currencyName)
        If fraction > 0 Then
            sb.Append(If(english, " and ", " و "))
            sb.Append(WholeWords(fraction, english))
            AppendName(sb, subCurrencyName)
        End If
        Return sb.ToString()
    End Function

    Private Shared Sub AppendName(sb As StringBuilder, name As String)
        If Not String.IsNullOrWhiteSpace(name) Then sb.Append(" ").Append(name.Trim())
    End Sub

    Private Shared Function WholeWords(number As Long, english As Boolean) As String
        If number = 0 Then Return If(english, "zero", "صفر")
        ' Groups of three digits, lowest first: units, thousands, millions, billions.
        Dim groups As New List(Of Integer)
        Dim rest As Long = number
        While rest > 0
            groups.Add(CInt(rest Mod 1000))
            rest \= 1000
        End While

        Dim parts As New List(Of String)
        For i As Integer = groups.Count - 1 To 0 Step -1
            Dim n As Integer = groups(i)
            If n = 0 Then Continue For
            If i = 0 Then
                parts.Add(If(english, EnglishBelowThousand(n), ArabicBelowThousand(n)))
            ElseIf english Then
                parts.Add(EnglishBelowThousand(n) & " " & EnScales(Math.Min(i, EnScales.Length) - 1))
            Else
                parts.Add(ArabicScaled(n, ArScales(Math.Min(i, ArScales.Length) - 1)))
            End If
        Next
        Return String.Join(If(english, " ", " و"), parts)
    End Function

    ''' <summary>One thousand is "ألف", two "ألفان", three to ten take the plural, more the singular.</summary>
    Private Shared Function ArabicScaled(n As Integer, names As String()) As String
        If n = 1 Then Return names(0)
        If n = 2 Then Return names(1)
        If n <= 10 Then Return ArabicBelowThousand(n) & " " & names(2)
        Return ArabicBelowThousand(n) & " " & names(0)
    End Function

    ''' <summary>Hundreds first, then units before tens: 254 reads "مائتان وأربعة وخمسون".</summary>
    Private Shared Function ArabicBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        If n >= 100 Then parts.Add(ArHundreds(n \ 100))
        Dim below As Integer = n Mod 100
        If below > 0 AndAlso below < 20 Then
            parts.Add(ArUnits(below))
        ElseIf below >= 20 Then
            If below Mod 10 > 0 Then parts.Add(ArUnits(below Mod 10))
            parts.Add(ArTens(below \ 10))
        End If
        Return String.Join(" و", parts)
    End Function

    Private Shared Function EnglishBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        If n >= 100 Then parts.Add(EnUnits(n \ 100) & " hundred")
        Dim below As Integer = n Mod 100
        If below > 0 AndAlso below < 20 Then
            parts.Add(EnUnits(below))
        ElseIf below >= 20 Then
            parts.Add(EnTens(below \ 10) & If(below Mod 10 > 0, "-" & EnUnits(below Mod 10), ""))
        End If
        Return String.Join(" ", parts)
    End Function
End Class
