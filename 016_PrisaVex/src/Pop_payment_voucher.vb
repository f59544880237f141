' Builds a payment voucher report from a document reference, a date range and a supplier code
' entered on the form. The print handler sends these values as parameters to a filtered join of
' voucher header and detail rows. It adds the company master table to the same DataSet and binds
' both to a Crystal report in a viewer window. The detailed or summary layout is taken from a .rpt
' file under the configured report path when that file exists, and from a compiled report class
' otherwise. Double-clicking the reference or supplier box opens a lookup dialog that fills it.
Imports System

Imports System.IO
Imports System.Data


Imports System.Data.SqlClient

Imports GALVONIX.Modules.Shared
Imports Microsoft.VisualBasic
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Public Class pop_payment_voucher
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
    Private Sub txtSupp_CodeFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_sup_code.TextChanged

    End Sub
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub frmGoodsReceiptNote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Returns early when the designer hosts the form, so the date defaults are set only at run
        ' time.
        If Me.DesignMode Then Return

        ' With both boxes left at today, the inclusive BETWEEN date filter selects vouchers dated
        ' today.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Dispose()

    End Sub

    Function Get_SQL() As String
        Dim Str As String
        Str = "if @DocRefFrom = '' set @DocRefFrom = null ;if @DocRefTo = '' set @DocRefTo  = null;if @DocDateFrom  = '' set @DocDateFrom  = null;if @DocDateTo  = '' set @DocDateTo  =null;if @suppFrom  = '' set @suppFrom  = null;if @suppTo  = '' set @suppTo  = null;"
        ' Details join their header on doc_ref. The outer joins keep vouchers with no matching
        ' user or payment account, leaving User_Name or acc_name NULL. curr_name is a constant
        ' empty column on every row.
        Str += "SELECT   acc_payment_voucher_header.method_name, acc_payment_voucher_header.pay_mode, acc_payment_voucher_details.doc_amt_due, acc_payment_voucher_details.amount, " & _
               " acc_payment_voucher_details.pay_for_doc_ref, acc_payment_voucher_details.pay_for_doc_type, acc_payment_voucher_header.doc_ref, acc_payment_voucher_header.doc_date,  " & _
               " acc_payment_voucher_header.supp_code, acc_payment_voucher_header.supp_name, acc_payment_voucher_header.payment_method, acc_payment_voucher_header.rate,  " & _
               " acc_payment_voucher_header.amount AS total_amount, acc_payment_voucher_header.ref_no, acc_payment_voucher_header.ref_date, acc_payment_voucher_header.bank_name,  " & _
               " acc_payment_voucher_header.note, acc_payment_voucher_details.rate AS tran_rate, acc_payment_voucher_details.doc_tran_amt, acc_master.acc_name, '' AS curr_name,  " & _
               " UserMast.User_Name" & _
               " FROM            acc_payment_voucher_details INNER JOIN" & _
               " acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref LEFT OUTER JOIN" & _
               " UserMast ON acc_payment_voucher_header.user_id = UserMast.User_Id LEFT OUTER JOIN " & _
               " acc_master ON acc_payment_voucher_header.payment_method = acc_master.acc_ref   " & _
               " "

        ' Each range uses BETWEEN, so both ends are inclusive. The date strings are converted to
        ' datetime on the server, so they must be parseable there.
        Str += " where (acc_payment_voucher_header. DOC_REF between isnull(@DocRefFrom,acc_payment_voucher_header.DOC_REF)    and  isnull(@DocRefTo,acc_payment_voucher_header.DOC_REF))" & _
                  " and  (acc_payment_voucher_header.DOC_DATE   between    isnull(convert(datetime,@DocDateFrom),acc_payment_voucher_header.DOC_DATE)  and  isnull(convert(datetime,@DocDateTo),acc_payment_voucher_header.DOC_DATE))" & _
                  " and  (acc_payment_voucher_header.supp_code  between    isnull(@suppFrom,acc_payment_voucher_header.supp_code)  and  isnull(@suppTo,acc_payment_voucher_header.supp_code))"

        Return Str
    End Function

    Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim DocCon As SqlClient.SqlConnection
            DocCon = GetConnection(60)


            Dim DocCmd As SqlClient.SqlCommand

            DocCmd = New SqlClient.SqlCommand(Get_SQL, DocCon)
            DocCmd.CommandType = CommandType.Text

            ' Both ends of the reference range take txtDocRefFrom's text. A filled box selects
            ' that one reference, and an empty box, nulled by the batch, selects every reference.
            DocCmd.Parameters.AddWithValue("@DocRefFrom", txtDocRefFrom.Text)
            DocCmd.Parameters.AddWithValue("@DocRefTo", txtDocRefFrom.Text)


            ' Text that is not a date is sent as an empty string, which the batch nulls. That
            ' bound is then dropped instead of convert failing.
            If IsDate(MaskedTextBox1.Text) Then
                DocCmd.Parameters.AddWithValue("@DocDateFrom", MaskedTextBox1.Text)
            Else
                DocCmd.Parameters.AddWithValue("@DocDateFrom", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                DocCmd.Parameters.AddWithValue("@DocDateTo", MaskedTextBox2.Text)
            Else
                DocCmd.Parameters.AddWithValue("@DocDateTo", "")
            End If
            ' Both supplier bounds take the same text, so a code selects one supplier and an empty
            ' box selects all.
            DocCmd.Parameters.AddWithValue("@SuppFrom", txt_sup_code.Text)
            DocCmd.Parameters.AddWithValue("@SuppTo", txt_sup_code.Text)


            Dim DocDs As New DataSet
            Dim DocDa As New SqlClient.SqlDataAdapter
            DocDa.SelectCommand = DocCmd
            ' Both result tables are filled into one DataSet on the same connection, so the report
            ' can bind the voucher rows and the company rows together.
            DocDa.Fill(DocDs, "load_payment_voucher")

            DocCmd = New SqlClient.SqlCommand("select * from company_master", DocCon)
            DocCmd.CommandType = CommandType.Text
            DocDa = New SqlClient.SqlDataAdapter(DocCmd)
            DocDa.Fill(DocDs, "COMPANY_MASTER")


            Dim objfrm As New frmReports_Viewer

            Dim ObjRpt As New ReportDocument
            ' The detailed layout is used when rd_pr_document is checked. Language id 1 picks the
            ' English file, and any other id picks the _ar file.
            If rd_pr_document.Checked = True Then
                If Not default_language_master_id = 1 Then
                    Dim reppath As String = mycon.con.Report_Path & "\rpt_payment_voucher_ar.rpt"
                    If File.Exists(reppath) Then
                        ObjRpt.Load(reppath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ObjRpt = New rpt_payment_voucher_ar
                    End If
                Else
                    Dim reppath As String = mycon.con.Report_Path & "\rpt_payment_voucher_en.rpt"
                    If File.Exists(reppath) Then
                        ObjRpt.Load(reppath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ObjRpt = New rpt_payment_voucher_en
                    End If
                End If

                ObjRpt.SetDataSource(DocDs)
                ' After the whole DataSet is bound, the COMPANY_MASTER report table is bound
                ' explicitly to the company rows.
                ObjRpt.Database.Tables("COMPANY_MASTER").SetDataSource(DocDs.Tables("COMPANY_MASTER"))
                ObjRpt.SetParameterValue("curr", Default_Currency_Decimal)

            Else
                ' In the summary branch, both language settings load the same summary file name
                ' and fallback class.
                If Not default_language_master_id = 1 Then
                    Dim reppath As String = mycon.con.Report_Path & "\rpt_payment_voucher_summary_en.rpt"
                    If File.Exists(reppath) Then
                        ObjRpt.Load(reppath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ObjRpt = New rpt_payment_voucher_summary_en
                    End If
                Else
                    Dim reppath As String = mycon.con.Report_Path & "\rpt_payment_voucher_summary_en.rpt"
                    If File.Exists(reppath) Then
                        ObjRpt.Load(reppath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ObjRpt = New rpt_payment_voucher_summary_en
                    End If
                End If

                ObjRpt.SetDataSource(DocDs)
                ObjRpt.Database.Tables("COMPANY_MASTER").SetDataSource(DocDs.Tables("COMPANY_MASTER"))
                ObjRpt.SetParameterValue("curr", Default_Currency_Decimal)
                ' fromdate and todate receive empty strings whatever the date boxes contain.
                ObjRpt.SetParameterValue("fromdate", "")
                ObjRpt.SetParameterValue("todate", "")

            End If




            ' The report goes to a new viewer form shown modelessly, so this form stays open.
            objfrm.CrystalReportViewer1.ReportSource = ObjRpt
            objfrm.Show()


        Catch ex As Exception

            ' A failure while querying, loading or binding shows only the message, and no viewer
            ' appears.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Looks up doc_ref and doc_date from acc_payment_voucher_header, and copies the chosen doc_ref
    ''' into the box on OK.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim FrmHelp As New FrmHelp
        FrmHelp.PosHelp("select doc_ref,doc_date ", FrmHelp.Tables.acc_payment_voucher_header, 0, New String() {"doc_ref", "doc_date"})

        If FrmHelp.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDocRefFrom.Text = CType(FrmHelp.DataGridRow.Cells("doc_ref").Value, String)
        End If
    End Sub

    ''' <summary>
    ''' Opens the supplier lookup in back-office mode and copies the code and name cells of its
    ''' current row on OK. Only SqlException is caught here.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txt_sup_code.DoubleClick
        Try
            Dim helper As New Supp_List_Help
            helper.Backoffice_mode = True
            helper.BringToFront()

            If helper.ShowDialog = DialogResult.OK Then
                txt_sup_code.Text = helper.DataGridView1.CurrentRow.Cells("code").Value
                txt_sup_name.Text = helper.DataGridView1.CurrentRow.Cells("name").Value
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
