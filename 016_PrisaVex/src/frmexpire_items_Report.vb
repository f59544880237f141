' Builds and shows a batch-stock expiry report from SQL Server through Crystal Reports. Loading
' the form clears both date boxes and fills the location combo, including an extra "All" entry
' whose code is an empty string. Print asks Get_Sql for a summary or detail query and binds item,
' location and date parameters, where an empty string means "no filter". It fills one DataSet with
' the query result plus COMPANY_MASTER, then picks one of four reports by mode and language. A
' .rpt file under the report path is preferred over the compiled-in report class, and the result
' opens in a viewer form.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Public Class frmexpire_items_Report
    Dim Format1 As System.Globalization.CultureInfo = PrisaVex.DateCultureHelper.EnglishGregorianCulture
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Sub load_locations()

        Try

            Dim dataset1 As New DataSet
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String
            sql = "select * from sc_loc ;"
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dataset1, "sc_loc")
            cmb_loc.DataSource = dataset1.Tables("sc_loc")
            cmb_loc.DisplayMember = "name"
            cmb_loc.ValueMember = "code"
            ' Tables(0) is the same "sc_loc" table the combo is bound to, since it is the only
            ' table filled. The new row therefore appears in the list without rebinding.
            Dim dr As DataRow = dataset1.Tables(0).Rows.Add()
            dr.Item("code") = ""
            dr.Item("name") = "All"
            dataset1.AcceptChanges()

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not just this
                    ' one, before the connection is closed.
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            adp.Dispose()
            ' Selecting the empty code picks the "All" row, so an untouched form reports on every
            ' location.
            cmb_loc.SelectedValue = ""
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Public Function Get_Sql() As String
        Dim str As String
        str = "if @fromdate='' set @fromdate=null;   if @todate='' set @todate=null;  if @item_code = '' set @item_code = NULL ;if @loc_code = '' set @loc_code = null; "

        ' Summary mode sums on_hand per batch group and does not touch the transaction table.
        If Me.rd_summary.Checked = True Then

            ' The supplier name comes first through the po_grn_header row whose doc_ref equals the
            ' batch's grn_ref. If that finds nothing, it falls back to PO_RPL_HEADER, taking the
            ' first supp_code found in either case.
            str += "SELECT    sc_batch_item_master.barcode, " & vbLf & _
"COALESCE((select  name from dbo.vw_supplier_party where vw_supplier_party.code=(select top(1) supp_code from po_grn_header where po_grn_header.doc_ref =sc_batch_item_master.grn_ref)), (select  name from dbo.vw_supplier_party where vw_supplier_party.code=(select top(1) supp_code from PO_RPL_HEADER where PO_RPL_HEADER.doc_ref =sc_batch_item_master.grn_ref))) as supp_name,    sc_batch_item_master.batch_ref, " & _
"sc_batch_item_master.expire_date, sc_batch_item_master.item_code, SUM(sc_batch_item_master.on_hand) AS on_hand, sc_batch_item_master.loc_code, " & _
"                          SC_MAST.NAME AS item_name, SC_LOC.Name AS location_name" & _
" FROM            sc_batch_item_master INNER JOIN " & _
"                         SC_MAST ON sc_batch_item_master.item_code = SC_MAST.code INNER JOIN " & _
"                         SC_LOC ON sc_batch_item_master.loc_code = SC_LOC.Code "

            ' With both dates empty, both bounds become the row's own expire_date, so BETWEEN
            ' always holds. With only @fromdate set, the upper bound is the row's own date, which
            ' in effect means expire_date >= fromdate.
            str += " where  sc_batch_item_master.expire_date between convert(datetime,isnull(@fromdate,sc_batch_item_master.expire_date)) and convert(datetime,isnull(@todate,sc_batch_item_master.expire_date))"

            str += " and sc_batch_item_master.item_code=isnull(@item_code,sc_batch_item_master.item_code)"
            str += " and sc_batch_item_master.loc_code=isnull(@loc_code,sc_batch_item_master.loc_code)"

            ' Batches with a zero balance are left out of the summary. Detail mode has no such
            ' condition.
            str += " and sc_batch_item_master.on_hand <>  0 "
            ' grn_ref is grouped although it is not selected, because the correlated supplier
            ' subquery reads it. As a result, one batch received under two GRN references yields
            ' two summary rows.
            str += " GROUP BY sc_batch_item_master.grn_ref,sc_batch_item_master.barcode,sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date, sc_batch_item_master.item_code, sc_batch_item_master.loc_code, SC_MAST.NAME, SC_LOC.Name    "

        Else

            ' Detail mode joins every transaction that matches the batch on both batch_ref and
            ' item_code. This gives one row per transaction, and the master's on_hand is repeated
            ' on each row.
            str += "SELECT    sc_batch_item_master.barcode, " & vbLf & _
