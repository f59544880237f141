Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared

Public Class frm_cust_declaration


    Dim selected_bill_language As String


    ''' <summary>
    ''' Runs two SELECTs in one batch, so the adapter fills two tables in order: the declarations
    ''' first, then the company rows. On any error it shows the message and returns Nothing instead
    ''' of a DataSet.
    ''' </summary>
    Function Fill_Bill_DataSet() As DataSet

        Try

            Dim SQLstr As String

            SQLstr = ""

            ' Joining the detail table gives one row per kids_name, so a declaration with several
            ' detail rows repeats its header columns; both terms columns come from an unordered
            ' TOP(1).
            SQLstr += "SELECT        cust_declare.doc_id, cust_declare.modifiy_date AS doc_date, cust_declare.code AS cust_code, cust_declare_details.kids_name, cust_master.cust_sign,                           cust_master.NAME AS customer_name, cust_master.MOBILE AS mobile,(select top(1) condition_en_details from sys_terms_condition_master) as con_en ,(select top(1) condition_ar_details from sys_terms_condition_master) as con_ar FROM            cust_declare INNER JOIN                          cust_master ON cust_declare.code = cust_master.CODE INNER JOIN                          cust_declare_details ON cust_declare.doc_id = cust_declare_details.doc_id    "
            ' The cast drops the time of day, so a declaration modified at any hour of the chosen
            ' day matches.
            SQLstr += " WHERE (@date IS NULL OR CAST(cust_declare.modifiy_date AS date) = @date) "


            SQLstr += " SELECT * from COMPANY_MASTER;"


            Dim ds As New DataSet
            Dim SqlConnection1 As New SqlCommand(SQLstr, Code.GetConnection(60))
            SqlConnection1.CommandType = System.Data.CommandType.Text
            ' The declarations of the day in the Date box; a blank box prints every declaration.
            Dim declarationDay = MaskedTextBox1.GetDateValue()
            SqlConnection1.Parameters.AddWithValue("@date", If(declarationDay.HasValue, CObj(declarationDay.Value), DBNull.Value))

            Dim dataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlConnection1)
            dataAdapter.Fill(ds)


            ' The tables are renamed by position, which depends on the SELECT order; the report
            ' looks its tables up by these names.
            ds.Tables(0).TableName = "customer_declaration"
            ds.Tables(1).TableName = "COMPANY_MASTER"

            Return ds

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try


    End Function


    Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            Dim da As DataSet = Fill_Bill_DataSet()
            ' Nothing means the error was already shown by Fill_Bill_DataSet.
            If da Is Nothing Then Exit Sub

            Dim frm As New frmReports_Viewer
            frm.Text = "Customer Declaration"
            Dim rpt As New rpt_customer_declaration_en
            rpt.SetDataSource(da)
            rpt.Database.Tables("customer_declaration").SetDataSource(da.Tables("customer_declaration"))
            ' The first subreport reads the same declaration rows; if the report has no subreport
            ' this throws and the Catch below shows the message.
            rpt.Subreports(0).Database.Tables("customer_declaration").SetDataSource(da.Tables("customer_declaration"))
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Disposing the form closes it.
        Me.Dispose()
    End Sub
End Class
