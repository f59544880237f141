' Builds a filtered query over purchase invoice lines, runs it with a second query for company
' details, and binds both tables to a Crystal Reports document that is either shown in a viewer
' form or sent silently to a printer. The form's boxes supply the document reference range, the
' date range and a supplier code. Get_SQL produces the query text and btnPrint_Click adds the
' matching named parameters, so the two must agree on parameter names. Double-clicking a box opens
' a help dialog that fills it, and AutoPrint, set before printing, chooses between showing and
' printing.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class Pop_Purchase_iNVOICE_Report

     ''' <summary>
     ''' When True, btnPrint_Click prints straight to a printer named in the POS settings and never
     ''' shows the viewer. The default False opens the viewer.
     ''' </summary>
     Public Property AutoPrint As Boolean = False
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Public Function Get_SQL() As String
        ' The prefix turns empty strings into NULL so that isnull(param, column) below can fall
        ' back to the row's own value. For example, @docf = '' becomes NULL, so the lower bound
        ' becomes the row's DOC_REF and sets no limit.
        Dim Sql As String = "if @docf = '' set @docf = null ;if @doct = '' set @doct  = null;if @datef  = '' set @datef  = null;if @datet  = '' set @datet  =null;if @supf  = '' set @supf  = null;"

        ' Inner joins to the item master, currency and supplier view drop any line whose code has
        ' no match there. The payment account join is left outer, so a missing account only leaves
        ' payment_acc_name null. CATALOGE_NO is always an empty constant.
        Sql += "SELECT  PO_PO_HEADER.vat_amt, PO_PO_HEADER.BASE_AMT, PO_PO_DETAIL.ITEM_PRICE, PO_PO_DETAIL.vat_amt AS tran_vat, PO_PO_HEADER.status, PO_PO_HEADER.MOBILE, PO_PO_DETAIL.ITEM_CODE, " & _
                " PO_PO_DETAIL.ITEM_QTY, PO_PO_DETAIL.ITEM_UNIT, PO_PO_DETAIL.ITEM_FACTOR, PO_PO_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PO_DETAIL.FOR_TOT_AMT, PO_PO_DETAIL.ITEM_PRICE_FOR,  " & _
                " PO_PO_HEADER.DOC_REF, PO_PO_HEADER.DOC_DATE, PO_PO_HEADER.SUPP_CODE, PO_PO_HEADER.TEL, PO_PO_HEADER.SUPP_Date, PO_PO_HEADER.DUEDATE, PO_PO_HEADER.TRAN_AMT,  " & _
                " PO_PO_HEADER.locn_code, PO_PO_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PO_HEADER.SUPP_NAME, PO_PO_HEADER.Fax, '' as CATALOGE_NO, PO_PO_HEADER.SUPP_ref, " & _
                " PO_PO_HEADER.DOC_TYPE, PO_PO_DETAIL.ITEM_DESCR AS descr, PO_PO_HEADER.CURR, Curr_Master.Name, PO_PO_HEADER.RATE, Curr_Master.curr_digit, PO_PO_HEADER.Loc_curr,  " & _
                " PO_PO_DETAIL.barcode, PO_PO_DETAIL.comment, PO_PO_HEADER.payment_acc_ref, acc_master.acc_name AS payment_acc_name, vw_supplier_party.Tel AS supp_tel,   " & _
                " vw_supplier_party.Mobile AS supp_mobile, vw_supplier_party.vat_ref AS supp_vat_ref, vw_supplier_party.acc_ref AS supp_acc_ref " & _
                " FROM            PO_PO_DETAIL AS PO_PO_DETAIL INNER JOIN  " & _
                " PO_PO_HEADER AS PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF INNER JOIN  " & _
                " SC_MAST AS SC_MAST ON PO_PO_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " & _
                " Curr_Master ON PO_PO_HEADER.CURR = Curr_Master.Code INNER JOIN " & _
                " dbo.vw_supplier_party ON PO_PO_HEADER.SUPP_CODE = vw_supplier_party.Code LEFT OUTER JOIN  " & _
                " acc_master ON PO_PO_HEADER.payment_acc_ref = acc_master.acc_ref  " & _
                " "
        ' Only PINV documents are kept. The reference range is compared as text, so bounds follow
        ' string order; for example, 'PI10' sorts before 'PI9'.
        Sql += " where (PO_PO_HEADER.doc_type='PINV') and (PO_PO_HEADER. DOC_REF between isnull(@docf,PO_PO_HEADER.DOC_REF)  " & _
                      "  and  isnull(@doct,PO_PO_HEADER.DOC_REF))"



        ' btnPrint_Click passes plain dates, so a DOC_DATE on the last day matches the upper bound
        ' only when its time part is midnight.
        Sql += " and  (PO_PO_HEADER.DOC_DATE   between    isnull(convert(datetime,@datef),PO_PO_HEADER.DOC_DATE)  and  isnull(convert(datetime,@datet),PO_PO_HEADER.DOC_DATE))"
        ' Both bounds use @supf, so a given supplier code selects exactly that one supplier.
        Sql += " and  (PO_PO_HEADER.supp_code  between    isnull(@supf,PO_PO_HEADER.supp_code)  and  isnull(@supf,PO_PO_HEADER.supp_code))"
        ' The text from Usr_document_status1.Value() is placed directly after IN as raw SQL, so
        ' the query only parses when that text is a list in parentheses.
        Sql += " and  (PO_PO_HEADER.status in " & Usr_document_status1.Value() & ")"
        ' Ordering by trn fixes the order in which detail lines reach the report.
        Sql += " order by PO_PO_DETAIL.trn"
        Return Sql
    End Function
    ''' <summary>
    ''' Because this is Public it can be called with another sender. In that case the date boxes are
    ''' blanked first, and the date filter is dropped. The order of steps is: build the query, fill
    ''' two tables into one DataSet, load the layout, bind the tables, set the parameters, then show
    ''' or print.
    ''' </summary>
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Using MyConnection As SqlConnection = Code.GetConnection(60)
            ' When no connection is returned, the method exits without any message.
            If MyConnection Is Nothing Then
                Return
            End If

            Try
                ' Clear dates if not initiated by btnPrint
                If sender IsNot Me.btnPrint Then
                    ' Empty text fails Date.TryParse below, so @datef and @datet become NULL and
                    ' every date passes.
                    MaskedTextBox1.Text = ""
                    MaskedTextBox2.Text = ""
                End If
                Dim Sql As String = Get_SQL()
                Dim Ds As New DataSet

                ' ===== MAIN DATA ADAPTER =====
                Using MyCommand As SqlCommand = New SqlCommand(Sql, MyConnection)
                    MyCommand.CommandType = CommandType.Text
                    ' A timeout of 0 lets the query run without a time limit.
                    MyCommand.CommandTimeout = 0
                    MyCommand.Parameters.Clear()

                    ' @datef (Date - allow NULL)
                    Dim fromDate As Date
                    ' Any text that Date.TryParse rejects becomes NULL and disables that bound
                    ' instead of raising an error.
                    If Date.TryParse(MaskedTextBox1.Text, fromDate) Then
                        MyCommand.Parameters.Add("@datef", SqlDbType.Date).Value = fromDate.Date
                    Else
                        MyCommand.Parameters.Add("@datef", SqlDbType.Date).Value = DBNull.Value
                    End If

                    ' @datet (Date - allow NULL)
                    Dim toDate As Date
                    If Date.TryParse(MaskedTextBox2.Text, toDate) Then
                        MyCommand.Parameters.Add("@datet", SqlDbType.Date).Value = toDate.Date
                    Else
                        MyCommand.Parameters.Add("@datet", SqlDbType.Date).Value = DBNull.Value
                    End If

                    ' @docf, @doct, @supf (varchar)
                    MyCommand.Parameters.Add("@docf", SqlDbType.VarChar).Value = txtDocRefFrom.Text.Trim()
                    ' Trimming turns a whitespace-only box into '', which the SQL prefix then
                    ' changes to NULL.
                    MyCommand.Parameters.Add("@doct", SqlDbType.VarChar).Value = txtDocRefTo.Text.Trim()
                    MyCommand.Parameters.Add("@supf", SqlDbType.VarChar).Value = txt_sup_code.Text.Trim()
                    MyCommand.Parameters.Add("@type", SqlDbType.Int).Value = 0

                    Using MyAdapter As SqlDataAdapter = New SqlDataAdapter(MyCommand)
                        ' This table name must match the one the report binding below looks up.
                        MyAdapter.Fill(Ds, "vw_GoodsReceiptNote_Report")
                    End Using
                End Using


                ' ===== COMPANY MASTER DATA ADAPTER =====
                Using MyCommandCompany As SqlCommand = New SqlCommand("SELECT * FROM company_master", MyConnection)
                    MyCommandCompany.CommandTimeout = 0

                    Using MyAdapterCompany As SqlDataAdapter = New SqlDataAdapter(MyCommandCompany)
                        ' Every row of company_master is passed to the report.
                        MyAdapterCompany.Fill(Ds, "COMPANY_MASTER")
                    End Using
                End Using

                ' Create and configure report
                Dim myreport As New ReportDocument

                Dim reportPath As String
                ' Any language id other than 1 selects the _ar layout. A .rpt file found in
                ' Report_Path takes precedence over the compiled report class, and the file is
                ' opened as a temporary copy.
                If Not Code.default_language_master_id = 1 Then
                    reportPath = mycon.con().Report_Path + "\purchase_invoice_Report_ar.rpt"

                    If IO.File.Exists(reportPath) Then
                        myreport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        ' This fallback replaces the empty ReportDocument created above with the
                        ' compiled layout.
                        myreport = New purchase_invoice_Report_ar()
                    End If
                Else
                    reportPath = mycon.con().Report_Path + "\purchase_invoice_Report_en.rpt"

                    If IO.File.Exists(reportPath) Then
                        myreport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        myreport = New purchase_invoice_Report_en()
                    End If
                End If




                ' Each name must exist in the loaded layout, otherwise the lookup throws and the
                ' outer catch reports it.
                myreport.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(Ds.Tables("vw_GoodsReceiptNote_Report"))

                myreport.Database.Tables("COMPANY_MASTER").SetDataSource(Ds.Tables("COMPANY_MASTER"))
                ' Parameters 0 to 7 are set by position, alternating the untrimmed from and to
                ' reference text. The layout needs at least these eight positions plus curr.
                myreport.SetParameterValue(0, txtDocRefFrom.Text)
                myreport.SetParameterValue(1, txtDocRefTo.Text)
                myreport.SetParameterValue(2, txtDocRefFrom.Text)
                myreport.SetParameterValue(3, txtDocRefTo.Text)
                myreport.SetParameterValue(4, txtDocRefFrom.Text)
                myreport.SetParameterValue(5, txtDocRefTo.Text)
                myreport.SetParameterValue(6, txtDocRefFrom.Text)
                myreport.SetParameterValue(7, txtDocRefTo.Text)
                myreport.SetParameterValue("curr", Code.Default_Currency_Decimal)

                Dim frm As New frmReports_Viewer
                frm.CrystalReportViewer1.ReportSource = myreport
                ' In print mode the viewer form is created but never shown, and it is disposed
                ' together with the report after printing.
                If Me.AutoPrint Then


                    Dim pda_printer_name As String
                    ' Index 2 chooses the thermal printer name and any other index the A4 name.
                    ' Both come from the first Posmaster row, so that table needs at least one
                    ' row, and a null value gives an empty name.
                    If ComboBox1.SelectedIndex = 2 Then
                        ' Thermal
                        pda_printer_name = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "").ToString()
                    Else
                        ' A4
                        pda_printer_name = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "").ToString()
                    End If
                    ' === SILENT PRINT HERE ===
                    Dim printerSettings As New System.Drawing.Printing.PrinterSettings()
                    printerSettings.PrinterName = pda_printer_name
                    printerSettings.Copies = 1

                    Dim pageSettings As New System.Drawing.Printing.PageSettings(printerSettings)
                    Try
                        myreport.PrintToPrinter(printerSettings, pageSettings, False)
                    Finally
                        ' Finally releases the form and the report even when printing throws. The
                        ' exception still reaches the outer catch.
                        frm.Dispose()
                        myreport.Close()
                        myreport.Dispose()
                    End Try


                Else
                    ' In viewer mode the report stays open as the viewer's source.
                    frm.Show()
                End If


            Catch ex As Exception
                ' Any failure in the query, the loading or the printing ends here with a single
                ' message. The Using block still disposes the connection.
                Code.MsgBox("Print failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Receives the row picked in a help dialog. The focused control, compared by window handle,
    ''' decides which box gets column 0; for the supplier code, column 1 also goes to txt_sup_name.
    ''' A control that is not listed gets nothing.
    ''' </summary>
    Public Sub SetRow(ByVal DataGridRow As DataGridViewRow)
        Select Case Me.ActiveControl.Handle
            Case txtDocRefFrom.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Case txtDocRefTo.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Case txt_sup_code.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
                txt_sup_name.Text = DataGridRow.Cells(1).Value
            Case txt_sup_code.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
                txt_sup_name.Text = DataGridRow.Cells(1).Value
        End Select
    End Sub

    ''' <summary>
    ''' Shared by both reference boxes. It relies on the double-clicked box being the active control
    ''' so that SetRow writes into it. The help lists distinct doc_Ref and supp_name from
    ''' PO_PO_HEADER.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim frm As New FrmHelp
        frm.PosHelp("select distinct doc_Ref,supp_name ", FrmHelp.Tables.PO_PO_HEADER, 1, New String() {"doc_Ref", "supp_name"})
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            SetRow(frm.DataGridRow)
        Else
            frm.Close()
        End If
    End Sub

 

    ''' <summary>
    ''' Fills the supplier code and name directly from the dialog's current row, without SetRow.
    ''' Only SqlException is caught here.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txt_sup_code.DoubleClick
        Try
            Dim frm As New Supp_List_Help
            frm.Backoffice_mode = True
            frm.BringToFront()
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_sup_code.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
                txt_sup_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value
            End If


        Catch e1 As SqlException
            Code.MsgBox(e1.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Both dates start at today, so a print started from btnPrint without edits covers only
    ''' today's invoices.
    ''' </summary>
    Private Sub Pop_Purchase_Order_Report_Load(sender As Object, e As EventArgs) Handles Me.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)


    End Sub

    Private Sub txtSupp_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txt_sup_code.TextChanged

    End Sub
End Class
