' Builds a filtered pro-forma invoice listing and shows it in a Crystal report. The user enters
' document-reference, date and supplier-code ranges and picks statuses. Get_SQL returns the query
' text. btnPrint_Click binds the range values as parameters, loads the invoice lines and company
' details into one DataSet, chooses the Arabic or English layout and opens the viewer.
' Double-clicking a range box opens a FrmHelp lookup, and SetRow copies the chosen row into
' whichever box has focus.
Imports System.Data.SqlClient
Public Class Pop_proforma_invoice_Report
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Public Function Get_SQL() As String
        ' Each blank bound becomes NULL, so the ISNULL calls below fall back to the column itself
        ' and that side of the range accepts every row. For example, with @docf = '' and @doct =
        ' 'X', the test reads DOC_REF between DOC_REF and 'X'.
        Dim sql As String = "if @docf = '' set @docf = null ;" & _
                             "if @doct = '' set @doct  = null;" & _
                             "if @datef  = '' set @datef  = null;" & _
                             "if @datet  = '' set @datet  =null;" & _
                             "if @supf  = '' set @supf  = null;" & _
                             "if @supt  = '' set @supt  = null;"

        ' CATALOGE_NO is returned as an empty literal. SC_MAST is joined but none of its columns
        ' are selected.
        sql = sql & "SELECT        PO_PO_HEADER.BASE_AMT, PO_PO_DETAIL.ITEM_PRICE, PO_PO_DETAIL.vat_amt AS tran_vat, PO_PO_HEADER.status, PO_PO_HEADER.MOBILE, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_QTY, " & _
                         "                         PO_PO_DETAIL.ITEM_UNIT, PO_PO_DETAIL.ITEM_FACTOR, PO_PO_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PO_DETAIL.FOR_TOT_AMT, PO_PO_DETAIL.ITEM_PRICE_FOR, PO_PO_HEADER.DOC_REF, " & _
                         "                         PO_PO_HEADER.DOC_DATE, PO_PO_HEADER.SUPP_CODE, PO_PO_HEADER.TEL, PO_PO_HEADER.SUPP_Date, PO_PO_HEADER.DUEDATE, PO_PO_HEADER.TRAN_AMT, PO_PO_HEADER.locn_code, " & _
                         "                         PO_PO_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PO_HEADER.SUPP_NAME, PO_PO_HEADER.Fax, '' as CATALOGE_NO, PO_PO_HEADER.SUPP_ref, PO_PO_HEADER.DOC_TYPE, " & _
                         "                         PO_PO_DETAIL.ITEM_DESCR AS descr, PO_PO_HEADER.CURR, Curr_Master.Name, PO_PO_HEADER.RATE, Curr_Master.curr_digit, PO_PO_HEADER.Loc_curr, PO_PO_DETAIL.barcode, PO_PO_DETAIL.comment,PO_PO_HEADER.anal1"

        ' Because these are inner joins, a detail line is left out if its item code has no SC_MAST
        ' row or its header currency has no Curr_Master row.
        sql = sql & " FROM            PO_PO_DETAIL AS PO_PO_DETAIL INNER JOIN " & _
                         "                         PO_PO_HEADER AS PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF INNER JOIN " & _
                         "                         SC_MAST AS SC_MAST ON PO_PO_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " & _
                         "                         Curr_Master ON PO_PO_HEADER.CURR = Curr_Master.Code   "

        ' Only headers with doc_type 'PI' are reported, whatever ranges are entered.
        sql = sql & " where (PO_PO_HEADER.doc_type='PI') and (PO_PO_HEADER. DOC_REF between isnull(@docf,PO_PO_HEADER.DOC_REF)  " & _
                                          "  and  isnull(@doct,PO_PO_HEADER.DOC_REF))"

        ' The date bounds arrive as text and are converted here. btnPrint_Click sends '' instead
        ' of any text that IsDate rejects, which removes that bound.
        sql = sql & " and  (PO_PO_HEADER.DOC_DATE   between    isnull(convert(datetime,@datef),PO_PO_HEADER.DOC_DATE)  " & _
                "and  isnull(convert(datetime,@datet),PO_PO_HEADER.DOC_DATE))"

        sql = sql & " and  (PO_PO_HEADER.supp_code  between    isnull(@supf,PO_PO_HEADER.supp_code)  " & _
                                          "and  isnull(@supt,PO_PO_HEADER.supp_code))"


        ' The status list is pasted into the SQL text, not passed as a parameter. Value() must
        ' supply a complete parenthesised list, because the closing bracket added here closes the
        ' one opened before PO_PO_HEADER.status.
        sql = sql & " and  (PO_PO_HEADER.status in " & Me.Usr_document_status1.Value() & ")"

        Return sql
    End Function

    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim calcon As SqlClient.SqlConnection = Nothing


        Try


            calcon = GetConnection(60)
            ' When the handler is invoked by anything other than the Print button, both date boxes
            ' are cleared, so the report ignores dates entirely.
            If sender IsNot Me.btnPrint Then

                Me.MaskedTextBox1.Text = ""
                Me.MaskedTextBox2.Text = ""

            End If
            Dim sql As String = Get_SQL()

            Dim da As SqlDataAdapter
            Dim com As New SqlCommand(sql, calcon)
            com.CommandType = CommandType.Text
            If IsDate(Me.MaskedTextBox1.Text) = True Then
                com.Parameters.AddWithValue("@datef", Me.MaskedTextBox1.Text)
            Else
                com.Parameters.AddWithValue("@datef", "")
            End If

            If IsDate(Me.MaskedTextBox2.Text) = True Then
                com.Parameters.AddWithValue("@datet", Me.MaskedTextBox2.Text)

            Else
                com.Parameters.AddWithValue("@datet", "")

            End If

            ' Text from these boxes is passed as typed. Blank boxes send '', which the query turns
            ' into an open bound.
            com.Parameters.AddWithValue("@docf", Me.txtDocRefFrom.Text)
            com.Parameters.AddWithValue("@doct", Me.txtDocRefTo.Text)
            com.Parameters.AddWithValue("@supf", Me.txtSupp_CodeFrom.Text)
            com.Parameters.AddWithValue("@supt", Me.txtSupp_CodeTo.Text)
            com.Parameters.AddWithValue("@type", 0)
            da = New SqlDataAdapter()
            da.SelectCommand = com
            Dim ds As New DataSet()
            da.Fill(ds, "vw_GoodsReceiptNote_Report")
            com = New SqlCommand("select * from company_master", calcon)
            com.CommandType = CommandType.Text
            da = New SqlDataAdapter(com)
            da.Fill(ds, "COMPANY_MASTER")
            ' The data is already held in the DataSet, so the connection is closed before the
            ' report is built. The Finally block disposes it again, which a SqlConnection allows.
            If Not IsNothing(calcon) Then
                If calcon.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    calcon.Close()
                End If
                calcon.Dispose()

            End If
            com.Dispose()
            Dim oRpt As New frmReports_Viewer
            Dim rptDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim file_path As String

            ' Any language id other than 1 selects the Arabic layout. A .rpt file found under
            ' Report_Path is loaded in place of the report class compiled into the program, which
            ' lets the layout be replaced on disk.
            If default_language_master_id <> 1 Then
                file_path = mycon.con().Report_Path & "\rpt_proforma_invoice_Report_ar.rpt"
                If System.IO.File.Exists(file_path) = False Then
                    rptDoc = New rpt_proforma_invoice_Report_ar()
                Else
                    rptDoc.Load(file_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else

                file_path = mycon.con().Report_Path & "\rpt_proforma_invoice_Report_en.rpt"
                If System.IO.File.Exists(file_path) = False Then
                    rptDoc = New rpt_proforma_invoice_Report_en()
                Else
                    rptDoc.Load(file_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If

            End If

            rptDoc.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            rptDoc.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
            ' Report parameters 0 to 7 take the document-reference from/to pair four times over,
            ' in from-then-to order. The report's parameter positions must keep that order.
            rptDoc.SetParameterValue(0, Me.txtDocRefFrom.Text)
            rptDoc.SetParameterValue(1, Me.txtDocRefTo.Text)
            rptDoc.SetParameterValue(2, Me.txtDocRefFrom.Text)
            rptDoc.SetParameterValue(3, Me.txtDocRefTo.Text)
            rptDoc.SetParameterValue(4, Me.txtDocRefFrom.Text)
            rptDoc.SetParameterValue(5, Me.txtDocRefTo.Text)
            rptDoc.SetParameterValue(6, Me.txtDocRefFrom.Text)
            rptDoc.SetParameterValue(7, Me.txtDocRefTo.Text)
            ' The report's "curr" parameter receives the default currency decimal setting.
            rptDoc.SetParameterValue("curr", Code.Default_Currency_Decimal)
            oRpt.CrystalReportViewer1.ReportSource = rptDoc
            oRpt.Show()

        Catch ex As Exception
            ' Any failure, whether in the query, the file load or the parameter binding, ends in
            ' one message box and no report is shown.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If calcon IsNot Nothing Then calcon.Dispose()
        End Try

    End Sub


    Public Sub SetRow(ByVal DataGridRow As DataGridViewRow)
        ' The target is chosen by comparing window handles with the focused control, so focus must
        ' still be on the box that was double-clicked. Column 0 carries the code. For supplier
        ' boxes, column 1 also fills the matching description box. Any other focused control gets
        ' nothing.
        Dim activectrlhandle As System.IntPtr = Me.ActiveControl.Handle
        If activectrlhandle = Me.txtDocRefFrom.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
        ElseIf activectrlhandle = Me.txtDocRefTo.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
        ElseIf activectrlhandle = Me.txtSupp_CodeFrom.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Me.txtDESCFrom.Text = DataGridRow.Cells(1).Value
        ElseIf activectrlhandle = Me.txtSupp_CodeTo.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Me.txtDESCTo.Text = DataGridRow.Cells(1).Value
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both document-reference boxes. SetRow tells them apart by focus.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim HelpFrm As New FrmHelp
        ' The lookup lists doc_Ref and supp_name from PO_PO_HEADER. A row is applied only when the
        ' dialog returns OK.
        HelpFrm.PosHelp("select distinct doc_Ref,supp_name ", FrmHelp.Tables.PO_PO_HEADER, 1, {"doc_Ref", "supp_name"})
        If HelpFrm.ShowDialog = DialogResult.OK Then
            Me.SetRow(HelpFrm.DataGridRow)
        Else
            HelpFrm.Close()
        End If
    End Sub


    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupp_CodeFrom.DoubleClick
        Dim HelpFrm As New FrmHelp
        ' Supplier code and name from the supplier table feed txtSupp_CodeFrom and its description
        ' box.
        HelpFrm.PosHelp("select distinct code,name ", FrmHelp.Tables.SupplierParty, 1, {"code", "name"})
        If HelpFrm.ShowDialog = DialogResult.OK Then
            Me.SetRow(HelpFrm.DataGridRow)
        Else
            HelpFrm.Close()
        End If
    End Sub

    Private Sub Pop_Purchase_Order_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both dates default to today, so printing without changes lists only today's pro-forma
        ' invoices.
        Me.MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        Me.MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

    End Sub

    Private Sub txtSupp_CodeFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupp_CodeFrom.TextChanged
    End Sub

    Private Sub txtSupp_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupp_CodeTo.DoubleClick
        Dim HelpFrm As New FrmHelp
        ' This is the same supplier lookup as the From box. SetRow sends the result to
        ' txtSupp_CodeTo and txtDESCTo.
        HelpFrm.PosHelp("select distinct code,name ", FrmHelp.Tables.SupplierParty, 1, {"code", "name"})
        If HelpFrm.ShowDialog = DialogResult.OK Then
            Me.SetRow(HelpFrm.DataGridRow)
        Else
            HelpFrm.Close()
        End If
    End Sub

    Private Sub txtSupp_CodeTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupp_CodeTo.TextChanged
    End Sub
End Class