"COALESCE((select  name from dbo.vw_supplier_party where vw_supplier_party.code=(select top(1) supp_code from po_grn_header where po_grn_header.doc_ref =sc_batch_item_master.grn_ref)), (select  name from dbo.vw_supplier_party where vw_supplier_party.code=(select top(1) supp_code from PO_RPL_HEADER where PO_RPL_HEADER.doc_ref =sc_batch_item_master.grn_ref))) as supp_name,sc_batch_item_master.batch_ref, " & _
"sc_batch_item_master.expire_date, sc_batch_item_master.item_code, sc_batch_item_master.on_hand, sc_batch_item_master.loc_code, " & _
"                          SC_MAST.NAME AS item_name, SC_LOC.Name AS location_name, " & _
" (CASE sc_batch_item_trans.doc_type " & _
" WHEN 'IN' THEN sc_batch_item_trans.qty * - 1 WHEN 'PN' THEN sc_batch_item_trans.qty * - 1 " & _
" WHEN 'PC' THEN sc_batch_item_trans.qty " & _
" WHEN 'DI' THEN sc_batch_item_trans.qty * - 1 " & _
" WHEN 'LO' THEN sc_batch_item_trans.qty * - 1  " & _
" WHEN 'LI' THEN sc_batch_item_trans.qty " & _
" WHEN 'GRN' THEN sc_batch_item_trans.qty " & _
" WHEN 'PR' THEN sc_batch_item_trans.qty * - 1 " & _
" WHEN 'DT' THEN sc_batch_item_trans.qty * - 1 " & _
" WHEN 'SR' THEN sc_batch_item_trans.qty WHEN 'RPL' THEN sc_batch_item_trans.qty ELSE  0  END)  as  qty , sc_batch_item_trans.doc_ref, sc_batch_item_trans.doc_type, " & _
"                          sc_batch_item_trans.loc_code AS tran_loc_code, SC_LOC_1.Name AS tran_loc_name, sc_batch_item_trans.stampdatetime" & _
" FROM            sc_batch_item_master INNER JOIN " & _
"                         sc_batch_item_trans ON sc_batch_item_master.batch_ref = sc_batch_item_trans.batch_ref AND sc_batch_item_master.item_code = sc_batch_item_trans.item_code INNER JOIN " & _
"                         SC_MAST ON sc_batch_item_master.item_code = SC_MAST.code INNER JOIN " & _
"                         SC_LOC ON sc_batch_item_master.loc_code = SC_LOC.Code INNER JOIN " & _
"                         SC_LOC AS SC_LOC_1 ON sc_batch_item_trans.loc_code = SC_LOC_1.Code   "
            str += " where  sc_batch_item_master.expire_date between convert(datetime,isnull(@fromdate,sc_batch_item_master.expire_date)) and convert(datetime,isnull(@todate,sc_batch_item_master.expire_date))"

            str += " and sc_batch_item_master.item_code=isnull(@item_code,sc_batch_item_master.item_code)"
            str += " and sc_batch_item_master.loc_code=isnull(@loc_code,sc_batch_item_master.loc_code)"
            ' This list holds exactly the codes the CASE handles, so the ELSE 0 branch is never
            ' reached by returned rows.
            str += " and sc_batch_item_trans.doc_type in ('PN','PC','DI','LO','LI','GRN','PR','DT','SR','IN','RPL')"

        End If

        Return str

    End Function

    ''' <summary>
    ''' Runs the query and shows the chosen report. Everything happens inside one Try, so any
    ''' failure ends in a message box and no viewer opens.
    ''' </summary>
    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim connection As SqlClient.SqlConnection = GetConnection(60)
            Dim command As SqlClient.SqlCommand = New SqlCommand(Get_Sql, connection)
            command.CommandType = CommandType.Text
            command.Parameters.AddWithValue("@item_code", txt_item.Text)
            ' SelectedValue is the location code, or an empty string for "All". AddWithValue
            ' infers the parameter type from these values.
            command.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)


            ' The text is parsed with CType, then re-emitted as a string in GlobalDatedFromat. The
            ' SQL converts it back with convert(datetime, ...), so that format must be one the
            ' server can read.
            If IsDate(MaskedTextBox1.Text) Then
                command.Parameters.AddWithValue("@fromdate", Format(CType(MaskedTextBox1.Text, Date), GlobalDatedFromat))
            Else
                ' An empty string rather than DBNull, so the SQL preamble is what turns it into
                ' NULL.
                command.Parameters.AddWithValue("@fromdate", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                command.Parameters.AddWithValue("@todate", Format(CType(MaskedTextBox2.Text, Date), GlobalDatedFromat))
            Else
                command.Parameters.AddWithValue("@todate", "")
            End If
            Dim _SqlDataAdapter As New SqlClient.SqlDataAdapter
            Dim _DataSet As DataSet = New DataSet
            _SqlDataAdapter.SelectCommand = command
            ' Crystal binds the report's tables to the DataSet's tables by name, so
            ' "rpt_expir_items" and "COMPANY_MASTER" have to match the report definitions.
            _SqlDataAdapter.Fill(_DataSet, "rpt_expir_items")

            ' Reuses the same connection to add the company rows to the same DataSet.
            command = New SqlClient.SqlCommand("select * from COMPANY_MASTER", connection)
            _SqlDataAdapter = New SqlClient.SqlDataAdapter(command)
            _SqlDataAdapter.Fill(_DataSet, "COMPANY_MASTER")

            Dim Report As New frmReports_Viewer

            Dim rptDoc As ReportDocument = New ReportDocument
            Dim custom_report_path As String

            ' Four choices follow from summary/detail and language. A default_language_master_id
            ' of 1 picks the _en report, and any other value picks _ar.
            If rd_summary.Checked = True Then
                If Not default_language_master_id = 1 Then

                    custom_report_path = con().Report_Path & "\rpt_expiry_item_summary_ar.rpt"

                    ' A file present under con().Report_Path overrides the built-in class.
                    ' OpenReportByTempCopy loads from a temporary copy, so the file on disk is not
                    ' held open.
                    If Not File.Exists(custom_report_path) Then

                        rptDoc = New rpt_expiry_item_summary_ar
                    Else
                        rptDoc.Load(custom_report_path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    custom_report_path = con().Report_Path & "\rpt_expiry_item_summary_en.rpt"

                    If Not File.Exists(custom_report_path) Then

                        rptDoc = New rpt_expiry_item_summary_en
                    Else
                        rptDoc.Load(custom_report_path, OpenReportMethod.OpenReportByTempCopy)
                    End If

                End If

            Else
                If Not default_language_master_id = 1 Then

                    custom_report_path = con().Report_Path & "\rpt_expiry_item_details_ar.rpt"

                    If Not File.Exists(custom_report_path) Then

                        rptDoc = New rpt_expiry_item_details_ar
                    Else
                        rptDoc.Load(custom_report_path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    custom_report_path = con().Report_Path & "\rpt_expiry_item_details_en.rpt"

                    If Not File.Exists(custom_report_path) Then

                        rptDoc = New rpt_expiry_item_details_en
                    Else
                        rptDoc.Load(custom_report_path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            End If


            rptDoc.SetDataSource(_DataSet)
            ' The report parameters receive the raw box text, which may be empty. Every one of the
            ' four reports must define "fromdate" and "todate", or SetParameterValue fails.
            rptDoc.SetParameterValue("fromdate", MaskedTextBox1.Text)
            rptDoc.SetParameterValue("todate", MaskedTextBox2.Text)


            Report.CrystalReportViewer1.ReportSource = rptDoc
            Report.Show()

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts with both date filters empty, then loads the locations and selects "All".
    ''' </summary>
    Private Sub frmDamageIssue_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
        load_locations()
    End Sub

    ''' <summary>
    ''' A non-empty entry is accepted if validateNewDateFormat or IsDate accepts it with slashes
    ''' removed; otherwise it is cleared after a warning. A blank box passes. Because And does not
    ''' short-circuit, validateNewDateFormat still runs on blank text.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim _newFormatDate As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And _newFormatDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then

            Exit Sub
        End If

        If MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then

            Exit Sub
        Else
            If MaskedTextBox1.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox1.Text = ""
                MaskedTextBox1.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same rules as the first date box. The swapped Focus/clear order does not change the outcome.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim _newFormatDate As New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And _newFormatDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then

            Exit Sub
        End If

        If MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then

            Exit Sub
        Else
            If MaskedTextBox2.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox2.Focus()
                MaskedTextBox2.Text = ""
            End If
        End If
    End Sub

    Private Sub TextBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_item.DoubleClick
        Dim f As New Items_HelpBarcode(True, "'Stocking','Assembly','Weighed','Service','Specific id','Weighed Assembly','Package Item'", False)
        f.Find_Item_Master = True
        f.BringToFront()
        f.TXTFIND.Focus()
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_item.Text = f.DataGridView1.CurrentRow.Cells("code").Value
            txtDescFrom.Text = f.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    ''' <summary>
    ''' Does nothing, so a typed code is used as-is at print time without any lookup.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txt_item.TextChanged

    End Sub
End Class
