' Builds and shows withdrawal transaction reports on this form. Button1 gets its query text from
' Get_SQL and runs it for the chosen date range, narrowed to one document reference when one is
' typed. It fills a DataSet with those rows plus company_master, picks a detailed or summary
' Crystal report in one of two language variants, and opens it in a viewer form. Load_accounts
' separately fills the account combo box from a configured parameter, and Button2 closes the form.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class pop_acc_withdrawal_report

    Public Sub Load_accounts()
        Try

            Dim sql$ = ""

            ' The batch reads the account reference stored under param code Withdrawal_Acc_ref
            ' into @code, then returns that account and every account whose parent_acc_ref equals
            ' it; if no param row exists, @code is NULL and no accounts match.
            sql = "declare @code      varchar(50) ;set @code= (select Valuee from param where code='Withdrawal_Acc_ref') ;"
            sql += "select * from acc_master where acc_ref =@code or parent_acc_ref=@code ;"

            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(sql, cn)

            Dim a As New SqlDataAdapter(cmd)
            Dim ds As New DataSet
            a.Fill(ds, "acc_master")
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose() : cmd.Dispose()

            ' The combo box shows acc_name and exposes acc_ref as its SelectedValue.
            Me.cmb_expesnes_list.DataSource = ds.Tables("acc_master")
            Me.cmb_expesnes_list.DisplayMember = "acc_name"
            Me.cmb_expesnes_list.ValueMember = "acc_ref"


        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The inner joins drop any transaction whose source account, drawal account or currency has no
    ''' master row. Cash and bank masters are left-joined on the same source_ref, so a row keeps
    ''' whichever name matches and NULL for the other.
    ''' </summary>
    Public Function Get_SQL() As String
        Dim sql As String =
  "SELECT        dbo.Curr_Master.Name, dbo.acc_master.acc_name AS source_name, acc_master_1.acc_name AS expense_acc_name, dbo.acc_cash_master.cash_name, dbo.acc_bank_master.bank_name, " &
                          "                          dbo.acc_withdrawal_trans.drawal_acc_name, dbo.acc_withdrawal_trans.doc_ref, dbo.acc_withdrawal_trans.doc_date, dbo.acc_withdrawal_trans.descr, dbo.acc_withdrawal_trans.curr_code, " &
                          "                          dbo.acc_withdrawal_trans.rate, dbo.acc_withdrawal_trans.amt, dbo.acc_withdrawal_trans.acc_ref, dbo.acc_withdrawal_trans.bank_ref, dbo.acc_withdrawal_trans.cheque_ref, " &
                          "                          dbo.acc_withdrawal_trans.stampdatetime, dbo.acc_withdrawal_trans.cheque_date, dbo.acc_withdrawal_trans.drawal_acc_ref, dbo.acc_withdrawal_trans.source_ref, dbo.acc_withdrawal_trans.reference" &
" FROM            dbo.acc_master INNER JOIN " &
                           "                         dbo.acc_withdrawal_trans ON dbo.acc_master.acc_ref = dbo.acc_withdrawal_trans.acc_ref INNER JOIN " &
                           "                         dbo.acc_master AS acc_master_1 ON dbo.acc_withdrawal_trans.drawal_acc_ref = acc_master_1.acc_ref INNER JOIN " &
                           "                         dbo.Curr_Master ON dbo.acc_withdrawal_trans.curr_code = dbo.Curr_Master.Code LEFT OUTER JOIN " &
                           "                         dbo.acc_cash_master ON dbo.acc_withdrawal_trans.source_ref = dbo.acc_cash_master.cash_ref LEFT OUTER JOIN " &
                           "                         dbo.acc_bank_master ON dbo.acc_withdrawal_trans.source_ref = dbo.acc_bank_master.bank_ref  "
        sql = sql & " where acc_withdrawal_trans.doc_date between @fromdate and @todate"
        ' The doc_ref filter is appended only for non-empty text. Button1 adds @doc_ref in every
        ' case, so the parameter set does not depend on this branch.
        If txt_doc_id.Text.Length > 0 Then
            sql = sql & " and acc_withdrawal_trans.doc_ref=@doc_ref"
        End If
        Return sql
    End Function
    Public Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            Dim cn As SqlConnection = GetConnection(60)

            Dim cmd As New SqlCommand(Get_SQL(), cn)

            cmd.CommandType = CommandType.Text
            ' Both dates are passed as strings formatted with GlobalDatedFromat, so SQL Server
            ' converts them when comparing with doc_date; BETWEEN includes both ends.
            cmd.Parameters.AddWithValue("@fromdate", Format(Me.dt_from.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(Me.dt_to.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@doc_ref", txt_doc_id.Text)

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet

            da.SelectCommand = cmd
            ' These DataSet table names are the names the report's tables are matched against at
            ' SetDataSource; COMPANY_MASTER is also bound explicitly below.
            da.Fill(ds, "vw_acc_withdrawal_trans")

            cmd = New SqlCommand("select * from company_master", cn)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)

            da.Fill(ds, "COMPANY_MASTER")

            Dim frm As New frmReports_Viewer
            Dim rpt As ReportDocument = New ReportDocument()
            ' rd_doc checked selects the detailed layout, otherwise the summary layout. A
            ' default_language_master_id of 1 picks the _en variant, and any other value picks
            ' _ar.
            If rd_doc.Checked Then
                If default_language_master_id <> 1 Then
                    Dim report_name$ = mycon.con().Report_Path & "\rpt_acc_withdrawal_report_ar.rpt"
                    ' A .rpt file under Report_Path takes precedence over the report class
                    ' compiled into the program, so a layout on disk replaces the built-in one
                    ' without rebuilding.
                    If System.IO.File.Exists(report_name) Then
                        rpt.Load(report_name)
                    Else
                        rpt = New rpt_acc_withdrawal_report_ar
                    End If
                Else
                    Dim report_name$ = mycon.con().Report_Path & "\rpt_acc_withdrawal_report_en.rpt"
                    If System.IO.File.Exists(report_name) Then
                        rpt.Load(report_name)
                    Else
                        rpt = New rpt_acc_withdrawal_report_en
                    End If
                End If
            Else
                If default_language_master_id <> 1 Then
                    Dim report_name$ = mycon.con().Report_Path & "\rpt_acc_withdrawal__summary_ar.rpt"
                    If System.IO.File.Exists(report_name) Then
                        rpt.Load(report_name)
                    Else
                        rpt = New rpt_acc_withdrawal__summary_ar
                    End If
                Else
                    Dim report_name$ = mycon.con().Report_Path & "\rpt_acc_withdrawal__summary_en.rpt"
                    If System.IO.File.Exists(report_name) Then
                        rpt.Load(report_name)
                    Else
                        rpt = New rpt_acc_withdrawal__summary_en
                    End If
                End If

            End If


            rpt.SetDataSource(ds)
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
            ' The report's curr parameter receives Default_Currency_Decimal.
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt
            frm.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
