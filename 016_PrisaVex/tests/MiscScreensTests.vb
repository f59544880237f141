' Covers the line discount's VAT mode property, the salon summary HTML builder, the send-mail
' screen talking to a local TCP listener, and the data reset screen's table order. The mail test
' replaces the shared Code.dst_mail_sender and Old_Program.frmfirst and resets both in Finally.
' The reset test checks each checkbox's table list against the ChildHeader pairs, so that no child
' table is cleared after its header.
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

''' <summary>
''' The line discount's VAT mode as the radio buttons hold it, the salon summary report's page,
''' and the send mail screen's Send.
''' </summary>
Public Class MiscScreensTests

    <Fact>
    Public Sub LineDiscountVatModeRoundTripsThroughItsRadioButtons()
        Using f As New frm_line_discount
            ' Each enum value set through VAT_Mode must read back as the same integer once the
            ' radio buttons hold it.
            For Each mode In {Code.VAT_MODE.VAT_EXCLUD_PRICE, Code.VAT_MODE.NOT_VAT, Code.VAT_MODE.VAT_INCLUDE_PRICE}
                f.VAT_Mode = mode
                Assert.Equal(CInt(mode), f.VAT_Mode)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SalonSummaryCountsTotalsAndEncodesNames()
        ' The counts are given directly; the builder only formats them.
        Dim data As New Salon.SummaryData With {.AllCnt = 3, .InvoiceCount = 2, .PindingCount = 1}
        data.Customers.Add(New Salon.CustomerRow With {.DocRef = "APP1", .CustomerName = "Ali <VIP>", .NetAmount = 10D})
        data.Customers.Add(New Salon.CustomerRow With {.DocRef = "APP2", .CustomerName = "Sara", .NetAmount = 5.5D})
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Cut", .Qty = 1, .TotalAmount = 10D, .Status = "INVOICE"})
        ' The status is compared without regard to case: both Cut rows count as invoiced and add
        ' up to Qty 3, while Dye, with status NEW, is left out.
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Cut", .Qty = 2, .TotalAmount = 5.5D, .Status = "invoice"})
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Dye", .Qty = 1, .TotalAmount = 9D, .Status = "NEW"})

        Dim html = Salon.SalonReports.BuildSummaryHtml(data, New Date(2024, 5, 1), New Date(2024, 5, 2))

        Assert.Contains("Ali &lt;VIP&gt;", html)
        Assert.DoesNotContain("<VIP>", html)
        ' The customers' net amounts add up to 10 + 5.5 = 15.5, formatted with the application's
        ' currency format.
        Assert.Contains(15.5D.ToString(Code.Currency_Format), html)
        Assert.Contains("<td>Cut</td><td class='r'>3</td>", html)
        Assert.DoesNotContain("Dye", html)
    End Sub

    <Fact>
    Public Sub SendMailGoesFromThePickedSenderWithTheDocument()
        ' Port 0 lets the system pick a free port. Sender 2 points at it, while sender 1 points at
        ' port 1, so a mail arrives only if the picked sender's host and port are used.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim senders As New DataSet
        Dim table = senders.Tables.Add("sys_mail_sender_master")
        For Each column In {"id", "name", "mail_id", "host", "port", "SMTPAuth", "SMTPSecure", "SMTPAutoTLS", "Username", "Password", "mail_signature", "FullName"}
            table.Columns.Add(column)
        Next
        table.Rows.Add("1", "Shop", "shop@shop.test", "127.0.0.1", "1", "False", "False", "False", "", "", "", "Shop <shop@shop.test>")
        table.Rows.Add("2", "Sales", "sales@shop.test", "127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, "False", "False", "False", "", "", "", "Sales <sales@shop.test>")
        Dim shown As New List(Of String)
        Try
            Code.dst_mail_sender = senders
            Old_Program.frmfirst = New frmfirst
            Using New ModalBoxCloser(shown)
                Using f As New frm_send_email
                    ' The file is attached as INV001.pdf, yet the assertion below expects the
                    ' message to name it attachment.pdf.
                    f.Attachments.Add(New maxmail.MaxEmail.AttachedFile With {.FileName = "INV001.pdf", .Data = Text.Encoding.ASCII.GetBytes("%PDF-1.4")})
                    f.Show()
                    Application.DoEvents()
                    ' Index 1 is the Sales row, the one pointing at the listener.
                    f.cmb_sender.SelectedIndex = 1
                    f.txt_send_to.Text = "customer@shop.test"
                    ' The receive starts before the click, so the listener is already accepting
                    ' when the send connects.
                    Dim received = Task.Run(Function() ReceiveOneAsync(listener))
                    f.Button1.PerformClick()
                    Dim waited = Stopwatch.StartNew()
                    ' Polls for up to 15 seconds, pumping messages so the screen can raise its
                    ' result box while the test waits.
                    While Not shown.Contains("mail sent") AndAlso waited.ElapsedMilliseconds < 15000
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    End While
                    Assert.Contains("mail sent", shown)
                    ' Result blocks until the listener has read the whole session.
                    Dim data = received.Result
                    Assert.Contains("<sales@shop.test>", data)
                    Assert.Contains("RCPT TO:<customer@shop.test>", data)
                    Assert.Contains("filename=attachment.pdf", data)
                End Using
            End Using
        Finally
            listener.Stop()
            Old_Program.frmfirst?.Dispose()
            Old_Program.frmfirst = Nothing
            Code.dst_mail_sender = Nothing
        End Try
    End Sub

    ''' <summary>Rows of the first table point at the second (child, header).</summary>
    Private Shared ReadOnly ChildHeader As String(,) = {
        {"transactions", "bill_mast"}, {"transactionsvoid", "bill_mast"}, {"pos_bill_payment", "bill_mast"}, {"pos_kids_tran", "bill_mast"},
        {"pos_return_bill", "bill_mast"}, {"hold_trans", "bill_mast"}, {"cust_tran_details", "cust_tran"}, {"custtranpaymentdetails", "cust_tran"},
        {"bill_vouchers", "vouch_master"}, {"vouch_master", "vouch_master_header"}, {"maintainance_details_required", "maintainance_details"},
        {"sc_bar_code", "sc_mast"}, {"so_sales_detail", "sc_mast"}, {"sc_qty", "sc_mast"}, {"sc_tran", "sc_sthd"}, {"cost_tran", "sc_sthd"}, {"sc_stdl", "sc_sthd"},
        {"scstocktaketrans", "scstocktakemaster"}, {"sc_trln", "sc_trhd"}, {"so_in_serials", "sc_trhd"}, {"pos_short_items", "pos_short_groups"},
        {"po_grn_serials", "po_grn_header"}, {"po_grn_detail", "po_grn_header"}, {"po_po_detail", "po_po_header"}, {"po_land_cost_details", "po_land_cost_header"},
        {"po_pr_detail", "po_pr_header"}, {"acc_payment_voucher_details", "acc_payment_voucher_header"}, {"acc_receipt_voucher_details", "acc_receipt_voucher_header"},
        {"so_in_serials", "so_in_header"}, {"sc_doc_terms", "so_in_header"}, {"so_in_detail", "so_in_header"}, {"so_so_detail", "so_so_header"},
        {"cust_address_master", "cust_master"}, {"acc_trans_master", "acc_tran_header"}, {"acc_pdc_history", "acc_pdc_master"},
        {"hr_salary_details", "hr_salary_header"}, {"hr_salary_allow_dedu", "hr_salary_header"}}

    ''' <summary>
    ''' The reset's boxes each map, through a Tag code, to a list of tables. This test requires
    ''' every box to have a non-empty list in which no ChildHeader child comes after its header.
    ''' </summary>
    <Fact>
    Public Sub EveryDataResetBoxClearsTablesChildrenBeforeHeaders()
        Using f As New frm_initializing_data
            ' The boxes as the reset's Start button lists them, the Everything box (Tag 0) aside.
            Dim boxes = New ControlsCollection(f).Controls.OfType(Of System.Windows.Forms.CheckBox)().Where(Function(c) CInt(c.Tag) > 0).ToList()
            Assert.Equal(30, boxes.Count)
            For Each box In boxes
                Dim tables As String() = Nothing
                Assert.True(frm_initialize_data_progress.TablesByCode.TryGetValue(CInt(box.Tag), tables), box.Text)
                ' Only the first word of each entry is kept and lower-cased, so entries with more
                ' text after a space are matched by table name alone.
                Dim names = tables.Select(Function(t) t.Split(" "c)(0).ToLowerInvariant()).ToList()
                Assert.NotEmpty(names)
                For i = 0 To ChildHeader.GetLength(0) - 1
                    ' IndexOf gives -1 for a missing table, so a pair is checked only when both
                    ' tables are in the list. For example, a list of sc_mast then sc_bar_code puts
                    ' the child at 1 after its header at 0 and fails.
                    Dim child = names.IndexOf(ChildHeader(i, 0)), header = names.IndexOf(ChildHeader(i, 1))
                    Assert.False(child >= 0 AndAlso header >= 0 AndAlso child > header, box.Text & ": " & ChildHeader(i, 0) & " after " & ChildHeader(i, 1))
                Next
            Next
        End Using
    End Sub

End Class
