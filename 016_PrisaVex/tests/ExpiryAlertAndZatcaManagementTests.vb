Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The lab job order's New, the cash transactions report's pay type, the jewellery import's
''' product rows and the e-invoicing outbox dates, as a user's clicks reach them with no database
''' behind them.
''' </summary>
Public Class ExpiryAlertAndZatcaManagementTests

    <Fact>
    Public Sub NewLabJobOrderDoesNotKeepTheLastJobRef()
        ' The closer shuts the load's connection messages.
        Using New ModalBoxCloser()
            Using f As New frm_lab_job_order
                f.Show()
                f.txt_job_ref.Text = "JR-17"
                f.btn_new.PerformClick()
                Assert.Equal("", f.txt_job_ref.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CashTransactionsReportFiltersOnThePickedPayType()
        Using New ModalBoxCloser()
            Using f As New frm_pos_cash_transactions_report
                f.Show()
                f.cmb_pay_type.SelectedIndex = 1
                Assert.Equal("Cash Out", f.GetPayType())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub JewelleryImportMarksAProductWithAnApostropheOnItsOwnRow()
        Using New ModalBoxCloser()
            Using f As New frm_import_jewelery_items With {.Jewelerry_Versions = frm_import_jewelery_items.JeweleryVersion.Two}
                f.Show()
                ' The sheet as the workbook read gives it; with no database each save fails and
                ' the failure is written into the product's own status cell.
                Dim sheet As New DataTable("Sheet1")
                For Each name In {"product_no", "item_name", "status"}
                    sheet.Columns.Add(name)
                Next
                sheet.Rows.Add("R100", "Ring", Nothing)
                sheet.Rows.Add("O'N200", "Chain", Nothing)
                Dim items As New DataSet
                items.Tables.Add(sheet)
                Field(f, "dst_items").SetValue(f, items)
                f.Button1.PerformClick()
                Assert.False(IsDBNull(sheet.Rows(1)("status")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OutboxIssueDateKeepsItsDayAndMonth()
        ' The program runs in en-GB (CultureBootstrap); the outbox query gives the date as a
        ' datetime.
        Dim before = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Using New ModalBoxCloser()
                Using f As New frm_maxplus_zatca_management
                    Dim outbox As New DataTable
                    outbox.Columns.Add("issue_date", GetType(Date))
                    outbox.Rows.Add(New Date(2025, 3, 4))
                    Dim item = ScreenReflection.Run(f, "MapDashboardRow", outbox.Rows(0))
                    Assert.Equal(CType(New Date(2025, 3, 4), Date?), CType(item.GetType().GetProperty("IssueDate").GetValue(item), Date?))
                End Using
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    <Fact>
    Public Sub OutboxCardKeepsItsTextOffTheButtonsAndInsideTheCard()
        Using list As New Global.PrisaVex.MaxPlusZatca.OutboxCardListControl With {.Size = New Size(400, 800)},
              page As New Bitmap(400, 800), g = Graphics.FromImage(page)
            list.LoadItems({New Global.PrisaVex.MaxPlusZatca.OutboxCardListItem With {.InvoiceNo = "INV-1", .LastError = String.Join(" ", Enumerable.Repeat("The invoice was rejected.", 12))}})
            g.Clear(Color.White)
            Raise(list, "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, 400, 800)))
            Dim card = CType(Field(list, "_cardLayout").GetValue(list), Collections.IDictionary)(0)
            ' Text is the only dark ink in the gap between Details and Retry and below the card's shadow.
            Dim inked = Function(area As Rectangle) Enumerable.Range(area.Left, area.Width).Any(Function(x) Enumerable.Range(area.Top, area.Height).Any(Function(y) page.GetPixel(x, y).G < 150))
            Assert.False(inked(Rectangle.FromLTRB(card.DetailsRect.Right + 3, card.DetailsRect.Top, card.RetryRect.Left - 3, card.DetailsRect.Bottom)))
            Assert.False(inked(Rectangle.FromLTRB(0, card.CardRect.Bottom + 6, 400, 800)))
        End Using
    End Sub

End Class
