' Tests the customer signature pad, the jewellery dashboard's starting tile text and the parsing
' of dates as users type them.
Imports System.Drawing

''' <summary>
''' The customer signature pad, the jewellery dashboard's tiles, and dates as users type them.
''' </summary>
Public Class CustomerAndDashboardTests

    <Fact>
    Public Sub SignatureSurvivesShrinkingToNothing()
        Using pad As New Cust_Signature With {.Size = New Size(100, 50)}
            ' A width of zero must not break the pad's image.
            pad.Size = New Size(0, 50)
            pad.Size = New Size(100, 50)
            ' After growing back, the image is expected to be rebuilt 100 wide, with its middle
            ' pixel white.
            Assert.Equal(100, pad.Img.Width)
            Assert.Equal(Color.White.ToArgb(), pad.Img.GetPixel(50, 25).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub JewelleryDashboardSalesAmountTileKeepsItsAmount()
        Using dash As New Dash_Board_Jewellery
            Assert.Equal("0", dash.btn_total_sales.Text)
            Assert.Equal("#", dash.lbl_sales_count.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UserDateReadsSingleDigitDayMonthAndYearFirstDates()
        Dim d As Date
        ' Slashed dates are read day first, so "5/3/2024" gives 5 March.
        Assert.True(DateCultureHelper.TryParseUserDate("5/3/2024", d))
        Assert.Equal(New Date(2024, 3, 5), d)
        Assert.True(DateCultureHelper.TryParseUserDate("2024-03-05", d))
        Assert.Equal(New Date(2024, 3, 5), d)
        ' A year-first date from another year parses the same way.
        Assert.True(DateCultureHelper.TryParseUserDate("2011-03-05", d))
        Assert.Equal(New Date(2011, 3, 5), d)
    End Sub

End Class
