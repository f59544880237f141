' Checks a credit-note form before it is saved and loads a stored document back into it.
' Check_Input runs payment, customer and date checks in order, commits any pending grid edit, then
' checks the expiry-item rows in usr_sales1.dst_doc. load_document reads the header and terms in
' one batch into dst_doc, sets button states from the status and the hours since the last change,
' and fills the form's fields. It then passes the loaded doc_ref and doc_type to usr_sales1.Clear
' and calls Get_Customer_Info for the loaded customer.
Imports System.Data.SqlClient
Partial Public Class frm_credit_note_deleted
    Inherits MyFrmStyle

    Function Check_Input() As Boolean
        Try
            If (IsNothing(cmb_payment.SelectedValue)) Then
                MsgBox("Please,select payment method !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (mycon.IsNull(cmb_payment.SelectedValue, "0") = "0" AndAlso txt_cust_code.Text = get_system_parameter_value("CASH_CUS")) Then
                MsgBox("can not continue credit invoice with cash customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (IsDBNull(cmb_payment.SelectedValue)) Then
                MsgBox("Please,select payment method !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (Get_Customer_Info(txt_cust_code.Text, False) = False) Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                txt_cust_code.Focus()
                Return False
            ElseIf (txt_cust_code.Text = "") Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                txt_cust_code.Focus()
                Return False
            ElseIf (IsDate(txt_doc_date.Text) = False) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If
            ' Focusing the grid, sending Enter and committing the edit push the cell being typed
            ' into the items table, so the Select below also sees that value.
            usr_sales1.DataGridView1.Focus()
            SendKeys.Send("{Enter}")
            usr_sales1.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.LeaveControl)
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            Dim x As DataRow()
            ' Only rows whose stock_type is 'ExpiryItem' are checked, and the first failing row
            ' stops validation with its message.
            x = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
            For Each row_expire As DataRow In x
                If (IsDate(row_expire("expire_date")) = False) Then
                    MsgBox("Please,enter expire date for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                    Return False
                ElseIf (CBool(row_expire("force_batch_ref")) AndAlso mycon.IsNull(row_expire("batch_ref"), "") = "") Then
                    MsgBox("Please,enter batch ref for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ' The Catch has no Return, so after the message the function returns the Boolean
            ' default, False.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    Private Sub TextBox10_TextChanged(sender As System.Object, e As System.EventArgs)
        If (txt_rate.Text <> "") Then
            ' Reformats the rate to six decimals, e.g. "3.5" becomes "3.500000".
            txt_rate.Text = Format(CDbl(txt_rate.Text), "0.000000")
        End If
    End Sub

    Public Sub load_document(ByVal doc As String)
        Try
            btn_change_payment_method.Enabled = False
            dst_doc = New DataSet
            Dim con As SqlConnection = GetConnection(60)
            ' time_limit is the DATEDIFF count of hour boundaries between modifiy_date and now.
            ' The two statements return two result sets, which Fill puts into table indexes 0 and
            ' 1.
            Dim cmdstr As String = "select *,Datediff(HH,modifiy_date,getdate()) as time_limit from SO_IN_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
            cmdstr = cmdstr & "select * from sc_doc_terms where doc_ref = @doc_ref and doc_type=@doc_type;"

            Dim cmd As SqlCommand = New SqlCommand(cmdstr, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_IN_HEADER")
            SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()
            da.Dispose()
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    Dim x As Object
                    x = .Item("status")
                    ' For status P or D, Button10 and Button1 are disabled, and Button1 is enabled
                    ' again only with the delete_posted_IN right.
                    If x = "P" OrElse x = "D" Then
                        Button10.Enabled = False
                        Button1.Enabled = False
                        If GetRights("delete_posted_IN", False) = True Then
                            Button1.Enabled = True
                        End If
                        ' The change-payment button is enabled only within the allowed hours, e.g.
                        ' a limit of 24 and 30 elapsed hours leaves it disabled.
                        If .Item("time_limit") <= Change_Payment_Method_Time Then
                            btn_change_payment_method.Enabled = True
                        Else
                            btn_change_payment_method.Enabled = False
                        End If
                    End If
                    ' When the stored branch is null, the global Branch_Code is used.
                    Current_Branch_Code = mycon.IsNull(.Item("branch_code"), Branch_Code)
                    txt_lpo.Text = mycon.IsNull(.Item("lpo_ref"), "")

                    ' Unlike most fields, trn, doc_ref, CURR, RATE and CUST_CODE are read with no
                    ' null fallback.
                    doc_trn = .Item("trn")
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_other_ref.Text = mycon.IsNull(.Item("cust_ref"), "")
                    cmb_currency.SelectedValue = .Item("CURR")
                    txt_rate.Text = .Item("RATE")
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_due_date.Text = Format(CDate(.Item("DUEDATE")), GlobalDatedFromat)
                    txt_rmarks.Text = mycon.IsNull(.Item("ANAL1"), "")
                    cmb_users.SelectedValue = mycon.IsNull(.Item("sales_man"), 0)
                    usr_sales1.txt_vat.Text = mycon.IsNull(.Item("vat_amt"), 0)
                    usr_sales1.txt_disc_amt.Text = mycon.IsNull(.Item("DISC_AMT"), 0)
                    usr_sales1.txt_amt.Text = mycon.IsNull(.Item("TRAN_AMT"), 0)
                    usr_sales1.txt_net_amt.Text = mycon.IsNull(.Item("BASE_AMT"), 0)
                    txt_cust_code.Text = .Item("CUST_CODE")
                    txt_cust_name.Text = mycon.IsNull(.Item("CUST_NAME"), "")
                    txt_address.Text = mycon.IsNull(.Item("ADDRESS"), "")
                    txt_lpo.Text = mycon.IsNull(.Item("lpo_ref"), "")
                    cmb_payment.SelectedValue = mycon.IsNull(.Item("payment_acc_ref"), "")
                    cmb_address.SelectedValue = mycon.IsNull(.Item("address_code"), DBNull.Value)

                End With
            End If
            ' Only the first terms row sets the terms button text.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                With dst_doc.Tables(1).Rows(0)
                    btn_terms.Text = mycon.IsNull(.Item("name"), 1)
                End With
            End If
            ' This runs even when no header row was found, with whatever doc_ref the field still
            ' holds.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            Get_Customer_Info(txt_cust_code.Text, False)

        Catch es As SqlException
            MsgBox(es.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
