''' <summary>
''' Drives CustomerDisplaySaleSession and CustomerDisplaySaleAdapter against the Null display and
''' reads back the last frame that display received. The tests cover the frame of each sale step,
''' the totals and the TotalsChanged count, restart and cancel, and how a display type with no
''' display class is reported or thrown depending on SwallowDisplayErrors.
''' </summary>
Public Class SaleSessionTests
    Private Shared Function NullSettings() As CustomerDisplaySettings
        Dim settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None)
        settings.CultureName = "en-US"
        Return settings
    End Function

    Private Shared Function Frame(session As CustomerDisplaySaleSession) As IList(Of String)
        ' Reaches the Null display through the adapter's manager and trims the padding, so frames
        ' compare as plain text.
        Return DirectCast(session.Adapter.Manager.Display, NullCustomerDisplay).LastLines.Select(Function(line) line.TrimEnd()).ToList()
    End Function

    <Fact>
    Public Sub SaleStepsDriveTheNullDisplayAndTotals()
        ' With the total frame turned off, the item frame is the last one sent by AddItem.
        Dim options As New CustomerDisplaySaleAdapterOptions() With {.ShowTotalAfterItemAdded = False}
        Using session As New CustomerDisplaySaleSession(NullSettings(), options)
            Dim totalsEvents As Integer = 0
            AddHandler session.TotalsChanged, Sub(sender, e) totalsEvents += 1

            session.BeginSale()
            Assert.Equal({"WELCOME", "THANK YOU"}, Frame(session))

            session.AddItem(New CustomerDisplaySaleItem("Coffee", 2D, 3.5D))
            Assert.Equal({"Coffee", "3.500          7.000"}, Frame(session))

            session.AddItem(New CustomerDisplaySaleItem("Tea", 1D, 1.25D) With {.DiscountAmount = 0.25D})
            session.SetSaleDiscount(0.5D)
            ' Only the first row of the discount frame is checked.
            Assert.Equal({"DISCOUNT    0.500 BD"}, Frame(session).Take(1))

            session.SetPayment(10D)
            Assert.Equal({"PAID       10.000 BD", "CHANGE      2.500 BD"}, Frame(session))
            Dim totals = session.CurrentTotals
            ' The subtotal is 7 for the coffee plus 1.25 less 0.25 for the tea, giving 8. Less the
            ' 0.5 sale discount that gives 7.5, and 10 paid leaves 2.5 change.
            Assert.Equal(New Decimal() {8D, 7.5D, 10D, 2.5D}, {totals.Subtotal, totals.TotalAmount, totals.PaidAmount, totals.ChangeAmount})
            ' One event comes from each of BeginSale, both AddItem calls, SetSaleDiscount and
            ' SetPayment. The BeginSale inside AddItem returns early because the sale is already
            ' active.
            Assert.Equal(5, totalsEvents)

            session.CompleteSale()
            Assert.False(session.IsSaleActive)
            Assert.Equal({"THANK YOU", "VISIT AGAIN"}, Frame(session))
        End Using
    End Sub

    <Fact>
    Public Sub RestartDropsTheItemsOfAnActiveSale()
        Using session As New CustomerDisplaySaleSession(NullSettings(), New CustomerDisplaySaleAdapterOptions())
            session.AddItem(New CustomerDisplaySaleItem("Coffee", 2D, 3.5D))
            ' Default options send a total frame after the item, so the coffee's 7.000 is what the
            ' display holds.
            Assert.Equal({"TOTAL       7.000 BD"}, Frame(session).Take(1))

            session.BeginSale()
            ' Without restart, the active sale keeps its item.
            Assert.Equal(7D, session.CurrentTotals.TotalAmount)
            session.BeginSale(True)
            Assert.Equal(0D, session.CurrentTotals.TotalAmount)
            Assert.True(session.IsSaleActive)

            session.CancelSale()
            Assert.Equal({"SALE CANCELLED", ""}, Frame(session))
        End Using
    End Sub

    <Fact>
    Public Sub DisplayTypeWithoutDriverIsReportedAndSwallowedOrRethrown()
        ' NetworkTcp has no case in CreateDisplay, so creating its display throws.
        Dim settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.NetworkTcp)
        Dim errors As New List(Of DisplayErrorEventArgs)()

        Using adapter As New CustomerDisplaySaleAdapter(settings)
            AddHandler adapter.DisplayError, Sub(sender, e) errors.Add(e)
            Assert.False(adapter.Start())
            adapter.OnTotalChanged(5D)
        End Using
        ' The first report carries the CustomerDisplayException from display creation.
        Assert.Equal(3, errors.Count)
        Assert.IsType(Of CustomerDisplayException)(errors(0).Exception)

        Dim strict As New CustomerDisplaySaleAdapterOptions() With {.SwallowDisplayErrors = False}
        Using adapter As New CustomerDisplaySaleAdapter(settings, strict)
            ' With swallowing off, the same failure reaches the caller as an exception.
            Assert.Throws(Of CustomerDisplayException)(Sub() adapter.OnSaleStarted())
        End Using
    End Sub
End Class
