' Builds a filtered expense transactions report and shows it in a Crystal Reports viewer. On load,
' the form fills the expense combo from the expense master, adding an "All" entry, and loads the
' branch list. Button1 runs LoadReport, which opens a connection, fills a DataSet through
' BuildExpenseDataSet, and picks a report through CreateExpenseReportDocument. BuildExpenseDataSet
' runs the query text from Get_SQL, whose WHERE clause depends on the branch, document id, status
' radio buttons and expense selection, so these controls are read when the button is pressed.
Imports System.Data.SqlClient

Public Class pop_acc_expenses_report
    ''' <summary>
    ''' Fills cmb_expesnes_list with one row per expense master record, read into a three-column
    ''' string table. A "0" row named "All" goes first. If no connection is available, the combo is
    ''' left unbound.
    ''' </summary>
    Private Sub Load_Expesnes()
        Dim fn As String = "Load_Expesnes"

        Try
            Dim dt As New DataTable
            dt.Columns.Add("expense_ref", GetType(System.String))
            dt.Columns.Add("acc_ref", GetType(System.String))
            dt.Columns.Add("expense_name", GetType(System.String))

            ' Rows are copied into a standalone DataTable, so the combo stays bound after the
            ' reader and connection are disposed.
            Using cn = Code.GetConnection(60)
                If cn Is Nothing Then Exit Sub
                Using da As New SqlCommand("SELECT expense_ref, acc_ref, expense_name FROM acc_expenses_master;", cn)
                    da.CommandType = CommandType.Text
                    da.CommandTimeout = 120
                    Using dr = da.ExecuteReader(CommandBehavior.SequentialAccess)

                        Dim row As DataRow

                        Do While dr.Read
                            row = dt.NewRow
                            row("expense_ref") = dr(0).ToString
                            row("acc_ref") = dr(1).ToString
                            row("expense_name") = dr(2).ToString
                            dt.Rows.Add(row)
                        Loop
                    End Using
                End Using
            End Using
            ' The "All" row has acc_ref "0". Get_SQL treats a selected value of "0" as no expense
            ' filter.
            Dim r = dt.NewRow
            r("expense_ref") = "0"
            r("acc_ref") = "0"
            r("expense_name") = "All"
            dt.Rows.InsertAt(r, 0)
            cmb_expesnes_list.DisplayMember = "expense_name"
            ' The value member is acc_ref, not expense_ref. Get_SQL compares the selected value
            ' with acc_expenses_trans.expense_acc_ref.
            cmb_expesnes_list.ValueMember = "acc_ref"
            cmb_expesnes_list.DataSource = dt
        Catch ex As Exception
            Code.MsgBox("Load_Expesnes failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Assembles the report query. It starts from the join and appends one AND clause for each
    ''' active filter. Every parameter name used here is given a value in BuildExpenseDataSet, which
    ''' adds all five parameters whether or not a clause uses them.
    ''' </summary>
    Public Function Get_SQL() As String
        ' Currency, expense master and both acc_master joins are inner joins, so a transaction
        ' without a matching row in any of them is left out. Branch, cash and bank are outer
        ' joins. The same source_ref is matched against both cash and bank masters.
        Get_SQL = "SELECT   (select name from cust_master where cust_master.code=acc_expenses_trans.reference ) cust_name, acc_expenses_trans.vat_mode,acc_expenses_trans.vat_amt,acc_expenses_trans.amt_without_vat, acc_expenses_master.expense_name, acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_trans.descr, acc_expenses_trans.curr_code," &
