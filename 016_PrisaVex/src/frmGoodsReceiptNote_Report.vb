' Builds and shows a goods receipt note report. The user sets range filters for document
' reference, date, supplier and location, then picks a document kind and a layout. The print
' handler runs the query text from Get_SQL into a DataSet, adds the company table, loads a Crystal
' layout and opens it in a viewer. Get_SQL reads the kind from get_doc_type and the status list
' from a user control. The print handler adds the filter values as parameters afterward, and the
' double-click lookups fill the text boxes those parameters read.
Imports System.Data.SqlClient
Public Class frmGoodsReceiptNote_Report
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String
    Dim sDate1 As String
    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String
    Dim sDate2 As String
    Dim dDateF1 As Date
    Dim dDateF2 As Date
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Both date boxes start at today, so a print with no edits covers only that day's documents.
    ''' </summary>
    Private Sub frmGoodsReceiptNote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disposing the form closes it without printing.
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Maps the radio choice to a reference prefix for Get_SQL. The all-documents choice returns
    ''' Nothing. If no option is checked, the result is never assigned and is also Nothing, so
    ''' neither case adds a prefix clause.
    ''' </summary>
    Function get_doc_type() As String
        If rdallgrn.Checked = True Then
            get_doc_type = Nothing
        Else
            If rdbackgrn.Checked = True Then
                get_doc_type = "GRN"
            Else
                If rdposgrn.Checked = True Then
                    get_doc_type = "PGRN"
                Else

                End If
            End If
        End If
    End Function
    Function Get_SQL() As String
        Dim doc_type As String = get_doc_type()
        ' These statements turn each blank parameter into NULL, so the isnull calls below fall
        ' back to the row's own column and that bound always holds. Example: a blank From and a To
        ' of 'GRN0050' give DOC_REF between DOC_REF and 'GRN0050', an upper bound only.
        Dim sql_T As String = "if @DocRefFrom = '' set @DocRefFrom = null ;" & _
        "if @DocRefTo = '' set @DocRefTo  = null;" & _
        "if @DocDateFrom  = '' set @DocDateFrom  = null;" & _
        "if @DocDateTo  = '' set @DocDateTo  =null;" & _
        "if @suppFrom  = '' set @suppFrom  = null;" & _
        "if @suppTo  = '' set @suppTo  = null;" & _
        "if @LocnFrom  = '' set @LocnFrom  = null;" & _
        "if @LocnTo  = '' set @LocnTo  = null;"


        ' customer and lpo_ref come from subqueries on so_so_header matched by supp_ref; no match
        ' gives NULL, and more than one match makes the query fail. The right outer joins keep
        ' every detail line that has no batch transaction, with NULL batch fields, and repeat a
        ' line once per matching transaction. The inner joins drop lines with no SC_MAST item or
        ' no Curr_Master currency.
        sql_T = sql_T & "SELECT" & _
               "  (select cust_code + ' > ' + cust_name  from so_so_header where doc_ref= po_grn_header.supp_ref) as customer," & _
               "(select lpo_ref  from so_so_header where doc_ref= po_grn_header.supp_ref) as lpo_ref," & _
               "po_grn_header.supp_invoice_no, " & _
               " po_grn_header.BASE_AMT, po_grn_detail.ITEM_PRICE, po_grn_detail.vat_amt AS tran_vat," & _
               " po_grn_header.status, po_grn_header.MOBILE, po_grn_detail.ITEM_CODE," & _
               " po_grn_detail.ITEM_QTY, " & _
               "                       po_grn_detail.ITEM_UNIT, po_grn_detail.ITEM_FACTOR, po_grn_detail.DISC_AMT AS Detail_DISC_AMT, po_grn_detail.FOR_TOT_AMT, po_grn_detail.ITEM_PRICE_FOR, po_grn_header.DOC_REF, " & _
               "                       po_grn_header.DOC_DATE, po_grn_header.SUPP_CODE, po_grn_header.TEL, po_grn_header.SUPP_Date, po_grn_header.DUEDATE, po_grn_header.TRAN_AMT, po_grn_header.locn_code, " & _
               "                       po_grn_header.DISC_AMT AS Header_DISC_AMT, po_grn_header.SUPP_NAME, po_grn_header.Fax, '' as CATALOGE_NO, po_grn_header.SUPP_ref, po_grn_header.DOC_TYPE, " & _
               "                       po_grn_detail.ITEM_DESCR AS descr, po_grn_header.CURR, Curr_Master.Name, po_grn_header.RATE, Curr_Master.curr_digit, po_grn_header.Loc_curr, po_grn_detail.barcode, " & _
               "                       po_grn_detail.comment, po_grn_header.vat_amt, sc_batch_item_master.expire_date, sc_batch_item_master.batch_ref FROM         sc_batch_item_master RIGHT OUTER JOIN " & _
               "                      sc_batch_item_trans ON sc_batch_item_master.batch_ref = sc_batch_item_trans.batch_ref RIGHT OUTER JOIN " & _
               "                      po_grn_detail AS po_grn_detail INNER JOIN " & _
               "                      po_grn_header AS po_grn_header ON po_grn_detail.DOC_REF = po_grn_header.DOC_REF INNER JOIN " & _
               "                      SC_MAST AS SC_MAST ON po_grn_detail.ITEM_CODE = SC_MAST.code INNER JOIN " & _
               "                      Curr_Master ON po_grn_header.CURR = Curr_Master.Code ON sc_batch_item_trans.tranid = po_grn_detail.TRN AND sc_batch_item_trans.doc_ref = po_grn_detail.DOC_REF"

        ' Each range uses between, so a row whose column is NULL is excluded even when both bounds
        ' are blank, because NULL between anything is not true.
        sql_T = sql_T & " where " & _
                "(po_grn_header. DOC_REF between isnull(@DocRefFrom,po_grn_header.DOC_REF)    and " & _
                " isnull(@DocRefTo,po_grn_header.DOC_REF))"
        ' Dates arrive as text and the server converts them, so the day and month order follows
        ' the server's date settings. A To date with no time part compares as midnight.
        sql_T = sql_T & " and  " & _
           "(po_grn_header.DOC_DATE   between    " & _
           "isnull(convert(datetime,@DocDateFrom),po_grn_header.DOC_DATE)  and  " & _
           "isnull(convert(datetime,@DocDateTo),po_grn_header.DOC_DATE))"

        sql_T = sql_T & " and  " & _
           "(po_grn_header.supp_code  between    " & _
           "isnull(@suppFrom,po_grn_header.supp_code)  and  " & _
           "isnull(@suppTo,po_grn_header.supp_code))"


        sql_T = sql_T & " and  " & _
           "(po_grn_header.locn_code  between    " & _
           "isnull(@LocnFrom,po_grn_header.locn_code) and  " & _
           "isnull(@LocnTo ,po_grn_header.locn_code))"

        ' The control's Value is pasted into the text rather than bound as a parameter. It must
        ' supply the parenthesised list that the in operator needs itself, since the parentheses
        ' here only wrap the whole condition.
        sql_T = sql_T & " and  " & _
          "(po_grn_header.status in " & Usr_document_status1.Value & ")"
        ' LIKE 'GRN%' does not match 'PGRN0001' because the pattern is anchored at the first
        ' character, so the two kinds stay apart. Nothing matches no case and adds no clause.
        Select Case doc_type
            Case "GRN"
                sql_T = sql_T & " and  " & _
                          "(po_grn_header.doc_ref like 'GRN%')"
            Case "PGRN"
                sql_T = sql_T & " and  " & _
                          "(po_grn_header.doc_ref like 'PGRN%')"

        End Select
        Get_SQL = sql_T
    End Function
    Public Sub btnPrint_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            ' When this public handler is called with any other sender, the date boxes are cleared
            ' first. The blank text then fails IsDate, is sent as "", and becomes NULL in SQL,
            ' which drops the date filter.
            If sender IsNot Me.btnPrint Then

                Me.MaskedTextBox1.Text = ""
                Me.MaskedTextBox2.Text = ""
            End If

            Dim conn As SqlConnection = GetConnection(60)
            Dim cmd As SqlCommand
            cmd = New SqlCommand(Get_SQL(), conn)
            cmd.CommandType = CommandType.Text

            ' Blank boxes are still passed; the "" they send is what the SQL preamble turns into
            ' NULL.
            cmd.Parameters.AddWithValue("@DocRefFrom", Me.txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@DocRefTo", Me.txtDocRefTo.Text)
            ' Only text that IsDate accepts is sent. Anything else becomes "" and silently removes
            ' that bound instead of raising an error.
            If IsDate(Me.MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@DocDateFrom", Me.MaskedTextBox1.Text)

            Else
                cmd.Parameters.AddWithValue("@DocDateFrom", "")
            End If
            If IsDate(Me.MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@DocDateTo", Me.MaskedTextBox2.Text)

            Else
                cmd.Parameters.AddWithValue("@DocDateTo", "")
            End If
            cmd.Parameters.AddWithValue("@SuppFrom", Me.txtSupp_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@SuppTo", Me.txtSupp_CodeTo.Text)
            cmd.Parameters.AddWithValue("@LocnFrom", Me.txtLocnFrom.Text)
            cmd.Parameters.AddWithValue("@LocnTo", Me.txtLocnTo.Text)
            Dim da As SqlDataAdapter = New SqlDataAdapter()
            Dim ds As DataSet = New DataSet()
            da.SelectCommand = cmd
            ' The layout binds by this table name through SetDataSource below, so the name must
            ' match the layout's table.
            da.Fill(ds, "vw_GoodsReceiptNote_Report")

            ' The company rows use the same connection and go into the same DataSet under their
            ' own name for the report header.
            cmd = New SqlCommand("select * from company_master", conn)
            cmd.CommandType = System.Data.CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "COMPANY_MASTER")
            Dim rptv As New frmReports_Viewer

            Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' Each layout option first looks for a .rpt file under Report_Path, which takes
            ' precedence over the layout built into the program. When the file is absent, it falls
            ' back to the embedded class. Only this document layout has an Arabic variant; the
            ' other three use their _en layout whatever default_language_master_id holds.
            If Me.rd_document.Checked Then

                If default_language_master_id <> 1 Then
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_ar.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_ar
                    End If
                Else
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_en
                    End If

                End If
            End If


            If Me.rd_items.Checked Then

                If default_language_master_id <> 1 Then
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_items_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_items_en
                    End If
                Else
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_items_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_items_en
                    End If

                End If
            End If

            If Me.rd_supplier.Checked Then

                If default_language_master_id <> 1 Then
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_supplier_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_supplier_en
                    End If
                Else
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_supplier_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_supplier_en
                    End If

                End If
            End If

            If Me.rd_period.Checked Then

                If default_language_master_id <> 1 Then
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_day_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_day_en
                    End If
                Else
                    Dim filename As String = mycon.con().Report_Path & "\GoodsReceiptNote_Report_per_day_en.rpt"
                    If System.IO.File.Exists(filename) Then
                        report.Load(filename)
                    Else
                        report = New GoodsReceiptNote_Report_per_day_en
                    End If

                End If
            End If

            ' If no layout option is checked, report is still the bare ReportDocument created
            ' above with no layout loaded when these calls run. Any exception from here on ends in
            ' the Catch message.
            report.SetDataSource(ds)
            report.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))


            ' Positional indexes depend on the parameter order inside whichever layout was loaded,
            ' so reordering parameters in a .rpt changes which field gets these values. Named
            ' parameters such as DateFrom keep their match.
            report.SetParameterValue(0, Me.txtDocRefFrom.Text)
            report.SetParameterValue(1, Me.txtDocRefTo.Text)

            ' The report shows dates reformatted with GlobalDatedFromat, while the query received
            ' the raw box text.
            If IsDate(Me.MaskedTextBox1.Text) Then
                report.SetParameterValue("DateFrom", Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat))

            Else
                report.SetParameterValue("DateFrom", "")
            End If
            report.SetParameterValue("curr", Code.Default_Currency_Decimal)
            If IsDate(Me.MaskedTextBox2.Text) Then
                report.SetParameterValue("DateTo", Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat))

            Else
                report.SetParameterValue("DateTo", "")
            End If
            ' Uses the same id test as the layout choice: 1 gives "en", any other value gives
            ' "ar".
            If default_language_master_id <> 1 Then
                report.SetParameterValue("lang", "ar")

            Else
                report.SetParameterValue("lang", "en")

            End If
            ' Positions 4 to 6 all receive the fixed text "Open" rather than form input.
            report.SetParameterValue(4, "Open")
            report.SetParameterValue(5, "Open")
            report.SetParameterValue(6, "Open")
            report.SetParameterValue("user", usr_id & " - " & user_name)

            ' The viewer opens modeless, so this form stays usable while the report is displayed.
            rptv.CrystalReportViewer1.ReportSource = report

            rptv.Show()
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try


    End Sub
    ''' <summary>
    ''' Opens the lookup on the GRN header table with dataField "R". OK copies column 0 of the
    ''' current row into both From and To, narrowing the range to one document; Yes puts the global
    ''' supp_code into From only. With On Error Resume Next set after the dialog, an error while
    ''' reading the grid, such as no current row, is skipped and execution carries on.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick

        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "R"
        frm.Table_Name = "PO_GRN_HEADER"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txtDocRefFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDocRefTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtDocRefFrom.Text = supp_code
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the From box, but it only ever changes the To box.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocRefTo.DoubleClick

        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "R"
        frm.Table_Name = "PO_GRN_HEADER"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txtDocRefTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtDocRefTo.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Supplier lookup on SupplierParty: column 0 holds the code and column 1 the description. OK
    ''' fills both the From and To pairs, while Yes fills only the From pair from the globals
    ''' supp_code and supp_name.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSupp_CodeFrom.DoubleClick
        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "S"
        frm.Table_Name = "SupplierParty"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txtSupp_CodeFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
            txtSupp_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtSupp_CodeFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Fills only the To supplier pair, by the same OK and Yes rules as the From lookup.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSupp_CodeTo.DoubleClick
        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "S"
        frm.Table_Name = "SupplierParty"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txtSupp_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtSupp_CodeTo.Text = supp_code
            txtDESCTo.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Location lookup on SC_Loc with dataField "L". OK sets both ends of the range to the chosen
    ''' location, while Yes copies the globals supp_code and supp_name into the From location boxes.
    ''' </summary>
    Private Sub txtLocnFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocnFrom.DoubleClick
        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "L"
        frm.Table_Name = "SC_Loc"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txtLocnFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_From.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
            txtLocnTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_To.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtLocnFrom.Text = supp_code
            txtLocnDesc_From.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Changes only the To location pair, by the same OK and Yes rules as the From lookup.
    ''' </summary>
    Private Sub txtLocnTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocnTo.DoubleClick
        Dim frm As New frmGoodsReceiptNoteReport_help
        frm.dataField = "L"
        frm.Table_Name = "SC_Loc"
        Dim result As New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then

            txtLocnTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_To.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txtLocnTo.Text = supp_code
            txtLocnDesc_To.Text = supp_name
        End If
    End Sub

    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated

    End Sub

    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated

    End Sub

End Class
