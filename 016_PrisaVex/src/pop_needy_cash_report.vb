' Builds a Crystal report of expense transactions, in either a needy cash-out layout or an expense
' summary layout, filtered by date range, optional branch, optional document reference and status.
' Get_SQL builds the query text from the form controls. Button1_Click must then add exactly the
' parameters that text refers to, using the same control checks, before filling one DataSet with
' expense rows and company rows. Each expense amount is spelled out in words, then a report is
' chosen by layout option and language and shown in a viewer form.
Imports System.Data.SqlClient

Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class pop_needy_cash_report

    Public Function Get_SQL() As String
        Dim sql As String
        ' Inner joins drop transactions with no matching currency, expense type, source account or
        ' expense account. Branch, cash and bank are left joins, so their names come back null
        ' when absent. arabicnum starts as an empty placeholder column that is filled in code
        ' after loading.
        sql = "SELECT  N'' AS arabicnum, (select name from cust_master where cust_master.code=acc_expenses_trans.reference ) cust_name, acc_expenses_trans.vat_mode,acc_expenses_trans.vat_amt,acc_expenses_trans.amt_without_vat, acc_expenses_master.expense_name, acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_trans.descr, acc_expenses_trans.curr_code,                        acc_expenses_trans.rate, Curr_Master.Name, acc_expenses_trans.amt, acc_expenses_trans.bank_ref, acc_expenses_trans.cheque_ref,                        acc_expenses_trans.cheque_date, acc_expenses_trans.acc_ref AS source_acc_ref, acc_expenses_trans.expense_acc_ref, acc_master.acc_name AS source_name,                        acc_master_1.acc_name AS expense_acc_name, acc_expenses_trans.source_ref, acc_cash_master.cash_name, acc_bank_master.bank_name, acc_expenses_trans.reference,                        sys_branch_master.branch_name, acc_expenses_trans.branch_code FROM         Curr_Master INNER JOIN                       acc_expenses_trans INNER JOIN                       acc_expenses_master ON acc_expenses_trans.expense_code = acc_expenses_master.expense_ref ON Curr_Master.Code = acc_expenses_trans.curr_code INNER JOIN                       acc_master ON acc_expenses_trans.acc_ref = acc_master.acc_ref INNER JOIN                       acc_master AS acc_master_1 ON acc_expenses_trans.expense_acc_ref = acc_master_1.acc_ref LEFT OUTER JOIN                       sys_branch_master ON acc_expenses_trans.branch_code = sys_branch_master.branch_code LEFT OUTER JOIN                       acc_cash_master ON acc_expenses_trans.source_ref = acc_cash_master.cash_ref LEFT OUTER JOIN                       acc_bank_master ON acc_expenses_trans.source_ref = acc_bank_master.bank_ref  "
        sql += " where acc_expenses_trans.doc_date between @fromdate And @todate"
        ' Each optional filter adds a clause only when its control has a value. Button1_Click
        ' repeats these same checks when adding parameters, so the two must change together or the
        ' command refers to an undeclared parameter.
        If Not cmb_branch.SelectedValue = "" Then
            sql += " And acc_expenses_trans.branch_code=@branch_code"
        End If
        If txt_doc_id.Text.Length > 0 Then
            sql += " and acc_expenses_trans.doc_ref=@doc_ref"
        End If
        ' A status of "A" adds no status filter; "P" or "D" keeps only rows with that status
        ' value.
        If Not Get_Status() = "A" Then
            sql += " and acc_expenses_trans.status='" & Get_Status() & "'"
        End If
        Return sql

    End Function
    ''' <summary>
    ''' Maps the three radio buttons to status codes A, P or D, tested in that order.
    ''' </summary>
    Public Function Get_Status() As String
        If RadioButton1.Checked Then
            Return "A"
        ElseIf RadioButton2.Checked Then
            Return "P"
        ElseIf RadioButton3.Checked Then
            Return "D"
        End If

    End Function
    Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim con As SqlConnection
            Dim SqlCommand As SqlCommand
            Dim da As SqlDataAdapter
            Dim ds As DataSet
            con = GetConnection(60)
            SqlCommand = New SqlCommand(Get_SQL, con)
            SqlCommand.CommandType = CommandType.Text
            ' Both dates are passed as strings formatted with GlobalDatedFromat rather than as
            ' date values, so the server converts them for the between comparison.
            SqlCommand.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, GlobalDatedFromat))
            SqlCommand.Parameters.AddWithValue("@todate", Format(dt_to.Value, GlobalDatedFromat))
            If Not cmb_branch.SelectedValue = "" Then
                SqlCommand.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
            End If
            If txt_doc_id.Text.Length > 0 Then
                SqlCommand.Parameters.AddWithValue("@doc_ref", txt_doc_id.Text)
            End If
            da = New SqlDataAdapter
            ds = New DataSet
            da.SelectCommand = SqlCommand
            ' The DataSet table names acc_expense_report and COMPANY_MASTER are what the report's
            ' tables are matched against when it is bound below.
            da.Fill(ds, "acc_expense_report")

            SqlCommand = New SqlCommand("select * from company_master", con)
            SqlCommand.CommandType = CommandType.Text
            da = New SqlDataAdapter(SqlCommand)
            da.Fill(ds, "COMPANY_MASTER")

            For Each drx As DataRow In ds.Tables("acc_expense_report").Rows

                ' A null amount is treated as 0 before conversion, and the resulting text is
                ' written into the placeholder arabicnum column of the same row.
                drx("arabicnum") = NumericToLiteral.Convert(IsNull(drx.Item("amt"), 0), False, "", "")

            Next
            Dim f As New frmReports_Viewer

            Dim rpt As New ReportDocument
            ' rd_doc picks the needy cash-out layout, otherwise the expense summary layout;
            ' default_language_master_id other than 1 picks the _ar file.
            If rd_doc.Checked Then
                If default_language_master_id <> 1 Then

                    Dim Exists As String = mycon.con().Report_Path & "\rpt_needy_cash_out_report_ar.rpt"

                    ' A .rpt file found under Report_Path takes precedence over the compiled
                    ' report class, so a layout can be replaced without rebuilding.
                    If System.IO.File.Exists(Exists) Then
                        rpt.Load(Exists, OpenReportMethod.OpenReportByDefault)
                    Else

                        rpt = New rpt_needy_cash_out_report_ar
                    End If


                Else
                    Dim Exists As String = mycon.con().Report_Path & "\rpt_needy_cash_out_report_en.rpt"
                    If System.IO.File.Exists(Exists) Then
                        rpt.Load(Exists, OpenReportMethod.OpenReportByDefault)
                    Else

                        rpt = New rpt_needy_cash_out_report_ar
                    End If
                End If

            Else
                If default_language_master_id <> 1 Then

                    Dim Exists As String = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_ar.rpt"

                    If System.IO.File.Exists(Exists) Then
                        rpt.Load(Exists, OpenReportMethod.OpenReportByDefault)
                    Else

                        rpt = New rpt_acc_expenses_report_summary_ar
                    End If


                Else
                    Dim Exists As String = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_en.rpt"
                    If System.IO.File.Exists(Exists) Then
                        rpt.Load(Exists, OpenReportMethod.OpenReportByDefault)
                    Else

                        rpt = New rpt_acc_expenses_report_summary_en
                    End If
                End If
            End If

            rpt.SetDataSource(ds)
            ' After the whole DataSet is bound, the company table is bound again explicitly to the
            ' report table of the same name.
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            f.CrystalReportViewer1.ReportSource = rpt

            f.Show()
        Catch ex As Exception
            ' Any failure in the query, report loading or binding shows only the exception
            ' message, and the viewer is not opened.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()

    End Sub

    Private Sub pop_acc_expenses_report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills cmb_branch before any report run, since Get_SQL reads its SelectedValue and treats
        ' an empty value as all branches.
        load_branches(cmb_branch, True)

    End Sub

End Class
