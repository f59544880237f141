' Checks NumericToLiteral.Convert in two modes. Arabic output is produced when the second argument
' is False and the currency names are empty, and is checked across dual, plural and singular scale
' words and a fraction. English output with named currencies is checked on a negative amount.
Imports PrisaVex

''' <summary>
''' Amounts in words as the invoice reports print them (Convert(amount, False, "", "")).
''' </summary>
Public Class NumericToLiteralTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so this runs before every Convert call. It
        ' fixes the currency decimals at 2, which sets how the fraction part is read.
        LanriDex.LanriDex.Default_Currency_Decimal = 2
    End Sub

    <Fact>
    Public Sub InvoiceAmountReadsInArabicWithItsFraction()
        Assert.Equal("ألف ومائتان وخمسون و خمسون", NumericToLiteral.Convert(1250.5D, False, "", ""))
    End Sub

    <Theory>
    <InlineData(2000, "ألفان")>
    <InlineData(3000, "ثلاثة آلاف")>
    <InlineData(11000, "أحد عشر ألف")>
    <InlineData(254, "مائتان وأربعة وخمسون")>
    <InlineData(2500000, "مليونان وخمسمائة ألف")>
    Public Sub ArabicScalesTakeDualPluralAndSingular(amount As Integer, expected As String)
        Assert.Equal(expected, NumericToLiteral.Convert(amount, False, "", ""))
    End Sub

    <Fact>
    Public Sub EnglishNamesTheCurrencies()
        Assert.Equal("minus fifteen riyal and twenty-five halala", NumericToLiteral.Convert(-15.25D, True, "riyal", "halala"))
    End Sub

    <Fact>
    Public Sub ZeroIsWritten()
        Assert.Equal("صفر", NumericToLiteral.Convert(0D, False, "", ""))
    End Sub
End Class
