' Collects a customer code range, a date range, a document status and document types, then runs a
' stored procedure and shows the result in a Crystal Reports viewer. The print handler turns the
' form controls into procedure parameters and fills one DataSet with the summary rows and the
' company_master table. It then chooses a report layout by language and passes the dates, currency
' decimals and a grouping flag as report parameters. Double-clicking either customer code box
' opens a picker that fills that code and its name.
Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frm_backoffice_Sales_summary_report

    Public Function Get_Doc_status() As String
        If rd_all.Checked Then
            Return ""
        ElseIf rd_open.Checked Then
            Return "O"
        ElseIf rd_post.Checked Then
            Return "P"
        End If
    End Function

    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both date boxes start at today, so the default range covers a single day; the same text
        ' is later sent to SQL and to the report.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' When GetConnection gives Nothing the click does nothing; the Using disposes the
        ' connection on every exit, including the error path.
        Using Con As SqlConnection = GetConnection(60)
            If Con Is Nothing Then Return

            Try
                Dim ds As New DataSet

                ' Stored procedure
                Using sc As New SqlCommand("backoffice_Sales_summary_with_cost_report", Con)
                    sc.CommandType = CommandType.StoredProcedure
                    ' A timeout of 0 lets the procedure run without a time limit.
                    sc.CommandTimeout = 0

                    ' Add parameters
                    sc.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
                    sc.Parameters.AddWithValue("@custTO", txtCust_CodeTo.Text)
                    sc.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
                    sc.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
                    sc.Parameters.AddWithValue("@status", Get_Doc_status)
                    ' The document type filter comes from the user control already formatted for
                    ' SQL.
                    sc.Parameters.AddWithValue("@doc_type", Usr_document_types1.Get_Selectd_Documents_For_SQL)

                    Using sa As New SqlDataAdapter(sc)
                        ' The DataSet table names "sales_summary" and "company_master" are what
                        ' the report receives through SetDataSource.
                        sa.Fill(ds, "sales_summary")
                    End Using
                End Using

                ' Company info
                Using sc2 As New SqlCommand("SELECT * FROM company_master", Con)
                    sc2.CommandTimeout = 0
                    Using sa2 As New SqlDataAdapter(sc2)
                        sa2.Fill(ds, "company_master")
                    End Using
                End Using
                Dim rpt As New ReportDocument()
                Dim path As String
                ' A language id of 1 picks the _en layout; any other id picks the _ar layout. A
                ' .rpt file under Report_Path takes priority, else the compiled report class is
                ' used.
                If default_language_master_id <> 1 Then

                    path = mycon.con().Report_Path & "\rpt_sales_summary_report_No_Cost_ar.rpt"
                    If IO.File.Exists(path) Then
                        ' Loading by temp copy leaves the file on disk unlocked while the report
                        ' is open.
                        rpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_sales_summary_report_No_Cost_ar()

                    End If

                Else
                    path = mycon.con().Report_Path & "\rpt_sales_summary_report_No_Cost_en.rpt"
                    If IO.File.Exists(path) Then
                        rpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_sales_summary_report_No_Cost_en()

                    End If


                End If

                rpt.SetDataSource(ds)
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                rpt.SetParameterValue("fromdate", MaskedTextBox1.Text)
                rpt.SetParameterValue("todate", MaskedTextBox2.Text)
                ' The grouping choice goes to the report as 1 or 0.
                rpt.SetParameterValue("groupbycust", If(chk_group_by_customer.Checked, 1, 0))

                ' The viewer opens without blocking and keeps the report; the data is already in
                ' the DataSet, so disposing the connection afterwards does not affect it.
                Dim frm As New frmReports_Viewer
                frm.CrystalReportViewer1.ReportSource = rpt
                frm.Show()

            Catch ex As Exception
                ' Any failure while querying or building the report ends in this one message.
                MsgBox("Failed to load Sales Summary Report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End Using
    End Sub

   
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim lst As Cus_List_Help = New Cus_List_Help
        If lst.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Copies the picked row's "code" and "Name" cells into the From boxes only after OK.
            txtCust_CodeFrom.Text = lst.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = lst.Selected_Customer.Cells("Name").Value
        End If
    End Sub
    Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtCust_CodeTo.DoubleClick
        Dim lst As Cus_List_Help = New Cus_List_Help
        If lst.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Same as the From picker, filling the To boxes.
            txtCust_CodeTo.Text = lst.Selected_Customer.Cells("code").Value
            txtDESCTo.Text = lst.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(sender As Object, e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    Private Sub txtCust_CodeTo_TextChanged(sender As Object, e As System.EventArgs) Handles txtCust_CodeTo.TextChanged

    End Sub

    Private Sub btnPrint_Click_1(sender As System.Object, e As System.EventArgs)

    End Sub
End Class