"                        acc_expenses_trans.rate, Curr_Master.Name, acc_expenses_trans.amt, acc_expenses_trans.bank_ref, acc_expenses_trans.cheque_ref," &
"                        acc_expenses_trans.cheque_date, acc_expenses_trans.acc_ref AS source_acc_ref, acc_expenses_trans.expense_acc_ref, acc_master.acc_name AS source_name," &
"                        acc_master_1.acc_name AS expense_acc_name, acc_expenses_trans.source_ref, acc_cash_master.cash_name, acc_bank_master.bank_name, acc_expenses_trans.reference," &
"                        sys_branch_master.branch_name, acc_expenses_trans.branch_code" &
" FROM         Curr_Master INNER JOIN" &
"                       acc_expenses_trans INNER JOIN" &
"                       acc_expenses_master ON acc_expenses_trans.expense_code = acc_expenses_master.expense_ref ON Curr_Master.Code = acc_expenses_trans.curr_code INNER JOIN" &
"                       acc_master ON acc_expenses_trans.acc_ref = acc_master.acc_ref INNER JOIN" &
"                       acc_master AS acc_master_1 ON acc_expenses_trans.expense_acc_ref = acc_master_1.acc_ref LEFT OUTER JOIN" &
"                       sys_branch_master ON acc_expenses_trans.branch_code = sys_branch_master.branch_code LEFT OUTER JOIN" &
"                       acc_cash_master ON acc_expenses_trans.source_ref = acc_cash_master.cash_ref LEFT OUTER JOIN" &
"                       acc_bank_master ON acc_expenses_trans.source_ref = acc_bank_master.bank_ref  "

        ' The date range is always applied. @fromdate and @todate are bound as formatted strings.
        Get_SQL &= " where acc_expenses_trans.doc_date between @fromdate And @todate"
        If cmb_branch.SelectedValue <> "" Then
            Get_SQL &= " And acc_expenses_trans.branch_code=@branch_code"
        End If

        If txt_doc_id.Text.Length > 0 Then
            Get_SQL &= " and acc_expenses_trans.doc_ref=@doc_ref"
        End If
        ' Status is the only value spliced into the text rather than bound. It comes from
        ' Get_Status. "A" adds no clause, so "A" returns every status.
        If Get_Status() <> "A" Then
            Get_SQL &= " and acc_expenses_trans.status='" & Get_Status() & "'"
        End If
        ' The expense filter is skipped when the selection is Nothing or "0", the "All" row.
        If mycon.IsNull(cmb_expesnes_list.SelectedValue, "0") <> "0" Then
            Get_SQL &= " and acc_expenses_trans.expense_acc_ref=@expense_acc_ref"
        End If

    End Function
    ''' <summary>
    ''' Maps the checked radio button to a one-letter status code. If none of the three buttons is
    ''' checked, it returns an empty string.
    ''' </summary>
    Public Function Get_Status() As String
        Try

            If RadioButton1.Checked Then
                Return "A"
            ElseIf rd_post.Checked Then
                Return "P"
            ElseIf rd_delete.Checked Then
                Return "D"
            End If

            Return String.Empty
        Catch ex As Exception
            Code.MsgBox("Get_Status failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Shows the report. On success, the report document and viewer form stay alive for the user.
    ''' On any failure, both are disposed and the error is shown here, so callers do not see it.
    ''' </summary>
    Public Sub LoadReport()
        Dim fn As String = "pop_acc_expenses_report.LoadReport"

        Dim ds As DataSet = Nothing
        Dim reportview As frmReports_Viewer = Nothing
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = Nothing

        Try
            Using cn = Code.GetConnection(60)
                If cn Is Nothing Then Exit Sub

                ' The DataSet is built before the report is chosen, so a query failure never
                ' creates report objects.
                ds = BuildExpenseDataSet(cn)
                rpt = CreateExpenseReportDocument()

                rpt.SetDataSource(ds)
                ' COMPANY_MASTER is bound separately by name, in addition to the whole-DataSet
                ' binding. The report therefore needs a table with that name.
                rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
                ' The "curr" parameter receives Code.Default_Currency_Decimal. The chosen report
                ' must declare this parameter.
                rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)

                reportview = New frmReports_Viewer
                reportview.CrystalReportViewer1.ReportSource = rpt
                reportview.Show()
            End Using
        Catch ex As Exception
            Code.MsgBox(fn & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            SafeDisposeReport(rpt)
            SafeDisposeForm(reportview)
        Finally
            ' The DataSet is disposed and a full garbage collection is forced after each run,
            ' whether it succeeded or failed.
            If ds IsNot Nothing Then ds.Dispose()
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End Try
    End Sub
    ''' <summary>
    ''' Fills two tables on the given open connection: "acc_expense_report" from Get_SQL and
    ''' "COMPANY_MASTER" from every company_master row. On failure, the partly filled DataSet is
    ''' disposed and the error is rethrown wrapped with this method's name.
    ''' </summary>
    Private Function BuildExpenseDataSet(cn As SqlConnection) As DataSet
        Dim fn As String = "pop_acc_expenses_report.BuildExpenseDataSet"

        Dim ds As New DataSet

        Try
            Using cmd As New SqlCommand(Get_SQL(), cn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 120
                cmd.Parameters.Add("@fromdate", SqlDbType.VarChar, 30).Value = Format(dt_from.Value, Code.GlobalDatedFromat)
                cmd.Parameters.Add("@todate", SqlDbType.VarChar, 30).Value = Format(dt_to.Value, Code.GlobalDatedFromat)
                ' Appending "" turns a Nothing SelectedValue into an empty string, so AddWithValue
                ' always receives a string.
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue & "")
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_id.Text)
                cmd.Parameters.AddWithValue("@expense_acc_ref", cmb_expesnes_list.SelectedValue & "")

                Using da As New SqlDataAdapter(cmd)
                    da.SelectCommand.CommandTimeout = 120
                    da.Fill(ds, "acc_expense_report")
                End Using
            End Using

            Using cmd As New SqlCommand("select * from company_master", cn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 120
                Using da As New SqlDataAdapter(cmd)
                    da.SelectCommand.CommandTimeout = 120
                    da.Fill(ds, "COMPANY_MASTER")
                End Using
            End Using

            Return ds

        Catch ex As Exception
            ds.Dispose()
            Throw New ApplicationException(fn & ": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Chooses a detail report when rd_doc is checked and a summary report otherwise. The _ar
    ''' variant is used whenever Code.default_language_master_id is not 1. A .rpt file found under
    ''' the report path takes precedence over the matching compiled report class.
    ''' </summary>
    Private Function CreateExpenseReportDocument() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim fn As String = "pop_acc_expenses_report.CreateExpenseReportDocument"
        Try

            Dim use_arabic_report As Boolean = Not (Code.default_language_master_id = 1)

            Dim rpt_path As String
            Dim rpt_obj As CrystalDecisions.CrystalReports.Engine.ReportDocument

            If rd_doc.Checked Then
                If use_arabic_report Then
                    rpt_path = mycon.con().Report_Path & "\rpt_acc_expenses_report_ar.rpt"
                    rpt_obj = New rpt_acc_expenses_report_ar
                Else
                    rpt_path = mycon.con().Report_Path & "\rpt_acc_expenses_report_en.rpt"
                    rpt_obj = New rpt_acc_expenses_report_en
                End If
            Else
                If use_arabic_report Then
                    rpt_path = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_ar.rpt"
                    rpt_obj = New rpt_acc_expenses_report_summary_ar
                Else
                    rpt_path = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_en.rpt"
                    rpt_obj = New rpt_acc_expenses_report_summary_en
                End If
            End If

            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            ' Only one object is returned and the other is disposed. For example, if
            ' rpt_acc_expenses_report_summary_en.rpt exists on disk, the loaded file is used and
            ' the compiled summary class is discarded.
            If System.IO.File.Exists(rpt_path) Then
                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                rpt_obj.Dispose()
                Return rpt
            Else
                rpt.Dispose()
                Return rpt_obj
            End If

        Catch ex As Exception
            Throw New ApplicationException(fn & ": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' LoadReport already catches its own errors. This handler also catches anything thrown before
    ''' that point.
    ''' </summary>
    Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            LoadReport()
        Catch ex As Exception
            Code.MsgBox("Button1_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Close is attempted first, and a failure there is ignored so Dispose still runs. Because r is
    ''' passed ByRef, the caller's variable is always cleared.
    ''' </summary>
    Private Sub SafeDisposeReport(ByRef r As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Try
            If r Is Nothing Then Exit Sub
            Try
                r.Close()
            Catch
            End Try
            r.Dispose()
        Catch
        Finally
            r = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the form only if it is not already disposed. The caller's variable is always set to
    ''' Nothing, even when it was already Nothing.
    ''' </summary>
    Private Sub SafeDisposeForm(ByRef f As Form)
        Try
            If f Is Nothing Then Exit Sub
            If Not f.IsDisposed Then f.Dispose()
        Catch
        Finally
            f = Nothing
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs Load_Expesnes before loading branches, then selects the "All" entry. The selection is
    ''' made only if the combo was bound, since a missing connection leaves DataSource unset.
    ''' </summary>
    Private Sub pop_acc_expenses_report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fn As String = "pop_acc_expenses_report_Load"
        Try
            Load_Expesnes()
            Code.load_branches(cmb_branch, True)
            If cmb_expesnes_list.DataSource IsNot Nothing Then
                cmb_expesnes_list.SelectedValue = "0"
            End If
        Catch ex As Exception
            Code.MsgBox(fn & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
