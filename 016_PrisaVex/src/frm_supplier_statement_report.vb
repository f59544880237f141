' Builds a supplier account statement for a chosen account reference and date range, and lets the
' user print it or open the documents behind its lines. Choosing a supplier sets txt_acc_ref, and
' that change, like any change of either date picker, reruns Load_report. Load_report fills the
' grid and the opening, debit, credit and closing totals. Both the grid and the print button share
' the module-level dst_report, which each load replaces. Printing copies that data set, adds the
' company_master rows and hands the copy to a Crystal report, whose layout comes from a file on
' disk when one exists.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO

Public Class frm_supplier_statement_report
    ''' <summary>
    ''' Cached connection behind Connect, used only by the print routine; Load_report opens its own
    ''' connection instead.
    ''' </summary>
    Dim cn_ As SqlConnection



    ''' <summary>
    ''' Hands back the cached connection, replacing it with a fresh GetConnection(60) whenever it is
    ''' Nothing or not open. Every read of the property also clears all SqlClient connection pools.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return (cn_)
        End Get

        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set

    End Property
    ''' <summary>
    ''' Last loaded statement, shared by the grid binding and the print routine; Load_report
    ''' replaces it with a new DataSet on each call.
    ''' </summary>
    Dim dst_report As New DataSet

    ''' <summary>
    ''' Runs load_supplier_statement for the account between the two picker dates and binds the
    ''' first result set to the grid. It takes the opening balance from the second result set and
    ''' derives the other totals from the first.
    ''' </summary>
    Function Load_report(ByVal acc_ref As String) As DataSet
        Dim con_rep As SqlConnection = GetConnection(60)

        Try


            ' Totals are reset first so a failed query leaves zeros rather than the previous
            ' supplier's figures.
            txt_open_balance.Text = 0
            txt_debit.Text = 0
            txt_credit.Text = 0
            txt_close_balance.Text = 0
            Dim cmd_branch As New SqlCommand("load_supplier_statement", con_rep)
            cmd_branch.Parameters.AddWithValue("@acc_ref", acc_ref)
            cmd_branch.Parameters.AddWithValue("@fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd_branch.Parameters.AddWithValue("@todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
            cmd_branch.CommandType = CommandType.StoredProcedure
            dst_report = New DataSet
            Dim da_branch As New SqlDataAdapter(cmd_branch)
            ' The first result set becomes table "supplier_statement"; any further result sets get
            ' names with a numeric suffix, so they are read below only by index.
            da_branch.Fill(dst_report, "supplier_statement")
            da_branch.Dispose()
            cmd_branch.Dispose()

            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "supplier_statement"
            ' These Columns lookups throw if the procedure omits any of the named columns; the
            ' Catch then shows the message.
            DataGridView1.Columns("acc_ref").Visible = False
            DataGridView1.Columns("user_id").Visible = False
            DataGridView1.Columns("tran_id").Visible = False
            DataGridView1.Columns("sub_code").Visible = False
            DataGridView1.Columns("sub_name").Visible = False
            DataGridView1.Columns("amt").DefaultCellStyle.Format = "#," & Currency_Format


            If Not IsNothing(dst_report) Then
                If dst_report.Tables.Count > 0 Then
                    ' Tables(1) is the procedure's second result set and is expected to carry
                    ' open_balance in its first row.
                    If dst_report.Tables(1).Rows.Count > 0 Then
                        txt_open_balance.Text = Format_Currency(IsNull(dst_report.Tables(1).Rows(0).Item("open_balance"), 0))
                    End If

                    If dst_report.Tables(0).Rows.Count > 0 Then
                        ' Debits are the sum of positive amt values and credits the sum of
                        ' negative ones, so the credit total shows as a negative number.
                        txt_debit.Text = Format_Currency(IsNull(dst_report.Tables(0).Compute("sum(amt)", " amt>0"), 0))
                        txt_credit.Text = Format_Currency(IsNull(dst_report.Tables(0).Compute("sum(amt)", " amt<0"), 0))
                    End If

                    ' Parses the formatted texts back to numbers and adds them; for example,
                    ' opening 1000, debits 500 and credits -300 give a closing balance of 1200.
                    txt_close_balance.Text = Format_Currency(CDbl(txt_open_balance.Text) + CDbl(txt_debit.Text) + CDbl(txt_credit.Text))
                End If
            End If
            ' In language 2, each row's doc_name is overwritten with the label from Doc_name. The
            ' grid is already bound, so it shows the new labels. AcceptChanges then leaves the
            ' rows marked unchanged.
            If default_language_master_id = 2 Then
                For Each d_r As DataRow In dst_report.Tables(0).Rows
                    d_r.Item("doc_name") = Doc_name(d_r.Item("from_doc_type"))

                Next
                dst_report.AcceptChanges()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            con_rep.Close()
            con_rep.Dispose()

        End Try

    End Function
    ''' <summary>
    ''' Maps a document-type code to its display name. Language 1 returns the code as given, and
    ''' language 2 returns a fixed Arabic label for the listed codes. Unknown codes and other
    ''' languages also return the code unchanged.
    ''' </summary>
    Function Doc_name(ByVal vl As String) As String
        Try

            Select Case default_language_master_id
                Case 1
                    Return vl
                Case 2
                    Select Case vl
                        Case "IN"
                            Return "فاتورة مبيعات"
                        Case "SR"
                            Return "مرتجع مبيعات"
                        Case "RV"
                            Return "سند قبض"
                        Case "PV"
                            Return "سند دفع"
                        Case "DT"
                            Return "سند توصيل بضاعه"
                        Case "CLRQ"
                            Return "تسوية حساب البنك"
                        Case "PINV"
                            Return "فاتورة مشتريات"
                        Case "GRN"
                            Return "سند استلام بضاعة"
                        Case "Manual"
                            Return "قيد محاسبى يدوي"
                        Case "EXPT"
                            Return "سند مصروف"
                        Case "LT"
                            Return "سند تحويل بضاعة"
                        Case "CN"
                            Return "اشعار دائن"
                        Case "DN"
                            Return "اشعار مدين"
                        Case Else
                        Return vl

                    End Select
                    Return vl
                Case Else
                Return vl
            End Select
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Opens the supplier picker and, on OK, copies the selected row's code, name and acc_ref into
    ''' the header boxes. Setting txt_acc_ref.Text raises its TextChanged event, which reloads the
    ''' statement.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim cust_h As New Supp_List_Help

        cust_h.Backoffice_mode = True
        cust_h.BringToFront()
        If cust_h.ShowDialog = Windows.Forms.DialogResult.OK Then

            txt_credit.Text = 0
            txt_debit.Text = 0
            txt_open_balance.Text = 0
            txt_close_balance.Text = 0
            txt_code.Text = IsNull(cust_h.Selected_Supplier.Cells("code").Value, "")
            txt_name.Text = IsNull(cust_h.Selected_Supplier.Cells("name").Value, "")
            txt_acc_ref.Text = IsNull(cust_h.Selected_Supplier.Cells("acc_ref").Value, "")


        End If

    End Sub

    Private Sub txt_code_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_code.TextChanged

    End Sub

    Private Sub txt_acc_ref_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_acc_ref.TextChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    ''' <summary>
    ''' Opens a payment voucher form and, after it is shown, fills its supplier box with the current
    ''' supplier code.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_payment_voucher.LinkClicked

        Dim pv As New frm_payment_voucher
        pv.Show()
        pv.txt_supplier.Text = txt_code.Text

    End Sub


    Private Sub frm_customer_statement_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The payment voucher link is enabled only when the pages table has a row with any of the
        ' three listed page ids.
        If dst_pages.Tables("pages").Select(" page_id in ('259','406','440')").Length > 0 Then
            lbl_payment_voucher.Enabled = True
        Else
            lbl_payment_voucher.Enabled = False
        End If


        ' Moving the start date back 30 days raises DateTimePicker1.ValueChanged, so the form
        ' loads an initial statement for whatever account reference is current.
        DateTimePicker1.Value = DateAdd(DateInterval.Day, -30, Now)
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    ''' <summary>
    ''' Prints the loaded statement. It works on a copy so that renaming tables and adding
    ''' company_master never touch the data set bound to the grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim ds_dev_rpt As DataSet = dst_report.Copy
        ds_dev_rpt.DataSetName = "supplier_statement"
        ds_dev_rpt.Tables(0).TableName = "supplier_statement"

        Dim cmm_branch As New SqlCommand("Select * from company_master", Connect)
        cmm_branch.CommandType = CommandType.Text
        Dim dap_branch As New SqlDataAdapter(cmm_branch)
        dap_branch.Fill(ds_dev_rpt, "COMPANY_MASTER")


        ' Before the report is built, this recomputes every account's balance as the sum of drAmt
        ' minus crAmt over its acc_trans_master rows. An account with no transactions gets NULL,
        ' since SUM over no rows is NULL.
        cmm_branch = New SqlCommand("update acc_master set balance = (select sum(isnull(drAmt,0) - isnull(crAmt,0)) from acc_trans_master where acc_trans_master.acc_ref=acc_master.acc_ref) ;", Connect)
        cmm_branch.CommandType = CommandType.Text
        cmm_branch.ExecuteNonQuery()


        Dim Report_File_Path As String
        Dim cls_report As New ReportClass


        ' Any language other than 1 uses the _ar layout, and language 1 uses the _en layout.
        If default_language_master_id <> 1 Then


            Report_File_Path = Path.Combine(con.Report_Path, "rpt_acc_supplier_statement_ar.rpt")

            ' A layout file in con.Report_Path takes precedence over the report class compiled
            ' into the program.
            If Not File.Exists(Report_File_Path) Then
                cls_report = New rpt_acc_supplier_statement_ar

            Else
                cls_report.Load(Report_File_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            End If

        Else

            Report_File_Path = Path.Combine(con.Report_Path, "rpt_acc_supplier_statement_en.rpt")

            If Not File.Exists(Report_File_Path) Then
                cls_report = New rpt_acc_supplier_statement_en

            Else
                cls_report.Load(Report_File_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            End If
        End If

        cls_report.SetDataSource(ds_dev_rpt)

        cls_report.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
        cls_report.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
        cls_report.SetParameterValue("curr", Default_Currency_Decimal)
        ' The opening balance goes to the report as the displayed text, formatted as shown in the
        ' box.
        cls_report.SetParameterValue("open", txt_open_balance.Text)


        Dim report_c As New frmReports_Viewer

        report_c.CrystalReportViewer1.ReportSource = cls_report
        report_c.Show()


    End Sub

    ''' <summary>
    ''' Double-clicking a line opens its source, and any exception is swallowed by the empty Catch.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            If Not IsNothing(DataGridView1.CurrentRow) Then

                With DataGridView1.CurrentRow

                    ' A double-click in the tran_ref column opens the journal entry in edit mode
                    ' and skips the document dispatch below.
                    If DataGridView1.Columns("tran_ref").Index = e.ColumnIndex Then
                        Dim DEdit As New frm_double_entery_tran
                        DEdit.ScreenMode = LanriDex.Accounts.Transactions.EnteryMode.Edit

                        DEdit.tran_ref = DataGridView1.CurrentCell.Value
                        DEdit.Show()
                        Exit Sub
                    End If


                    ' Otherwise the action depends on from_doc_type. Each case fills a report form
                    ' with the line's from_doc_ref, and often with tran_date as both ends of the
                    ' date range, then calls that form's print handler directly. Codes not listed
                    ' do nothing.
                    Select Case .Cells("from_doc_type").Value
                        Case "INV"
                            Dim sal As New frmBil_Report

                            sal.txtBillNo.Text = .Cells("from_doc_ref").Value
                            sal.cmb_branch.SelectedValue = Branch_Code
                            ' Paper size is read from the first Posmaster row, defaulting to
                            ' "Roll"; only "A4" selects ComboBox1 index 1, and every other value
                            ' selects index 0.
                            Dim papperSize As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("papper_size"), "Roll")
                            sal.sale_date = .Cells("doc_date").Value

                            If papperSize = "A4" Then
                                sal.ComboBox1.SelectedIndex = 1
                            Else
                                sal.ComboBox1.SelectedIndex = 0
                            End If

                            sal.btnPrint_Click(sender, New System.EventArgs)

                        Case "RV"

                            Dim rv_pop_Form As New pop_receipt_voucher

                            rv_pop_Form.BringToFront()
                            rv_pop_Form.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            rv_pop_Form.txtfromcust.Text = ""


                            rv_pop_Form.btnPrint_Click(sender, New System.EventArgs)

                        Case "Receipt"

                            Dim pos_rv_pop_Form As New pop_pos_receipt_voucher_report
                            pos_rv_pop_Form.rd_details.Checked = True
                            pos_rv_pop_Form.txt_bill_no.Text = .Cells("from_doc_ref").Value
                            ' The search window runs from ten years back to now, so the single
                            ' receipt is found whatever its date.
                            pos_rv_pop_Form.dtfrom.Value = DateAdd(DateInterval.Year, -10, Now)
                            pos_rv_pop_Form.dtto.Value = Now


                            pos_rv_pop_Form.btnPrint_Click(sender, New System.EventArgs)


                        Case "IN"

                            Dim sale_report As New frmSalesInvoice_Report
                            sale_report.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            sale_report.txtDocRefTo.Text = .Cells("from_doc_ref").Value
                            sale_report.MaskedTextBox1.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)
                            sale_report.MaskedTextBox2.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)


                            sale_report.btnPrint_Click(Me, New EventArgs)


                        Case "PINV"

                            Dim PR_report As New Pop_Purchase_iNVOICE_Report
                            PR_report.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            PR_report.txtDocRefTo.Text = .Cells("from_doc_ref").Value
                            PR_report.MaskedTextBox1.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)
                            PR_report.MaskedTextBox2.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)

                            PR_report.btnPrint_Click(Me, New EventArgs)


                        Case "PR"

                            Dim PR_report As New frmPurchaseReturn_Report
                            PR_report.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            PR_report.txtDocRefTo.Text = .Cells("from_doc_ref").Value
                            PR_report.MaskedTextBox1.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)
                            PR_report.MaskedTextBox2.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)


                            PR_report.btnPrint_Click(Me, New EventArgs)
                        Case "PV"

                            Dim pv As New pop_payment_voucher
                            pv.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            ' The date boxes are cleared and rd_pr_document is checked, so the
                            ' voucher is looked up by its reference alone.
                            pv.MaskedTextBox1.Text = ""
                            pv.MaskedTextBox2.Text = ""
                            pv.rd_pr_document.Checked = True
                            pv.btnPrint_Click(Me, New EventArgs)

                        Case "SR"

                            Dim SR_report As New frmSalesReturn_Report
                            SR_report.txtDocRefFrom.Text = .Cells("from_doc_ref").Value
                            SR_report.txtDocRefTo.Text = .Cells("from_doc_ref").Value
                            SR_report.MaskedTextBox1.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)
                            SR_report.MaskedTextBox2.Text = Format(CDate(.Cells("tran_date").Value), GlobalDatedFromat)


                            SR_report.btnPrint_Click(Me, New EventArgs)


                    End Select

                End With
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
