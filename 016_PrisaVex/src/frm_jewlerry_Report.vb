' Builds and shows a jewellery specifications report. GetSql returns a parameterised query, and
' btnPrint_Click binds the form's customer, product and date inputs to it. It fills a DataSet with
' the matching rows plus the company table, then gives that DataSet to a Crystal report. The
' report is either exported to PDF or shown in a viewer form.
Imports System.CodeDom
Imports System.Math
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions

Public Class frm_jewlerry_Report

    Function GetSql() As String
        Try
            ' Each empty filter is turned into null first, so the isnull(...) tests below compare
            ' a column with itself and that filter is skipped; e.g. an empty @cust_code gives
            ' cust_code = cust_code.
            Dim sqlstr As String = "  if @product_no = '' set @product_no = null;  "

            sqlstr = sqlstr + " if @cust_code='' set @cust_code=null;"

            sqlstr = sqlstr + "if @datef='' set @datef=null;if @datet='' set @datet=null;"

            ' The right outer join keeps every specification row even when no customer matches,
            ' leaving the customer columns null.
            sqlstr = sqlstr + " SELECT     cust_master.NAME, cust_master.TEL, cust_master.MOBILE, cust_master.ADDRESS, cust_master.EMAIL, cust_master.vat_ref, sc_jewelery_specifications.* " & _
                    "FROM            cust_master RIGHT OUTER JOIN " & _
                    "                         sc_jewelery_specifications ON cust_master.CODE = sc_jewelery_specifications.cust_code "

            ' A missing bound is replaced by the row's own production_date, so either bound can be
            ' given alone, or neither.
            sqlstr = sqlstr + " where  (sc_jewelery_specifications.production_date between isnull(convert(datetime,@datef),sc_jewelery_specifications.production_date) And isnull(convert(datetime,@datet),sc_jewelery_specifications.production_date) ) "
            sqlstr = sqlstr + " and   sc_jewelery_specifications.cust_code = isnull(@cust_code,sc_jewelery_specifications.cust_code) "
            sqlstr = sqlstr + " and   sc_jewelery_specifications.product_no = isnull(@product_no,sc_jewelery_specifications.product_no) "

            Return sqlstr


        Catch ex As Exception

        End Try


    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub


    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            ' When called with a sender other than the print button, both date boxes are cleared,
            ' so no date range is applied.
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If
            Dim connection As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim sqlstr As String = GetSql()
            Dim cmd As New SqlClient.SqlCommand(sqlstr, connection)

            ' Add Parameters
            cmd.CommandType = System.Data.CommandType.Text
            cmd.Parameters.AddWithValue("@cust_code", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@product_no", txtDocRefFrom.Text)


            ' Blank or invalid dates are sent as an empty string, which the query then treats as
            ' null.
            If IsDate(MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            Else
                cmd.Parameters.AddWithValue("@datef", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Else
                cmd.Parameters.AddWithValue("@datet", "")
            End If


            Dim DS As New DataSet
            Dim da As New SqlClient.SqlDataAdapter

            da.SelectCommand = cmd
            da.Fill(DS, "sc_jewelery_specifications")


            ' The same connection serves the second fill, so it is closed only after both tables
            ' are loaded.
            cmd = New SqlClient.SqlCommand("Select * from company_master", connection)
            cmd.CommandType = CommandType.Text

            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(DS, "COMPANY_MASTER")

            If (Not IsNothing(connection)) Then
                If (connection.State = System.Data.ConnectionState.Open) Then
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' just this connection's pool.
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If
            cmd.Dispose()

            Dim v As New frmReports_Viewer
            Dim rpt As New ReportDocument
            Dim pathFile As String

            ' A language id other than 1 selects the _ar layout file; if the file is missing under
            ' Report_Path, the built-in English report class is used instead.
            If default_language_master_id <> 1 Then  ' not English
                pathFile = mycon.con.Report_Path + "\rpt_jewlerry_stock_received_ar.rpt"
                If Not IO.File.Exists(pathFile) Then
                    rpt = New rpt_jewlerry_stock_received_en()
                Else
                    rpt.Load(pathFile, OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                pathFile = mycon.con.Report_Path + "\rpt_jewlerry_stock_received_en.rpt"
                If Not IO.File.Exists(pathFile) Then
                    rpt = New rpt_jewlerry_stock_received_en()
                Else
                    rpt.Load(pathFile, OpenReportMethod.OpenReportByTempCopy)
                End If
            End If


            rpt.SetDataSource(DS)

            ' The report's "curr" parameter receives Default_Currency_Decimal.
            rpt.SetParameterValue("curr", Default_Currency_Decimal)


            ' In export mode the report is rendered to a PDF stream and passed to ReadFully, and
            ' the viewer is disposed without being shown.
            If ExportMode = True Then
                ReadFully(rpt.ExportToStream(ExportFormatType.PortableDocFormat))
                v.Dispose()
                Exit Sub
            End If

            v.CrystalReportViewer1.ReportSource = rpt
            v.Show()

        Catch ex As Exception
            ' Any failure, from the query to loading the report, ends up as a message box.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

End Class
