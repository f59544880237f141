Public Class frm_point_system_report

  Private Sub popdailysales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Both dates default to today, so an unchanged form reports only today's bills; the text is
    ' later sent to SQL as a string and converted there.
    Me.MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
    Me.MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    load_branches(cmb_branch, True)
    ' Locations are loaded for whichever branch load_branches leaves selected; later branch
    ' changes reload them through cmb_branch_SelectedIndexChanged.
    load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Function get_sql() As String
    Dim sql_txt As String
    sql_txt = ""

    ' Blank text boxes arrive as empty strings and become NULL here, so each ISNULL in the WHERE
    ' clause falls back to the column itself and that bound drops out: @Userf='' and @Usert='5'
    ' gives User_Id BETWEEN User_Id AND 5. @loc_code and @cust_id are not in this list.
    sql_txt = sql_txt & "if @Userf= '' set @Userf =null;if @Usert= '' set @Usert =null; if @billf= '' set @billf =null; if @billt= '' set @billt =null; if @datef= '' set @datef =null; if @datet= '' set @datet =null; "

    ' COMPANY_MASTER_1 is cross-joined, so each bill row repeats once per company row, and the
    ' logo subquery takes TOP (1) with no ORDER BY. The customer and shift joins are inner, so
    ' bills whose Cust_Id or Shift_Id has no match are left out; the user join is left outer.
    sql_txt = sql_txt & "SELECT        UserMast.User_Name, Bill_Mast.user_id, Bill_Mast.Bill_no, Bill_Mast.Shift_Id, Bill_Mast.sales_date AS shift_date, Bill_Mast.Amt AS [total net amount], Bill_Mast.Disc_amt AS [total discount],  " &
               "                         Bill_Mast.Net_Amt AS [total net price], Bill_Mast.bill_cost AS [total cost], COMPANY_MASTER_1.CODE, COMPANY_MASTER_1.NAME, COMPANY_MASTER_1.CON_NAME, COMPANY_MASTER_1.DESG,  " &
               "                         COMPANY_MASTER_1.TEL, COMPANY_MASTER_1.TEL2, COMPANY_MASTER_1.MOBILE, COMPANY_MASTER_1.FAX, COMPANY_MASTER_1.BOBOX, COMPANY_MASTER_1.CITY, COMPANY_MASTER_1.TRN,  " &
               "                         COMPANY_MASTER_1.ARNAME,  " &
               "                            (SELECT        TOP (1) Hdrimg  " &
               "                               FROM            COMPANY_MASTER) AS [Company-Logo], COMPANY_MASTER_1.Format, cust_master.NAME AS customer_name, Bill_Mast.Cust_Id" &
               " FROM            COMPANY_MASTER AS COMPANY_MASTER_1 CROSS JOIN  " &
               "                         cust_master INNER JOIN  " &
               "                         Bill_Mast INNER JOIN  " &
               "                         Shift_Master ON Shift_Master.Shiftid = Bill_Mast.Shift_Id ON cust_master.CODE = Bill_Mast.Cust_Id LEFT OUTER JOIN  " &
               "                         UserMast ON Bill_Mast.user_id = UserMast.User_Id "

    ' Every range is inclusive at both ends. The dates are converted from text with
    ' CONVERT(datetime, ...), so the masked text must be in a form SQL Server accepts. Bills
    ' flagged Cancled='Y' are excluded, and a NULL flag counts as 'N'.
    sql_txt = sql_txt & " WHERE        (UserMast.User_Id BETWEEN ISNULL(@Userf, UserMast.User_Id) And ISNULL(@Usert, UserMast.User_Id)) And (Bill_Mast.sales_date BETWEEN ISNULL(CONVERT(datetime, @datef),  " &
               "                         Bill_Mast.sales_date) And ISNULL(CONVERT(datetime, @datet), Bill_Mast.sales_date)) And (Bill_Mast.Bill_no BETWEEN ISNULL(@billf, Bill_Mast.Bill_no) And ISNULL(@billt,  " &
               "                         Bill_Mast.Bill_no)) And (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') "


    ' When @loc_code is NULL, this compares loc_code to itself, so the location filter drops out.
    sql_txt = sql_txt & " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code)) "
    ' The clause is added only for a non-empty customer box; the @cust_id parameter bound in
    ' btnPrint_Click then goes unused by the query.
    If txt_customer.Text <> "" Then
      sql_txt = sql_txt & " and (Bill_Mast.cust_id =@cust_id) "
    End If
    ' Only bills whose status is 'P' or NULL are listed.
    sql_txt = sql_txt & "     and (isnull(Bill_Mast.status,'P')='P')"

    Return sql_txt
  End Function
  Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
    Try


      Dim con = GetConnection(60)
      Dim sql_txt As String
      sql_txt = get_sql()
      Dim cmd As New SqlClient.SqlCommand(sql_txt, con)
      cmd.CommandType = CommandType.Text
      cmd.Parameters.AddWithValue("@Userf", txtCust_CodeFrom.Text)
      cmd.Parameters.AddWithValue("@Usert", txtCust_CodeTo.Text)
      cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
      cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
      cmd.Parameters.AddWithValue("@billf", billf.Text)
      cmd.Parameters.AddWithValue("@billt", txtDocRefTo.Text)
      ' The location passes the combo's SelectedValue, the bound key, rather than its display
      ' text.
      cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
      cmd.Parameters.AddWithValue("@cust_id", txt_customer.Text)
      Dim da As New SqlClient.SqlDataAdapter
      da.SelectCommand = cmd
      Dim ds As New DataSet
      ' This table name is what the report receives through SetDataSource.
      da.Fill(ds, "summary_customer_invoice")

      ' The connection is closed and disposed once the data is in memory. ClearAllPools empties
      ' every SqlClient connection pool, not only this connection's.
      If IsNothing(con) = False Then
        If con.State = ConnectionState.Open Then
          SqlClient.SqlConnection.ClearAllPools()
          con.Close()
        End If
        con.Dispose()
      End If
      cmd.Dispose()
      Dim myRep As New frmReports_Viewer

      Dim rep As New CrystalDecisions.CrystalReports.Engine.ReportDocument
      Dim report_path As String
      ' Any language id other than 1 picks the Arabic layout, and 1 picks English. An .rpt file
      ' under Report_Path wins if it exists; otherwise the compiled report class is used.
      If default_language_master_id <> 1 Then
        report_path = mycon.con().Report_Path & "\RPT_summary_customer_invoice_ar.rpt"

        If System.IO.File.Exists(report_path) = True Then
          rep.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
        Else
          rep = New RPT_summary_customer_invoice_ar
        End If
      Else
        report_path = mycon.con().Report_Path & "\RPT_summary_customer_invoice_en.rpt"

        If System.IO.File.Exists(report_path) = True Then
          rep.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
        Else
          rep = New RPT_summary_customer_invoice_en
        End If
      End If
      rep.SetDataSource(ds)
      ' The report parameters echo the raw filter text, so blank boxes show as empty strings, not
      ' NULL.
      rep.SetParameterValue("fuser", txtCust_CodeFrom.Text)
      rep.SetParameterValue("tuser", txtCust_CodeTo.Text)
      rep.SetParameterValue("fbill", billf.Text)
      rep.SetParameterValue("tbill", txtDocRefTo.Text)
      rep.SetParameterValue("fdate", MaskedTextBox1.Text)
      rep.SetParameterValue("tdate", MaskedTextBox2.Text)

      rep.SetParameterValue("curr", Default_Currency_Decimal)

      ' The lang value matches the layout chosen above.
      If default_language_master_id <> 1 Then
        rep.SetParameterValue("lang", "ar")
      Else
        rep.SetParameterValue("lang", "en")
      End If

      myRep.CrystalReportViewer1.ReportSource = rep
      myRep.Show()
      Exit Sub
    Catch ex As Exception
      ' Any failure in the query, report load or display ends here with a message box, and no
      ' viewer is shown.
      MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : Exit Sub
    End Try
  End Sub

  Private Sub txtDocRefTo_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefTo.DoubleClick

    Dim frm As New FrmHelp
    frm.PosHelp("select bill_no,bill_time ", FrmHelp.Tables.bill_mast, 1, New String() {"bill_no", "bill_time"})
    If frm.ShowDialog() = DialogResult.OK Then
      ' ActiveControl is the box that was double-clicked; only the bill number (cell 0) is copied
      ' back.
      Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
    Else
      frm.Close()
    End If
  End Sub

  Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.DoubleClick
    Dim frm As New FrmHelp
    frm.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, New String() {"user_id", "user_name"})
    If frm.ShowDialog() = DialogResult.OK Then
      ' Picking a start user also copies it into the end fields, giving a single-user range until
      ' the end box is changed.
      Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
      txtDESCFrom.Text = frm.DataGridRow.Cells(1).Value
      txtCust_CodeTo.Text = frm.DataGridRow.Cells(0).Value
      txtDESCTo.Text = frm.DataGridRow.Cells(1).Value
    Else
      frm.Close()
    End If
  End Sub

  Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeTo.DoubleClick
    Dim frm As New FrmHelp
    frm.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, New String() {"user_id", "user_name"})
    If frm.ShowDialog() = DialogResult.OK Then
      Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
      txtDESCTo.Text = frm.DataGridRow.Cells(1).Value
    Else
      frm.Close()
    End If
  End Sub


  Private Sub billf_DoubleClick(sender As Object, e As EventArgs) Handles billf.DoubleClick
    Dim frm As New FrmHelp
    frm.PosHelp("select bill_no,bill_time", FrmHelp.Tables.bill_mast, 1, New String() {"bill_no", "bill_time"})
    If frm.ShowDialog() = DialogResult.OK Then
      Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
      ' Picking a start bill also sets the end bill, so the range covers one bill by default.
      txtDocRefTo.Text = frm.DataGridRow.Cells(0).Value

    Else
      frm.Close()
    End If
  End Sub

  Private Sub txt_customer_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
    Dim fCst As Cus_List_Help
    fCst = New Cus_List_Help
    If fCst.ShowDialog() = DialogResult.OK Then
      ' The code is read from the grid's first selected row and the name from Selected_Customer.
      Me.txt_customer.Text = fCst.DataGridView1.SelectedRows(0).Cells.Item("code").Value
      Me.txt_custoemr_name.Text = fCst.Selected_Customer.Cells.Item("name").Value
    Else
      fCst.Close()
    End If
  End Sub

  ''' <summary>
  ''' The lookup form is created but not shown. The typed text goes into its find box, and if its
  ''' grid then has a selected row, that row's code and name replace the input; otherwise the typed
  ''' text stays.
  ''' </summary>
  Private Sub txt_customer_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_customer.Validating
    Dim fcst As Cus_List_Help
    fcst = New Cus_List_Help
    fcst.TXTFIND.Text = txt_customer.Text
    If fcst.DataGridView1.SelectedRows.Count > 0 Then
      Me.txt_customer.Text = fcst.Selected_Customer.Cells.Item("code").Value
      Me.txt_custoemr_name.Text = fcst.Selected_Customer.Cells.Item("name").Value
    End If
    fcst.Dispose()
  End Sub

  Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
    ' While the combo is being bound, SelectedValue can be a DataRowView instead of the key, so
    ' that case is skipped rather than passed to load_Inventory as a branch.
    If Not TypeOf cmb_branch.SelectedValue Is DataRowView Then
      load_Inventory(Me.cmb_loc, cmb_branch.SelectedValue, True)
    End If
  End Sub
End Class
