' Builds and opens a receipt voucher report for a date range, optionally narrowed by customer
' code, bill number and booking reference. GetSql assembles a three-statement batch whose text
' depends on which filter boxes hold text. btnPrint_Click binds the parameters, fills one DataSet
' with the three result sets, renames them for the report, and hands them to a Crystal report
' chosen by the detail or summary option. Entering or picking a customer code triggers a lookup
' that refreshes the name box.
Imports SolviLorClasses.Code
Imports SolviLorConnections.mycon
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports SolviLor.Code
Imports SolviLor.mycon

Public Class pop_pos_receipt_voucher_report
    ''' <summary>
    ''' Holds the batch text built by GetSql; each call restarts it with plain assignment, so filter
    ''' text from an earlier print never carries over.
    ''' </summary>
    Private sql As String

    Public Function GetSql() As String
        sql = "if @fromdate = '' set @fromdate = null ; if @todate = '' set @todate = null ; if @cust_code = '' set @cust_code = null ;"
        sql = "select * from cust_tran where (sales_date between convert(datetime,@fromdate) and convert(datetime,@todate) ) "
        If txt_cust_code.Text <> "" Then
            sql = sql & " and code = @cust_code"
        End If
        If txt_bill_no.Text <> "" Then
            ' The bill filter goes through CUST_TRAN_DETAILS, keeping any receipt that has a
            ' detail line for that bill rather than a receipt whose own number equals it.
            sql = sql & " and cust_tran.recipt_no in (select recipt_no from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=@bill_no) "
        End If

        If txt_booking_ref.Text <> "" Then
            ' Keeps receipts whose description contains the booking value. The caller prefixes
            ' that value with "Book Ref :", so an entry of 123 matches descr containing "Book Ref
            ' :123".
            sql = sql & " and cust_tran.recipt_no in (select recipt_no from cust_tran where descr like '%' + @book_ref + '%') "
        End If
        sql = sql & ";"
        Dim cashcustomensql As String

        ' This subquery limits payment bills to receipts in the same date range, and to the same
        ' customer when a code is given, so the payment rows line up with the header rows of the
        ' first statement.
        If txt_cust_code.Text <> "" Then
            cashcustomensql = "select recipt_no from cust_tran where (sales_date between convert(datetime,@fromdate) and convert(datetime,@todate) ) and code = @cust_code "
        Else
            cashcustomensql = "select recipt_no from cust_tran where (sales_date between convert(datetime,@fromdate) and convert(datetime,@todate) ) "
        End If
        ' Payment name comes from curr_master for paymodetype C and from payment_method for O; any
        ' other type yields null. card_no shows " Added Points:" plus the points when cust_points
        ' is set. customer_name is looked up only for payment methods whose pay_type is CUSTOMER,
        ' treating card_no as the customer code. GFT rows resolve the card holder's name and
        ' mobile through pos_gift_card_master.
        sql = sql & "SELECT     CASE WHEN paymodetype = 'C' THEN " _
            & "                           (SELECT     name " _
            & "                             FROM          curr_master " _
                                & "                             WHERE      code = PAYMODE) WHEN paymodetype = 'O' THEN " _
                                & "                           (SELECT     name " _
                & "                             FROM          payment_method " _
                                & "                             WHERE      code = PAYMODE) END AS payment_name, dbo.CustTranPaymentDetails.PAYFCAMT AS FcAmt" _
                & ", dbo.CustTranPaymentDetails.PAYamt AS LcAmt, dbo.CustTranPaymentDetails.PAYMODE, " _
                                & "                       dbo.CustTranPaymentDetails.BILL_NO, dbo.CustTranPaymentDetails.PAYamt, CASE WHEN cust_points IS NOT NULL THEN ' Added Points:' + CONVERT(varchar(50), cust_points) WHEN cust_points IS NULL " _
                                & "                       THEN card_no END AS card_no, (CASE WHEN isnull(payment_method.pay_type, '') = 'CUSTOMER' THEN " _
                                & "                           (SELECT     name " _
                & "                             FROM          cust_master " _
                                & "                             WHERE      code = card_no) END) AS customer_name, " _
                                & "dbo.CustTranPaymentDetails.PAYMENTGIVEN, dbo.CustTranPaymentDetails.otherbalance, " _
                                & "                       (CASE WHEN CustTranPaymentDetails.PAYMODE = 'GFT' THEN " _
                                & "                           (SELECT     name " _
                                & "                             FROM          cust_master " _
                                & "                             WHERE      code = " _
                                & "                                                       (SELECT     cust_id " _
                                & "                                                         FROM          pos_gift_card_master " _
                                & "                                                         WHERE      card_ref = CustTranPaymentDetails.card_no)) END) AS giftcustname, " _
                                & "(CASE WHEN CustTranPaymentDetails.PAYMODE = 'GFT' THEN " _
                                & "                           (SELECT     mobile " _
                                & "                             FROM          cust_master " _
                                & "                             WHERE      code = " _
                                & "                                                       (SELECT     cust_id " _
                                & "                                                         FROM          pos_gift_card_master " _
                                & "                                                         WHERE      card_ref = CustTranPaymentDetails.card_no)) END) AS giftmobile, dbo.CustTranPaymentDetails.RATE, dbo.CustTranPaymentDetails.PAYTYPE " _
                                & "FROM         dbo.CustTranPaymentDetails LEFT OUTER JOIN " _
                                & "                      dbo.payment_method ON dbo.CustTranPaymentDetails.PAYMODE = dbo.payment_method.Code " _
                & "WHERE     (dbo.CustTranPaymentDetails.PAYTYPE = 'Collect Credit Customer') and (CustTranPaymentDetails.bill_no in (" & cashcustomensql & ")) and (sales_date between convert(datetime,@fromdate) and convert(datetime,@todate) )"

        ' Repeats the bill and booking filters of the first statement so the payment rows are
        ' narrowed the same way as the receipt rows.
        If txt_bill_no.Text <> "" Then
            sql = sql & " and CustTranPaymentDetails.bill_no in (select recipt_no from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=@bill_no) "
        End If

        If txt_booking_ref.Text <> "" Then
            sql = sql & " and CustTranPaymentDetails.bill_no in (select recipt_no from cust_tran where descr like '%' + @book_ref + '%') "
        End If

        sql = sql & ";"
        ' The third result set becomes the report's COMPANY_MASTER table once it is renamed in
        ' btnPrint_Click.
        sql = sql & "select * from company_master;"
        Return sql
    End Function

    ''' <summary>
    ''' Runs the batch from GetSql, shapes the result into the table names the report reads, and
    ''' shows the report in a new viewer window.
    ''' </summary>
    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim sqlcon As SqlConnection = GetConnection(60)
            Dim mysql = GetSql()
            Dim cmd As New SqlCommand(mysql, sqlcon)
            cmd.CommandType = Data.CommandType.Text
            ' Dates are bound as strings in GlobalDatedFromat, and the SQL turns them back with
            ' convert(datetime,...), so that format has to be one SQL Server can convert.
            If IsDate(dtfrom.Value) = True Then
                cmd.Parameters.AddWithValue("@fromdate", Format(dtfrom.Value, GlobalDatedFromat))
            Else
                cmd.Parameters.AddWithValue("@fromdate", "")
            End If
            If IsDate(dtto.Value) = True Then
                cmd.Parameters.AddWithValue("@todate", Format(dtto.Value, GlobalDatedFromat))
            Else
                cmd.Parameters.AddWithValue("@todate", "")
            End If
            ' All four parameters are added every time, even when GetSql left out their filter.
            ' The batch simply does not reference the unused ones.
            cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@bill_no", txt_bill_no.Text)

            cmd.Parameters.AddWithValue("@book_ref", "Book Ref :" & txt_booking_ref.Text)
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New DataSet
            ' Naming the fill "CUST_TRAN" gives the later result sets the default names CUST_TRAN1
            ' and CUST_TRAN2, which is why the next two lines rename them to the names the report
            ' expects.
            da.Fill(ds, "CUST_TRAN")
            ds.Tables(1).TableName = "payment_details"
            ds.Tables(2).TableName = "COMPANY_MASTER"
            Dim frm As New frmReports_Viewer
            Dim rpt As New ReportDocument
            ' Each option loads the .rpt file from con().Report_Path when that file exists, so a
            ' file on disk takes precedence. Otherwise it falls back to the compiled report class.
            If rd_details.Checked = True Then
                If default_language_master_id <> 1 Then
                    Dim path As String = con().Report_Path & "\RPT_Voucher_Recipt.rpt"
                    If System.IO.File.Exists(path) Then
                        rpt.Load(path)
                    Else
                        rpt = New RPT_Voucher_Recipt
                    End If
                Else
                    Dim path As String = con().Report_Path & "\RPT_Voucher_Recipt.rpt"
                    If System.IO.File.Exists(path) Then
                        rpt.Load(path)
                    Else
                        rpt = New RPT_Voucher_Recipt
                    End If
                End If
            End If
            If rd_summary.Checked = True Then
                If default_language_master_id <> 1 Then
                    Dim path As String = con().Report_Path & "\rpt_en_receipt_voucher_summary.rpt"
                    If System.IO.File.Exists(path) Then
                        rpt.Load(path)
                    Else
                        rpt = New rpt_en_receipt_voucher_summary
                    End If
                Else
                    Dim path As String = con().Report_Path & "\rpt_en_receipt_voucher_summary.rpt"
                    If System.IO.File.Exists(path) Then
                        rpt.Load(path)
                    Else
                        rpt = New rpt_en_receipt_voucher_summary
                    End If
                End If
            End If
            rpt.SetDataSource(ds)
            ' The report receives the same formatted dates used in the query, plus the currency
            ' decimal setting as curr.
            rpt.SetParameterValue("fromdate", Format(dtfrom.Value, GlobalDatedFromat))
            rpt.SetParameterValue("todate", Format(dtto.Value, GlobalDatedFromat))
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt
            frm.Show()
        Catch ex As Exception
            ' A failure anywhere in the query, fill or report load shows only the message, and no
            ' viewer is opened.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Setting txt_cust_code fires TextChanged and runs Select_customer_info before the next line
    ''' sets the name, so the name from the help grid is what remains.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myh As New Cus_List_Help
        myh.BringToFront()
        If myh.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = myh.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = myh.Selected_Customer.Cells("name").Value
        End If
    End Sub
    ''' <summary>
    ''' Clears the name box first, so a code with no matching row leaves it blank. Reading Tables(1)
    ''' relies on the batch returning two result sets.
    ''' </summary>
    Sub Select_customer_info()

        Try
            txt_cust_name.Text = ""

            Dim con As SqlConnection = GetConnection(60)
            Dim s As String = ("select * from cust_master where code=@code;" & "select cridit from cust_stat where code=@code;")
            Dim cmd As New SqlCommand(s, con)
            cmd.Parameters.AddWithValue("@code", txt_cust_code.Text)

            Dim ds As New DataSet
            Dim sd As New SqlDataAdapter(cmd)
            sd.Fill(ds)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    txt_cust_name.Text = ds.Tables(0).Rows(0).Item("name")
                End If
                If ds.Tables(1).Rows.Count > 0 Then
                    txt_cust_name.Text = ds.Tables(1).Rows(0).Item("cridit")
                End If
            End If

            ' The connection is closed and disposed only on the success path; an SqlException
            ' skips this block.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()

        Catch sqlex As SqlException
            MsgBox(sqlex.Message, MsgBoxStyle.Critical, "error")
        End Try
    End Sub

    ''' <summary>
    ''' Fires on every change to the box, so each typed character sends its own lookup query.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_cust_code.TextChanged
        Select_customer_info()
    End Sub
End Class
