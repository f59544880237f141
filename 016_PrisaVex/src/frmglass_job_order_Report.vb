''' <summary>
''' Windows form that reports glass job orders (g_projects rows) in a Crystal report. On load it
''' defaults both date boxes to today and fills the branch list. btnPrint_Click runs the query built
''' by Get_Sql, binding document reference, date range and branch, and adds company_master into the
''' same DataSet before handing it to the report viewer. Any filter left blank reaches the SQL as an
''' empty string, which the query turns into NULL so that filter is skipped. The double-click
''' handlers open lookup dialogs that fill the reference and customer boxes.
''' </summary>
Public Class frmglass_job_order_Report
    Public doc_type As String = "In"
    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both bounds start at today, so printing without edits returns only today's job orders.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub
    Function Get_Sql() As String
        ' Each parameter bound as '' is reset to NULL here, and the WHERE clause treats a NULL
        ' parameter as "no filter". Because of this, btnPrint_Click must bind all four names, even
        ' when a box is empty.
        Dim str As String = "if @doc_ref    =   '' set @doc_ref = null;" &
                            "if @branch_code    =   '' set @branch_code = null ;" &
                            "if @fromdate    =   '' set @fromdate = null;" &
                            "if @todate    =   '' set @todate = null;"
        str += " SELECT        g_projects.doc_ref, g_projects.branch_code, g_projects.doc_date, g_projects.cust_code, g_projects.process, g_projects.lens_group, " & _
               "g_projects.exepdite, g_projects.lens_type_l, g_projects.lens_type_r, g_projects.color, g_projects.perc, g_projects.spher_l, g_projects.spher_r, g_projects.cyl_l, " & _
               "g_projects.cyl_r,  g_projects.axis_l, g_projects.axis_r, g_projects.add_l, g_projects.add_r, g_projects.dia_l, g_projects.dia_r, g_projects.far_pd_l, g_projects.far_pd_r, g_projects.near_pd_l,  g_projects.near_pd_r, " & _
               "g_projects.prism_in_l, g_projects.prism_in_r, g_projects.prism_up_l, g_projects.prism_up_r, g_projects.decnt_l, g_projects.decnt_r, g_projects.status, " & _
               " g_lens_treatment.lens_treatment, g_lens_add.addons, cust_master.NAME, " & _
               "SC_MAST.NAME AS item_right_name, SC_MAST_1.NAME AS item_left_name, g_projects.inv_branch_code, " & _
               " g_projects.inv_ref, g_projects.other_ref, g_projects.pat_name, g_projects.trn, g_projects.stampdatetime, cust_master.MOBILE AS cust_mobile, cust_master.TEL AS cust_tel " & _
               "FROM            g_projects INNER JOIN " & _
               " cust_master ON g_projects.cust_code = cust_master.CODE LEFT OUTER JOIN " & _
               " SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT OUTER JOIN " & _
               " SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code LEFT OUTER JOIN " & _
               " g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT OUTER JOIN " & _
               " g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code  "

        ' ISNULL swaps a missing parameter for the row's own column, so that comparison always
        ' matches. For example, a @fromdate of '' becomes NULL, the lower bound becomes DOC_DATE
        ' itself, and only @todate limits the range. Branch uses an explicit IS NULL OR test
        ' instead.
        str += "WHERE  (g_projects.DOC_REF = ISNULL(@doc_ref, g_projects.doc_ref)) And " & _
               "                          (g_projects.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @fromdate), g_projects.DOC_DATE) And ISNULL(CONVERT(datetime, @todate), g_projects.DOC_DATE)) And (@branch_code IS NULL OR g_projects.branch_code = @branch_code) "

        ' The status list from Usr_document_status1 is pasted into the SQL text as an IN list, not
        ' bound as a parameter, so its Value() must return a complete parenthesised list.
        str += " And  (g_projects.status In " + Usr_document_status1.Value() + ")"
        ' Rows are ordered by stampdatetime rather than by document date or reference.
        str += " order by g_projects.stampdatetime "
        Return str
    End Function
    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            ' When another handler calls this method with a different sender, both dates are
            ' cleared, so the report covers every date.
            If Not sender Is btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            Dim str As String = Get_Sql()

            Dim cmdi As New SqlClient.SqlCommand(str, con)
            cmdi.CommandType = CommandType.Text
            cmdi.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
            If IsDate(MaskedTextBox1.Text) Then
                ' The date goes in as formatted text, not as a DateTime, so it follows the same ''
                ' or NULL convention and is parsed by CONVERT(datetime, ...) on the server.
                cmdi.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                ' An empty or unparseable date box sends '', which removes that bound.
                cmdi.Parameters.AddWithValue("@fromdate", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                cmdi.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                cmdi.Parameters.AddWithValue("@todate", "")
            End If
            ' An empty branch selection falls back to '', which the SQL preamble turns into "all
            ' branches".
            cmdi.Parameters.AddWithValue("@branch_code", mycon.IsNull(cmb_branch.SelectedValue, ""))
            Dim dai As New SqlClient.SqlDataAdapter
            dai.SelectCommand = cmdi
            Dim ds As New DataSet
            ' The report reads the job rows from the "g_projects" table and the company header
            ' from "COMPANY_MASTER", both in this one DataSet.
            dai.Fill(ds, "g_projects")

            cmdi = New SqlClient.SqlCommand("Select * from company_master", con)
            cmdi.CommandType = CommandType.Text
            dai = New SqlClient.SqlDataAdapter(cmdi)
            dai.Fill(ds, "COMPANY_MASTER")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' Every connection pool is cleared before the connection closes, not only this
                    ' connection's pool.
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmdi.Dispose()


            Dim frm As New frmReports_Viewer
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim Report_File_Path As String

            ' Both language settings use the same rule: an external .rpt in the report folder wins
            ' if it exists, otherwise the compiled rpt_glass_job_order class is used.
            If default_language_master_id <> 1 Then

                Report_File_Path = mycon.con().Report_Path + "\rpt_glass_job_order.rpt"
                If IO.File.Exists(Report_File_Path) = False Then
                    rpt = New rpt_glass_job_order
                Else
                    ' OpenReportByTempCopy opens a temporary copy, so the file on disk is not held
                    ' open while the viewer shows it.
                    rpt.Load(Report_File_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If

            Else

                Report_File_Path = mycon.con().Report_Path + "\rpt_glass_job_order.rpt"
                If IO.File.Exists(Report_File_Path) = False Then
                    rpt = New rpt_glass_job_order
                Else
                    rpt.Load(Report_File_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If
            rpt.SetDataSource(ds)
            ' The report's "curr" parameter must be set before viewing, or Crystal asks the user
            ' for it.
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt
            frm.Show()

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_doc_ref.DoubleClick

        Dim help As New FrmHelp
        ' The lookup lists distinct doc_ref and cust_name values from SO_IN_HEADER for the form's
        ' doc_type, which is "In" unless a caller changes it.
        help.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & doc_type & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, New String() {"doc_ref", "cust_name"})
        If help.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The first cell of the chosen row is written into whichever control has focus.
            Me.ActiveControl.Text = help.DataGridRow.Cells(0).Value
        Else
            help.Close()
        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim Show_cust_m As New Cus_List_Help
        If Show_cust_m.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen customer's code and name fill the two customer boxes together.
            txtCust_CodeFrom.Text = Show_cust_m.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = Show_cust_m.Selected_Customer.Cells("Name").Value

        End If
    End Sub
End Class
