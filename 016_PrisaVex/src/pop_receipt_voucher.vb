' Prints receipt vouchers through Crystal Reports, filtered by voucher reference, date range,
' customer code and status. Clicking print builds the SQL text, binds its parameters from the
' form's fields, fills a dataset with the voucher rows and the company master rows, and then loads
' a detail or summary report into a viewer form. Each filter is optional: a blank value becomes
' NULL in SQL, and that side of the range then matches every row. Double-clicking the reference or
' customer box opens a lookup dialog that fills the box.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports PrisaVex.Code

Public Class pop_receipt_voucher
    Dim dd1, mm1, yy1, sDate1, dd2, mm2, yy2, sDate2 As String
    Dim dDateF1, dDateF2 As Date
    Dim boolDate1 As Boolean = False, boolDate2 As Boolean = False
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture 'call it class level 
    ''' <summary>
    ''' Does nothing in the designer. At run time it fills both date boxes with today, so the
    ''' default report covers a single day.
    ''' </summary>
    Private Sub frmGoodsReceiptNote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode = True Then Exit Sub
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    
    ''' <summary>
    ''' Disposing the form closes it without printing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()
    End Sub

    Public Function Get_SQL() As String
        Dim sSql As String

        sSql = "if @DocRefFrom = '' set @DocRefFrom = null ;" _
                     & "if @DocRefTo = '' set @DocRefTo  = null;" _
                     & "if @DocDateFrom  = '' set @DocDateFrom  = null;" _
                     & "if @DocDateTo  = '' set @DocDateTo  =null;" _
                     & "if @suppFrom  = '' set @suppFrom  = null;" _
                     & "if @suppTo  = '' set @suppTo  = null;"

        ' The inner joins drop any voucher whose collect method has no acc_master row or whose
        ' customer code has no cust_master row. UserMast is a left join, so a missing user leaves
        ' User_Name null. curr_name is always an empty string, and assets_address comes from a
        ' correlated lookup on assets_id.
        sSql += "SELECT        (SELECT        asset_en_address   FROM            ass_assets_master  WHERE        (id = acc_receipt_voucher_header.assets_id)) AS assets_address, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.pay_mode, " & _
             " acc_receipt_voucher_details.doc_amt_due, acc_receipt_voucher_details.amount, acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_details.collect_from_doc_type,  " & _
             "  acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.cust_code, acc_receipt_voucher_header.cust_name,  " & _
             "  acc_receipt_voucher_header.collect_method, acc_receipt_voucher_header.rate, acc_receipt_voucher_header.amount AS total_amount, acc_receipt_voucher_header.ref_no, " & _
             "  acc_receipt_voucher_header.ref_date, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.note, acc_receipt_voucher_details.rate AS tran_rate, " & _
             "  acc_receipt_voucher_details.doc_tran_amt, acc_master.acc_name, '' AS curr_name, cust_master.MOBILE AS cust_mobile, UserMast.User_Name " & _
             " FROM            acc_receipt_voucher_details INNER JOIN " & _
             "  acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref INNER JOIN " & _
             "  acc_master ON acc_receipt_voucher_header.collect_method = acc_master.acc_ref INNER JOIN " & _
             " cust_master ON acc_receipt_voucher_header.cust_code = cust_master.CODE LEFT OUTER JOIN " & _
             " UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id "

        ' The date bounds arrive as text and are converted to datetime inside SQL. Their format
        ' must be one the server can parse.
        sSql += " where (acc_receipt_voucher_header. DOC_REF between isnull(@DocRefFrom,acc_receipt_voucher_header.DOC_REF) " & _
                     "   and  isnull(@DocRefTo,acc_receipt_voucher_header.DOC_REF))" & _
                     " and  (acc_receipt_voucher_header.DOC_DATE   between    isnull(convert(datetime,@DocDateFrom),acc_receipt_voucher_header.DOC_DATE)  and  isnull(convert(datetime,@DocDateTo),acc_receipt_voucher_header.DOC_DATE))" & _
                     " and  (acc_receipt_voucher_header.cust_code  between    isnull(@suppFrom,acc_receipt_voucher_header.cust_code)  and  isnull(@suppTo,acc_receipt_voucher_header.cust_code))"


        ' "A" means every status, so no status filter is added. "P" or "D" is appended to the text
        ' as a literal.
        If Get_Status() <> "A" Then
            sSql += " and acc_receipt_voucher_header.status='" & Get_Status() & "'"
        End If

        Return sSql
    End Function
    ''' <summary>
    ''' Maps the checked radio button to a status code, testing the buttons in order 1, 2, 3. If
    ''' none is checked, it returns Nothing.
    ''' </summary>
    Public Function Get_Status() As String
        Dim Status As String = Nothing
        If RadioButton1.Checked = True Then
            Status = "A"
        ElseIf RadioButton2.Checked = True Then
            Status = "P"
        ElseIf RadioButton3.Checked = True Then
            Status = "D"
        End If
        Return Status
    End Function
    ''' <summary>
    ''' Builds and runs the queries, chooses the report layout by type and language, binds data and
    ''' parameters, and shows the viewer. Any exception is reported in a message box rather than
    ''' raised.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try


            ' The adapter's Fill opens the connection if it is closed and closes it again
            ' afterwards, so this code never calls Open.
            Dim cn As SqlConnection = GetConnection(60)
            Dim sSql As String = Get_SQL()
            Dim cmd As SqlCommand = New SqlCommand(sSql, cn)
            cmd.CommandType = Data.CommandType.Text

            cmd.Parameters.AddWithValue("@DocRefFrom", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@DocRefTo", txtDocRefFrom.Text)


            ' Text that is not a valid date is sent as "". The SQL preamble turns that into NULL,
            ' which leaves this end of the date range open.
            If IsDate(Me.MaskedTextBox1.Text) = True Then
                cmd.Parameters.AddWithValue("@DocDateFrom", Me.MaskedTextBox1.Text)
            Else
                cmd.Parameters.AddWithValue("@DocDateFrom", "")
            End If

            If IsDate(Me.MaskedTextBox2.Text) = True Then
                cmd.Parameters.AddWithValue("@DocDateTo", Me.MaskedTextBox2.Text)
            Else
                cmd.Parameters.AddWithValue("@DocDateTo", "")
            End If

            cmd.Parameters.AddWithValue("@SuppFrom", Me.txtfromcust.Text)
            cmd.Parameters.AddWithValue("@SuppTo", Me.txtfromcust.Text)

            Dim DA As New SqlDataAdapter
            Dim DS As New DataSet
            DA.SelectCommand = cmd

            ' The table name given here is the name the report binds to when the whole dataset is
            ' passed to SetDataSource.
            DA.Fill(DS, "load_receipt_voucher")
            '---------------------------------------------------
            cmd = New SqlCommand("select * from company_master", cn)
            ' Company details are loaded into their own table in the same dataset, for the
            ' report's header.
            cmd.CommandType = Data.CommandType.Text
            DA = New SqlDataAdapter(cmd)
            DA.Fill(DS, "COMPANY_MASTER")

            Dim f As New frmReports_Viewer
            ' Tells the viewer form which document type it is showing.
            f.Doc_type = "RV"
            Dim rptfrm As New ReportDocument


            ' rd_per_doc selects the per-voucher layout; otherwise the summary layout is used. A
            ' language id of 1 means English, and any other id takes the Arabic branch.
            If rd_per_doc.Checked = True Then
                If default_language_master_id <> 1 Then 'Arabic Report
                    ' An .rpt file under the report path is used first. The report class compiled
                    ' into the program is used only if that file is absent, so a layout can be
                    ' swapped on disk without rebuilding.
                    Dim path As String = mycon.con.Report_Path() & "\rpt_receipt_voucher_ar.rpt"
                    'Check if file exists with its full path    
                    If System.IO.File.Exists(path) = True Then
                        'Bind Report to Report viewer  
                        rptfrm.Load(path, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptfrm = New rpt_receipt_voucher_ar
                    End If
                Else 'English
                    Dim path As String = mycon.con.Report_Path() & "\rpt_receipt_voucher_en.rpt"
                    If System.IO.File.Exists(path) = True Then
                        'Bind Report to Report viewer  
                        rptfrm.Load(path, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptfrm = New rpt_receipt_voucher_en
                    End If
                End If
                ' After binding the whole dataset, COMPANY_MASTER is bound again by name so that
                ' report table gets the company rows. "curr" passes the default currency decimal
                ' setting to the report.
                rptfrm.SetDataSource(DS)
                rptfrm.Database.Tables("COMPANY_MASTER").SetDataSource(DS.Tables("COMPANY_MASTER"))
                rptfrm.SetParameterValue("curr", Default_Currency_Decimal)
            Else  'Summary 
                If default_language_master_id <> 1 Then 'Arabic Report
                    Dim path As String = mycon.con.Report_Path() & "\rpt_receipt_voucher_summary_en.rpt"
                    'Check if file exists with its full path    
                    If System.IO.File.Exists(path) = True Then
                        'Bind Report to Report viewer  
                        rptfrm.Load(path, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptfrm = New rpt_receipt_voucher_summary_en
                    End If
                Else 'English
                    Dim path As String = mycon.con.Report_Path() & "\rpt_receipt_voucher_summary_en.rpt"
                    If System.IO.File.Exists(path) = True Then
                        'Bind Report to Report viewer  
                        rptfrm.Load(path, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptfrm = New rpt_receipt_voucher_summary_en
                    End If
                End If
                rptfrm.SetDataSource(DS)
                rptfrm.Database.Tables("COMPANY_MASTER").SetDataSource(DS.Tables("COMPANY_MASTER"))
                rptfrm.SetParameterValue("curr", Default_Currency_Decimal)
                ' The summary layout also receives the raw date-box text, passed through as
                ' entered.
                rptfrm.SetParameterValue("fromdate", Me.MaskedTextBox1.Text)
                rptfrm.SetParameterValue("todate", Me.MaskedTextBox2.Text)
            End If


            ' The viewer is opened non-modally, so this form stays usable while the report is
            ' shown.
            f.CrystalReportViewer1.ReportSource = rptfrm
            f.Show()



        Catch ex As Exception
            ' Only the exception message is shown; nothing else is logged.
            MessageBox.Show(Convert.ToString(ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' Opens a lookup over voucher headers showing reference and date. Only an OK result copies the
    ''' chosen reference into the box.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim obj As New FrmHelp

        obj.PosHelp("select doc_ref,doc_date ", FrmHelp.Tables.acc_receipt_voucher_header, 0, New String() {"doc_ref", "doc_date"})
        If obj.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDocRefFrom.Text = obj.DataGridRow.Cells("doc_ref").Value
        End If

    End Sub

    ''' <summary>
    ''' Fills both the customer code and name from the chosen row; only the code box feeds the query
    ''' parameters.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtfromcust.DoubleClick
        Dim Obj As New Cus_List_Help


        If Obj.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtfromcust.Text = Obj.Selected_Customer.Cells("code").Value
            txtfromcustname.Text = Obj.Selected_Customer.Cells("Name").Value

        End If
    End Sub

End Class
