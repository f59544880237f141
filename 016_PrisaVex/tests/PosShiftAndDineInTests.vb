' Exercises four parts of the till outside the bill rules: the bill number of an unsaved bill, the
' Arabic day-end print with no close time, the bill picker's selection, and the scheduled-bill
' cards' click handling. Private handlers are reached through Run by name. Each print or click is
' fed hand-built input: a DataSet, a bitmap-backed Graphics or a computed mouse point. Code.pos_id
' is a shared static, so it is saved and restored around its test.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The till's bill number, the day-end receipt, the bill picker and the scheduled bills' cards as
''' the cashier meets them.
''' </summary>
Public Class PosShiftAndDineInTests

    <Fact>
    Public Sub UnsavedBillKeepsTheNumberItWasGiven()
        Dim oldPos = Code.pos_id
        Code.pos_id = "3"
        Try
            Using closer As New ModalBoxCloser(), pos As New Cash_Main With {.shift_id = 1, .shift_date = Today.ToString("yyyy-MM-dd")}
                pos.Clear_New_Bill()
                Dim first = pos.Bill_no()
                ' The wait of over a second lets any time-based part of the number move on. An
                ' equal second call therefore shows the number was kept, not rebuilt.
                Thread.Sleep(1100)
                Assert.Equal(first, pos.Bill_no())
            End Using
        Finally
            Code.pos_id = oldPos
        End Try
    End Sub

    <Fact>
    Public Sub ArabicDayEndPrintsADayWithNoCloseTime()
        Dim day As New DataTable()
        day.Columns.Add("sales_date", GetType(Date))
        day.Columns.Add("tstart", GetType(String))
        day.Columns.Add("tend", GetType(String))
        Dim amounts = {"Cash_Sales", "Other_Sales", "Credit_Customer", "Cash_In", "Cash_Out", "Discount", "Line_Discount",
                       "Complimentary_Count", "Complimentary_Amount", "Sales_Return", "Vat", "new_gift_card", "recharge_gift_card"}
        For Each name In amounts
            day.Columns.Add(name, GetType(Decimal))
        Next
        Dim row = day.NewRow()
        row("sales_date") = Today
        row("tstart") = "08:15"
        ' An empty tend stands for a day with no close time. The print must handle it without
        ' raising any box, which the empty list checked at the end confirms.
        row("tend") = ""
        For Each name In amounts
            row(name) = 0D
        Next
        day.Rows.Add(row)
        Dim payments As New DataTable("payment_method")
        payments.Columns.Add("Name", GetType(String))
        payments.Columns.Add("Amt", GetType(Decimal))
        payments.Rows.Add("Cash", 0D)
        Dim data As New DataSet()
        data.Tables.Add(day)
        data.Tables.Add(payments)

        Dim shown As New List(Of String)()
        Using closer As New ModalBoxCloser(shown), page As New Bitmap(300, 1200), g = Graphics.FromImage(page)
            ' The report reads its data from this shared static, so it is set before the report is
            ' built and printed.
            cls_Print_Day_End.dst_shift = data
            Dim report As New cls_Print_Day_End With {.PrintLanguage = cls_Print_Day_End.Print_Language.Arabic}
            Dim bounds As New Rectangle(0, 0, 300, 1200)
            ' The page event is raised directly onto a 300 x 1200 bitmap, so nothing reaches a
            ' printer.
            Run(report, "PrintDocument1_PrintPage", report, New PrintPageEventArgs(g, bounds, bounds, New PageSettings()))
        End Using
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub BillPickerStaysOpenWhileTheSelectionMoves()
        Using dlg As New frmChooseBillNo()
            dlg.ListBox1.Items.AddRange({"101 - Ali", "102 - Sara"})
            dlg.ListBox1.SelectedIndex = 0
            ' Moving the selection twice must not set a DialogResult, since any value would close
            ' a dialog that is shown.
            dlg.ListBox1.SelectedIndex = 1
            Assert.Equal(DialogResult.None, dlg.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub NarrowBillCardHasNoHiddenReadyButton()
        Using list As New SchedualBillSummaryCardList With {.Size = New Size(400, 600)}
            list.SetItems({New SchedualBillSummaryCardItem With {.BillNo = "101", .CustomerName = "Ali"}})
            Dim ready = 0
            AddHandler list.ReadyClicked, Sub(s, e) ready += 1
            ' The card bounds of item 0 feed the layout call. The layout's ReadyButtonRect field
            ' gives the point to click: its centre, using integer division such as Width \ 2.
            Dim layout = Run(list, "GetCardLayout", Run(list, "GetCardBounds", 0), list.Items(0))
            Dim button = CType(layout.GetType().GetField("ReadyButtonRect").GetValue(layout), Rectangle)
            Run(list, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, button.X + button.Width \ 2, button.Y + button.Height \ 2, 0))
            ' A click at that centre at this 400-pixel width must raise no ReadyClicked, so the
            ' counter stays at 0.
            Assert.Equal(0, ready)
        End Using
    End Sub
End Class
