' Builds a sales summary with cost report for a customer code range, a date range, a document
' status and the selected document types. The print handler runs a stored procedure and reads
' company_master into one DataSet. It then loads an Arabic or English Crystal report, binds the
' DataSet and the parameters, and shows the result in a viewer form. Double-clicking either
' customer code box opens a customer list so the user can pick a code and name.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO

Public Class frm_backoffice_Sales_summary_with_cost_report
    Public Function Get_Doc_status() As String
        If rd_all.Checked = True Then
            Return ""
        ElseIf rd_open.Checked = True Then
            Return "O"
        ElseIf rd_post.Checked = True Then
            Return "P"
        Else
            Return Nothing
        End If
    End Function
    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both dates start as today in GlobalDatedFromat. The same text is passed unchanged to the
        ' stored procedure and to the report's fromdate and todate parameters.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

    End Sub
   

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
    Using cnn As SqlConnection = GetConnection(60)
        ' When no connection is returned, printing stops without showing any message.
        If cnn Is Nothing Then
            Return
        End If

        Try
            Dim dts As New DataSet

            Using com As New SqlCommand("backoffice_Sales_summary_with_cost_report", cnn)
                com.CommandType = CommandType.StoredProcedure
                ' A timeout of 0 lets the query run without a time limit, since a wide date range
                ' can take long.
                com.CommandTimeout = 0
                com.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
                com.Parameters.AddWithValue("@custTO", txtCust_CodeTo.Text)
                com.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
                com.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
                com.Parameters.AddWithValue("@status", Get_Doc_status())
                com.Parameters.AddWithValue("@doc_type", Usr_document_types1.Get_Selectd_Documents_For_SQL)
                Using sda As New SqlDataAdapter(com)
                    ' Both result sets go into the same DataSet under separate table names, and
                    ' the report is bound to that DataSet as a whole.
                    sda.Fill(dts, "sales_summary")
                End Using
            End Using

            Using com As New SqlCommand("SELECT * FROM company_master", cnn)
                com.CommandTimeout = 0
                Using sda As New SqlDataAdapter(com)
                    sda.Fill(dts, "company_master")
                End Using
            End Using

            Dim frmReports_Viewer As New frmReports_Viewer
            frmReports_Viewer.Doc_type = "IN"

            Dim rptdoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' Language id 1 selects the English layout and any other id selects the Arabic one. A
            ' .rpt file in Report_Path takes precedence over the compiled report class. Loading by
            ' temp copy leaves the file on disk free.
            If default_language_master_id <> 1 Then
                Dim filePath As String = mycon.con().Report_Path & "\rpt_sales_summary_report_with_cost_ar.rpt"
                If System.IO.File.Exists(filePath) Then
                    rptdoc.Load(filePath, OpenReportMethod.OpenReportByTempCopy)
                Else
                    rptdoc = New rpt_sales_summary_report_with_cost_ar
                End If
            Else
                Dim filePath As String = mycon.con().Report_Path & "\rpt_sales_summary_report_with_cost_en.rpt"
                If System.IO.File.Exists(filePath) Then
                    rptdoc.Load(filePath, OpenReportMethod.OpenReportByTempCopy)
                Else
                    rptdoc = New rpt_sales_summary_report_with_cost_en
                End If
            End If

            rptdoc.SetDataSource(dts)
            rptdoc.SetParameterValue("curr", Default_Currency_Decimal)
            rptdoc.SetParameterValue("fromdate", MaskedTextBox1.Text)
            rptdoc.SetParameterValue("todate", MaskedTextBox2.Text)
            ' The checkbox is sent as 1 or 0 so the report can switch customer grouping.
            rptdoc.SetParameterValue("groupbycust", If(chk_group_by_customer.Checked, 1, 0))

            frmReports_Viewer.CrystalReportViewer1.ReportSource = rptdoc
            frmReports_Viewer.Show()
        Catch ex As Exception
            ' Any error from the queries or the report load ends up here, and the Using block
            ' still disposes the connection.
            MsgBox("Failed to load Sales Summary Report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Using
End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim FRM_Help As New Cus_List_Help
        If FRM_Help.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Takes the "code" and "Name" cells of the row chosen in the help dialog. Cancelling
            ' leaves both boxes unchanged.
            txtCust_CodeFrom.Text = FRM_Help.Selected_Customer.Cells("code").Value()
            txtDESCFrom.Text = FRM_Help.Selected_Customer.Cells("Name").Value()
        End If
    End Sub

    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCust_CodeTo.DoubleClick
        Dim FRM_Help As New Cus_List_Help
        If FRM_Help.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCust_CodeTo.Text = FRM_Help.Selected_Customer.Cells("code").Value()
            txtDESCTo.Text = FRM_Help.Selected_Customer.Cells("Name").Value()
        End If
    End Sub

    Private Sub Usr_document_types1_Load(sender As Object, e As EventArgs) Handles Usr_document_types1.Load

    End Sub
End Class
