' Builds a sales-document report for header type 'BS' from the ranges typed on this form, then
' shows it in a Crystal Reports viewer or exports it as PDF. The print handler gets the SQL text
' from get_sql_statment, binds the text boxes as parameters, fills a DataSet, picks a report file
' or the compiled report class, and hands the data to it. Empty inputs become NULL inside the SQL,
' so a missing bound falls back to the column's own value and leaves that side of the range open.
' Loading the form sets both date boxes to today, and the date boxes are checked when they lose
' focus. Double-clicking a document-reference box opens a lookup that fills in the chosen
' reference.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class frmbuild_assembly_report
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the whole batch as one string: a prelude that rewrites parameters, then a SELECT
    ''' whose WHERE clause depends on that rewrite.
    ''' </summary>
    Function get_sql_statment() As String
        Dim txt As String
        ' Each empty-string parameter is set to NULL here so that the ISNULL(@x, column) tests
        ' below reduce to column BETWEEN column, which is true for any non-null value and so drops
        ' that bound.
        txt += "if @codef='' set @codef=null;if @codet='' set @codet=null;if @custto = '' set @custto = null ;if @custfrom='' set @custfrom=null;if @codef='' set @codef=null;if @codet='' set @codet=null;"
        txt += "if @datef='' set @datef=null;if @datet='' set @datet=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"
        ' The Format column is the value of Default_Currency_Decimal pasted into the text, so it
        ' must render as something CONVERT(int, ...) accepts. The inner joins drop detail lines
        ' that have no matching header or SC_LOC row. The left joins keep lines without terms or
        ' batch data and leave those columns NULL. The CROSS JOIN repeats every line once per
        ' COMPANY_MASTER row.
        txt += " SELECT        convert(int," & [Default_Currency_Decimal] & ") as Format, SO_so_HEADER.status, so_DT_detail.DOC_REF, so_DT_detail.ITEM_CODE, so_DT_detail.ITEM_UNIT, so_DT_detail.ITEM_FACTOR, SO_so_HEADER.DOC_DATE, so_DT_detail.ITEM_QTY, " & _
              "  so_DT_detail.ITEM_DESCR, SO_so_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_so_HEADER.TRAN_AMT AS HDR_TRAN_AMT, SO_so_HEADER.DOC_TYPE, SO_so_HEADER.cust_ref, COMPANY_MASTER.NAME, COMPANY_MASTER.FAX, COMPANY_MASTER.MOBILE, COMPANY_MASTER.TEL, " & _
              "COMPANY_MASTER.BOBOX, COMPANY_MASTER.CITY, COMPANY_MASTER.COUNTRY, COMPANY_MASTER.ARNAME, COMPANY_MASTER.Hdrimg, COMPANY_MASTER.Format, COMPANY_MASTER.Purchasefooter, " & _
                        " SO_so_HEADER.CUST_CODE, SO_so_HEADER.CUST_NAME, SO_so_HEADER.TEL AS [CUST TEL], SO_so_HEADER.ADDRESS AS [CUST ADDRESS], SO_so_HEADER.MOBILE AS [cust mobile], " & _
                            " SC_LOC.Name AS loc_name, SC_LOC.Code AS loc_code, ISNULL(so_DT_detail.comment, '') AS comment, SO_so_HEADER.emp_code, " & _
                                "  (SELECT     FULLNAME   FROM  HR_EMPLOYEE   WHERE      (Emp_no = SO_so_HEADER.emp_code)) AS emp_name, SO_so_HEADER.ANAL1, sc_batch_item_master.expire_date, sc_batch_item_master.batch_ref, " & _
            "sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details,SO_so_HEADER.lpo_ref FROM         SO_DT_DETAIL AS so_DT_detail INNER JOIN   " & _
            "SO_SO_HEADER AS SO_so_HEADER ON so_DT_detail.DOC_REF = SO_so_HEADER.DOC_REF INNER JOIN " & _
            "                      SC_LOC ON so_DT_detail.LOCN_CODE = SC_LOC.Code LEFT OUTER JOIN " & _
            " sc_doc_terms ON SO_so_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_so_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
            "                       SO_so_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN " & _
            " sc_batch_item_trans ON so_DT_detail.TRN = sc_batch_item_trans.tranid AND so_DT_detail.DOC_REF = sc_batch_item_trans.doc_ref LEFT OUTER JOIN  " & _
            " sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND " & _
            "                       sc_batch_item_trans.item_code = sc_batch_item_master.item_code CROSS JOIN  " & _
                            " COMPANY_MASTER  "

        ' Example: with @codef = 'BS010' and @codet NULL, the test becomes DOC_REF BETWEEN 'BS010'
        ' AND DOC_REF, so every reference that sorts at or after 'BS010' as a string is kept. Rows
        ' whose compared column is NULL never match, because BETWEEN with NULL is not true.
        txt += " WHERE     (SO_so_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_so_HEADER.DOC_REF) AND ISNULL(@codet, SO_so_HEADER.DOC_REF)) AND " & _
                      "                      (SO_so_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_so_HEADER.DOC_DATE) AND ISNULL(CONVERT(datetime, @datet),  " & _
                      "                      SO_so_HEADER.DOC_DATE))  and (so_DT_detail.ITEM_CODE between isnull(@itemf,so_DT_detail.ITEM_CODE) and isnull(@itemt,so_DT_detail.ITEM_CODE))   " & _
                      " and  cust_code between isnull(@custfrom,cust_code) and isnull(@custto,cust_code) and (SO_so_HEADER.doc_type='BS') "

        ' The control's Value is inserted as raw SQL right after "in ", so it must already be a
        ' parenthesised list such as ('A','B'). The closing parenthesis added here only closes the
        ' bracket opened before status.
        txt = txt & " and  (SO_so_HEADER.status in " & Usr_document_status1.Value() & ")"




        Return txt


    End Function

    ''' <summary>
    ''' Runs both from the button and from other code that passes a different sender. In that second
    ''' case the date range is cleared before the query runs.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim v As Validation = New Validation
            Dim SQLcon As SqlConnection = GetConnection(60)

            ' Clearing both date boxes makes @datef and @datet empty, which the SQL prelude turns
            ' into NULL. The report then covers all dates instead of the default of today.
            If sender IsNot btnPrint Then
                Me.MaskedTextBox1.Text = ""
                Me.MaskedTextBox2.Text = ""
            End If

            Dim sql As String = get_sql_statment()


            '=================================================================================

            Dim SQLcmd As SqlCommand = New SqlCommand(sql, SQLcon)
            SQLcmd.CommandType = CommandType.Text
            ' Customer and item bounds are always bound as empty strings, so those filters are
            ' always open and only the document reference, date and status limit the rows.
            SQLcmd.Parameters.AddWithValue("@custfrom", "")
            SQLcmd.Parameters.AddWithValue("@custto", "")
            SQLcmd.Parameters.AddWithValue("@itemf", "")
            SQLcmd.Parameters.AddWithValue("@itemt", "")
            SQLcmd.Parameters.AddWithValue("@codef", Me.txtDocRefFrom.Text)
            SQLcmd.Parameters.AddWithValue("@codet", Me.txtDocRefTo.Text)
            ' Dates are passed as text and converted by CONVERT(datetime, ...) on the server, so
            ' the text in the box must be in a form that SQL Server can parse.
            SQLcmd.Parameters.AddWithValue("@datef", Me.MaskedTextBox1.Text)
            SQLcmd.Parameters.AddWithValue("@datet", Me.MaskedTextBox2.Text)

            ' =====================================================
            Dim SQLDA As SqlDataAdapter = New SqlDataAdapter
            SQLDA.SelectCommand = SQLcmd
            Dim DS As DataSet = New DataSet
            ' The rows land in a DataSet table named Delivery_Note, and that DataSet is what the
            ' report receives as its data source.
            SQLDA.Fill(DS, "Delivery_Note")

            '==============================================================
            Dim ReportViewer As frmReports_Viewer = New frmReports_Viewer
            Dim CReportDocument As ReportDocument = New ReportDocument
            Dim reportPath As String


            ' Every grouping option and both language cases build the same path and use the same
            ' fallback class. If the .rpt file is missing under Report_Path, the compiled
            ' rpt_building_assembly is used. If no option is checked, the empty ReportDocument
            ' created above is the one that gets the data.
            If rd_grp_non.Checked Then
                If default_language_master_id <> 1 Then
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                Else
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                End If

            End If


            If rd_grp_item.Checked Then
                If default_language_master_id <> 1 Then
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                Else
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                End If
            End If

            If rd_grp_customer.Checked Then
                If default_language_master_id <> 1 Then
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                Else
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                End If
            End If

            If rd_grp_employee.Checked Then
                If default_language_master_id <> 1 Then
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                Else
                    reportPath = mycon.con().Report_Path & "\rpt_building_assembly.rpt"
                    If System.IO.File.Exists(reportPath) Then
                        CReportDocument.Load(reportPath, OpenReportMethod.OpenReportByDefault)
                    Else
                        CReportDocument = New rpt_building_assembly
                    End If
                End If
            End If


            CReportDocument.SetDataSource(DS)

            '============================================================================================
            If ExportMode Then
                Dim stream As IO.Stream
                stream = CReportDocument.ExportToStream(ExportFormatType.PortableDocFormat)

                ReadFully(stream)
                ReportViewer.Dispose()
                Exit Sub

            End If

            ' Otherwise the loaded report is attached to the viewer form, and Show opens it
            ' without blocking, so the handler returns at once.
            ReportViewer.CrystalReportViewer1.ReportSource = CReportDocument
            ReportViewer.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both reference boxes. The lookup lists distinct doc_ref and Cust_name pairs from
    ''' the header table, and the choice is written to whichever box is active.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim SearchForcode As FrmHelp = New FrmHelp

        SearchForcode.PosHelp("select distinct  doc_ref,Cust_name from  SO_so_HEADER ", FrmHelp.Tables.so_so_header, "doc_ref", " is not null", 1, New String() {"doc_ref", "Cust_name"})

        Dim dresult As DialogResult = SearchForcode.ShowDialog()
        If dresult = Windows.Forms.DialogResult.OK Then

            ' Cell 0 is doc_ref, the first column in the lookup's column list, so only the
            ' reference is copied.
            Me.ActiveControl.Text = SearchForcode.DataGridRow.Cells(0).Value

        Else
            SearchForcode.Close()
        End If
    End Sub

    ''' <summary>
    ''' Accepts the text if it is non-blank and passes either validateNewDateFormat or IsDate once
    ''' slashes are removed. Any other non-blank text triggers a message, the box is cleared, and
    ''' focus is sent back. Blank text is left alone, which leaves that date bound open.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated

        Dim isvaliddate As isValidDate = New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And isvaliddate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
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
    ''' Same checks as the first date box, applied to the upper bound of the date range.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated

        Dim isvaliddate As isValidDate = New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And isvaliddate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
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
    ''' Both boxes get today's date in GlobalDatedFromat, so an unchanged form prints only documents
    ''' dated today.
    ''' </summary>
    Private Sub frmDeliveryNote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_grp_non.CheckedChanged

    End Sub

    Private Sub txtDocRefFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub
End Class
