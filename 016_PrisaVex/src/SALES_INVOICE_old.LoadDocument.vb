' Loads a sales invoice into the form by reference and document type and sets which actions the
' form allows. load_document reads the header and terms rows in one batched query into dst_doc,
' then copies the header into the form's controls. It then hands the reference to usr_sales1 and
' the customer code to Get_Customer_Info. Change_Payment_Method_Time must be set beforehand,
' because it decides whether btn_change_payment_method is enabled for posted documents.
Imports System.Data.SqlClient
Imports GREENTECH.function_class
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class SALES_INVOICE_old
    Inherits MyFrmStyle

    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A non-empty rate is rewritten with six decimals, so "1.5" becomes "1.500000".
        If txt_rate.Text <> "" Then
            txt_rate.Text = Format(CDbl(txt_rate.Text), "0.000000")
        End If
    End Sub

    Public Property Change_Payment_Method_Time As Integer

    Public Property Current_Branch_Code As String

    Sub load_document(ByVal doc As String)

        Dim ap As Boolean = False

        Try
            ' These resets run first so that a failed or partial load leaves no address or
            ' payment-method access from the previous document.
            selectedAddressCode = Nothing
            btn_change_payment_method.Enabled = False
            dst_doc = New DataSet

            ' If no connection is returned, the method ends silently, leaving dst_doc empty and
            ' the payment button disabled.
            Using cnnSale As SqlConnection = Code.GetConnection(60)
                If cnnSale Is Nothing Then
                    Exit Sub
                End If

                Dim cmdSale As SqlCommand
                Dim sql As String
                Dim dtAdp As SqlDataAdapter

                ' Fill stores the two result sets in order, so the header becomes Tables(0) and
                ' the terms become Tables(1). DATEDIFF(HOUR) counts hour boundaries crossed, so a
                ' row modified at 09:55 and read at 10:05 gives 1.
                sql = "SELECT *, DATEDIFF(HOUR, modifiy_date, GETDATE()) AS time_limit FROM SO_IN_HEADER WHERE doc_ref = @doc_ref AND doc_type = @doc_type; SELECT * FROM sc_doc_terms WHERE doc_ref = @doc_ref AND doc_type = @doc_type;"
                cmdSale = New SqlCommand(sql, cnnSale)
                cmdSale.CommandType = CommandType.Text
                ' A timeout of 0 makes the command wait without limit.
                cmdSale.CommandTimeout = 0
                cmdSale.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = Convert.ToString(doc)
                cmdSale.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = Convert.ToString(doc_type)
                dtAdp = New SqlDataAdapter(cmdSale)
                dtAdp.Fill(dst_doc)
            End Using

            ' With no matching header row for a given reference a message is shown and neither the
            ' lines nor the customer info are loaded. A blank reference (a new document) goes on.
            If dst_doc.Tables.Count > 0 AndAlso dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    Dim status As String = Convert.ToString(mycon.IsNull(.Item("status"), ""))
                    ' Only posted or deleted statuses lock Button10 and Button1. For any other
                    ' status both keep whatever state they already had.
                    If status = "P" OrElse status = "D" Then
                        Button10.Enabled = False
                        Button1.Enabled = False

                        If Code.GetRights("delete_posted_IN", False) = True Then
                            Button1.Enabled = True
                        End If

                        ' A null modify date leaves 0, which passes any non-negative setting. With
                        ' a setting of 24, a time_limit of 30 disables the button.
                        Dim time_limit As Integer = 0
                        If Not IsDBNull(.Item("time_limit")) Then
                            time_limit = Convert.ToInt32(.Item("time_limit"))
                        End If

                        ' the payment method may be changed only within the allowed number of hours
                        btn_change_payment_method.Enabled = time_limit <= Convert.ToInt32(Change_Payment_Method_Time)
                    End If

                    ' A null branch falls back to the current Code.Branch_Code.
                    Current_Branch_Code = Convert.ToString(mycon.IsNull(.Item("branch_code"), Code.Branch_Code))
                    doc_trn = Convert.ToString(mycon.IsNull(.Item("trn"), ""))
                    txt_doc_ref.Text = Convert.ToString(mycon.IsNull(.Item("doc_ref"), ""))

                    txt_other_ref.Text = Convert.ToString(mycon.IsNull(.Item("cust_ref"), ""))
                    cmb_currency.SelectedValue = mycon.IsNull(.Item("CURR"), DBNull.Value)
                    txt_rate.Text = Convert.ToString(mycon.IsNull(.Item("RATE"), 0))

                    If Not IsDBNull(.Item("doc_date")) Then
                        txt_doc_date.Text = Format(CDate(.Item("doc_date")), Code.GlobalDatedFromat)
                    Else
                        txt_doc_date.Text = ""
                    End If
                    If Not IsDBNull(.Item("DUEDATE")) Then
                        txt_due_date.Text = Format(CDate(.Item("DUEDATE")), Code.GlobalDatedFromat)
                    Else
                        txt_due_date.Text = ""
                    End If


                    txt_rmarks.Text = Convert.ToString(mycon.IsNull(.Item("ANAL1"), ""))
                    ' A null salesman selects the value 0.
                    cmb_users.SelectedValue = Convert.ToInt32(mycon.IsNull(.Item("sales_man"), 0))
                    usr_sales1.txt_vat.Text = Convert.ToString(mycon.IsNull(.Item("vat_amt"), 0))
                    usr_sales1.txt_disc_amt.Text = Convert.ToString(mycon.IsNull(.Item("DISC_AMT"), 0))
                    usr_sales1.txt_amt.Text = Convert.ToString(mycon.IsNull(.Item("TRAN_AMT"), 0))
                    usr_sales1.txt_net_amt.Text = Convert.ToString(mycon.IsNull(.Item("BASE_AMT"), 0))

                    txt_cust_code.Text = Convert.ToString(mycon.IsNull(.Item("CUST_CODE"), ""))
                    txt_cust_name.Text = Convert.ToString(mycon.IsNull(.Item("CUST_NAME"), ""))

                    txt_address.Text = Convert.ToString(mycon.IsNull(.Item("ADDRESS"), ""))
                    txt_lpo.Text = Convert.ToString(mycon.IsNull(.Item("lpo_ref"), ""))

                    cmb_payment.SelectedValue = mycon.IsNull(.Item("payment_acc_ref"), DBNull.Value)

                    cmb_address.SelectedValue = mycon.IsNull(.Item("address_code"), DBNull.Value)
                    ' ap is never set to True in this method, so only address_code decides
                    ' selectedAddressCode.
                    If IsDBNull(.Item("address_code")) Or ap Then
                        selectedAddressCode = Nothing
                    Else
                        selectedAddressCode = mycon.IsNull(.Item("address_code"), "").ToString
                    End If
                End With

            ElseIf Not String.IsNullOrWhiteSpace(doc) Then
                ' Exit Sub here skips the terms, usr_sales1 and customer loading. With a blank
                ' reference, the header controls keep their earlier values.
                Code.MsgBox("load_document: document " & Convert.ToString(doc) & " was not found", MsgBoxStyle.Critical, "load_document", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If dst_doc.Tables.Count > 1 AndAlso dst_doc.Tables(1).Rows.Count > 0 Then
                With dst_doc.Tables(1).Rows(0)
                    ' A null terms name shows as "1".
                    btn_terms.Text = Convert.ToString(mycon.IsNull(.Item("name"), 1))
                End With
            End If

            ' This receives the reference read from the header, or the text box's existing value
            ' when no header was found.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)

            ' The customer lookup runs last because it needs the customer code filled in above.
            Get_Customer_Info(txt_cust_code.Text, False)

        Catch ex As SqlClient.SqlException
            ' SqlException must be caught before the general Exception, or this branch would never
            ' run.
            Code.MsgBox("load_document: " & ex.Message, MsgBoxStyle.Critical, "load_document", MsgBoxStyle.Exclamation)
        Catch exp As Exception
            Code.MsgBox("load_document: " & exp.Message, MsgBoxStyle.Critical, "load_document", MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
