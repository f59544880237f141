' Builds a delivery-note line report from SQL Server and shows it through Crystal Reports. The
' print handler gets its SQL text from get_sql_statment, binds the filter boxes as parameters, and
' fills a DataSet table named "Delivery_Note". It then picks a report layout from the checked
' radio button and the language setting, and either exports it to a PDF stream or shows it in a
' viewer form. Blank filters are sent as empty strings, which the SQL turns into NULL so they
' match everything. The date boxes start at today's date and are checked when the user leaves
' them.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class frmDeliveryNote_Report

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Function get_sql_statment() As String
        Dim str As String
        ' This prologue turns each empty-string parameter into NULL. Each WHERE test then becomes
        ' "column BETWEEN column AND column", which passes for any row whose column has a value.
        ' The repeated @codef/@codet checks are harmless because the second pass finds the values
        ' already NULL.
        str = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @custto = '' set @custto = null ;if @custfrom='' set @custfrom=null;if @codef='' set @codef=null;if @codet='' set @codet=null;"
        str = str & "if @datef='' set @datef=null;if @datet='' set @datet=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"
        ' Default_Currency_Decimal is spliced into the SQL text as a constant, so every row
        ' carries it in the "Format" column. The LEFT joins keep lines that have no terms or batch
        ' rows, filling those columns with NULL. A line with several matching batch transactions
        ' appears once per batch. The CROSS JOIN copies the COMPANY_MASTER columns onto every row,
        ' once for each company row.
        str = str & " SELECT      so_DT_detail.barcode,so_DT_detail.vat_mode,so_DT_detail.vat_amt,  so_DT_detail.DISC_AMT AS DTL_DISC_AMT, so_DT_detail.FOR_TOT_AMT, so_DT_detail.ITEM_PRICE_FOR,  convert(int," & Code.Default_Currency_Decimal & ") as Format, (select ar_descr from sc_mast where sc_mast.code=so_DT_detail.item_code) as ITEM_DESCR_AR, SO_so_HEADER.status, so_DT_detail.DOC_REF, so_DT_detail.ITEM_CODE, so_DT_detail.ITEM_UNIT, so_DT_detail.ITEM_FACTOR, SO_so_HEADER.DOC_DATE, so_DT_detail.ITEM_QTY, " &
                   "                       so_DT_detail.ITEM_DESCR, SO_so_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_so_HEADER.TRAN_AMT AS HDR_TRAN_AMT, SO_so_HEADER.DOC_TYPE, SO_so_HEADER.cust_ref, " &
                   "                       COMPANY_MASTER.NAME, COMPANY_MASTER.FAX, COMPANY_MASTER.MOBILE, COMPANY_MASTER.TEL, COMPANY_MASTER.BOBOX, COMPANY_MASTER.CITY, " &
                   "                       COMPANY_MASTER.COUNTRY, COMPANY_MASTER.ARNAME, COMPANY_MASTER.Hdrimg, COMPANY_MASTER.Format, COMPANY_MASTER.Purchasefooter, " &
                   "                       SO_so_HEADER.CUST_CODE, SO_so_HEADER.CUST_NAME, SO_so_HEADER.TEL AS [CUST TEL], SO_so_HEADER.ADDRESS AS [CUST ADDRESS], SO_so_HEADER.MOBILE AS [cust mobile], " &
                   "                       SC_LOC.Name AS loc_name, SC_LOC.Code AS loc_code, ISNULL(so_DT_detail.comment, '') AS comment, SO_so_HEADER.emp_code, " &
                   "                          (SELECT     FULLNAME " &
                   "                            FROM          HR_EMPLOYEE " &
                   "                            WHERE      (Emp_no = SO_so_HEADER.emp_code)) AS emp_name, SO_so_HEADER.ANAL1, sc_batch_item_master.expire_date, sc_batch_item_master.batch_ref, " &
                   "                       sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details,SO_so_HEADER.lpo_ref" &
                   " FROM         SO_DT_DETAIL AS so_DT_detail INNER JOIN " &
                   "                      SO_SO_HEADER AS SO_so_HEADER ON so_DT_detail.DOC_REF = SO_so_HEADER.DOC_REF INNER JOIN " &
                   "                      SC_LOC ON so_DT_detail.LOCN_CODE = SC_LOC.Code LEFT OUTER JOIN " &
                   "                      sc_doc_terms ON SO_so_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_so_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " &
                   "                       SO_so_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN " &
                   "                      sc_batch_item_trans ON so_DT_detail.TRN = sc_batch_item_trans.tranid AND so_DT_detail.DOC_REF = sc_batch_item_trans.doc_ref LEFT OUTER JOIN " &
                   "                      sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND " &
                   "                       sc_batch_item_trans.item_code = sc_batch_item_master.item_code CROSS JOIN " &
                   "                      COMPANY_MASTER  "
        ' Example: @codef='DN10' with @codet blank gives "DOC_REF BETWEEN 'DN10' AND DOC_REF", so
        ' every reference that sorts at or after DN10 is kept. Date bounds are converted from text
        ' with CONVERT(datetime, ...), so the text must be readable by SQL Server. Only headers of
        ' doc_type 'DT' are reported.
        str = str & " WHERE     (SO_so_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_so_HEADER.DOC_REF) AND ISNULL(@codet, SO_so_HEADER.DOC_REF)) AND " &
                   "                      (SO_so_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_so_HEADER.DOC_DATE) AND ISNULL(CONVERT(datetime, @datet), " &
                   "                       SO_so_HEADER.DOC_DATE))  and (so_DT_detail.ITEM_CODE between isnull(@itemf,so_DT_detail.ITEM_CODE) and isnull(@itemt,so_DT_detail.ITEM_CODE))    and  cust_code between isnull(@custfrom,cust_code) and isnull(@custto,cust_code) and (SO_so_HEADER.doc_type='DT') "
        ' The status list is inserted as raw text after IN, not as a parameter, so Value() must
        ' return a complete parenthesized list.
        str = str & " and  (SO_so_HEADER.status in " & Usr_document_status1.Value() & ")"

        Return str
    End Function
    ''' <summary>
    ''' Also runs when called with another sender. In that case the date boxes are cleared first, so
    ''' the date range is left open.
    ''' </summary>
    Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim vv As New Validation
            Dim con As SqlConnection = Code.GetConnection(60)
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If
            Dim str As String = get_sql_statment()
            Dim cmd As New SqlClient.SqlCommand(str, con) With {.CommandType = CommandType.Text}
            ' Customer and item bounds are always sent empty, so they never narrow the result.
            cmd.Parameters.AddWithValue("@custfrom", "")
            cmd.Parameters.AddWithValue("@custto", "")
            cmd.Parameters.AddWithValue("@itemf", "")
            cmd.Parameters.AddWithValue("@itemt", "")
            ' Document reference bounds come straight from the text boxes; an empty box leaves
            ' that end of the range open.
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            Dim dv As New DataSet()
            ' Fill opens and closes the connection itself. The report receives the data through
            ' this table name.
            da.Fill(dv, "Delivery_Note")
            Dim frm As New frmReports_Viewer
            Dim rpt As New ReportDocument
            Dim rptfilepath As String
            ' Each radio block replaces rpt. If no option is checked, the empty ReportDocument
            ' created above is passed on unchanged.
            If rd_grp_non.Checked Then
                ' Only the ungrouped layout switches between the _ar and _en files by language.
                ' The grouped layouts below load the same _en file in both branches.
                If Code.default_language_master_id <> 1 Then
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_ar.rpt"
                    ' A .rpt file under Report_Path takes precedence over the report class
                    ' compiled into the program. The class is used only when the file is absent.
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_ar
                    End If
                Else
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_en
                    End If
                End If
            End If
            If rd_grp_item.Checked Then
                If Code.default_language_master_id <> 1 Then
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_item_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_item_groups_en
                    End If
                Else
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_item_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_item_groups_en
                    End If
                End If
            End If
            If rd_grp_customer.Checked Then
                If Code.default_language_master_id <> 1 Then
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_customer_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_customer_groups_en
                    End If
                Else
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_customer_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_customer_groups_en
                    End If
                End If
            End If
            If rd_grp_employee.Checked Then
                If Code.default_language_master_id <> 1 Then
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_employee_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_employee_groups_en
                    End If
                Else
                    rptfilepath = mycon.con().Report_Path & "\DeliveryNote_Report_employee_groups_en.rpt"
                    If System.IO.File.Exists(rptfilepath) Then
                        rpt.Load(rptfilepath, OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New DeliveryNote_Report_employee_groups_en
                    End If
                End If
            End If
            ' Binds the filled DataSet to whichever report was chosen, before it is either
            ' exported or displayed.
            CrystalReportUtility.PrepareReport(rpt, dv)
            ' In export mode the report is rendered to PDF and the stream is passed to
            ' Code.ReadFully. The report and the unused viewer form are then closed and disposed
            ' without showing anything.
            If Code.ExportMode Then
                Using exportStream As System.IO.Stream = rpt.ExportToStream(ExportFormatType.PortableDocFormat)
                    Code.ReadFully(exportStream)
                End Using
                rpt.Close()
                rpt.Dispose()
                frm.Dispose()
            Else
                ' In display mode the report stays open as the viewer's source, for as long as
                ' that form lives.
                frm.CrystalReportViewer1.ReportSource = rpt
                frm.Show()
            End If
        Catch ex As Exception
            ' Any failure in query, load or export ends up here and is shown as a message box;
            ' nothing is rethrown.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both reference boxes. The picked reference is written to Me.ActiveControl, which
    ''' is the box that was double-clicked because it holds focus. The lookup offers distinct
    ''' doc_ref values with customer names from the sales order headers.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick

        Dim FrmHelp As New FrmHelp
        FrmHelp.PosHelp("select distinct  doc_ref,Cust_name from  SO_so_HEADER ", FrmHelp.Tables.so_so_header, "doc_ref", " is not null", 1, {"doc_ref", "Cust_name"})
        If FrmHelp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.ActiveControl.Text = FrmHelp.DataGridRow.Cells(0).Value
        Else
            FrmHelp.Close()
        End If
    End Sub

    ''' <summary>
    ''' An empty box is accepted and means no lower date bound. Otherwise, with slashes removed, the
    ''' text must pass either validateNewDateFormat or IsDate. Text that fails both is cleared and
    ''' focus returns to the box.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim valid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then

            Exit Sub
        End If

        If MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the from-date box, applied to the upper date bound.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim valid As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        End If

        If MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Both bounds default to today, so an unchanged form reports today's delivery notes. The text
    ''' uses the GlobalDatedFromat layout.
    ''' </summary>
    Private Sub frmDeliveryNote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, Code.GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, Code.GlobalDatedFromat)
    End Sub

    ''' <summary>
    ''' No action on change. The layout choice is read only when printing.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles rd_grp_non.CheckedChanged

    End Sub
End Class
