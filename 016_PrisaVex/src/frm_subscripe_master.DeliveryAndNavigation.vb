' Handles the parts of the subscription form that deal with payment status, subscription packages,
' per-day delivery settings, lookup lists, record navigation and links to other forms. Each
' database step opens a connection through Code.GetConnection, runs one SQL batch, loads the
' results into a DataTable and closes the connection. The form's own datasets hold the in-memory
' data: dst_package holds packages and dst_doc holds the "delivery" table. Many handlers open
' another form modally and then reload the data that form may have changed. Change handlers check
' Focused or Me.Loaded so that values set by code are not written back.
Imports System.Data.SqlClient

Partial Public Class frm_subscripe_master
    Inherits MyFrmStyle

    ''' <summary>
    ''' Picks the query Nav builds: _First and _Last order all matching documents by trn, while
    ''' _Prev and _Next search relative to the current document's trn.
    ''' </summary>
    Public Enum Nav_Type
        _First
        _Prev
        _Next
        _Last
    End Enum
    ''' <summary>
    ''' Fills the payment fields for one subscription by doc_ref. Paid is the sum of receipt voucher
    ''' lines collected against the subscription's invoice. Amount is that invoice's BASE_AMT, but
    ''' only while the invoice header has status 'P'. Pending is amount minus paid.
    ''' </summary>
    Public Sub Load_payment_info(doc_ref As String)
        Try


            ' Both subqueries return NULL when nothing matches (no receipts, or no invoice with
            ' status 'P'), and the IsNull calls below turn that into 0.
            Dim sql As String = "select *,(select name from cust_master where code=cust_ref) as cust_name,(select sum(amount) from acc_receipt_voucher_details where collect_from_doc_ref= cust_subscription_master.inv_doc_ref  ) as paid,(select BASE_AMT from so_in_header where doc_ref= cust_subscription_master.inv_doc_ref and so_in_header.status = 'P'" & vbCrLf & ") as amount from cust_subscription_master where doc_ref=@doc_ref;"
            Dim mytbl As New DataTable
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dataReader As SqlDataReader
            dataReader = cmd.ExecuteReader()
            mytbl.Load(dataReader)
            con.Close()
            ' When no subscription matches, the fields keep whatever they showed before.
            If mytbl.Rows.Count > 0 Then
                Dim row As DataRow = mytbl.Rows(0)
                txt_doc_ref.Text = row("doc_ref")
                btn_invoice.Text = mycon.IsNull(row("inv_doc_ref"), "")
                btn_total_paid.Text = Code.Currency(mycon.IsNull(row("paid"), 0), False)
                txt_amt.Text = Code.Currency(mycon.IsNull(row("amount"), 0), False)
                ' Pending is computed from the two text boxes just filled, not from the row. For
                ' example, an amount of 100 and a paid total of 40 give a pending value of 60.
                btn_pinding.Text = Code.Currency(CDec(mycon.IsNull(txt_amt.Text, 0)) - CDec(mycon.IsNull(btn_total_paid.Text, 0)), False)

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the sales invoice linked to this subscription, and only for a saved document
    ''' (non-empty doc_ref). The invoice is tied to the subscription through From_Healthy_Doc_Ref
    ''' and a locked other-reference field, and gets the customer and the subscription period in its
    ''' remarks. After the modal form closes, the payment info is reloaded so the invoice number and
    ''' amounts reflect anything saved there.
    ''' </summary>
    Private Sub btn_invoice_Click(sender As Object, e As EventArgs) Handles btn_invoice.Click
        If txt_doc_ref.Text <> "" Then


            Dim f As New SALES_INVOICE
            f.From_Healthy_Doc_Ref = txt_doc_ref.Text
            f.Button16.Enabled = False
            f.Button1.Enabled = False
            f.LoadSalesInvoice(btn_invoice.Text)
            f.txtOtherRef.Text = txt_doc_ref.Text
            f.txtOtherRef.Enabled = False
            f.txt_cust_code.Text = txt_cust_code.Text
            f.Get_Customer_Info(txt_cust_code.Text, True)
            f.txt_rmarks.Text = "Subscription Start From Date:" & Format(dt_from_date.Value, Code.GlobalDatedFromat) & " Expire Date:" & Format(dt_to_date.Value, Code.GlobalDatedFromat)
            f.ShowDialog()
            Load_payment_info(txt_doc_ref.Text)
        Else
            Code.MsgBox("please, save subscription document first!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If

    End Sub

    Function Update_Package(id As Integer, en_name As String, ar_name As String) As Integer

        Try
            Dim sql As String = "declare @counter int ;set @counter  = (select count(id) from cust_subscription_packages where id=@id);"
            sql &= "if @counter>0 begin"
            sql &= " update cust_subscription_packages set en_name=@en_name,ar_name=@ar_name where id=@id;"
            sql &= " end "
            sql &= "if @counter=0 begin"
            sql &= " insert into  cust_subscription_packages ( en_name,ar_name) values (@en_name,@ar_name );"
            sql &= " set @id=(SELECT SCOPE_IDENTITY());"
            sql &= " end "
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            ' InputOutput lets the batch write the new identity back into @id. The real input
            ' value is assigned on the next line.
            cmd.Parameters.AddWithValue("@id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
            cmd.Parameters("@id").Value = id
            cmd.Parameters.AddWithValue("@en_name", en_name)
            cmd.Parameters.AddWithValue("@ar_name", ar_name)
            cmd.ExecuteNonQuery()
            id = cmd.Parameters("@id").Value
            cmd.Dispose()
            con.Close()
            Return id
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function
    ''' <summary>
    ''' Adds a package. Passing id 0 reaches the insert branch as long as no row has id 0. The local
    ''' row uses the returned id, and its last two values (0 and "") fill the remaining columns in
    ''' table order.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim f As New frm_sub_edit_package
        If f.ShowDialog() = DialogResult.OK Then
            Dim new_id As Integer = Update_Package(0, f.txt_en_name.Text, f.txt_ar_name.Text)
            If new_id > 0 Then
                dst_package.Tables(0).Rows.Add(New Object() {new_id, f.txt_en_name.Text, f.txt_ar_name.Text, 0, ""})

                Refresh_Packages_Grid()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Edits the selected package. The dialog is prefilled from the grid row and saved under the
    ''' same id.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Not IsNothing(dg_packages.CurrentRow) Then
            Dim row As DataGridViewRow = dg_packages.CurrentRow
            Dim f As New frm_sub_edit_package
            f.txt_en_name.Text = mycon.IsNull(row.Cells("en_name").Value, "")
            f.txt_ar_name.Text = mycon.IsNull(row.Cells("ar_name").Value, "")
            f.ID = mycon.IsNull(row.Cells("id").Value, 0)
            If f.ShowDialog = DialogResult.OK Then
                If Update_Package(f.ID, f.txt_en_name.Text, f.txt_ar_name.Text) = 0 Then Exit Sub
                ' The local row is matched by id and updated only when Update_Package succeeded.
                Dim prows() As DataRow = dst_package.Tables(0).Select("id=" & f.ID)
                If prows.Length > 0 Then
                    prows(0)("en_name") = f.txt_en_name.Text
                    prows(0)("ar_name") = f.txt_ar_name.Text
                    Refresh_Packages_Grid()
                End If

            End If


        End If
    End Sub

    ''' <summary>
    ''' Opens the customer form on its second tab for the current customer. The address list is
    ''' reloaded afterwards because addresses may have changed there.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim f As New Cust
        f.Load_From_Another = True
        f.Load_Customer_Data(txt_cust_code.Text)
        f.TabControl1.SelectedTab = f.TabPage2
        f.ShowDialog()
        load_customer_address(txt_cust_code.Text)

    End Sub

    ''' <summary>
    ''' Saves the current day's delivery settings into dst_doc's "delivery" table. Each tab stands
    ''' for a day, and its Name is matched against day_name. An existing row is updated, otherwise
    ''' one is added. AcceptChanges then marks the rows unchanged, so the table does not track these
    ''' edits as pending changes. A tab whose method or address is empty turns red.
    ''' </summary>
    Sub Update_Day_Delivery()
        Try
            If IsNothing(TabControl1.SelectedTab) Then
                Exit Sub
            End If
            ' The filter is built from the tab's Name, so tab names must match the stored day_name
            ' values exactly.
            Dim drows() As DataRow = Me.dst_doc.Tables("delivery").Select("day_name='" & TabControl1.SelectedTab.Name & "' ", "")
            If drows.Length > 0 Then
                drows(0)("address_code") = cmb_day_address.SelectedValue
                drows(0)("note") = txt_delivery_note.Text
                drows(0)("delivery_time") = cmb_delivery_method.SelectedValue
                Me.dst_doc.Tables("delivery").AcceptChanges()
            Else
                Dim new_row As DataRow
                ' An empty value array creates a row with column defaults, and the fields are then
                ' set one by one.
                new_row = Me.dst_doc.Tables("delivery").Rows.Add(New Object() {})
                new_row("day_name") = TabControl1.SelectedTab.Name
                new_row("address_code") = cmb_day_address.SelectedValue
                new_row("note") = txt_delivery_note.Text
                new_row("delivery_time") = cmb_delivery_method.SelectedValue
                Me.dst_doc.Tables("delivery").AcceptChanges()
            End If
            If cmb_delivery_method.SelectedValue = "" Or cmb_day_address.SelectedValue = "" Then
                TabControl1.SelectedTab.BackColor = Color.Red
            Else
                TabControl1.SelectedTab.BackColor = Me.BackColor
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Only user changes are saved. Selecting values from code while a day is being shown must not
    ''' overwrite the stored row.
    ''' </summary>
    Private Sub cmb_day_address_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_day_address.SelectedIndexChanged
        If Not cmb_day_address.Focused Then
            Exit Sub
        End If
        Update_Day_Delivery()
    End Sub

    Private Sub cmb_delivery_method_TextChanged(sender As Object, e As EventArgs) Handles cmb_delivery_method.TextChanged

        If Not cmb_delivery_method.Focused Then
            Exit Sub
        End If
        Update_Day_Delivery()
    End Sub

    Private Sub txt_delivery_note_TextChanged(sender As Object, e As EventArgs) Handles txt_delivery_note.TextChanged
        If Not txt_delivery_note.Focused Then
            Exit Sub
        End If
        Update_Day_Delivery()
    End Sub
    ''' <summary>
    ''' Loads delivery times into the method combo. Display and value are both "name", so the name
    ''' is what gets stored as delivery_time.
    ''' </summary>
    Sub Load_timing()
        Try


            Dim sql As String = "select * from cust_subscription_delivery_time;"
            Dim mytbl As New DataTable
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim dataReader As SqlDataReader
            dataReader = cmd.ExecuteReader()
            mytbl.Load(dataReader)
            con.Close()
            cmb_delivery_method.DataSource = mytbl
            cmb_delivery_method.DisplayMember = "name"
            cmb_delivery_method.ValueMember = "name"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the comment combo with every distinct comment used before. NULL comments are collapsed
    ''' into one empty entry.
    ''' </summary>
    Sub Load_comments()
        Try


            Dim sql As String = "select distinct isnull(comment,'') as comment from cust_subscription_master;"
            Dim mytbl As New DataTable
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim dataReader As SqlDataReader
            dataReader = cmd.ExecuteReader()
            mytbl.Load(dataReader)
            con.Close()
            cmb_comments.DataSource = mytbl
            cmb_comments.DisplayMember = "comment"
            cmb_comments.ValueMember = "comment"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the delivery times after the editor closes, so added or renamed times appear.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim f As New frm_sub_delivery_time
        f.ShowDialog()
        Load_timing()
    End Sub

    Private Sub TabControl1_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
    End Sub

    ''' <summary>
    ''' Only reacts after the form has loaded. It clears the dependent customer fields before
    ''' fetching, so stale values are not left showing if the lookup finds nothing.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        If Me.Loaded Then
            txt_cust_name.Text = ""
            btn_subscrip_history.Text = 0
            txt_mobile.Text = ""
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Deletes one package row by id. Errors are shown, not thrown.
    ''' </summary>
    Sub DeletePackage(id As Integer)
        Try
            Dim sql As String = "delete from cust_subscription_packages where id=@id;"
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            con.Close()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, deletes the selected package in the database and refreshes the grid. A
    ''' missing id is passed as 0.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If Not IsNothing(dg_packages.CurrentRow) Then
            Dim row As DataGridViewRow = dg_packages.CurrentRow
            If Code.MsgBox("are you sure want to delete selected package ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                DeletePackage(mycon.IsNull(row.Cells("id").Value, 0))
                Refresh_Packages_Grid()
            End If


        End If
    End Sub

    Private Sub dg_saturday_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_saturday.CellContentClick

    End Sub

    Sub Nav(_Nav_Type As Nav_Type)
        Try


            Dim i As Integer = 0
' The counter ends the method on any second pass through this label, so the jump back below cannot
' repeat.
lo1:
            i += 1
            If i > 1 Then
                Exit Sub
            End If

            Dim sql As String = "declare @trn int ;"
            sql &= " set @trn = (select trn from cust_subscription_master where doc_ref=@doc_ref) "
            Select Case _Nav_Type
                Case Nav_Type._First
                    sql &= "select top(1) doc_ref from cust_subscription_master  where isnull(doc_status,'P')='P' order by trn "
                Case Nav_Type._Prev
                    sql &= "select top(1) doc_ref from cust_subscription_master where trn < @trn and isnull(doc_status,'P')='P' order by trn desc"
                Case Nav_Type._Next
                    sql &= "select top(1) doc_ref from cust_subscription_master where trn > @trn and isnull(doc_status,'P')='P' order by trn "
                Case Nav_Type._Last
                    sql &= "select top(1) doc_ref from cust_subscription_master where isnull(doc_status,'P')='P' order by trn desc "
            End Select
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
            Dim mytbl As New DataTable
            ' The reader result is loaded in full before the connection is closed further down.
            mytbl.Load(cmd.ExecuteReader)
            If mytbl.Rows.Count > 0 Then

                Dim doc_ref As String = mycon.IsNull(mytbl.Rows(0)("doc_ref"), "")
                If doc_ref = "" Then
                    _Nav_Type = Nav_Type._First
                    GoTo lo1
                End If
                Load_Document(doc_ref)
            End If
            mytbl.Dispose()
            cmd.Dispose()
            con.Close()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each navigation button passes its direction to Nav.
    ''' </summary>
    Private Sub btn_first_Click(sender As Object, e As EventArgs) Handles btn_first.Click
        Nav(Nav_Type._First)
    End Sub
    Private Sub btn_prev_Click(sender As Object, e As EventArgs) Handles btn_prev.Click
        Nav(Nav_Type._Prev)
    End Sub
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        Nav(Nav_Type._Next)
    End Sub
    Private Sub btn_last_Click(sender As Object, e As EventArgs) Handles btn_last.Click
        Nav(Nav_Type._Last)
    End Sub

    ''' <summary>
    ''' Opens the subscription search, prefilled with the current customer code. On OK with a
    ''' selected row, the form is cleared and that document is loaded.
    ''' </summary>
    Private Sub btn_subscrip_history_Click(sender As Object, e As EventArgs) Handles btn_subscrip_history.Click


        Dim f As New frm_find_subscription
        f.TextBox1.Text = txt_cust_code.Text
        If f.ShowDialog = DialogResult.OK Then
            If Not IsNothing(f.DataGridView1.CurrentRow) Then
                ClearForm()
                Load_Document(mycon.IsNull(f.DataGridView1.CurrentRow.Cells("doc_ref").Value, ""))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opened modelessly, so this form does not wait for it or refresh afterwards.
    ''' </summary>
    Private Sub btn_multi_menu_Click(sender As Object, e As EventArgs) Handles btn_multi_menu.Click
        Dim f As New frm_ss_edit_multi_menu
        f.Show()
    End Sub


    ''' <summary>
    ''' The cash customer, identified by the CASH_CUS system parameter, cannot be edited here. For
    ''' any other customer, the edit form opens modally and the customer info is reloaded after it
    ''' closes.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim f As New Cust
            f.Load_From_Another = True
            f.txt_code.Text = txt_cust_code.Text
            f.Load_Customer_Data(txt_cust_code.Text)
            f.ShowDialog()
            Get_Customer_Info(txt_cust_code.Text, True)
        Else
            Code.MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If

    End Sub

    ''' <summary>
    ''' Opens a blank customer form. If it returns with a code, that code becomes the current
    ''' customer. Setting the text also raises the TextChanged handler, which fetches customer info
    ''' as well once the form is loaded.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        Dim f As New Cust
        f.Load_From_Another = True
        f.Load_From_Another_Clear = True
        f.ShowDialog()
        If f.txt_code.Text <> "" Then
            txt_cust_code.Text = f.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)

        End If
    End Sub
    ''' <summary>
    ''' Renewal only clears the document reference. All other fields stay as they are, so the form
    ''' now holds a copy without a reference.
    ''' </summary>
    Private Sub btn_copy_to_new_Click(sender As Object, e As EventArgs) Handles btn_copy_to_new.Click
        If Code.MsgBox("are you sure want to re_new selected supscriptions?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
            Exit Sub
        End If
        txt_doc_ref.Text = ""

    End Sub

    ''' <summary>
    ''' The receipt voucher is shown modelessly first, and then the customer and its documents are
    ''' filled in.
    ''' </summary>
    Private Sub btn_pinding_Click(sender As Object, e As EventArgs) Handles btn_pinding.Click
        Dim f As New frm_receipt_voucher
        f.Show()
        f.txt_customer.Text = txt_cust_code.Text
        f.load_customer_document(txt_cust_code.Text)
    End Sub

    ''' <summary>
    ''' Opens the account journal summary for the current customer, passing the code, the name and,
    ''' when present, the account reference kept in the code box's Tag.
    ''' </summary>
    Private Sub btn_total_paid_Click(sender As Object, e As EventArgs) Handles btn_total_paid.Click
        Try
            Dim f As New frm_account_journal_summary_report
            f.txt_code.Text = txt_cust_code.Text
            f.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then
                ' Tag must be indexable by "acc_ref". Any exception in this handler is shown
                ' and the report does not open.
                f.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If
            f.Show()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
