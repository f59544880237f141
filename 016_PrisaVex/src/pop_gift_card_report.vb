' Builds three gift card reports from SQL Server data and shows each one in its own Crystal
' Reports viewer window. Button1_Click checks three radio buttons in turn. Each checked branch
' runs SQL from one of the Get_* builders (or inline SQL), binds the date range from two masked
' text boxes, fills a DataSet, and loads a .rpt file from the report path or falls back to a
' compiled report class. The SQL turns empty string parameters into NULL, so each isnull(@x,
' column) test then matches any non-null column value and that filter is dropped. Editing the card
' reference reloads the bill number list that filters the document report.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class pop_gift_card_report
    ''' <summary>
    ''' Form-level viewer whose only use in the shown code is having its Thermall flag cleared;
    ''' every branch of Button1_Click shows a fresh viewer instead.
    ''' </summary>
    Dim frm As New frmReports_Viewer
    Function Get_Sql_Details() As String
        Dim str As String
        ' str starts as Nothing, and VB concatenation treats Nothing as an empty string, so the
        ' first append needs no initialisation. Empty dates and card refs become NULL here so the
        ' isnull filters below fall back to the row's own column.
        str = str & "if @fromdate = '' set @fromdate = NULL;if @todate = '' set @todate  = NULL;"
        ' The working table is cleared only for this @pos_id. isnull on both sides means a NULL
        ' @pos_id clears rows stored with NULL or 0. This keeps other terminals' rows in place
        ' while this script runs.
        str = str & "if @card_ref='' set @card_ref=null ;delete rpt_pos_gift_card where isnull(pos_id,0)=isnull(@pos_id,0);"
        'existing who not transcations
        str = str & "insert into rpt_pos_gift_card (pos_id, card_ref, doc_type, doc_date, amt, stampdatetime) " &
                      " select @pos_id,card_ref,'Open Balance',NULL,issue_amt,@fromdate from pos_gift_card_trans  where  doc_date < isnull(convert(datetime,@fromdate),doc_date) and pos_gift_card_trans.card_ref = isnull(@card_ref,pos_gift_card_trans.card_ref); "
        'existing who got transcations
        str = str & "insert into rpt_pos_gift_card (pos_id, card_ref, doc_type, doc_date, amt, stampdatetime) " &
                     " select @pos_id,card_no,'Open Balance',NULL,sum(paymentgiven)*-1,@fromdate from pos_bill_payment " &
                     " where  paymode in (select code from payment_method where pay_type = 'GIFT CARD')  " &
                     " and sales_date < isnull(convert(datetime,@fromdate),sales_date) and pos_bill_payment.card_no = isnull(@card_ref,pos_bill_payment.card_no)  " &
                     " group by card_no,paytype,sales_date,stampdatetime; "
        ' between is inclusive at both ends. With both dates NULL, the range collapses to
        ' doc_date..doc_date, so every row with a non-null doc_date passes. Generate and recharge
        ' amounts are inserted as positive values.
        str = str & "insert into rpt_pos_gift_card (pos_id, card_ref, doc_type, doc_date, amt, stampdatetime) select @pos_id,card_ref,doc_type,doc_date,issue_amt,stampdatetime from pos_gift_card_trans where doc_type='Generate Gift Card' and doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) and pos_gift_card_trans.card_ref = isnull(@card_ref,pos_gift_card_trans.card_ref);"
        ' Same window and card filter as the generate rows, but for recharges, so both raise the
        ' card's balance for the period.
        str = str & "insert into rpt_pos_gift_card (pos_id, card_ref, doc_type, doc_date, amt, stampdatetime) select @pos_id,card_ref,doc_type,doc_date,issue_amt,stampdatetime from pos_gift_card_trans where doc_type='Recharge Gift Card' and doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) and pos_gift_card_trans.card_ref = isnull(@card_ref,pos_gift_card_trans.card_ref);"
        ' Usage counts only payment modes whose payment_method pay_type is 'GIFT CARD'.
        ' paymentgiven is summed and negated per card_no, paytype, sales_date and stampdatetime.
        ' For example, two payments of 30 and 20 sharing that key become a single row of -50.
        str = str & "insert into rpt_pos_gift_card (pos_id, card_ref, doc_type, doc_date, amt, stampdatetime) " &
                     " select @pos_id,card_no,'Using Gift Card',sales_date,sum(paymentgiven)*-1,stampdatetime from pos_bill_payment where  paymode in (select code from payment_method where pay_type = 'GIFT CARD')  " &
                     " and sales_date between isnull(convert(datetime,@fromdate),sales_date) and isnull(convert(datetime,@todate),sales_date) " &
                     " and pos_bill_payment.card_no = isnull(@card_ref,pos_bill_payment.card_no)" &
                     " group by card_no,paytype,sales_date,stampdatetime ;"

        ' Re-aggregates the inserted rows. Opening balance rows for a card share doc_type 'Open
        ' Balance', a NULL doc_date and @fromdate as stampdatetime, so they merge. For example, an
        ' issue of 100 and prior usage of -100 net to 0, and the having clause drops that line.
        ' The pos_id test keeps only this terminal's rows.
        str = str & "select " &
                    " pos_id," &
                    " card_ref," &
                    " doc_type," &
                    " doc_date," &
                    " sum(amt) as amt," &
                    " stampdatetime" &
                    " from rpt_pos_gift_card" &
                    " group by pos_id, card_ref, doc_type, doc_date, stampdatetime" &
                    " having " &
                    " sum(amt) <> 0 and pos_id=@pos_id ;"
        ' Only the final select returns rows to the adapter; the statements before it only write
        ' to the working table.
        Return str
    End Function
    ''' <summary>
    ''' Returns a read-only query with one row per gift card master joined to its customer, filtered
    ''' by card ref and by the master's doc_date range. The inner join leaves out cards whose
    ''' cust_id has no cust_master row. TOP (100) PERCENT does not limit the rows returned.
    ''' </summary>
    Function Get_Sql_Summary() As String
        Dim str As String
        ' Empty inputs become NULL so that each isnull comparison below turns into a
        ' column-equals-itself test.
        str = str & "if @card_ref='' set @card_ref=null ; "
        str = str & "if @fromdate = '' set @fromdate = NULL;if @todate = '' set @todate  = NULL;"
        str = str & "SELECT        TOP (100) PERCENT cust_master.NAME, pos_gift_card_master.start_date, pos_gift_card_master.descr, pos_gift_card_master.end_date, pos_gift_card_master.issue_amt,                           pos_gift_card_master.discount_amt, pos_gift_card_master.remaining, pos_gift_card_master.used_amt, pos_gift_card_master.collected, pos_gift_card_master.inactive,                           pos_gift_card_master.specific_items, pos_gift_card_master.card_ref, pos_gift_card_master.cust_id, pos_gift_card_master.bill_amt, pos_gift_card_master.payment_amt,                           pos_gift_card_master.stampdatetime, pos_gift_card_master.acc_ref, pos_gift_card_master.doc_date FROM            pos_gift_card_master INNER JOIN                          cust_master ON pos_gift_card_master.cust_id = cust_master.CODE   "
        ' The date range applies to pos_gift_card_master.doc_date, the card's own document date,
        ' not to transaction dates.
        str = str & " where pos_gift_card_master.card_ref = isnull(@card_ref,pos_gift_card_master.card_ref) And pos_gift_card_master.doc_date between isnull(convert(datetime,@fromdate),pos_gift_card_master.doc_date) And isnull(convert(datetime,@todate),pos_gift_card_master.doc_date) ;"


        Return str
    End Function
    ''' <summary>
    ''' Returns the query for the per-transaction gift card document. Each transaction joins to its
    ''' card master, the card's customer and any payment lines sharing its bill_no. The WHERE
    ''' conditions compare pos_gift_card_trans columns, so only rows that have a transaction pass.
    ''' Outer join rows with a NULL transaction fail those comparisons.
    ''' </summary>
    Function Get_Doc_Sql() As String
        Dim str As String
        str = "If @card_ref='' set @card_ref=null ;"
        ' An empty bill number becomes NULL so that the bill filter matches every transaction with
        ' a non-null bill_no.
        str = str & "if @bill_no='' set @bill_no=null ;"


        str = str & "if @fromdate = '' set @fromdate = NULL;if @todate = '' set @todate  = NULL;"
        ' A transaction yields one row per payment line on its bill, or a single row with NULL
        ' payment columns if none exist. paymentname is read from curr_master when PAYMODETYPE is
        ' 'C' and from payment_method when it is 'O'. Any other type leaves it NULL.
        str = str & " SELECT        TOP (100) PERCENT cust_master.CODE, cust_master.NAME, pos_gift_card_master.start_date, pos_gift_card_master.descr, pos_gift_card_master.end_date,                           pos_gift_card_master.issue_amt, pos_gift_card_master.discount_amt, pos_gift_card_master.remaining, pos_gift_card_master.used_amt, pos_gift_card_master.collected,                           pos_gift_card_master.inactive, pos_gift_card_master.specific_items, pos_bill_payment.PAYMENTGIVEN, pos_bill_payment.PAYTYPE, pos_bill_payment.PAYMODE,                           pos_bill_payment.PAYMODETYPE,                              (SELECT        CASE WHEN pos_bill_payment.PAYMODETYPE = 'C' THEN                                                              (SELECT        name                                                                FROM            curr_master                                                                WHERE        code = paymode) WHEN pos_bill_payment.PAYMODETYPE = 'O' THEN                                                              (SELECT        name                                                                FROM            payment_method                                                                WHERE        code = paymode) END AS Expr1) AS paymentname, pos_bill_payment.BILL_NO, pos_bill_payment.sales_date, pos_gift_card_trans.doc_type,                           pos_gift_card_master.card_ref, pos_gift_card_trans.issue_amt AS issue_amt_tran, pos_gift_card_trans.discount_amt AS discount_amt_tran FROM            pos_bill_payment RIGHT OUTER JOIN                          pos_gift_card_trans ON pos_bill_payment.BILL_NO = pos_gift_card_trans.bill_no RIGHT OUTER JOIN                          pos_gift_card_master INNER JOIN                          cust_master ON pos_gift_card_master.cust_id = cust_master.CODE ON pos_gift_card_trans.card_ref = pos_gift_card_master.card_ref    "
        str = str & " where pos_gift_card_trans.doc_date between isnull(convert(datetime,@fromdate),pos_gift_card_trans.doc_date) And isnull(convert(datetime,@todate),pos_gift_card_trans.doc_date) And pos_gift_card_trans.card_ref = isnull(@card_ref,pos_gift_card_trans.card_ref) "

        ' When a bill number is given, transactions with a NULL bill_no are excluded, because
        ' equality with NULL is never true.
        str = str & " And pos_gift_card_trans.bill_no = isnull(@bill_no,pos_gift_card_trans.bill_no) ;"


        Return str
    End Function
    ''' <summary>
    ''' Closes the form without running any report.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The three radio-button checks are independent Ifs. Each checked option builds and shows its
    ''' own report window. Any exception in any branch jumps to the single handler below, and
    ''' windows already shown stay open.
    ''' </summary>
    Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Clears the flag on the form-level viewer. The document branch declares a local frm
            ' that hides this field, so its own Thermall setting goes to the viewer it shows.
            frm.Thermall = False
            If rd_document.Checked = True Then
                Dim frm As New frmReports_Viewer
                frm.Thermall = True
                Dim mycommand As SqlCommand
                mycommand = New SqlCommand(Get_Doc_Sql(), GetConnection(60))
                mycommand.CommandType = CommandType.Text
                ' An unparsable or blank mask fails IsDate, so an empty string is sent and the SQL
                ' turns it into NULL. Valid dates are sent as text in GlobalDatedFromat and
                ' converted by convert(datetime,...) in SQL. That format must therefore be one SQL
                ' Server can parse.
                If IsDate(MaskedTextBox1.Text) Then
                    mycommand.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    mycommand.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@todate", "")
                End If

                mycommand.Parameters.AddWithValue("@card_ref", txt_card_ref.Text)
                ' With no bill selected the combo text is empty, which removes the bill filter in
                ' Get_Doc_Sql.
                mycommand.Parameters.AddWithValue("@bill_no", cmb_bill_no.Text)

                Dim rptsummarydset As New DataSet
                Dim da As SqlDataAdapter
                da = New SqlDataAdapter(mycommand)
                ' The table name must match the report table set at the giftcardreceipt
                ' SetDataSource call below.
                da.Fill(rptsummarydset, "giftcardreceipt")
                ' The same adapter is reused with a new select command, so the company rows land
                ' in a second table of the same DataSet.
                mycommand = New SqlCommand("Select * from COMPANY_MASTER", GetConnection(60))
                mycommand.CommandType = CommandType.Text
                da.SelectCommand = mycommand
                da.Fill(rptsummarydset, "COMPANY_MASTER")

                Dim rptname As String
                Dim rpt As New ReportDocument
                ' A language id of 1 selects the _en layout, and any other value selects the _ar
                ' one. A .rpt file found under Report_Path takes precedence over the compiled
                ' report class.
                If Not default_language_master_id = 1 Then
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_doc_ar.rpt"
                    If File.Exists(rptname) = True Then
                        rpt.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New rpt_gift_card_doc_ar
                    End If
                Else
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_doc_en.rpt"
                    If File.Exists(rptname) = True Then
                        rpt.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New rpt_gift_card_doc_en
                    End If
                End If
                ' The whole DataSet is bound first. Then each report table is bound by name, so
                ' the report's table names must match the DataSet table names exactly.
                rpt.SetDataSource(rptsummarydset)
                rpt.Database.Tables("COMPANY_MASTER").SetDataSource(rptsummarydset.Tables("COMPANY_MASTER"))
                rpt.Database.Tables("giftcardreceipt").SetDataSource(rptsummarydset.Tables("giftcardreceipt"))

                ' curr receives Default_Currency_Decimal for the report to use.
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                frm.CrystalReportViewer1.ReportSource = rpt
                frm.Show()
            End If
            ' The summary branch uses only the master and customer query, with no transaction
            ' data.
            If rd_summary.Checked = True Then
                Dim frmsummary As New frmReports_Viewer
                Dim mycommand As SqlCommand
                mycommand = New SqlCommand(Get_Sql_Summary(), GetConnection(60))
                mycommand.CommandType = CommandType.Text
                If IsDate(MaskedTextBox1.Text) Then
                    mycommand.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    mycommand.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@todate", "")
                End If
                mycommand.Parameters.AddWithValue("@card_ref", txt_card_ref.Text)
                Dim tDset As New DataSet
                Dim da As SqlDataAdapter
                da = New SqlDataAdapter(mycommand)
                da.Fill(tDset, "giftcardsummary")
                Dim rptname As String
                Dim rptsummary As New ReportDocument
                If Not default_language_master_id = 1 Then
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_summary_ar.rpt"
                    If File.Exists(rptname) = True Then
                        rptsummary.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptsummary = New rpt_gift_card_summary_ar
                    End If
                Else
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_summary_en.rpt"
                    If File.Exists(rptname) = True Then
                        rptsummary.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptsummary = New rpt_gift_card_summary_en
                    End If
                End If
                rptsummary.SetDataSource(tDset)
                ' The same text-box dates are passed to the report again as parameters, with empty
                ' strings when blank, so the report gets the values used in the query.
                If IsDate(MaskedTextBox1.Text) Then
                    rptsummary.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    rptsummary.SetParameterValue("fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    rptsummary.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    rptsummary.SetParameterValue("todate", "")
                End If

                rptsummary.SetParameterValue("curr", Default_Currency_Decimal)
                frmsummary.CrystalReportViewer1.ReportSource = rptsummary
                frmsummary.Show()
            End If
            ' Builds two tables: giftcarddetails holds the card master rows for the main report,
            ' and giftcardstate holds the netted movements from Get_Sql_Details for the subreport.
            If rd_details.Checked = True Then
                Dim frmsummary As New frmReports_Viewer

                Dim sil_customer As String

                Dim mycommand As SqlCommand

                sil_customer = "If @card_ref='' set @card_ref=null ;"
                ' This query filters by card only, not by date. The date parameters added below
                ' are not referenced in this SQL.
                sil_customer = sil_customer & "SELECT        TOP (100) PERCENT cust_master.NAME, pos_gift_card_master.start_date, pos_gift_card_master.descr, pos_gift_card_master.end_date, pos_gift_card_master.issue_amt,                           pos_gift_card_master.discount_amt, pos_gift_card_master.remaining, pos_gift_card_master.used_amt, pos_gift_card_master.collected, pos_gift_card_master.inactive,                           pos_gift_card_master.specific_items, pos_gift_card_master.card_ref, pos_gift_card_master.cust_id, pos_gift_card_master.bill_amt, pos_gift_card_master.payment_amt,                           pos_gift_card_master.acc_ref, pos_gift_card_master.doc_date FROM            pos_gift_card_master INNER JOIN                           cust_master ON pos_gift_card_master.cust_id = cust_master.CODE  "
                sil_customer = sil_customer & " where pos_gift_card_master.card_ref = isnull(@card_ref,pos_gift_card_master.card_ref)"
                mycommand = New SqlCommand(sil_customer, GetConnection(60))
                mycommand.CommandType = CommandType.Text
                If IsDate(MaskedTextBox1.Text) Then
                    mycommand.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    mycommand.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@todate", "")
                End If
                mycommand.Parameters.AddWithValue("@card_ref", txt_card_ref.Text)
                Dim DS As New DataSet
                Dim DA As SqlDataAdapter
                DA = New SqlDataAdapter(mycommand)
                DA.Fill(DS, "giftcarddetails")
                ' Running this command deletes and reinserts rows in rpt_pos_gift_card, so the
                ' details report writes to the database each time it is opened.
                mycommand = New SqlCommand(Get_Sql_Details(), GetConnection(60))
                mycommand.CommandType = CommandType.Text
                ' Setting CommandType a second time repeats the previous line with no further
                ' effect.
                mycommand.CommandType = CommandType.Text
                If IsDate(MaskedTextBox1.Text) Then
                    mycommand.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    mycommand.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    mycommand.Parameters.AddWithValue("@todate", "")
                End If
                ' pos_id scopes the working table rows that the script deletes, inserts and reads
                ' back.
                mycommand.Parameters.AddWithValue("@pos_id", pos_id)
                mycommand.Parameters.AddWithValue("@card_ref", txt_card_ref.Text)
                ' Reusing the adapter adds the statement result as a second table in the same
                ' DataSet.
                DA.SelectCommand = mycommand
                DA.Fill(DS, "giftcardstate")
                Dim rptname As String
                Dim rptsummary As New ReportDocument
                If Not default_language_master_id = 1 Then
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_details_ar.rpt"
                    If File.Exists(rptname) = True Then
                        rptsummary.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptsummary = New rpt_gift_card_details_ar
                    End If
                Else
                    rptname = mycon.con().Report_Path & "\rpt_gift_card_details_en.rpt"
                    If File.Exists(rptname) = True Then
                        rptsummary.Load(rptname, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptsummary = New rpt_gift_card_details_en
                    End If
                End If
                rptsummary.SetDataSource(DS)
                rptsummary.Database.Tables("giftcarddetails").SetDataSource(DS.Tables("giftcarddetails"))
                ' The statement table is bound to the first subreport by index, so the layout must
                ' keep that subreport first.
                rptsummary.Subreports(0).SetDataSource(DS.Tables("giftcardstate"))

                If IsDate(MaskedTextBox1.Text) Then
                    rptsummary.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    rptsummary.SetParameterValue("fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    rptsummary.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    rptsummary.SetParameterValue("todate", "")
                End If

                ' The details report gets the same curr parameter as the other two reports.
                rptsummary.SetParameterValue("curr", Default_Currency_Decimal)
                frmsummary.CrystalReportViewer1.ReportSource = rptsummary
                frmsummary.Show()
            End If
        Catch ex As Exception
            ' Reports every failure from any branch in a message box instead of letting it
            ' propagate.
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the card finder dialog. On OK, it copies the card_ref of the first selected grid row
    ''' into the text box. That assignment raises TextChanged, which reloads the bill numbers.
    ''' </summary>
    Private Sub txt_card_ref_DoubleClick(sender As Object, e As EventArgs) Handles txt_card_ref.DoubleClick
        Dim frm As New frm_find_gift_card
        If frm.ShowDialog() = DialogResult.OK Then
            txt_card_ref.Text = CStr(frm.DataGridView1.SelectedRows(0).Cells("card_ref").Value)
        End If
    End Sub
    ''' <summary>
    ''' Binds the bill number combo to every bill_no recorded for the current card. An empty card
    ''' reference is sent as-is, with no NULL conversion, so it matches only rows whose card_ref is
    ''' empty. Errors are shown rather than raised.
    ''' </summary>
    Sub Load_bill_no()
        Try
            Dim mycommand As SqlCommand
            Dim da As SqlDataAdapter
            Dim tds As New DataSet
            mycommand = New SqlCommand("select bill_no from pos_gift_card_trans where card_ref=@card_ref;", GetConnection(60))
            mycommand.Parameters.AddWithValue("@card_ref", txt_card_ref.Text)
            mycommand.CommandType = CommandType.Text
            da = New SqlDataAdapter(mycommand)
            da.Fill(tds, "pos_gift_card_trans")
            ' Replacing DataSource rebinds the combo, so the bills of the previously entered card
            ' are not kept.
            cmb_bill_no.DataSource = tds.Tables("pos_gift_card_trans")
            cmb_bill_no.DisplayMember = "bill_no"
            cmb_bill_no.ValueMember = "bill_no"

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a query on every change to the card reference, including each typed character.
    ''' </summary>
    Private Sub txt_card_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_card_ref.TextChanged
        Load_bill_no()
    End Sub
End Class
