''' <summary>
''' Produces a purchase order report filtered by document reference, date and supplier ranges and by
''' a chosen status set, then shows it in a Crystal Reports viewer. The print handler builds its
''' query from Get_SQL and binds the text boxes as parameters. It fills a DataSet with order lines
''' and company rows, loads the English or Arabic layout and binds both tables to it.
''' Double-clicking a range box opens an FrmHelp lookup, and SetRow writes the picked row into
''' whichever box still has focus. Any blank filter matches every row.
''' </summary>
Public Class Pop_Purchase_Order_Report

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Public Function Get_SQL() As String

        ' Blank inputs become NULL so the ISNULL fallbacks in the WHERE clause compare a column
        ' with itself. For example, @docf = '' and @doct = 'PO100' gives DOC_REF BETWEEN DOC_REF
        ' AND 'PO100', which keeps every reference up to PO100.
        Dim sql As String = "if @docf = '' set @docf = null ;" & _
        "if @doct = '' set @doct  = null;" & _
        "if @datef  = '' set @datef  = null;" & _
        "if @datet  = '' set @datet  =null;" & _
        "if @supf  = '' set @supf  = null;" & _
        "if @supt  = '' set @supt  = null;"
        ' The inner joins drop lines whose item code is missing from SC_MAST and orders whose
        ' currency is missing from Curr_Master. The left join to sc_doc_terms keeps orders with no
        ' terms row, leaving the condition columns NULL. CATALOGE_NO is always an empty string.
        sql = sql & " SELECT     ISNULL(PO_PO_DETAIL.Order_Qty, 0) AS order_qty, ISNULL(PO_PO_DETAIL.received_qty, 0) AS received_qty, ISNULL(PO_PO_DETAIL.reserved, 0) AS reserved, PO_PO_HEADER.BASE_AMT,  " & _
                      " PO_PO_DETAIL.ITEM_PRICE, PO_PO_DETAIL.vat_amt AS tran_vat, PO_PO_HEADER.status, PO_PO_HEADER.MOBILE, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_QTY, " & _
                      " PO_PO_DETAIL.ITEM_UNIT, PO_PO_DETAIL.ITEM_FACTOR, PO_PO_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PO_DETAIL.FOR_TOT_AMT, PO_PO_DETAIL.ITEM_PRICE_FOR, " & _
                      " PO_PO_HEADER.DOC_REF, PO_PO_HEADER.DOC_DATE, PO_PO_HEADER.SUPP_CODE, PO_PO_HEADER.TEL, PO_PO_HEADER.SUPP_Date, PO_PO_HEADER.DUEDATE, " & _
                      " PO_PO_HEADER.TRAN_AMT, PO_PO_HEADER.locn_code, PO_PO_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PO_HEADER.SUPP_NAME, PO_PO_HEADER.Fax, '' as CATALOGE_NO, " & _
                      " PO_PO_HEADER.SUPP_ref, PO_PO_HEADER.DOC_TYPE, PO_PO_DETAIL.ITEM_DESCR AS descr, PO_PO_HEADER.CURR, Curr_Master.Name, PO_PO_HEADER.RATE, " & _
                      " Curr_Master.curr_digit, PO_PO_HEADER.Loc_curr, PO_PO_DETAIL.barcode, PO_PO_DETAIL.comment, PO_PO_HEADER.ANAL1, PO_PO_HEADER.deliver_method, PO_PO_HEADER.freight_by, " & _
                      " PO_PO_HEADER.freight_detail, sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details FROM         PO_PO_DETAIL AS PO_PO_DETAIL INNER JOIN " & _
                      " PO_PO_HEADER AS PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF INNER JOIN " & _
                      " SC_MAST AS SC_MAST ON PO_PO_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " & _
                      " Curr_Master ON PO_PO_HEADER.CURR = Curr_Master.Code LEFT OUTER JOIN " & _
                      " sc_doc_terms ON PO_PO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND PO_PO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
                      " PO_PO_HEADER.branch_code = sc_doc_terms.branch_code   "

        ' Only headers of type 'PO' are reported, whatever the other filters are.
        sql = sql & " where (PO_PO_HEADER.doc_type='PO') and (PO_PO_HEADER. DOC_REF between isnull(@docf,PO_PO_HEADER.DOC_REF)    and  isnull(@doct,PO_PO_HEADER.DOC_REF))"
        ' The date bounds arrive as text and SQL Server converts them. The masked-box format must
        ' therefore be one the server can parse.
        sql = sql & " and  (PO_PO_HEADER.DOC_DATE   between    isnull(convert(datetime,@datef),PO_PO_HEADER.DOC_DATE)  and  isnull(convert(datetime,@datet),PO_PO_HEADER.DOC_DATE))"
        sql = sql & " and  (PO_PO_HEADER.supp_code  between    isnull(@supf,PO_PO_HEADER.supp_code)  and  isnull(@supt,PO_PO_HEADER.supp_code))"
        ' A NULL status counts as 'O'. The control's value is pasted in directly, so it must
        ' already be a valid IN list, such as a parenthesized list of quoted codes.
        sql = sql & " and  (isnull(PO_PO_HEADER.status,'O') in " & Usr_document_status1.Value() & ")"
        Return sql

    End Function

    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim con As SqlClient.SqlConnection = Nothing


        Try

            con = GetConnection(60)

            ' When another control triggers this handler, the date boxes are cleared. The IsDate
            ' checks below then send '' and the date filter is turned off.
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            Dim sql As String = Get_SQL()


            Dim cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text

            ' Text that is not a valid date is sent as '', which Get_SQL turns into NULL. A
            ' half-filled mask therefore removes that bound instead of raising an error.
            If IsDate(MaskedTextBox1.Text) Then cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text) Else cmd.Parameters.AddWithValue("@datef", "")
            If IsDate(MaskedTextBox2.Text) Then cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text) Else cmd.Parameters.AddWithValue("@datet", "")

            cmd.Parameters.AddWithValue("@docf", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@doct", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@supf", txtSupp_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@supt", txtSupp_CodeTo.Text)

            cmd.Parameters.AddWithValue("@type", 0)

            Dim adp As New SqlClient.SqlDataAdapter
            adp.SelectCommand = cmd
            Dim ds As New DataSet
            ' The table name given here must match the report table bound further down, or
            ' SetDataSource finds nothing to bind.
            adp.Fill(ds, "vw_GoodsReceiptNote_Report")

            cmd = New SqlClient.SqlCommand("select * from company_master", con)
            cmd.CommandType = CommandType.Text
            adp = New SqlClient.SqlDataAdapter(cmd)
            adp.Fill(ds, "COMPANY_MASTER")

            ' All data is now in the DataSet, so the connection is closed before the report is
            ' built. ClearAllPools empties every SqlClient connection pool in the process, not
            ' only the pool this connection came from.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            Dim x As New frmReports_Viewer
            Dim dd As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim rptfilepath As String
            ' Language id 1 picks the English layout and any other id picks the Arabic one. A .rpt
            ' file in the configured report folder is preferred. The built-in report class is used
            ' only when that file is absent. OpenReportByTempCopy works from a temporary copy of
            ' the file.
            If default_language_master_id <> 1 Then
                rptfilepath = mycon.con().Report_Path & "\purchase_order_Report_ar.rpt"
                If Not System.IO.File.Exists(rptfilepath) Then
                    dd = New purchase_order_Report_ar
                Else
                    dd.Load(rptfilepath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else

                rptfilepath = mycon.con().Report_Path & "\purchase_order_Report_en.rpt"
                If Not System.IO.File.Exists(rptfilepath) Then
                    dd = New purchase_order_Report_en
                Else
                    dd.Load(rptfilepath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)

                End If
            End If


            ' Both DataSet tables are bound by name, so their names must equal the table names
            ' inside the layout.
            dd.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            dd.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
            ' Report parameters 0 to 7 are set by position and each pair gets the
            ' document-reference from/to text. The layout's parameter order must match these
            ' indexes.
            dd.SetParameterValue(0, txtDocRefFrom.Text)
            dd.SetParameterValue(1, txtDocRefTo.Text)
            dd.SetParameterValue(2, txtDocRefFrom.Text)
            dd.SetParameterValue(3, txtDocRefTo.Text)
            dd.SetParameterValue(4, txtDocRefFrom.Text)
            dd.SetParameterValue(5, txtDocRefTo.Text)

            dd.SetParameterValue(6, txtDocRefFrom.Text)
            dd.SetParameterValue(7, txtDocRefTo.Text)

            dd.SetParameterValue("curr", Default_Currency_Decimal)
            x.CrystalReportViewer1.ReportSource = dd
            x.Show()

        Catch ex As Exception
            ' Any failure in querying or loading the layout is shown as a message box, and no
            ' viewer opens.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' This also disposes the connection when an exception skipped the earlier close.
            If con IsNot Nothing Then con.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The target box is found by comparing the focused control's handle with each lookup box, so
    ''' focus must still be on the box that was double-clicked. Cell 0 holds the code or reference.
    ''' For supplier boxes, cell 1 also fills the matching name box. If none of the four boxes is
    ''' focused, nothing changes.
    ''' </summary>
    Public Sub SetRow(ByVal DataGridRow As System.Windows.Forms.DataGridViewRow)
        Dim sender As IntPtr = Me.ActiveControl.Handle

        If sender = txtDocRefFrom.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
        ElseIf sender = txtDocRefTo.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
        ElseIf sender = txtSupp_CodeFrom.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            txtDESCFrom.Text = DataGridRow.Cells(1).Value
        ElseIf sender = txtSupp_CodeTo.Handle Then
            Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            txtDESCTo.Text = DataGridRow.Cells(1).Value
        End If
    End Sub
    ''' <summary>
    ''' One handler serves both reference boxes, and the lookup lists distinct document references
    ''' with their supplier names.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefTo.DoubleClick, txtDocRefFrom.DoubleClick

        Dim forma As New FrmHelp

        forma.PosHelp("select distinct doc_Ref,supp_name ", FrmHelp.Tables.PO_PO_HEADER, 1, New String() {"doc_Ref", "supp_name"})
        If forma.ShowDialog() = DialogResult.OK Then
            SetRow(forma.DataGridRow)
        Else
            forma.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the lower supplier bound and its name through SetRow.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupp_CodeFrom.DoubleClick

        Dim forma As New FrmHelp

        forma.PosHelp("select distinct code,name ", FrmHelp.Tables.SupplierParty, 1, New String() {"code", "name"})
        If forma.ShowDialog() = DialogResult.OK Then
            SetRow(forma.DataGridRow)
        Else
            forma.Close()
        End If

    End Sub

    ''' <summary>
    ''' Both dates start at today, so by default only today's orders are reported until the user
    ''' edits them.
    ''' </summary>
    Private Sub Pop_Purchase_Order_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)


    End Sub

    Private Sub txtSupp_CodeFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSupp_CodeFrom.TextChanged

    End Sub

    ''' <summary>
    ''' Same lookup as the lower bound, but it fills the upper supplier code and name.
    ''' </summary>
    Private Sub txtSupp_CodeTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSupp_CodeTo.DoubleClick

        Dim forma As New FrmHelp

        forma.PosHelp("select distinct code,name ", FrmHelp.Tables.SupplierParty, 1, New String() {"code", "name"})
        If forma.ShowDialog() = DialogResult.OK Then
            SetRow(forma.DataGridRow)
        Else
            forma.Close()
        End If


    End Sub

    Private Sub txtSupp_CodeTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSupp_CodeTo.TextChanged

    End Sub
End Class
