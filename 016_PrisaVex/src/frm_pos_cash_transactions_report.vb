' Collects a date range, branch, pay type and paper size, queries POS payment transactions
' together with company details in one SQL batch, and shows the results in a Crystal report
' viewer. On load the form fills in default values. A print click calls GetDataSet, which runs the
' get_sql batch with parameters taken from the controls and from GetPayType. It then loads the
' summary or detailed report into the shared field r and binds both result tables and the report
' parameters to it.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO

Public Class frm_pos_cash_transactions_report
    ''' <summary>
    ''' This field is reused across print clicks: loading a file refills the same object, while the
    ''' compiled-class fallback replaces it.
    ''' </summary>
    Public r As ReportDocument = New ReportDocument
    Private Sub popdailysales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both boxes default to today, so an unchanged print covers today's sales only.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

        load_branches(cmb_branch, True)
        cmb_branch.SelectedValue = Branch_Code
        cmb_pay_type.SelectedIndex = 0
        cmb_paper_size.SelectedIndex = 0
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Index 0 returns an empty string, which the SQL turns into null so that every pay type
    ''' matches; any other entry passes its displayed text.
    ''' </summary>
    Function GetPayType() As String
        Select Case cmb_pay_type.SelectedIndex
            Case 0
                Return ""
        End Select
        Return cmb_pay_type.Text
    End Function

    Function get_sql() As String
        Dim sql As String = ""

        ' Empty strings become null so each isnull below falls back to the row's own column, which
        ' turns that filter off; rows whose column is null still drop out, since comparing against
        ' null never matches.
        sql &= "if @fromdate = '' set @fromdate = null;"
        sql &= "if @todate = '' set @todate = null;"
        sql &= "if @pay_type = '' set @pay_type = null;"


        sql &= "SELECT dbo.pos_pay_trans.doc_id, dbo.pos_pay_trans.bill_no, dbo.pos_pay_trans.shift_id, dbo.pos_pay_trans.create_date, dbo.pos_pay_trans.amt, dbo.pos_pay_trans.descr, dbo.pos_pay_trans.pay_id, dbo.pos_pay_trans.pay_type, 
                  dbo.pos_pay_trans.shift_date, dbo.pos_pay_master.pay_en_name, dbo.pos_pay_master.pay_ar_name, dbo.sys_branch_master.branch_name, dbo.pos_pay_trans.sales_date, dbo.pos_pay_trans.pay_mode, dbo.pos_pay_trans.pay_code, 
                  dbo.pos_pay_trans.acc_ref, dbo.UserMast.User_Name
