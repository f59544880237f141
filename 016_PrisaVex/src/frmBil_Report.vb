''' <summary>
''' Lets the user filter sales bills by date range, bill, POS, shift, user, customer and branch,
''' then opens either a bill-details form or a summary viewer. Double-clicking a filter box opens a
''' lookup dialog that writes the picked code back into that box. The shift lookup receives the POS
''' already entered, and the user lookup receives the shift, so these boxes are best filled in that
''' order. Print builds a parameterised query over bill_mast and hands the resulting DataSet to the
''' details form. The summary button passes the raw date text and the branch to the summary viewer.
''' </summary>
Public Class frmBil_Report
    ''' <summary>
    ''' Read only on Load: when set, both date boxes start at this day; when Nothing, both start at
    ''' today.
    ''' </summary>
    Public sale_date As String
    Dim selected_bill_language As String
    ''' <summary>
    ''' Appended as raw SQL right after the WHERE clause, so it must be a complete clause such as
    ''' "ORDER BY net_amt DESC". Nothing or whitespace falls back to ordering by bill_no.
    ''' </summary>
    Public sorting As String = Nothing

    Private Sub txtBillNo_DoubleClick(sender As Object, e As EventArgs) Handles txtBillNo.DoubleClick

        Dim FRMBill_Report_help As New frmBill_Report_help
        ' Each lookup box sets its own flag value on the help form: F2 here, F3 for POS, F4 for
        ' shift and F5 for user.
        FRMBill_Report_help.flag = "F2"
        ' Only a parseable from-date is passed; CDate of the reformatted text normalises it to
        ' GlobalDatedFromat. Otherwise shiftDate keeps the help form's default.
        If IsDate(fromDate.Text) Then
            FRMBill_Report_help.shiftDate = CDate(Format(CDate(fromDate.Text), GlobalDatedFromat))
        End If

        ShowHelpInto(FRMBill_Report_help, txtBillNo)
    End Sub

    Private Sub txtPosNo_DoubleClick(sender As Object, e As EventArgs) Handles txtPosNo.DoubleClick
        Dim FRMBill_Report_help As New frmBill_Report_help
        FRMBill_Report_help.flag = "F3"
        If IsDate(fromDate.Text) Then
            FRMBill_Report_help.shiftDate = CDate(Format(CDate(fromDate.Text), GlobalDatedFromat))
        End If

        ShowHelpInto(FRMBill_Report_help, txtPosNo)
    End Sub

    Private Sub txtShiftNo_DoubleClick(sender As Object, e As EventArgs) Handles txtShiftNo.DoubleClick
        Dim FRMBill_Report_help As New frmBill_Report_help
        FRMBill_Report_help.flag = "F4"
        If IsDate(fromDate.Text) Then
            FRMBill_Report_help.shiftDate = CDate(Format(CDate(fromDate.Text), GlobalDatedFromat))
        End If
        ' Narrows the shift list to the POS typed so far; an empty POS box passes an empty string.
        FRMBill_Report_help.PosNo = txtPosNo.Text
        ShowHelpInto(FRMBill_Report_help, txtShiftNo)
    End Sub

    Private Sub txtUser_DoubleClick(sender As Object, e As EventArgs) Handles txtUser.DoubleClick
        Dim FRMBill_Report_help As New frmBill_Report_help
        FRMBill_Report_help.flag = "F5"
        If IsDate(fromDate.Text) Then
            FRMBill_Report_help.shiftDate = CDate(Format(CDate(fromDate.Text), GlobalDatedFromat))
        End If
        ' Narrows the user list to the shift already chosen.
        FRMBill_Report_help.ShiftNo = txtShiftNo.Text
        ShowHelpInto(FRMBill_Report_help, txtUser)
    End Sub

    ''' <summary>
    ''' Shows the help form and disposes it. OK takes the current row's code; Enter in the help
    ''' grid returns Yes with the row's code in supp_code; on cancel the box keeps what was typed.
    ''' </summary>
    Private Sub ShowHelpInto(help As frmBill_Report_help, box As TextBox)
        ' Using disposes the help form on every result, including cancel.
        Using help
            Dim result = help.ShowDialog
            If result = DialogResult.OK Then
                ' Column 0 of the grid's current row is taken as the code, so a current row must
                ' exist when OK is returned.
                box.Text = help.DataGridView1.CurrentRow.Cells(0).Value
            ElseIf result = DialogResult.Yes Then
                box.Text = supp_code
            End If
        End Using
    End Sub

    Private Sub txt_customer_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
        Dim FRMCus_List As New Cus_List_Help
        ' Only OK copies both the code and the name; the form is disposed after either branch.
        If FRMCus_List.ShowDialog = DialogResult.OK Then
            txt_customer.Text = FRMCus_List.Selected_Customer.Cells("code").Value
            txt_custoemr_name.Text = FRMCus_List.Selected_Customer.Cells("name").Value
        Else
            FRMCus_List.Close()
        End If
        FRMCus_List.Dispose()
    End Sub

    Private Sub txt_customer_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_customer.Validating
        Dim FRMCus_List As New Cus_List_Help
        ' Setting the search text is expected to drive the grid's selection without showing the
        ' dialog. When no row is selected, the typed text and the shown name stay unchanged.
        ' e.Cancel is never set, so focus can always leave the box.
        FRMCus_List.TXTFIND.Text = txt_customer.Text

        If FRMCus_List.DataGridView1.SelectedRows.Count > 0 Then
            txt_customer.Text = FRMCus_List.Selected_Customer.Cells("code").Value
            txt_custoemr_name.Text = FRMCus_List.Selected_Customer.Cells("name").Value
        End If
        FRMCus_List.Dispose()
    End Sub


    Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ' Any failure in the query or the details form is reported here instead of propagating
            ' to the caller.
            OpenBillDetailsScreen()
        Catch ex As Exception
            ErrorHandler.ShowError(ex, "")
        End Try
    End Sub

    Private Sub OpenBillDetailsScreen()
        Using Cnn = Code.GetConnection(60)
            ' A Nothing connection ends the action silently, with no message.
            If (Cnn Is Nothing) Then
                Exit Sub
            End If
            Dim strSQL As New System.Text.StringBuilder
            ' Empty parameters become NULL, so ISNULL(@x, column) compares the column with itself
            ' and the filter is off. For example, an empty bill box makes Bill_no = Bill_no, which
            ' matches every row whose bill_no is not NULL.
            strSQL.AppendLine("IF @fromDate='' SELECT @fromDate=NULL;")
            strSQL.AppendLine("IF @toDate='' SELECT @toDate=NULL;")
            strSQL.AppendLine("IF @pos_id='' SELECT @pos_id=NULL;")
            strSQL.AppendLine("IF @Bill_no='' SELECT @Bill_no=NULL;")
            strSQL.AppendLine("IF @Shiftid='' SELECT @Shiftid=NULL;")
            strSQL.AppendLine("IF @User_Name='' SELECT @User_Name=NULL;")
            strSQL.AppendLine("IF @loc_code='' SELECT @loc_code=NULL;")
            strSQL.AppendLine("SELECT bill_no, net_amt, sales_date, stampdatetime, shift_id, branch_code,")
            ' TOP (1) keeps the subquery scalar; a bill with no matching usermast row gets a NULL
            ' user_name.
            strSQL.AppendLine("       (SELECT TOP (1) user_name FROM usermast WHERE user_id = bill_mast.user_id) AS user_name")
            strSQL.AppendLine("FROM bill_mast")
            strSQL.AppendLine("WHERE Bill_Mast.Bill_no = ISNULL(@bill_no, Bill_Mast.Bill_no)")
            ' With both dates empty, sales_date is compared with itself. With only one date set,
            ' the range is open on the other side.
            strSQL.AppendLine("  AND bill_mast.sales_date between ISNULL(@fromDate, bill_mast.sales_date) AND ISNULL(@toDate, bill_mast.sales_date)")
            strSQL.AppendLine("  AND bill_mast.Shift_id = ISNULL(@Shiftid, bill_mast.Shift_id)")
            strSQL.AppendLine("  AND bill_mast.pos_id = ISNULL(@pos_id, bill_mast.pos_id)")
            ' user_id is compared with the text of the user box, so that box must hold the id that
            ' the F5 lookup writes, not a display name.
            strSQL.AppendLine("  AND bill_mast.user_id = ISNULL(@User_Name, bill_mast.user_id)")
            ' Branch is the only filter that is never switched off.
            strSQL.AppendLine("  AND Bill_Mast.branch_code = @branch_code")
            ' Bills marked 'Y' in Cancled are excluded; a NULL value counts as not cancelled.
            strSQL.AppendLine("  AND ISNULL(Bill_Mast.Cancled,'') <> 'Y'")
            ' The customer condition is added only for a non-empty box. @cust_id is still declared
            ' below either way.
            If txt_customer.Text <> "" Then
                strSQL.AppendLine("  AND bill_mast.cust_id = @cust_id")

            End If
            If sorting IsNot Nothing AndAlso sorting.ToString().Trim() <> "" Then
                strSQL.AppendLine(sorting.ToString)
            Else
                strSQL.AppendLine("ORDER BY bill_no")

            End If
            Using qry_cmd As New SqlClient.SqlCommand(strSQL.ToString(), Cnn)
                qry_cmd.CommandType = CommandType.Text
                ' 0 removes the command time limit, so a large range waits as long as the server
                ' needs.
                qry_cmd.CommandTimeout = 0
                ' An unparseable date is sent as empty text, which the script turns into NULL, so
                ' that end of the range is open.
                qry_cmd.Parameters.Add("@fromDate", SqlDbType.VarChar, 30).Value = If(IsDate(fromDate.Text), Format(CDate(fromDate.Text), GlobalDatedFromat), "")
                qry_cmd.Parameters.Add("@toDate", SqlDbType.VarChar, 30).Value = If(IsDate(toDate.Text), Format(CDate(toDate.Text), GlobalDatedFromat), "")
                qry_cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 20).Value = Convert.ToString(txtPosNo.Text)
                qry_cmd.Parameters.Add("@Bill_no", SqlDbType.VarChar, 30).Value = Convert.ToString(txtBillNo.Text)
                qry_cmd.Parameters.Add("@Shiftid", SqlDbType.VarChar, 20).Value = Convert.ToString(txtShiftNo.Text)
                qry_cmd.Parameters.Add("@User_Name", SqlDbType.VarChar, 50).Value = Convert.ToString(txtUser.Text)
                ' Falls back to the global Branch_Code when the combo has no selected value.
                qry_cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 20).Value = Convert.ToString(mycon.IsNull(cmb_branch.SelectedValue, Branch_Code))
                qry_cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = Convert.ToString(mycon.IsNull(cmb_branch.SelectedValue, Branch_Code))
                qry_cmd.Parameters.Add("@cust_id", SqlDbType.VarChar, 30).Value = Convert.ToString(txt_customer.Text)
                Using qry_da As New SqlClient.SqlDataAdapter(qry_cmd)
                    Using qry_ds As New DataSet
                        ' Rows are loaded into a table named "bill" inside the DataSet that the
                        ' details form receives.
                        qry_da.Fill(qry_ds, "bill")

                        Using FRM_bils_details As New frm_bill_details
                            FRM_bils_details.Branch_Code = Convert.ToString(mycon.IsNull(cmb_branch.SelectedValue, Branch_Code))
                            FRM_bils_details.dst_bill = qry_ds
                            ' Modal with this form as owner. The DataSet and connection are
                            ' disposed only after the details form closes.
                            FRM_bils_details.ShowDialog(Me)
                        End Using
                    End Using
                End Using
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' Chooses a Crystal report from ComboBox1's text and Code.Selected_language. A matching .rpt
    ''' file in the configured report path is loaded; otherwise the built-in report class is used.
    ''' Returns Nothing when the text or language matches no case, or after showing the error
    ''' message.
    ''' </summary>
    Function Get_Selected_Bill_Language() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            Dim rpt_sales_report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim app_dir As String
            Select Case ComboBox1.Text
                Case "A4 Invoice"
                    Select Case Code.Selected_language
                        Case LanriDex.LanriDex.Language.Arabic
                            app_dir = mycon.con().Report_Path & "\rpt_bill_a4_ar.rpt"
                            If IO.File.Exists(app_dir) Then
                                rpt_sales_report.Load(app_dir, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt_sales_report = New rpt_bill_a4_ar
                            End If
                            Return rpt_sales_report
                        Case LanriDex.LanriDex.Language.English
                            app_dir = mycon.con().Report_Path & "\rpt_bill_a4_en.rpt"
                            If IO.File.Exists(app_dir) Then
                                rpt_sales_report.Load(app_dir, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt_sales_report = New rpt_bill_a4_en
                            End If
                            Return rpt_sales_report

                    End Select
                Case "Roll Invoice"
                    Select Case Code.Selected_language
                        Case LanriDex.LanriDex.Language.English
                            app_dir = mycon.con().Report_Path & "\rpt_bill_roll_en.rpt"
                            If IO.File.Exists(app_dir) Then
                                rpt_sales_report.Load(app_dir, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt_sales_report = New rpt_bill_roll_en
                            End If
                            Return rpt_sales_report
                        Case LanriDex.LanriDex.Language.Arabic
                            app_dir = mycon.con().Report_Path & "\rpt_bill_roll_ar.rpt"
                            If IO.File.Exists(app_dir) Then
                                rpt_sales_report.Load(app_dir)
                            Else
                                rpt_sales_report = New rpt_bill_roll_ar
                            End If
                            Return rpt_sales_report
                    End Select
            End Select
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Disposing closes the form without raising any result for a caller.
        Me.Dispose()
    End Sub
    Sub frmBil_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both boxes get the same day, so the default query covers a single day.
        If IsNothing(sale_date) Then
            fromDate.Text = Format(Now.Date, GlobalDatedFromat)
            toDate.Text = Format(Now.Date, GlobalDatedFromat)
        Else
            fromDate.Text = Format(CDate(sale_date), GlobalDatedFromat)
            toDate.Text = Format(CDate(sale_date), GlobalDatedFromat)

        End If
        ' A missing parameter counts as "Roll" and selects index 0. Any other value selects index
        ' 1.
        If mycon.IsNull(Code.get_system_parameter_value("pos_default_receipt_size"), "Roll") = "Roll" Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 1
        End If
        Code.load_branches(cmb_branch, False)
        ' Provisional only: Shown runs after Load and replaces this with Branch_Code.
        cmb_branch.SelectedValue = Default_Location_Code
        billSummarySurface.Visible = False

    End Sub

    Private Sub txtBillNo_KeyUp(sender As Object, e As KeyEventArgs) Handles txtBillNo.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape in any of the four filter boxes closes the form at once.
                Me.Dispose()
        End Select


    End Sub

    Private Sub txtPosNo_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPosNo.KeyUp

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub txtShiftNo_KeyUp(sender As Object, e As KeyEventArgs) Handles txtShiftNo.KeyUp


        Select Case e.KeyCode
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub txtUser_KeyUp(sender As Object, e As KeyEventArgs) Handles txtUser.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub frmBil_Report_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Final initial branch choice, overriding Default_Location_Code set in Load.
        cmb_branch.SelectedValue = Branch_Code
    End Sub

    Private Sub btnSummaryWise_Click(sender As Object, e As EventArgs) Handles btnSummaryWise.Click
        Try
            OpenSummaryScreen()
        Catch ex As Exception
            Code.MsgBox("btnSummaryWise_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub OpenSummaryScreen()
        Dim selectedBranch As String = String.Empty
        ' With no branch selected, an empty string is passed to the viewer.
        If cmb_branch.SelectedValue IsNot Nothing Then
            selectedBranch = cmb_branch.SelectedValue.ToString()
        End If

        ' The date boxes are passed as raw text, unlike the print path, which validates and
        ' reformats them.
        Using fLoad = New frmBillSummaryViewer(fromDate.Text, toDate.Text, selectedBranch)
            fLoad.ShowDialog(Me)
        End Using
    End Sub

End Class
