''' <summary>
''' Checks DisplayPriceFormatter on 20-column SerialPole defaults with the en-US culture. It covers
''' item frames, rounding with the currency, right-to-left order, custom templates and the width
''' limit on the bill total.
''' </summary>
Public Class PriceFormatterTests
    Private Shared Function NewSettings() As CustomerDisplaySettings
        Dim settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.SerialPole)
        ' A fixed culture keeps the decimal and grouping separators the same on every machine.
        settings.CultureName = "en-US"
        Return settings
    End Function

    <Fact>
    Public Sub ItemFrameShowsNameThenUnitPriceAndBillTotal()
        Dim formatter As New DisplayPriceFormatter(NewSettings())

        Dim lines = formatter.BuildSaleItemLines("Arabic   Coffee", 2D, 3.5D, 7D, 12.25D)

        ' The doubled space in the name is collapsed. Row two puts 3.500 on the left and 12.250 on
        ' the right of 20 columns, with 9 spaces between them.
        Assert.Equal({"Arabic Coffee".PadRight(20), "3.500         12.250"}, lines)

        Dim settings = NewSettings()
        settings.Vfd.ProductOverflow = VfdProductOverflowMode.TruncateStart.ToString()
        ' TruncateStart keeps the last 20 of the 22 letters, dropping A and B.
        Assert.Equal("CDEFGHIJKLMNOPQRSTUV", New DisplayPriceFormatter(settings).BuildSaleItemLines("ABCDEFGHIJKLMNOPQRSTUV", 1D, 1D, 1D, 1D)(0))
    End Sub

    <Fact>
    Public Sub AmountsRoundHalfAwayFromZeroWithTheCurrency()
        Dim formatter As New DisplayPriceFormatter(NewSettings())

        ' 2.3455 has a 5 in the fourth decimal, so it rounds up to 2.346, and the negative value
        ' rounds away from zero to -2.346.
        Assert.Equal("2.346 BD", formatter.FormatAmount(2.3455D))
        Assert.Equal("-2.346 BD", formatter.FormatAmount(-2.3455D))
        Assert.Equal({"PAID       10.000 BD", "CHANGE      2.500 BD"}, formatter.BuildPaymentLines(10D, 2.5D))
    End Sub

    <Fact>
    Public Sub RightToLeftPutsTheAmountFirstAndAlignsRight()
        Dim settings = NewSettings()
        settings.Direction = DisplayTextDirection.RightToLeft.ToString()
        Dim formatter As New DisplayPriceFormatter(settings)

        ' The amount comes first and the row is right-aligned: 6 spaces plus 14 characters make
        ' 20.
        Assert.Equal("      7.500 BD TOTAL", formatter.BuildAmountLines("TOTAL", 7.5D)(0))
    End Sub

    <Fact>
    Public Sub CustomTemplateFillsTokensAndSplitsTheSecondLine()
        Dim settings = NewSettings()
        settings.Vfd.ItemTemplate = VfdItemTemplateType.Custom.ToString()
        settings.Vfd.CustomLine1Template = "{quantity}x {Product}"
        settings.Vfd.CustomLine2Template = "{LineTotal}|{BillTotal}"
        Dim formatter As New DisplayPriceFormatter(settings)

        Dim lines = formatter.BuildSaleItemLines("Tea", 1.5D, 2D, 3D, 3D)

        ' Quantity 1.5 appears as given rather than with three decimals. The bar in line two puts
        ' 3.000 at each end.
        Assert.Equal({"1.5x Tea".PadRight(20), "3.000          3.000"}, lines)
    End Sub

    <Fact>
    Public Sub BillTotalTooWideDropsGroupingThenThrows()
        Dim settings = NewSettings()
        settings.Columns = 8
        settings.Vfd.UseGroupingSeparators = True
        Dim formatter As New DisplayPriceFormatter(settings)

        ' With grouping, 1234.5 becomes 1,234.500, nine characters for eight columns, so the
        ' grouping is dropped and 1234.500 fits exactly. 123456.500 has ten characters even
        ' without grouping, so the formatter throws.
        Assert.Equal("1234.500", formatter.BuildSaleItemLines("Tea", 1D, 1D, 1D, 1234.5D)(1))
        Assert.Throws(Of CustomerDisplayException)(Function() formatter.BuildSaleItemLines("Tea", 1D, 1D, 1D, 123456.5D))
    End Sub
End Class