FROM     dbo.pos_pay_trans INNER JOIN
                  dbo.pos_pay_master ON dbo.pos_pay_trans.pay_id = dbo.pos_pay_master.pay_id LEFT OUTER JOIN
                  dbo.UserMast ON dbo.pos_pay_trans.user_id = dbo.UserMast.User_Id LEFT OUTER JOIN
                  dbo.sys_branch_master ON dbo.pos_pay_trans.branch_code = dbo.sys_branch_master.branch_code
    "
        ' With only a valid from date, the upper bound becomes each row's own sales_date, so the
        ' range works as sales_date >= fromdate.
        sql &= " where pos_pay_trans.sales_date between (isnull(@fromdate,pos_pay_trans.sales_date)) and  (isnull(@todate,pos_pay_trans.sales_date)) "
        sql &= " and pos_pay_trans.branch_code = isnull(@branch_code ,pos_pay_trans.branch_code) "
        sql &= " and pos_pay_trans.pay_type = isnull(@pay_type,pos_pay_trans.pay_type) "
        sql &= ";"

        ' This is the second result set, which GetDataSet renames so it matches the report's
        ' company table.
        sql &= "select * from COMPANY_MASTER; "
        Return sql
    End Function

    Function GetDataSet() As DataSet
        Dim Cn As SqlConnection = GetConnection(60)
        Dim sql As String = get_sql()
        Dim Comm As New SqlCommand(sql, Cn)
        Comm.CommandType = CommandType.Text

        ' Text that is blank, partial or invalid in the mask is sent as an empty string, which
        ' removes that bound instead of raising a conversion error.
        If IsDate(MaskedTextBox1.Text) Then
            Comm.Parameters.AddWithValue("@fromdate", MaskedTextBox1.Text)
        Else
            Comm.Parameters.AddWithValue("@fromdate", "")
        End If

        If IsDate(MaskedTextBox2.Text) Then
            Comm.Parameters.AddWithValue("@todate", MaskedTextBox2.Text)
        Else
            Comm.Parameters.AddWithValue("@todate", "")
        End If

        Comm.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
        Comm.Parameters.AddWithValue("@pay_type", GetPayType())


        Dim da As SqlDataAdapter = New SqlDataAdapter()
        da.SelectCommand = Comm
        Dim ds As DataSet = New DataSet
        ' Fill names the first result "pos_pay_trans" and the second "pos_pay_trans1", so the
        ' rename on the next line is needed for the report bindings to find it by name.
        da.Fill(ds, "pos_pay_trans")
        ds.Tables(1).TableName = "COMPANY_MASTER"


        If Not IsNothing(Cn) Then
            If Cn.State = ConnectionState.Open Then
                SqlConnection.ClearAllPools()
                Cn.Close()
            End If

            Cn.Dispose()
        End If
        Comm.Dispose()
        Return ds
    End Function


    Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        Try
            Dim frmRep As New frmReports_Viewer
            Dim DataSet As DataSet = GetDataSet()
            Dim RepName As String
            ' Both language branches load the same file names, so language does not change the
            ' layout here; a .rpt file in the report path takes precedence over the compiled
            ' report class.
            If rd_summary.Checked Then
                If default_language_master_id = 1 Then
                    RepName = mycon.con.Report_Path & "\rpt_cash_transactions_summary.rpt"
                    If File.Exists(RepName) Then
                        r.Load(RepName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        r = New rpt_cash_transactions_summary
                    End If
                Else
                    RepName = mycon.con.Report_Path & "\rpt_cash_transactions_summary.rpt"
                    If File.Exists(RepName) Then
                        r.Load(RepName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        r = New rpt_cash_transactions_summary
                    End If

                End If
            Else
                If default_language_master_id = 1 Then

                    RepName = mycon.con.Report_Path & "\rpt_cash_transactions.rpt"
                    If File.Exists(RepName) Then
                        r.Load(RepName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        r = New rpt_cash_transactions
                    End If
                Else

                    RepName = mycon.con.Report_Path & "\rpt_cash_transactions.rpt"
                    If File.Exists(RepName) Then
                        r.Load(RepName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        r = New rpt_cash_transactions
                    End If
                End If
            End If

            ' Each table is also bound by name, and those names must match the report's own tables
            ' or an exception occurs.
            r.SetDataSource(DataSet)
            r.Database.Tables("COMPANY_MASTER").SetDataSource(DataSet.Tables("COMPANY_MASTER"))
            r.Database.Tables("pos_pay_trans").SetDataSource(DataSet.Tables("pos_pay_trans"))
            ' The report receives the same dates, formatted with the global format, and an empty
            ' value when the box is invalid, matching what the query used.
            If IsDate(MaskedTextBox1.Text) Then
                r.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                r.SetParameterValue("fromdate", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                r.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                r.SetParameterValue("todate", "")
            End If

            ' Roll paper, index 0 of the paper size box, prints through the viewer's thermal mode.
            If cmb_paper_size.SelectedIndex = 0 Then
                frmRep.Thermall = True
            End If

            ' Passes the configured currency decimal setting to the report's curr parameter.
            r.SetParameterValue("curr", Default_Currency_Decimal)

            frmRep.CrystalReportViewer1.ReportSource = r

            ' The viewer opens only when the event came from the print button itself.
            If sender Is btnPrint Then
                frmRep.Show()
            End If
        Catch ex As Exception
            ' Any failure, such as a missing report table or parameter, ends here with a message,
            ' and no viewer opens.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing; the report type is read from rd_summary only when printing.
    ''' </summary>
    Private Sub rd_details_CheckedChanged(sender As Object, e As EventArgs) Handles rd_details.CheckedChanged

    End Sub
End Class
