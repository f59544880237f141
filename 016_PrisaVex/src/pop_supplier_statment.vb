' Builds and shows a supplier statement report for a date range and an optional supplier. On load,
' the date pickers are set to the last three months. The supplier code comes from a lookup dialog
' that opens on a double-click or the button. On print, a stored procedure fills one table and a
' plain query fills the company table, both in one DataSet. A detailed or summary layout is then
' chosen by language, bound to that DataSet and shown in a viewer form.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Globalization
Public Class pop_supplier_statment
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
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub txt_sup_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_sup_code.TextChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Reuses the double-click handler so that the button and the text box open the same
        ' supplier lookup.
        txtCust_CodeFrom_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub frmGoodsReceiptNote_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.DesignMode = True Then Return

        dtfrom.CustomFormat = GlobalDatedFromat
        dtto.CustomFormat = GlobalDatedFromat
        ' The start date defaults to three months before now and the end date to today; Format
        ' turns each into text, which is converted back to a Date when assigned to Value.
        dtfrom.Value = Format(DateAdd(DateInterval.Month, -3, Now), GlobalDatedFromat)
        dtto.Value = Format(Now.Date, GlobalDatedFromat)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()

    End Sub
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            Dim connection = GetConnection(60)
            Dim command As New SqlCommand("load_supplier_statment_summary", connection)
            command.CommandType = CommandType.StoredProcedure
            ' A value that is not a date is sent as an empty string rather than being left out, so
            ' the procedure always gets both date parameters.
            If IsDate(dtfrom.Value) Then
                command.Parameters.AddWithValue("@fromdate", dtfrom.Value)
            Else
                command.Parameters.AddWithValue("@fromdate", "")
            End If
            If IsDate(dtto.Value) Then
                command.Parameters.AddWithValue("@todate", dtto.Value)
            Else
                command.Parameters.AddWithValue("@todate", "")
            End If
            ' With an empty code the parameter is not added at all, so the procedure is called
            ' without @supp_code.
            If txt_sup_code.Text.ToString.Length > 0 Then
                command.Parameters.AddWithValue("@supp_code", txt_sup_code.Text)
            End If

            ' The checked state is sent only for a summary; a detailed statement sends it unchecked.
            command.Parameters.AddWithValue("@morezero", chk_zero.Checked AndAlso rd_summary.Checked)
            ' pos_id is not set in this class; it is passed through as it stands.
            command.Parameters.AddWithValue("@pos_id", pos_id)

            Dim ds1 As New DataSet
            Dim da1 As New SqlDataAdapter(command)
            ' The table name given here must match the name looked up in the report's
            ' Database.Tables further down.
            da1.Fill(ds1, "supplier_statment")

            ' Reuses the same connection for the company header rows, which go into a second table
            ' of the same DataSet.
            command = New SqlCommand("select * from company_master", connection)
            command.CommandType = CommandType.Text
            da1 = New SqlDataAdapter(command)
            da1.Fill(ds1, "COMPANY_MASTER")



            Dim f As New frmReports_Viewer
            Dim R As New ReportDocument
            ' Language id 1 picks the English layout and any other id picks the Arabic one; a .rpt
            ' file in the configured report path takes precedence over the compiled report class.
            If rd_details.Checked = True Then
                If default_language_master_id <> 1 Then
                    Dim YCRpath As String = mycon.con().Report_Path & "\rpt_supplier_statment_ar.rpt"

                    If System.IO.File.Exists(YCRpath) Then
                        R.Load(YCRpath)
                    Else
                        R = New rpt_supplier_statment_ar()
                    End If
                Else
                    Dim YCRpath As String = mycon.con().Report_Path & "\rpt_supplier_statment_en.rpt"

                    If System.IO.File.Exists(YCRpath) Then
                        R.Load(YCRpath)
                    Else
                        R = New rpt_supplier_statment_en()
                    End If
                End If
            End If
            
            If rd_summary.Checked = True Then
                If default_language_master_id <> 1 Then
                    Dim YCRpath As String = mycon.con().Report_Path & "\rpt_summary_supplier_statment_ar.rpt"

                    If System.IO.File.Exists(YCRpath) Then
                        R.Load(YCRpath)
                    Else
                        R = New rpt_summary_supplier_statment_ar()
                    End If
                Else
                    Dim YCRpath As String = mycon.con().Report_Path & "\rpt_summary_supplier_statment_en.rpt"

                    If System.IO.File.Exists(YCRpath) Then
                        R.Load(YCRpath)
                    Else
                        R = New rpt_summary_supplier_statment_en()
                    End If
                End If
            End If

            ' Binds the whole DataSet, then binds each named table again; both names must exist in
            ' the loaded report.
            R.SetDataSource(ds1)
            R.Database.Tables("COMPANY_MASTER").SetDataSource(ds1.Tables("COMPANY_MASTER"))
            R.Database.Tables("supplier_statment").SetDataSource(ds1.Tables("supplier_statment"))



            ' The report receives the currency decimal setting and the two dates as formatted text
            ' for display, separate from the dates sent to the procedure.
            R.SetParameterValue("curr", Default_Currency_Decimal)
            R.SetParameterValue("fromdate", Format(dtfrom.Value, GlobalDatedFromat))
            R.SetParameterValue("todate", Format(dtto.Value, GlobalDatedFromat))

            f.CrystalReportViewer1.ReportSource = R
            f.Show()


        Catch myerror As Exception
            ' Any failure from the query, report loading or binding shows only the message, and no
            ' viewer is opened.
            MessageBox.Show(Convert.ToString(myerror.Message))

        End Try
    End Sub
 
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_sup_code.DoubleClick

        Try
            Dim hlist As New Supp_List_Help
            hlist.Backoffice_mode = True
            hlist.BringToFront()
            ' On OK, the code and name come from the "code" and "name" columns of the grid's
            ' current row.
            If hlist.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_sup_code.Text = hlist.DataGridView1.CurrentRow.Cells("code").Value
                txt_sup_name.Text = hlist.DataGridView1.CurrentRow.Cells("name").Value
            End If
        Catch myerror As SqlException
            ' Only SQL errors are caught here; other exceptions from the dialog are not handled in
            ' this method.
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub rd_summary_CheckedChanged(sender As Object, e As EventArgs) Handles rd_summary.CheckedChanged
        ' The zero-balance option is visible only in summary mode, matching the print step, which
        ' sends it as checked only for a summary.
        chk_zero.Visible = rd_summary.Checked
    End Sub
End Class
