' Builds a filtered report of product distributions to customers and shows it in a Crystal Reports
' viewer. Get_SQL assembles the query text from the form's filters, and Get_Status turns the radio
' buttons into a status code. Button1_Click binds the matching parameters and fills one DataSet
' with the query rows and the company_master rows. It then picks a report layout by option and
' language and opens it in a new viewer form.
Imports System.Data.SqlClient
Public Class pop_needy_distribute_report

    Function Get_SQL() As String
        Dim sql As String

        sql = "SELECT   associate_distribute_product_header.doc_ref, associate_distribute_product_header.branch_code, associate_distribute_product_header.doc_date, 
                         associate_distribute_product_header.item_code, associate_distribute_product_header.status, associate_distribute_product_header.barcode, associate_distribute_product_header.on_hand, 
                         associate_distribute_product_header.modifiydate, associate_distribute_product_header.locn_code, associate_distribute_product_header.unit, associate_distribute_product_details.cust_code, 
                         associate_distribute_product_details.qty, associate_distribute_product_details.price, cust_master.NAME as customer_name, cust_master.ADDRESS, 
                         cust_master.MOBILE, SC_MAST.NAME AS item_name,cust_master.city
FROM            associate_distribute_product_details INNER JOIN
                         associate_distribute_product_header ON associate_distribute_product_details.doc_ref = associate_distribute_product_header.doc_ref AND 
                         associate_distribute_product_details.branch_code = associate_distribute_product_header.branch_code INNER JOIN
                         cust_master ON associate_distribute_product_details.cust_code = cust_master.CODE INNER JOIN
                         SC_MAST ON associate_distribute_product_header.item_code = SC_MAST.code "

        ' The date range always applies, and BETWEEN includes both the from and to dates.
        sql = sql & " where associate_distribute_product_header.doc_date between @fromdate And @todate"

        ' Button1_Click adds @branch_code under this same test, so the two conditions must stay in
        ' step or the command will reference an undeclared variable.
        If cmb_branch.SelectedValue <> "" Then
            sql = sql & " And associate_distribute_product_header.branch_code=@branch_code"
        End If

        If txt_doc_id.Text.Length > 0 Then
            sql = sql & " and associate_distribute_product_header.doc_ref=@doc_ref"
        End If

        ' "A" means no status filter. "P" and "D" are written straight into the text rather than
        ' bound as a parameter.
        If Get_Status() <> "A" Then
            sql = sql & " and associate_distribute_product_header.status='" & Get_Status() & "'"
        End If

        Return sql
    End Function
    ''' <summary>
    ''' The buttons are tested in order 1, 2, 3, so the first checked one decides the code.
    ''' </summary>
    Function Get_Status() As String
        If RadioButton1.Checked = True Then
            Get_Status = "A"
        ElseIf RadioButton2.Checked = True Then
            Get_Status = "P"
        ElseIf RadioButton3.Checked = True Then
            Get_Status = "D"
        End If
    End Function
    Public Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            Dim cn As SqlConnection = GetConnection(60)

            ' Get_SQL is evaluated here, so the filters are read at click time.
            Dim cmd As New SqlCommand(Get_SQL, cn)
            cmd.CommandType = CommandType.Text

            ' Both dates are formatted to text with Code.GlobalDatedFromat before binding, so each
            ' parameter reaches the server as a string.
            cmd.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, Code.GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(dt_to.Value, Code.GlobalDatedFromat))
            If cmb_branch.SelectedValue <> "" Then
                cmd.Parameters.AddWithValue("@branch_code", CStr(cmb_branch.SelectedValue))
            End If
            If txt_doc_id.Text.Length > 0 Then
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_id.Text)
            End If

            Dim adp As New SqlDataAdapter
            Dim myds As New DataSet
            adp.SelectCommand = cmd

            ' The table name given here is the name the report's SetDataSource call sees for the
            ' query rows.
            adp.Fill(myds, "associate_distribute_product_header")

            ' The second query reuses the same connection and DataSet, so both tables reach the
            ' report together.
            cmd = New SqlCommand("select * from company_master", cn)
            cmd.CommandType = CommandType.Text

            adp = New SqlDataAdapter(cmd)
            adp.Fill(myds, "COMPANY_MASTER")

            Dim myform As New frmReports_Viewer
            Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            ' rd_doc selects the needy-distribution layout; otherwise the summary layout is used.
            ' A language id other than 1 selects the _ar file. A .rpt file under Report_Path is
            ' preferred when it exists; otherwise a compiled report class is created.
            If rd_doc.Checked = True Then
                If default_language_master_id <> 1 Then
                    Dim file As String = mycon.con().Report_Path & "\rpt_needy_distribute_report_ar.rpt"

                    If System.IO.File.Exists(file) Then
                        report.Load(file) ' Raises an error if the file was not found.
                    Else
                        report = New rpt_needy_distribute_report_ar
                    End If

                Else
                    Dim file As String = mycon.con().Report_Path & "\rpt_needy_distribute_report_en.rpt"

                    If System.IO.File.Exists(file) Then
                        report.Load(file) ' Raises an error if the file was not found.
                    Else
                        report = New rpt_needy_distribute_report_ar
                    End If
                End If
            Else
                If default_language_master_id <> 1 Then
                    Dim file As String = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_ar.rpt"

                    If System.IO.File.Exists(file) Then
                        report.Load(file) ' Raises an error if the file was not found.
                    Else
                        report = New rpt_acc_expenses_report_summary_ar
                    End If

                Else
                    Dim file As String = mycon.con().Report_Path & "\rpt_acc_expenses_report_summary_en.rpt"

                    If System.IO.File.Exists(file) Then
                        report.Load(file) ' Raises an error if the file was not found.
                    Else
                        report = New rpt_acc_expenses_report_summary_en
                    End If
                End If
            End If

            ' The whole DataSet is bound first, and then COMPANY_MASTER is bound explicitly to its
            ' own table.
            report.SetDataSource(myds)
            report.Database.Tables("COMPANY_MASTER").SetDataSource(myds.Tables("COMPANY_MASTER"))

            ' The report's "curr" parameter receives Default_Currency_Decimal.
            report.SetParameterValue("curr", Default_Currency_Decimal)
            myform.CrystalReportViewer1.ReportSource = report
            myform.Show()
        Catch ex As Exception
            ' Any failure in building, filling or loading only shows its message, and no viewer
            ' opens.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub pop_acc_expenses_report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Fills cmb_branch when the form opens, so the branch filter has values before Button1 is
        ' used.
        load_branches(cmb_branch, True)

    End Sub
End Class
