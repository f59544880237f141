' Runs a modal point-of-sale dialog that finds, creates or edits a customer and closes with OK
' once the customer master has been saved. On load it fills the loyalty and price-list combos. A
' customer can be found by code when leaving txt_id, by mobile number when leaving txt_mobile or
' through the find button, or by picking from a list dialog; each of these ends in load_customer,
' which clears the form and then refills it from cust_master. Saving validates the booking ref,
' name, mobile and credit limit, checks the mobile again, generates a code if none is set, and
' hands every field to Code.update_cust_master. Current_Customer_Acc_ref carries the loaded
' customer's account reference through to that save.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Public Class pop_pos_customer
    ''' <summary>
    ''' Cached connection handed out by Connect and reused by every query in the form.
    ''' </summary>
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Account reference of the customer loaded last. It is sent back unchanged on save, and
    ''' clear() empties it so a new customer is saved without one.
    ''' </summary>
    Dim Current_Customer_Acc_ref As String
    ''' <summary>
    ''' Returns the cached connection, replacing it through GetConnection(60) when none exists yet.
    ''' Connection pools are cleared on every read before the connection is returned.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then

                cn_ = GetConnection(60)
            End If
            ' A cached connection that is closed or broken is replaced with a new one rather than
            ' reopened.
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Binds cmb_price_list to the so_sales price codes, ordered by code, with name shown and
    ''' price_code as the value. The first entry is selected when any rows exist. On error only a
    ''' message box is shown and the combo stays unbound.
    ''' </summary>
    Public Sub load_price_list()
        Try


            Dim dt As New DataSet
            Dim sql As String
            sql = "select price_code,name  from  so_sales  order by price_code;"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt, "so_sales")
            cmd.Dispose()
            da.Dispose()

            cmb_price_list.DataSource = dt.Tables(0)
            cmb_price_list.DisplayMember = "name"
            cmb_price_list.ValueMember = "price_code"

            If dt.Tables(0).Rows.Count > 0 Then
                cmb_price_list.SelectedIndex = 0
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub load_loyality_master()
        Try


            Dim dt As New DataSet
            Dim sql As String
            sql = "select * from loyalty_master ;"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt, "loyalty_master")
            cmd.Dispose()
            da.Dispose()
            ' The "None" row fills the first two columns in table order, so it depends on
            ' loyalty_code and name being the first two columns of loyalty_master. Its null code
            ' lets a customer with no loyalty, or a cleared form, select it.
            dt.Tables(0).Rows.Add(DBNull.Value, "None")
            cmb_loyalty.DataSource = dt.Tables("loyalty_master")
            cmb_loyalty.DisplayMember = "name"
            cmb_loyalty.ValueMember = "loyalty_code"
            txt_discount.DataBindings.Clear()

            ' Binding to the same DataTable as the combo's DataSource shares one currency manager,
            ' so txt_discount shows disc_amt for whichever loyalty is selected, and shows blank
            ' for the None row.
            txt_discount.DataBindings.Add("Text", dt.Tables(0), "disc_amt")

            If dt.Tables("loyalty_master").Rows.Count > 0 Then
                ' Selects the added None row by its null value. The check is always true here,
                ' because the None row was just added.
                cmb_loyalty.SelectedValue = DBNull.Value
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub load_customer(ByVal cust_code As String)
        Try

            ' Clears first, so a code that is not found leaves the other fields blank while the
            ' typed code stays in txt_id.
            clear()
            Dim sql As String
            Dim ds As DataSet
            ds = New DataSet
            sql = "select * from cust_master where code=@cust_code"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@cust_code", cust_code)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "cust_master")


            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Code, name and mobile stay editable only with the edit right, and this
                        ' applies only to customers that were found. clear() enables these fields
                        ' again for the next lookup.
                        Dim can_edit = GetRights(Rights.edit_pos_cust_information, False)
                        txt_id.Enabled = can_edit
                        txt_name.Enabled = can_edit
                        txt_mobile.Enabled = can_edit
                        txt_id.Text = cust_code
                        txt_name.Text = mycon.IsNull(ds.Tables(0).Rows(0)("name"), "")
                        txt_mobile.Text = mycon.IsNull(ds.Tables(0).Rows(0)("mobile"), "")
                        txt_address.Text = mycon.IsNull(ds.Tables(0).Rows(0)("address"), "")
                        txt_mail.Text = mycon.IsNull(ds.Tables(0).Rows(0)("email"), "")
                        txt_remark.Text = mycon.IsNull(ds.Tables(0).Rows(0)("remark"), "")
                        ' Kept so that update_cust_master writes back the same account reference.
                        Current_Customer_Acc_ref = mycon.IsNull(ds.Tables(0).Rows(0)("acc_ref"), "")
                        ' Assigned without a null fallback, so a null loyality value selects the
                        ' None row.
                        cmb_loyalty.SelectedValue = ds.Tables(0).Rows(0)("loyality")
                        txt_points.Text = mycon.IsNull(ds.Tables(0).Rows(0)("cust_points"), 0)
                        chk_limit.Checked = mycon.IsNull(ds.Tables(0).Rows(0)("limitation_block"), 0)
                        ' Credit limit is read as a decimal, with null taken as 0, and shown
                        ' through Currency.
                        txt_credit_limit.Text = Currency(CDec(mycon.IsNull(ds.Tables(0).Rows(0)("crlimit"), 0)), False)

                        txt_credit_limit.Enabled = GetRights(Rights.allowchangecustlimit, False)
                        txt_vat_ref.Text = mycon.IsNull(ds.Tables(0).Rows(0)("vat_ref"), 0)
                        ' A missing birthday shows today's date, the same value clear() sets.
                        DateTimePicker1.Value = mycon.IsNull(ds.Tables(0).Rows(0)("birthday"), Now)
                        ' A customer with no price list falls back to Default_Price_List_code.
                        cmb_price_list.SelectedValue = mycon.IsNull(ds.Tables(0).Rows(0)("price_list"), Default_Price_List_code)

                    End If
                End If
            End If


            ' Skipped when an exception is raised above, since disposal is not in a Finally.
            cmd.Dispose()
            da.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the code typed in txt_id and, when a row is found, reloads the form through
    ''' load_customer using the stored code.
    ''' </summary>
    Public Function Check_Code() As Boolean
        Try
            Dim sql As String
            Dim ds As DataSet
            sql = "select * from cust_master where code=@code"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", txt_id.Text)
            ds = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "cust_master")
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Dim cust_code As String = ds.Tables(0).Rows(0)("code")
                        load_customer(cust_code)
                    End If
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Finds a customer by the typed mobile number. Only the first match is used when several
    ''' customers share a number.
    ''' </summary>
    Public Function Check_Mobile_No() As Boolean

        Try
            Dim sql As String

            Dim ds As DataSet
            sql = "select * from cust_master where mobile=@mobile"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)
            ds = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "cust_master")
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Dim cust_code As String = ds.Tables(0).Rows(0)("code")
                        ' Reloads only when the mobile belongs to a different customer than the
                        ' one in txt_id. For example, with txt_id "C10", a mobile owned by C10
                        ' leaves the typed edits alone, while one owned by C12 replaces the whole
                        ' form with C12.
                        If mycon.IsNull(txt_id.Text, "0") <> cust_code Then
                            load_customer(cust_code)
                        End If

                    End If
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Returns True, after warning the user, when a transaction with this booking ref already has a
    ''' bill number above 0. A ref that is not found, or one whose bill_no is null or 0, returns
    ''' False.
    ''' </summary>
    Public Function Is_Doublicate() As Boolean
        Try
            Dim sql As String
            sql = "select bill_no from transactions where book_ref=@book_ref;"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@book_ref", txt_booking_ref.Text)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader())
            If dt.Rows.Count > 0 Then
                If mycon.IsNull(dt.Rows(0)("bill_no"), 0) > 0 Then
                    MsgBox("This Book Ref Already Used Before In Bill No :" & mycon.IsNull(dt.Rows(0)("bill_no"), 0) & " ,Please Check Your Book Ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    dt.Dispose()
                    cmd.Dispose()
                    Return True
                End If
            End If
            dt.Dispose()
            cmd.Dispose()
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            ' The duplicate booking-ref check runs only while the booking panel is shown and the
            ' system parameter allows blocking, with "Yes" given as the fallback.
            If pnl_booking.Visible Then
                If mycon.IsNull(get_system_parameter_value("blockdoublicatebookref"), "Yes") = "Yes" Then
                    If Is_Doublicate() Then Exit Sub
                End If
            End If

            If pnl_booking.Visible Then
                If txt_booking_ref.Text = "" Then
                    MsgBox("Please enter booking ref!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            If txt_name.Text = "" Then
                MsgBox("Please enter customer name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If txt_mobile.Text = "" Then
                MsgBox("Please enter customer mobile!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Any credit limit that is not numeric, or is 0 or less, is stored as 0. For example,
            ' "-50" and "abc" both become 0, while "1500" is kept.
            If IsNumeric(txt_credit_limit.Text) Then
                If Not CDec(txt_credit_limit.Text) > 0 Then
                    txt_credit_limit.Text = 0
                End If
            Else
                txt_credit_limit.Text = 0
            End If

            ' Runs before a code is generated. If the mobile already belongs to a customer, the
            ' form switches to that customer and its code, so the save updates that record instead
            ' of creating a second customer with the same number. The switch also replaces the
            ' typed name.
            Check_Mobile_No()
            ' Only a form that still has no code gets a new one, so existing customers keep
            ' theirs.
            If txt_id.Text = "" Then filldata()
            If Not update_cust_master() Then Exit Sub
            ' Closes the dialog with OK only after update_cust_master succeeded. A failed save
            ' leaves it open.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Function update_cust_master() As Boolean
        Try
            ' A loyalty of None is passed as DBNull. The two empty strings fill parameters that
            ' this form does not supply.
            Code.update_cust_master(Connect, Current_Customer_Acc_ref, txt_id.Text, txt_name.Text, txt_address.Text, txt_mobile.Text, txt_mail.Text, txt_remark.Text, cmb_price_list.SelectedValue, mycon.IsNull(cmb_loyalty.SelectedValue, DBNull.Value), chk_limit.Checked, mycon.IsNull(txt_credit_limit.Text, 0), txt_vat_ref.Text, DateTimePicker1.Value, "", "", mycon.IsNull(txt_points.Text, 0))
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Returning False makes Button1_Click keep the dialog open after the error message.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens the customer list and, if the user confirms, loads the code from the selected row.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim record As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        record.BringToFront()
        If record.ShowDialog = DialogResult.OK Then
            load_customer(record.Selected_Customer.Cells("code").Value)
        End If
    End Sub
    ''' <summary>
    ''' Puts a newly generated customer code in txt_id. Only SqlException is caught here, so any
    ''' other error reaches the caller.
    ''' </summary>
    Public Sub filldata()
        Try
            txt_id.Text = Auto_Generate("Cust")



        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every field except txt_id to its default value and enables the fields that
    ''' load_customer may have disabled.
    ''' </summary>
    Sub clear()
        txt_address.Text = ""
        txt_name.Text = ""
        txt_mobile.Text = ""
        txt_mail.Text = ""
        txt_remark.Text = ""
        txt_points.Text = 0
        txt_credit_limit.Text = 0
        txt_vat_ref.Text = ""
        chk_limit.Checked = False
        DateTimePicker1.Value = Now
        cmb_price_list.SelectedValue = Default_Price_List_code
        Current_Customer_Acc_ref = ""
        cmb_loyalty.SelectedValue = DBNull.Value
        txt_credit_limit.Enabled = True
        txt_id.Enabled = True
        txt_name.Enabled = True
        txt_mobile.Enabled = True

    End Sub
    ''' <summary>
    ''' Starts a new customer: the form is blanked first, then a fresh code is generated into
    ''' txt_id.
    ''' </summary>
    Private Sub btn_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new.Click
        clear()
        filldata()
    End Sub

    ''' <summary>
    ''' The combos are filled here, before any lookup, because load_customer and clear select values
    ''' from them.
    ''' </summary>
    Private Sub pop_pos_customer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_mobile.Focus()
        load_loyality_master()
        load_price_list()

        ' Customer points can be typed only by users who hold the allow_edit_cust_point right. For
        ' everyone else the field is read-only.
        If GetRights("allow_edit_cust_point", False) Then
            txt_points.ReadOnly = False
        Else
            txt_points.ReadOnly = True
        End If

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Leaving the mobile box with a number in it switches to the matching customer, if there is
    ''' one.
    ''' </summary>
    Private Sub txt_mobile_Validating(sender As Object, e As CancelEventArgs) Handles txt_mobile.Validating
        If txt_mobile.Text = "" Then
            Exit Sub
        End If
        Check_Mobile_No()
    End Sub

    ''' <summary>
    ''' Leaving the code box loads that code. A code that is not found leaves the other fields
    ''' blank.
    ''' </summary>
    Private Sub txt_id_Validating(sender As Object, e As CancelEventArgs) Handles txt_id.Validating
        If txt_id.Text = "" Then Exit Sub
        load_customer(txt_id.Text)
    End Sub

    Private Sub btn_find_by_mobile_Click(sender As System.Object, e As System.EventArgs) Handles btn_find_by_mobile.Click
        If txt_mobile.Text = "" Then
            Exit Sub
        End If
        Check_Mobile_No()
    End Sub

    ''' <summary>
    ''' Closes without saving; nothing written since the last save is undone.
    ''' </summary>
    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txt_mobile_TextChanged(sender As Object, e As EventArgs) Handles txt_mobile.TextChanged

    End Sub

    Private Sub txt_id_TextChanged(sender As Object, e As EventArgs) Handles txt_id.TextChanged

    End Sub

    Private Sub txt_booking_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_booking_ref.TextChanged

    End Sub

    ''' <summary>
    ''' Opens the bill report filtered to the current customer code, newest bill first, with the
    ''' from-date blank and the first option and branch selected. It then runs the report's print
    ''' handler directly.
    ''' </summary>
    Private Sub btn_customer_history_Click(sender As Object, e As EventArgs) Handles btn_customer_history.Click
        Dim rpt As New frmBil_Report
        rpt.txt_customer.Text = txt_id.Text
        rpt.sorting = "order by bill_no desc"
        rpt.fromDate.Text = Nothing
        rpt.ComboBox1.SelectedIndex = 0
        load_branches(rpt.cmb_branch, True)
        rpt.cmb_branch.SelectedIndex = 0
        rpt.btnPrint_Click(sender, New System.EventArgs)

    End Sub
End Class
