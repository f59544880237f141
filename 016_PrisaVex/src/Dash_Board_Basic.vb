' Builds a dashboard of sales, expense, purchase, VAT and reorder figures for the date range
' picked in the two date pickers. Load_DashBoard resets every tile and then runs the loaders in
' order. Each loader queries SQL Server for the range, writes its totals into buttons and labels
' and, for sales and expenses, fills a chart. The TextChanged handlers shorten the numbers that
' land in those controls into K/M/B forms. Sales_Vat and Purchase_vat are filled by their loaders
' and combined into the net VAT tile afterwards, so the loaders have to run first.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports System.Math

Public Class Dash_Board_Basic
    ''' <summary>
    ''' Both date getters return strings in GlobalDatedFromat; the queries convert them back with
    ''' convert(datetime, ...), so the format has to be one SQL Server can parse.
    ''' </summary>
    Public Function FromDate() As String

        Return Format(dt_dash_from_date.Value, GlobalDatedFromat)

    End Function
    Public Function ToDate() As String

        Return Format(dt_dash_to_date.Value, GlobalDatedFromat)

    End Function

    ''' <summary>
    ''' Set by load_invoices_report and load_purchase_report and read by Load_DashBoard for the net
    ''' VAT tile.
    ''' </summary>
    Public Property Sales_Vat As Double
    Public Property Purchase_vat As Double
    Public Property Expesnes_vat As Double

    ''' <summary>
    ''' Fills the sales pie with one slice per payment account and sets the sales count and total
    ''' tiles. Sales_Vat is zeroed first, so if the query fails the net VAT uses 0 instead of a
    ''' value left from an earlier range.
    ''' </summary>
    Public Sub load_invoices_report()
        Try
            Sales_Vat = 0
            Me.chrt_invoices.Series.Clear()
            Me.chrt_invoices.Titles.Clear()
            Me.chrt_invoices.Titles.Add("Total Sales")

            Dim series As Series = Me.chrt_invoices.Series.Add("Total Sales")
            series.ChartType = SeriesChartType.Pie

            ' #PERCENT makes the chart work out each slice's share of the series total, and #VALX
            ' makes the legend show the point's X text (the account label).
            Me.chrt_invoices.Series(0).Label = "#PERCENT{P2}"
            Me.chrt_invoices.Series(0).LegendText = "#VALX"

            Me.chrt_invoices.Legends(0).LegendStyle = LegendStyle.Table
            Me.chrt_invoices.Legends(0).Docking = Docking.Bottom
            Me.chrt_invoices.Legends(0).Alignment = System.Drawing.StringAlignment.Near
            Me.chrt_invoices.Legends(0).Enabled = True


            Me.chrt_invoices.ChartAreas(0).Area3DStyle.Enable3D = True
            ' Amounts are divided by RATE to convert them to base currency, and SR documents are
            ' negated so returns reduce the totals. A null status counts as 'O', so only rows with
            ' status 'P' are included. The result has one row per payment_acc_ref, and a null
            ' reference is grouped as ''.
            Dim sql As String = "select count(doc_ref) as inv_count, sum(CASE
    WHEN DOC_TYPE='IN' THEN (so_in_header.BASE_AMT / SO_IN_HEADER.RATE)
    WHEN  DOC_TYPE='SR' THEN ((so_in_header.base_amt / SO_IN_HEADER.RATE) * -1)
    ELSE (so_in_header.base_amt  / SO_IN_HEADER.RATE )
END) as amount,  sum(
CASE
    WHEN DOC_TYPE='IN' THEN (so_in_header.vat_amt / SO_IN_HEADER.RATE)
    WHEN  DOC_TYPE='SR' THEN ((so_in_header.vat_amt / SO_IN_HEADER.RATE) * -1)
    ELSE (so_in_header.vat_amt / SO_IN_HEADER.RATE)
END) as vat_amount,isnull(payment_acc_ref,'') as payment_acc_ref,isnull((select acc_name from acc_master where acc_ref=payment_acc_ref),'') as account_name from so_in_header  where isnull(status,'O') = 'P'  and doc_date between convert(datetime,@fromdate) and convert(datetime,@todate) and doc_type in ('IN','SR') group by payment_acc_ref "
            Dim cmd As SqlCommand = New SqlCommand(sql, GetConnection(60))
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@fromdate", FromDate)
            cmd.Parameters.AddWithValue("@todate", ToDate)
            Dim reader As SqlDataReader
            Dim mtb = New DataTable()
            reader = cmd.ExecuteReader()
            mtb.Load(reader)
            ' Compute totals the grouped rows on the client side. When no rows come back, the sum
            ' is DBNull, the conversion throws and the empty Catch ends the method, leaving the
            ' tiles at the zeros set by Load_DashBoard.
            Dim stotal_sales As Double = mtb.Compute("sum(amount)", "")
            Dim inv_count As Integer = mtb.Compute("sum(inv_count)", "")
            Sales_Vat = mtb.Compute("sum(vat_amount)", "")
            ' The leading '#' makes the text non-numeric, so lbl_invoice_count_TextChanged leaves
            ' it alone.
            lbl_sales_count.Text = "#" & inv_count
            btn_total_sales.Text = stotal_sales.ToString("###,###")


            For Each mrr As DataRow In mtb.Rows()

                ' Each point's Y value is that account's percentage of net sales. For example,
                ' accounts with 600 and 400 out of 1000 give 60.00 and 40.00.
                Dim amount As Double = (mrr("amount") / stotal_sales) * 100
                Dim account_name As String
                Dim acc As Object = mycon.IsNull(mrr("account_name"), "")
                ' A blank or '0' payment account is shown as credit sales, and every slice label
                ' has its amount appended in short form.
                If acc = "" OrElse acc = "0" Then
                    account_name = "Credit Sales مبيعات اجلة  " & Format_Amount(mrr("amount"))

                Else
                    account_name = mrr("account_name") & "  " & Format_Amount(mrr("amount"))

                End If
                series.Points.AddXY(account_name, {Format(amount, "0.00")})


            Next

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Shortens an amount using its magnitude, and Fix cuts toward zero. For example, 2,500,000
    ''' becomes "2M", -1,500 becomes "-1K" because Abs picks the thousands branch, and 999.9 becomes
    ''' "999".
    ''' </summary>
    Public Function Format_Amount(vl As Double) As String
        Dim value As String
        If IsNumeric(vl) Then

            Select Case Abs(vl)
                Case Is >= 1000000
                    value = Fix(vl / 1000000) & "M"
                Case Is >= 1000
                    value = Fix(vl / 1000) & "K"
                Case Else
                    value = Fix(vl)
            End Select
        End If
        Return value
    End Function

    ''' <summary>
    ''' Fills the 3D column chart with each expense account's percentage of total posted expenses
    ''' and sets the expense count and amount tiles.
    ''' </summary>
    Public Sub load_expenses_report()
        Try

            Me.chrt_expenses.Series.Clear()
            Me.chrt_expenses.Titles.Clear()
            Me.chrt_expenses.Titles.Add("Total Expenses")
            Dim series As Series = Me.chrt_expenses.Series.Add("Total Expenses")
            series.ChartType = SeriesChartType.Column
            Me.chrt_expenses.ChartAreas(0).Area3DStyle.Enable3D = True
            chrt_expenses.ChartAreas(0).Area3DStyle.Rotation = 20
            chrt_expenses.ChartAreas(0).Area3DStyle.PointDepth = 20

            Me.chrt_expenses.Series(0).Label = "#PERCENT{P2}"
            Me.chrt_expenses.Legends(0).LegendStyle = LegendStyle.Table
            Me.chrt_expenses.Legends(0).Docking = Docking.Bottom
            Me.chrt_expenses.Legends(0).Alignment = System.Drawing.StringAlignment.Near
            ' Here a null status counts as 'P', so rows with no status are included, unlike the
            ' sales query. Rows are grouped per expense account, and the account name comes from
            ' acc_master.
            Dim sql As String = "select count(doc_ref) as doc_count,sum(amt) as amount,expense_acc_ref ,(select acc_name from acc_master where acc_ref=expense_acc_ref )as account_name from acc_expenses_trans where isnull(status,'P') ='P' and doc_date between convert(datetime,@fromdate) and convert(datetime,@todate) group by expense_acc_ref "

            Dim cmd As SqlCommand = New SqlCommand(sql, GetConnection(60))
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@fromdate", FromDate)
            cmd.Parameters.AddWithValue("@todate", ToDate)
            Dim reader As SqlDataReader
            Dim mtb = New DataTable()
            reader = cmd.ExecuteReader()
            mtb.Load(reader)
            ' The guard skips the totals and chart when the range has no expense rows, so the
            ' tiles keep the zeros set by Load_DashBoard.
            If mtb.Rows.Count > 0 Then
                Dim ttl As Double = mtb.Compute("sum(amount)", "")
                Dim inv_count As Integer = mtb.Compute("sum(doc_count)", "")
                lbl_expense_count.Text = inv_count
                btn_expenses_amount.Text = ttl.ToString("###,###")
                series.IsValueShownAsLabel = True
                For Each mrr As DataRow In mtb.Rows()
                    ' The value is a share of the total, as in the sales pie: 250 out of 1000
                    ' plots as 25.00.
                    Dim value As Double = (mrr("amount") / ttl) * 100
                    series.Points.AddXY(mrr("account_name"), {Format(value, "0.00")})
                Next
            End If


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets the purchase count, the purchase amount and Purchase_vat. It draws no chart.
    ''' </summary>
    Public Sub load_purchase_report()
        Try

            Purchase_vat = 0


            ' PINV adds and PR subtracts after dividing by RATE. This query has no GROUP BY, so it
            ' returns a single aggregate row even when nothing matches. In that case the sums are
            ' null and the Compute conversions below throw.
            Dim sql As String = "select count(doc_ref) as doc_count, sum(CASE
    WHEN DOC_TYPE='PINV' THEN (po_po_header.BASE_AMT / po_po_header.RATE)
    WHEN  DOC_TYPE='PR' THEN ((po_po_header.base_amt / po_po_header.RATE) *-1)
    ELSE (po_po_header.base_amt * po_po_header.RATE)
END) as amount,  sum(
CASE
    WHEN DOC_TYPE='PINV' THEN (po_po_header.vat_amt  / po_po_header.RATE)
    WHEN  DOC_TYPE='PR' THEN ((po_po_header.vat_amt /  po_po_header.RATE) * -1)
    ELSE (po_po_header.vat_amt *po_po_header.RATE)
END) as vat_amount from po_po_header where isnull(status,'P') ='P'  and doc_type in ('PINV','PR') and doc_date between convert(datetime,@fromdate) and convert(datetime,@todate)  "
            Dim cmd As SqlCommand = New SqlCommand(sql, GetConnection(60))
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@fromdate", FromDate)
            cmd.Parameters.AddWithValue("@todate", ToDate)
            Dim reader As SqlDataReader
            Dim mtb = New DataTable()
            reader = cmd.ExecuteReader()
            mtb.Load(reader)
            If mtb.Rows.Count > 0 Then
                Dim ttl As Double = mtb.Compute("sum(amount)", "")
                Dim inv_count As Integer = mtb.Compute("sum(doc_count)", "")
                Purchase_vat = mtb.Compute("sum(vat_amount)", "")
                lbl_purchase_count.Text = inv_count
                btn_purchase_amount.Text = ttl.ToString("###,###")

            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Setting Text inside its own TextChanged handler fires the event again. The '#' prefix makes
    ''' the new text non-numeric, so the second pass does nothing. For example, "1500" becomes
    ''' "#1K", and "0" from Load_DashBoard becomes "#0".
    ''' </summary>
    Private Sub lbl_invoice_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_sales_count.TextChanged
        If IsNumeric(lbl_sales_count.Text) Then

            If lbl_sales_count.Text > 1000 Then

                lbl_sales_count.Text = "#" & Fix(lbl_sales_count.Text / 1000) & "K"
            Else
                lbl_sales_count.Text = "#" & lbl_sales_count.Text
            End If

        End If
    End Sub
    ''' <summary>
    ''' Works like Format_Amount, but on a string and without Abs, and it adds a billions tier. For
    ''' example, "1500" gives "1K", "2500000" gives "2M" and "1000" gives "1". The result is
    ''' non-numeric when it carries a suffix, so the TextChanged handlers that call this stop after
    ''' one rewrite.
    ''' </summary>
    Public Function ValueFormat(vl As String) As String
        Dim value As String = vl
        If IsNumeric(vl) Then
            value = Fix((vl))
            If vl > 1000 AndAlso vl < 1000000 Then
                value = Fix(vl / 1000) & "K"
            End If
            If vl >= 1000000 AndAlso vl < 1000000000 Then
                value = Fix(vl / 1000000) & "M"
            End If
            If vl >= 1000000000 Then
                value = Fix(vl / 1000000000) & "B"
            End If
        End If
        Return value
    End Function
    Private Sub lbl_total_sales_TextChanged(sender As Object, e As EventArgs) Handles btn_total_sales.TextChanged
        btn_total_sales.Text = ValueFormat(btn_total_sales.Text)
    End Sub

    Private Sub btn_total_expenses_TextChanged(sender As Object, e As EventArgs) Handles btn_expenses_amount.TextChanged
        btn_expenses_amount.Text = ValueFormat(btn_expenses_amount.Text)
    End Sub

    ''' <summary>
    ''' Both handlers open the sales summary report with the dashboard range. The dates are set
    ''' after Show, so they replace whatever the report put in its boxes while loading.
    ''' </summary>
    Private Sub btn_invoice_count_Click(sender As Object, e As EventArgs) Handles btn_total_sales.Click
        Dim fe As New frm_backoffice_Sales_summary_with_cost_report()
        fe.Show()
        fe.MaskedTextBox1.Text = Me.FromDate()
        fe.MaskedTextBox2.Text = Me.ToDate()
    End Sub

    Private Sub btn_total_sales_Click(sender As Object, e As EventArgs) Handles lbl_sales.Click
        Dim fe As New frm_backoffice_Sales_summary_with_cost_report()
        fe.Show()
        fe.MaskedTextBox1.Text = Me.FromDate()
        fe.MaskedTextBox2.Text = Me.ToDate()
    End Sub
    ''' <summary>
    ''' Returns all locations (code and name). On error it shows the message and returns Nothing.
    ''' </summary>
    Public Function get_inv() As DataTable

        Try
            Dim sql As String = "select code,name from sc_loc ;"

            Dim cmd As SqlCommand = New SqlCommand(sql, GetConnection(60))
            Dim mtb = New DataTable()
            Dim reader As SqlDataReader
            reader = cmd.ExecuteReader()

            mtb.Load(reader)
            Return mtb
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Counts the items at or below their reorder level and shows the count on btn_re_order.
    ''' </summary>
    Public Sub Load_Document()
        Try
            Dim tbl_loc = get_inv()
            Dim str As String
            Dim conn As SqlConnection = GetConnection(60)
            Dim sql As String
            sql = "Select code,name,on_hand,RE_ORD_LEVEL  from sc_mast where isnull(ON_HAND,0) <= isnull(RE_ORD_LEVEL,0) and isnull(RE_ORD_LEVEL,0) <> 0 and stock_type in ('ExpiryItem','Stocking','Assembly','Weighed','Specific id','Weighed Assembly');"


            ' For each location, a column holding that location's quantity is added. The column is
            ' named after the location, with single quotes doubled so the name cannot close the
            ' literal early, and the location code is passed as the parameter @loc0, @loc1 and so
            ' on.
            sql = "SELECT  SC_MAST.code, SC_MAST.NAME, sum(qty) AS ON_HAND, SC_MAST.RE_ORD_LEVEL  "
            Dim locIndex As Integer = 0
            For Each rr As DataRow In tbl_loc.Rows
                sql &= " , (select qty from sc_qty sc_qty2 where sc_qty2.item_code=sc_mast.code and sc_qty2.locn=@loc" & locIndex & ") as  N'" & rr("name").ToString().Replace("'", "''") & "'"
                locIndex += 1
            Next

            sql &= " FROM            SC_MAST INNER JOIN SC_QTY ON SC_MAST.code = SC_QTY.item_code "
            sql &= " where  isnull(RE_ORD_LEVEL,0) <> 0 and stock_type in ('ExpiryItem','Stocking','Assembly','Weighed','Specific id','Weighed Assembly') "
            sql &= " group by SC_MAST.code, SC_MAST.NAME,SC_MAST.RE_ORD_LEVEL "
            ' The item qualifies when its quantity summed over all sc_qty rows is at or below
            ' RE_ORD_LEVEL. Items with a zero or null reorder level are left out by the WHERE
            ' clause.
            sql &= " having   isnull( sum(qty),0) <= isnull(RE_ORD_LEVEL,0) "


            str = sql

            Dim cmd As SqlCommand = New SqlCommand(str, conn)
            ' This loop walks tbl_loc in the same order as the SQL-building loop, so each @locN
            ' gets the code of the location whose name labels column N.
            For locIndex = 0 To tbl_loc.Rows.Count - 1
                cmd.Parameters.AddWithValue("@loc" & locIndex, tbl_loc.Rows(locIndex)("code"))
            Next
            Dim da As SqlDataAdapter
            Dim ds As DataSet
            ds = New DataSet()

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "doc")
            btn_re_order.Text = ds.Tables(0).Rows.Count
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btn_re_order_Click(sender As Object, e As EventArgs) Handles btn_re_order.Click
        Dim fe As New frm_inv_alert()
        fe.Show()

    End Sub

    ''' <summary>
    ''' Converts the formatted range back through CDate and then formats it again for the expense
    ''' report's date pickers, then selects the summary and posted options.
    ''' </summary>
    Private Sub btn_expenses_count_Click(sender As Object, e As EventArgs) Handles lbl_expense_count.Click, btn_expenses_amount.Click
        Dim acc As New pop_acc_expenses_report
        acc.dt_from.Value = Format(CDate(FromDate), GlobalDatedFromat)
        acc.dt_to.Value = Format(CDate(ToDate), GlobalDatedFromat)
        acc.rd_summary.Checked = True
        acc.rd_post.Checked = True
        acc.Show()
        acc.cmb_expesnes_list.SelectedValue = 0
    End Sub

    Private Sub btn_purchase_amount_TextChanged(sender As Object, e As EventArgs) Handles btn_purchase_amount.TextChanged
        btn_purchase_amount.Text = ValueFormat(btn_purchase_amount.Text)
    End Sub

    Private Sub btn_vat_amount_TextChanged(sender As Object, e As EventArgs) Handles btn_vat_amount.TextChanged
        btn_vat_amount.Text = ValueFormat(btn_vat_amount.Text)
    End Sub

    Private Sub lbl_purchase_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_purchase_count.TextChanged

        If IsNumeric(lbl_purchase_count.Text) Then

            If lbl_purchase_count.Text > 1000 Then

                lbl_purchase_count.Text = "#" & Fix(lbl_purchase_count.Text / 1000) & "K"
            Else
                lbl_purchase_count.Text = "#" & lbl_purchase_count.Text
            End If

        End If
    End Sub

    Private Sub lbl_expense_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_expense_count.TextChanged
        If IsNumeric(lbl_expense_count.Text) Then

            If lbl_expense_count.Text > 1000 Then

                lbl_expense_count.Text = "#" & Fix(lbl_expense_count.Text / 1000) & "K"
            Else
                lbl_expense_count.Text = "#" & lbl_expense_count.Text
            End If

        End If
    End Sub
    ''' <summary>
    ''' The Apply button reloads every tile for the current date range.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_dash_apply.Click
        Load_DashBoard()
    End Sub
    ''' <summary>
    ''' Every tile is set to 0 first, and the TextChanged handlers format those zeros. The loaders
    ''' run next. The net VAT is computed last because it reads the VAT properties they set. For
    ''' example, 1500 sales VAT minus 400 purchase VAT gives 1100, which the handler shows as "1K".
    ''' </summary>
    Public Sub Load_DashBoard()
        Try

            btn_expenses_amount.Text = 0
            btn_purchase_amount.Text = 0
            btn_total_sales.Text = 0
            lbl_sales_count.Text = 0
            lbl_purchase_count.Text = 0
            lbl_expense_count.Text = 0
            btn_vat_amount.Text = 0
            btn_re_order.Text = 0


            load_invoices_report()
            load_expenses_report()
            load_purchase_report()
            Load_Document()
            btn_vat_amount.Text = Sales_Vat - Purchase_vat
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Landscape is set before the dialog opens, so the printer settings shown in the dialog
    ''' already include it.
    ''' </summary>
    Private Sub btn_dash_print_Click(sender As Object, e As EventArgs) Handles btn_dash_print.Click
        Try
            CaptureScreen()
            Dim ppd As PrintDialog = New PrintDialog()
            ppd.Document = PrintDocument1
            ppd.PrinterSettings = PrintDocument1.PrinterSettings
            ppd.AllowSomePages = True
            PrintDocument1.DefaultPageSettings.Landscape = True
            If ppd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.PrinterSettings = ppd.PrinterSettings
                PrintDocument1.Print()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    Private _memoryImage As Bitmap
    Private Sub CaptureScreen()

    End Sub

    ''' <summary>
    ''' Renders the whole form into a bitmap the size of the page and draws that bitmap onto the
    ''' page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Using bitMap As Bitmap = New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
            Me.DrawToBitmap(bitMap, e.PageBounds)
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.DrawImage(bitMap, e.PageBounds)
        End Using
    End Sub

    ''' <summary>
    ''' The purchase history report gets the raw picker values, so its text follows the default
    ''' date-to-string conversion and not GlobalDatedFromat.
    ''' </summary>
    Private Sub lbl_purchase_count_Click(sender As Object, e As EventArgs) Handles btn_purchase_amount.Click, lbl_purchase_count.Click
        Dim fe As New frmSuppliersPurchaseHistory_Report()
        fe.Show()
        fe.rd_post.Checked = True
        fe.Usr_document_types1.CheckBox1.Checked = False
        fe.Usr_document_types1.Select_Doc_Type("PINV")
        fe.MaskedTextBox1.Text = dt_dash_from_date.Value
        fe.MaskedTextBox2.Text = dt_dash_to_date.Value
    End Sub

    ''' <summary>
    ''' The sales VAT popup is opened with all items selected and the dashboard's date range.
    ''' </summary>
    Private Sub btn_vat_amount_Click(sender As Object, e As EventArgs) Handles btn_vat_amount.Click
        Dim chat_em As New pop_sales_item_vat()
        chat_em.chk_all.Checked = True
        chat_em.Show()
        chat_em.DateTimePicker1.Value = dt_dash_from_date.Value
        chat_em.DateTimePicker2.Value = dt_dash_to_date.Value
    End Sub

    Private Sub btn_re_order_TextChanged(sender As Object, e As EventArgs) Handles btn_re_order.TextChanged
        btn_re_order.Text = ValueFormat(btn_re_order.Text)
    End Sub
End Class
