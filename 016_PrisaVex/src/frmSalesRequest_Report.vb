''' <summary>
''' Builds and shows a sales request report filtered by document reference range, date range and
''' document status, or exports it as PDF in export mode. The date boxes start at today's date and
''' are checked when they lose focus; the reference boxes can be filled from a lookup of sales
''' request documents opened by double-click. On print, GetSql supplies the query text, and
''' btnPrint_Click binds the filter values as parameters and fills a DataSet with the report rows
''' and the company master table. It then loads a language-specific Crystal report from the report
''' path, or a built-in report class if the file is absent, and binds it to that DataSet.
''' </summary>
Public Class frmSalesRequest_Report


    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Function GetSql() As String
        ' Empty-string parameters become NULL here, so each later isnull(...) falls back to the
        ' column itself and that bound stops filtering.
        Dim str As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;"
        ' The Format column carries the default currency decimal count as an int on every row, for
        ' the report to use when formatting amounts.
        str += "SELECT convert(int," & Code.Default_Currency_Decimal & ") as Format, SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT, SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, " & _
 " SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.TRAN_AMT, SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, " & _
 " SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR, SO_SO_HEADER.CUST_NAME, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO, SO_SO_HEADER.ADDRESS, dbo.cust_master.ADDRESS AS cust_address, " & _
 " dbo.cust_master.TEL AS cust_tel1, dbo.cust_master.MOBILE AS cust_mobile, dbo.cust_master.EMAIL AS cust_mail, dbo.cust_master.country AS cust_country, dbo.cust_master.city AS cust_city, " & _
 " dbo.cust_master.Shipping AS cust_shipping_address, dbo.cust_master.MOBILE2 AS [cust_,obile2], dbo.cust_master.TEL2 AS cust_tel2, dbo.cust_master.cust_points, SO_SO_DETAIL.vat_amt AS tran_vat, " & _
 " SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3, SO_SO_HEADER.vat_amt AS document_vat, isnull(SO_SO_DETAIL.comment,'') as comment,(NULL) as img " & _
 " FROM  dbo.cust_master INNER JOIN  " & _
 "  dbo.SO_SO_HEADER AS SO_SO_HEADER ON dbo.cust_master.CODE = SO_SO_HEADER.CUST_CODE RIGHT OUTER JOIN  " & _
 "  dbo.SO_SO_DETAIL AS SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF  "
        ' Worked example: @codef '' and @codet 'SQ005' give DOC_REF between DOC_REF and 'SQ005',
        ' so only the upper bound applies; the same holds for the two dates.
        str += " WHERE     (SO_SO_HEADER.DOC_TYPE = @doc_type) and (SO_SO_DETAIL.DOC_REF between isnull(@codef,SO_SO_DETAIL.DOC_REF) and isnull(@codet,SO_SO_DETAIL.DOC_REF)) and  (SO_SO_HEADER.DOC_DATE between isnull(convert(datetime,@datef),SO_SO_HEADER.DOC_DATE) and isnull(convert(datetime,@datet),SO_SO_HEADER.DOC_DATE))  "
        ' The status value is placed into the SQL text itself, so it must already be a
        ' parenthesized list that SQL accepts after IN.
        str += " and  (SO_SO_HEADER.status in " & Me.Usr_document_status1.Value & ")"
        Return str
    End Function
    Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Dim cn As SqlClient.SqlConnection = Nothing
        Try
            ' When this handler is invoked by anything other than the print button, both dates are
            ' blanked, and the query then applies no date restriction.
            If sender IsNot btnPrint Then

                Me.MaskedTextBox1.Text = ""
                Me.MaskedTextBox2.Text = ""
            End If

            cn = Code.GetConnection(60)
            Dim sql = GetSql()
            Dim mycommand As New SqlClient.SqlCommand(sql, cn)
            Dim DS_REP As New DataSet
            Dim mysqladb As SqlClient.SqlDataAdapter
            mycommand.CommandType = CommandType.Text

            mycommand.Parameters.AddWithValue("@codef", Me.txtDocRefFrom.Text)
            mycommand.Parameters.AddWithValue("@codet", Me.txtDocRefTo.Text)

            ' Text that IsDate rejects is sent as an empty string, which GetSql's prefix turns
            ' into NULL, so that date bound is dropped rather than raising an error.
            If IsDate(MaskedTextBox1.Text) = True Then
                mycommand.Parameters.AddWithValue("@datef", Me.MaskedTextBox1.Text)
            Else
                mycommand.Parameters.AddWithValue("@datef", "")
            End If
            If IsDate(MaskedTextBox2.Text) = True Then
                mycommand.Parameters.AddWithValue("@datet", Me.MaskedTextBox2.Text)
            Else
                mycommand.Parameters.AddWithValue("@datet", "")
            End If

            ' Fixed to SQ, the same document type the reference lookup lists.
            mycommand.Parameters.AddWithValue("@doc_type", "SQ")
            mysqladb = New SqlClient.SqlDataAdapter
            mysqladb.SelectCommand = mycommand
            mysqladb.Fill(DS_REP, "Sales_order_report")

            mycommand = New SqlClient.SqlCommand("select * from company_master", cn)
            mycommand.CommandType = CommandType.Text
            mysqladb = New SqlClient.SqlDataAdapter(mycommand)
            mysqladb.Fill(DS_REP, "COMPANY_MASTER")
            ' Both tables are already in DS_REP at this point, so the connection is closed before
            ' the report is built; the Finally block disposes it again on every path.
            If Not IsNothing(cn) Then
                If (cn.State = ConnectionState.Open) Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            mycommand.Dispose()
            Dim frm As New frmReports_Viewer

            Dim rep As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim Report_Name As String
            ' Any language id other than 1 selects the _ar report. If that file is absent from the
            ' report path, the compiled report class of the same name is used.
            If default_language_master_id <> 1 Then
                Report_Name = mycon.con().Report_Path & "\Sales_request_report_ar.rpt"
                If Not System.IO.File.Exists(Report_Name) Then
                    rep = New Sales_request_report_ar
                Else
                    rep.Load(Report_Name, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                Report_Name = mycon.con().Report_Path & "\Sales_request_report_en.rpt"
                If Not System.IO.File.Exists(Report_Name) Then
                    rep = New Sales_request_report_en
                Else
                    rep.Load(Report_Name, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If
            rep.SetDataSource(DS_REP)
            ' The company table is bound on its own after the main data source, so the report's
            ' COMPANY_MASTER table reads from the matching DataSet table.
            rep.Database.Tables("COMPANY_MASTER").SetDataSource(DS_REP.Tables("COMPANY_MASTER"))
            Dim v As New Validation
            rep.SetParameterValue("curr", Code.Default_Currency_Decimal)
            ' In export mode the report is rendered to a PDF stream and handed to Code.ReadFully,
            ' and the viewer form is disposed without being shown.
            If Code.ExportMode Then
                Code.ReadFully(rep.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat))
                frm.Dispose()
            Else

                frm.CrystalReportViewer1.ReportSource = rep
                frm.Show()
            End If
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        Finally
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An empty box is accepted. Otherwise the text, with slashes removed, must pass
    ''' validateNewDateFormat or IsDate; if neither passes, the user is warned, the box is cleared
    ''' and focus returns to it.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated

        Dim v As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And v.validateNewDateFormat((MaskedTextBox1.Text).Replace("/", "")) Then
            Exit Sub
        End If

        If MaskedTextBox1.Text.Trim <> "" And IsDate((MaskedTextBox1.Text).Replace("/", "")) Then
            Exit Sub
        End If

        If MaskedTextBox1.Text.Trim <> "" Then

            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Text = ""
            Me.MaskedTextBox1.Focus()

        End If

    End Sub

    Private Sub MaskedTextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated

        Dim v As New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And v.validateNewDateFormat((MaskedTextBox2.Text).Replace("/", "")) Then
            Exit Sub
        End If

        If MaskedTextBox2.Text.Trim <> "" And IsDate((MaskedTextBox2.Text).Replace("/", "")) Then
            Exit Sub
        End If

        If MaskedTextBox2.Text.Trim <> "" Then

            MessageBox.Show("Enter a Valid Date")
            ' This handler sets focus before clearing the box, the reverse of the order in
            ' MaskedTextBox1's handler.
            Me.MaskedTextBox2.Focus()
            Me.MaskedTextBox2.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Both reference boxes share this handler. The chosen row's first cell, doc_ref, is written to
    ''' the control that currently has focus, which is the box that was double-clicked.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Try
            Dim PosTable As New FrmHelp
            PosTable.PosHelp("select distinct doc_ref,cust_name from so_so_header WHERE DOC_TYPE='SQ'", FrmHelp.Tables.so_so_header, "doc_type", "SQ", 1, New String() {"doc_ref", "cust_name"})
            If PosTable.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.ActiveControl.Text = PosTable.DataGridRow.Cells(0).Value

            Else
                PosTable.Close()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtDocRefFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    Private Sub frmSalesOrder_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both bounds default to today, so a print without edits covers only documents dated
        ' today.
        Me.MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        Me.MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
End Class
