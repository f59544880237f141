' Creates, updates, loads and deletes one discount record in the so_in_discount table, keyed by
' its document reference. Saving reuses the reference already shown or generates a new one, then
' runs a single batch that inserts when no row has that reference and updates when one does.
' Finding fills the fields from the row picked in a search dialog. A non-empty voucher reference
' disables saving and stops deletion.
Imports System.Data.SqlClient
Public Class frm_permited_discount
    ''' <summary>
    ''' Passed to Auto_Generate, stored as the row's doc_type and handed to the find dialog.
    ''' </summary>
    Public Property Doc_Type As String = "INDISC"

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim sql As String
            ' Only an amount above zero is saved; otherwise the user is prompted and focus moves
            ' to the amount box.
            If mycon.IsNull(txt_amt.Text, 0) > 0 Then

                Dim mydocref As String = txt_doc_ref.Text
                ' An empty reference marks a new document, so one is generated for it.
                If mydocref = "" Then mydocref = Auto_Generate(Doc_Type)

                ' The count and the branch run on the server in one command. The update branch
                ' leaves doc_type, doc_date and branch_code as first inserted.
                sql = "declare @counter int ;"
                sql += "set @counter = (select count(doc_ref) from so_in_discount where doc_ref=@doc_ref);"
                sql += "if @counter =  0 begin"
                sql += " insert into  so_in_discount  ( doc_ref, doc_type, cust_code, doc_date, disc_amt, reason, vat_mode, vat_amt,branch_code) values (@doc_ref, @doc_type, @cust_code, @doc_date, @disc_amt, @reason, @vat_mode, @vat_amt,@branch_code) ;"
                sql += " end "

                sql += "if @counter >  0 begin"
                sql += " update so_in_discount set cust_code=@cust_code, disc_amt=@disc_amt, reason=@reason, vat_mode=@vat_mode, vat_amt=@vat_amt  where doc_ref=@doc_ref;"
                sql += " end "
                Dim cmd As New SqlCommand(sql, GetConnection(60))
                cmd.Parameters.AddWithValue("@doc_ref", mydocref)
                cmd.Parameters.AddWithValue("@doc_type", Doc_Type)
                cmd.Parameters.AddWithValue("@cust_code", txt_cust_ref.Text)
                cmd.Parameters.AddWithValue("@doc_date", Format(dt_doc.Value, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@disc_amt", txt_amt.Text)
                cmd.Parameters.AddWithValue("@reason", txt_reason.Text)
                ' VAT mode is always sent as 1 and VAT amount as 0, whatever txt_vat_amt shows.
                cmd.Parameters.AddWithValue("@vat_mode", 1)
                cmd.Parameters.AddWithValue("@vat_amt", 0)
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                cmd.ExecuteNonQuery()

                ' Writing the reference back makes a second save update the same row instead of
                ' inserting another.
                Me.txt_doc_ref.Text = mydocref
                Code.MsgBox("Document Generated")
            Else
                Code.MsgBox("please,enter Discount Coupon Amount!")
                txt_amt.Focus()
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Code.MsgBox("are you sure want to delete selected Discount Coupon", "Delete Discount Coupon", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The voucher check runs only after the user confirms, and a used coupon is never
            ' deleted.
            If txt_voucher.Text <> "" Then
                Code.MsgBox("Can not delete used Discount Coupon , please delete receipt voucher first then delete the Discount Coupon!")
                Return
            End If
            Dim sql As String = "delete from so_in_discount where doc_ref=@doc_ref;"
            Dim cmd As New SqlCommand(sql, GetConnection(60))
            cmd.Parameters.AddWithValue("@doc_ref", Me.txt_doc_ref.Text)
            cmd.ExecuteNonQuery()

            Code.MsgBox("Discount Coupon Deleted")
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' dt_doc is not reset here.
    ''' </summary>
    Public Sub clear()
        txt_amt.Text = "0"
        txt_cust_name.Text = ""
        txt_cust_ref.Text = ""
        txt_doc_ref.Text = ""
        txt_reason.Text = ""
        txt_vat_amt.Text = 0
        txt_voucher.Text = ""
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = Doc_Type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.clear()
            ' Values are read from the first selected row by column header name, so those headers
            ' must exist in the dialog's grid.
            Me.txt_amt.Text = frm.DataGridView1.SelectedRows(0).Cells("Amount").Value
            Me.txt_cust_name.Text = frm.DataGridView1.SelectedRows(0).Cells("Name").Value
            Me.txt_cust_ref.Text = frm.DataGridView1.SelectedRows(0).Cells("Customer Code").Value
            Me.txt_doc_ref.Text = frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
            Me.txt_reason.Text = frm.DataGridView1.SelectedRows(0).Cells("reason").Value
            txt_vat_amt.Text = 0
            ' Setting the voucher fires txt_voucher_TextChanged, which enables or disables saving
            ' for the loaded record.
            Me.txt_voucher.Text = mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("voucher_ref").Value, "")
            Me.dt_doc.Value = frm.DataGridView1.SelectedRows(0).Cells("Doc Date").Value
        End If
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Save is available only while no voucher reference is present.
    ''' </summary>
    Private Sub txt_voucher_TextChanged(sender As Object, e As EventArgs) Handles txt_voucher.TextChanged
        If txt_voucher.Text = "" Then
            Button10.Enabled = True
        Else
            Button10.Enabled = False
        End If
    End Sub
End Class
