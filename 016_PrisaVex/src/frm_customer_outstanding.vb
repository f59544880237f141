' Lets the user pick an inventory period and a customer/supplier filter, then runs the
' outstanding-balance stored procedure and shows the result as a Crystal report. On form load,
' load_inventory_period binds the period combo to rows of sc_inv_calender, and the filter combo is
' filled in the selected language. The report button depends on that binding: it reads from_date
' from the selected period row and maps the filter index to a one-letter code. It then loads a
' report file by language from the configured report path, or uses the compiled report class when
' the file is missing.
Imports LanriDex
Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_customer_outstanding

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Public Sub load_inventory_period()
        Try
            Using SQLCon = GetConnection(LanriDex.LanriDex.User_Roles.Sales)
                ' If no open connection is returned, the method exits without a message and leaves
                ' the combo unchanged.
                If SQLCon Is Nothing OrElse SQLCon.State <> ConnectionState.Open Then Exit Sub

                ' The period text is the unpadded month-year of from_date and to_date joined by "
                ' TO ". The trailing * returns every calendar column, so the bound rows carry
                ' from_date for the report button.
                Dim sql = "SELECT id," & vbCrLf &
                          "        (CONVERT(VARCHAR, MONTH(from_date)) + '-' + CONVERT(VARCHAR, YEAR(from_date)))" & vbCrLf &
                          "        + ' TO ' +" & vbCrLf &
                          "        (CONVERT(VARCHAR, MONTH(to_date)) + '-' + CONVERT(VARCHAR, YEAR(to_date))) AS period," & vbCrLf &
                          "        *" & vbCrLf &
                          " FROM sc_inv_calender" & vbCrLf &
                          " ORDER BY closed, yer, prd;"

                Using SQLCmd As New SqlCommand(sql, SQLCon)
                    SQLCmd.CommandType = CommandType.Text
                    ' A timeout of zero lets the query run without a time limit.
                    SQLCmd.CommandTimeout = 0

                    Dim dt As New DataTable
                    Using reader = SQLCmd.ExecuteReader
                        dt.Load(reader)
                    End Using

                    ' An empty calendar leaves any previously bound periods in place.
                    If dt.Rows.Count = 0 Then Exit Sub

                    ' The source is cleared before the members are set and reassigned last, so the
                    ' new display and value members apply to the new table.
                    cmb_period.DataSource = Nothing
                    cmb_period.ValueMember = "id"
                    cmb_period.DisplayMember = "period"
                    cmb_period.DataSource = dt
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Failed to load inventoryModule periods: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_supplier_outstanding_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call load_inventory_period()
        cmb_filter.Items.Clear()
        If Selected_language = LanriDex.LanriDex.Language.English Then
            cmb_filter.Items.Add("Customer's Only")
            cmb_filter.Items.Add("Supplier's Only")
            cmb_filter.Items.Add("Both (Customer's & Supplier's)")
        Else
            cmb_filter.Items.Clear()
            cmb_filter.Items.Add("العملاء فقط")
            cmb_filter.Items.Add("الموردين فقط")
            cmb_filter.Items.Add("كلاهما (العملاء والموردين)")
        End If

        ' Index 2 is the "both" entry, which the report button sends as filter code B.
        cmb_filter.SelectedIndex = 2
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Using SQLCon = GetConnection(LanriDex.LanriDex.User_Roles.Sales)
                Dim ds As New DataSet()
                Using cmd As New SqlCommand("rpt_customer_outstanding", SQLCon)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 0
                    ' SelectedItem is a DataRowView from the bound table, so indexing by column
                    ' name reads that row's from_date. If no period is selected, this throws and
                    ' the catch below reports it.
                    cmd.Parameters.AddWithValue("@start_date", cmb_period.SelectedItem("from_date"))
                    Dim Filter As String = ""
                    ' Index 0 maps to C, 1 to S and 2 to B. Any other index, including -1 when
                    ' nothing is chosen, also falls back to B.
                    Select Case cmb_filter.SelectedIndex
                        Case 0
                            Filter = "C"
                        Case 1
                            Filter = "S"
                        Case 2
                            Filter = "B"
                        Case Else
                            Filter = "B"
                    End Select
                    cmd.Parameters.AddWithValue("@filter_type", Filter)

                    Using da As New SqlDataAdapter(cmd)
                        ' The first result set is named after the procedure, and later ones get
                        ' numbered names, so they are renamed below.
                        da.Fill(ds, "rpt_customer_outstanding")
                    End Using
                End Using


                ' The report needs two result sets: the outstanding rows first and the company
                ' details second.
                If ds.Tables.Count < 2 Then
                    MsgBox("Report returned invalid dataset.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' These names must match the table names the report was designed against, or
                ' SetDataSource will not bind them.
                ds.Tables(0).TableName = "rpt_acc_outstanding"
                ds.Tables(1).TableName = "COMPANY_MASTER"
                ds.AcceptChanges()
                Dim rept As New ReportDocument
                ' A language id of 1 selects the English file name. Any other id selects the
                ' Arabic file.
                If default_language_master_id <> 1 Then
                    Dim Report_Path As String = mycon.con.Report_Path & "\rpt_customer_outstanding_ar.rpt"
                    If System.IO.File.Exists(Report_Path) = True Then
                        ' Loading by temporary copy opens a copy of the .rpt file rather than the
                        ' file itself.
                        rept.Load(Report_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rept = New rpt_customer_outstanding_en
                    End If
                Else
                    Dim Report_Path As String = mycon.con.Report_Path & "\rpt_customer_outstanding_en.rpt"
                    If System.IO.File.Exists(Report_Path) = True Then
                        rept.Load(Report_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rept = New rpt_customer_outstanding_en
                    End If
                End If
                rept.SetDataSource(ds)
                rept.SetParameterValue("curr", Default_Currency_Decimal)
                rept.SetParameterValue("period", cmb_period.SelectedItem("from_date").ToString())
                ' The report shows the filter's displayed text, so it appears in the language
                ' chosen on load.
                rept.SetParameterValue("reportType", cmb_filter.Text)
                ' The viewer is shown modelessly, and this handler returns once the viewer form is
                ' open.
                Dim frm As New frmReports_Viewer
                frm.CrystalReportViewer1.ReportSource = rept
                frm.Show()
            End Using
        Catch ex As Exception
            MsgBox("Failed to load outstanding report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click_1()

    End Sub
End Class
