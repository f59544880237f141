' Maintains POS user accounts in usermast and keeps each login's linked Sales_Repr row in step
' with them. fillgrid loads non-deleted users into dset, which is bound to DataGridView1;
' selecting a grid row copies its fields into the edit controls, sets trn to that row's key and
' loads its stored picture. trn is the shared mode flag: 0 makes the save button insert a new
' user, any other value makes it update that row, and the reset button and a successful save set
' it back to 0. Save and delete both refuse to leave no other Admin, and both decide whether the
' linked Sales_Repr row is deactivated, deleted or created by checking whether its code appears in
' POS bills or sales invoices.
Imports System.Data.SqlClient
Imports System.IO

Public Class PosUsers
    Dim check As Boolean
    Dim sql As String
    ''' <summary>
    ''' Key of the usermast row being edited, taken from the grid's trn column; 0 means no row is
    ''' selected and the next save inserts.
    ''' </summary>
    Dim trn As Integer
    ''' <summary>
    ''' Holds the "usermast" table filled by fillgrid; the grid, refreshdata and the selection
    ''' handler all read rows from this one instance.
    ''' </summary>
    Dim dset As New DataSet
    ''' <summary>
    ''' One-based position in dset's usermast table, used only by refreshdata for the "n/total"
    ''' label.
    ''' </summary>
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' Raw picture bytes of the user last loaded by Load_Data; reset to Nothing whenever no picture
    ''' is found.
    ''' </summary>
    Dim img As Byte()
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()


    End Sub
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Shell("calc.exe", AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Deletes the user whose login id is in txt_user_id, after confirmation and the last-Admin
    ''' guard, then deactivates or deletes the linked Sales_Repr row in the same SQL batch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Any answer other than Yes returns before a connection is opened, so nothing is
            ' touched.
            If Code.MsgBox("Are you sure you want delete this record?", , , MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return

            Using conn As SqlConnection = Code.GetConnection(60)

                ' A missing connection ends the delete silently, with no message shown.
                If conn Is Nothing Then Return

                ' Stays Nothing when no usermast row has this login id or its user_type is NULL;
                ' in both cases the Admin guard below is skipped.
                Dim userType As String = Nothing

                ' 1) Check user type (we must not delete last admin)
                Using chk As New SqlCommand("SELECT user_type FROM usermast WHERE user_id = @user_id", conn)
                    chk.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets the command wait with no time limit; the other
                    ' commands in this form use the same setting.
                    chk.CommandTimeout = 0
                    chk.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = txt_user_id.Text

                    ' ExecuteScalar gives Nothing when no row matches and DBNull when the column
                    ' is NULL, and both leave userType unset.
                    Dim chkVal = chk.ExecuteScalar()
                    If chkVal IsNot Nothing AndAlso Not chkVal Is DBNull.Value Then
                        userType = Convert.ToString(chkVal)
                    End If
                End Using

                ' Safety: if admin – ensure at least one more admin exists
                If String.Equals(userType, "Admin", StringComparison.OrdinalIgnoreCase) Then
                    Dim cntAdmin As Integer = 0

                    ' Counts Admins other than this login. Example: with Admins A and B, deleting
                    ' A counts 1 and goes ahead; with A as the only Admin the count is 0 and the
                    ' delete stops.
                    Using cmd As New SqlCommand("SELECT COUNT(*) FROM usermast WHERE user_type = 'Admin' AND user_id <> @user_id", conn)
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = txt_user_id.Text
                        cntAdmin = Convert.ToInt32(cmd.ExecuteScalar())
                    End Using

                    ' A result of 0 means the user being deleted is the only Admin, so the method
                    ' returns before any DELETE is built.
                    If cntAdmin <= 0 Then
                        Code.MsgBox("You cannot delete the last ADMIN user.", , , MsgBoxStyle.Critical)
                        Return
                    End If
                End If

                ' The batch reads the linked Sales_Repr code into @sales_code before deleting the
                ' user. If no row is linked, @sales_code is NULL and the final Sales_Repr
                ' statement matches no rows, because code = NULL is never true in SQL.
                Dim sql As String = ""
                sql &= "DECLARE @sales_code VARCHAR(50);" & vbCrLf
                sql &= "SET @sales_code = (SELECT code FROM Sales_Repr WHERE from_users = @user_id);" & vbCrLf
                sql &= "DELETE FROM USERMAST WHERE user_id = @user_id;" & vbCrLf

                ' The usage check runs beforehand on its own connection, with show_msg False so no
                ' dialog appears. A missing code becomes "" through If(). A rep already used in
                ' bills or invoices is kept with active = 0; an unused one is removed.
                ' Check_Used_Sales_Man also returns True when it fails, and that case takes the
                ' deactivate branch.
                If Check_Used_Sales_Man(If(Get_Sales_Man_Code(txt_user_id.Text), ""), False, False) Then
                    sql &= "UPDATE Sales_Repr" & vbCrLf &
                   "SET active = 0, modifiy_date = GETDATE()" & vbCrLf &
                   "WHERE code = @sales_code;" & vbCrLf
                Else

                    sql &= "DELETE FROM Sales_Repr WHERE code = @sales_code;" & vbCrLf
                End If


                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' The single @user_id parameter serves every statement in the batch, including
                    ' the @sales_code lookup.
                    cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = txt_user_id.Text
                    cmd.ExecuteNonQuery()
                End Using

            End Using ' connection auto-closed

            ' clearall runs after fillgrid, so any values copied into the controls by selection
            ' changes during the reload are blanked afterwards.
            fillgrid()
            clearall()
            Code.MsgBox("One record deleted successfully.", , , MsgBoxStyle.Information)

        Catch sx As SqlClient.SqlException
            ' SQL Server errors are caught first so their message carries a separate prefix from
            ' other failures.
            Code.MsgBox("Delete user SQL error: " & sx.Message, , , MsgBoxStyle.Critical)

        Catch ex As Exception
            Code.MsgBox("Delete user error: " & ex.Message, , , MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when Sales_Man_Code appears in POS bills (Transactions.sales_rep) or in sales
    ''' invoices of type IN, SR, CM or CR, and False when both counts are zero. show_msg makes it
    ''' report the usage. chek_permision additionally lets the user confirm deletion and returns
    ''' False when the allow_delete_item_master_Permanently right is granted. Any exception is shown
    ''' and also yields True.
    ''' </summary>
    Function Check_Used_Sales_Man(ByVal Sales_Man_Code As String, ByVal show_msg As Boolean, ByVal chek_permision As Boolean) As Boolean

        Try
            Dim msg1 As String
            Dim ds As New DataSet
            Using conn As SqlConnection = GetConnection(60)
                ' Two SELECTs in one batch, so da.Fill produces two result tables, each with one
                ' row holding a counter and a label.
                Dim sql As String = "select count(*) as counter,'POS Bill' as used from Transactions where sales_rep=@Sales_Man_Code;"
                sql = sql & "select count(*) as counter,'Sales Invoice'  as used  from so_in_header where Sales_Man=@Sales_Man_Code and  doc_type in ('IN','SR','CM','CR');"
                Using cmd As New SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@Sales_Man_Code", Sales_Man_Code)

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                End Using
            End Using
            ' Merges each result table into the first, so the loop below reads both counters from
            ' ds.Tables(0).
            For Each tb As DataTable In ds.Tables
                ds.Tables(0).Merge(tb, True)
            Next

            ' Only nonzero counters add a line to msg1. Example: 3 POS bills and 0 invoices give
            ' "POS Bill  3 Record" plus a newline, and the function goes on to return True.
            For Each dr As DataRow In ds.Tables(0).Rows

                If CInt(dr("counter")) > 0 Then
                    msg1 = msg1 & dr("used").ToString & "  " & dr("counter").ToString & " Record" & vbNewLine
                End If
            Next

            ' msg1 is only assigned inside the loop, so it is still Nothing exactly when every
            ' counter was 0, meaning the code is unused.
            If IsNothing(msg1) Then
                Return False
            End If
            ' With show_msg False the usage is reported only through the True returned at the end,
            ' which is how the delete and save handlers call it.
            If show_msg Then
                If chek_permision Then

                    If Code.MsgBox("Its Already Used :" & vbNewLine & msg1 & "  ,Are you sure want to delete it?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                        ' A Yes answer turns into "not used" (False) only when the current user
                        ' holds the permanent-delete right; without it the result stays True.
                        Dim Allow_Delete As Boolean = CBool(IsNull(GetRights(Rights.allow_delete_item_master_Permanently, True), 0))

                        If Allow_Delete Then
                            Return False
                        Else
                            Return True

                        End If
                    Else
                        Return True
                    End If
                Else
                    ' Informational branch: the usage is shown, but the result is still True.
                    Code.MsgBox("Its Already Used :" & vbNewLine & msg1, , , MsgBoxStyle.Exclamation)
                End If
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
        Return True
    End Function
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Try
            ' Puts the form into new-user mode: trn = 0 makes the next save insert, and the login
            ' id becomes editable again after the grid selection locked it.
            clearall()
            trn = 0
            txt_discount.Text = "0"
            Label13.Text = String.Empty

            txt_user_id.ReadOnly = False
            TextBox1.Focus()

        Catch ex As Exception
            Code.MsgBox("Reset user form error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
    '---------------------------------------------------------------
    ' Small helper: check if user already has Sales_Repr record
    '---------------------------------------------------------------
    Function Check_Sales_Man_Added(ByVal user_id As String) As Boolean
        ' Returns True when a Sales_Repr row already points to this login through from_users. A
        ' missing connection or an error returns False, which makes the save handler queue a new
        ' Sales_Repr insert.
        Try
            Using Conn As SqlConnection = Code.GetConnection(60)
                If Conn Is Nothing Then
                    Return False
                End If

                Dim sql As String = "SELECT COUNT(*) AS cnt FROM Sales_Repr WHERE from_users=@user_id;"

                Using cmd As New SqlCommand(sql, Conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = user_id

                    ' COUNT(*) always returns one non-NULL integer, so CInt never sees Nothing
                    ' here.
                    Dim cnt As Integer = CInt(cmd.ExecuteScalar())
                    Return cnt > 0
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Check_Sales_Man_Added error: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    '---------------------------------------------------------------
    ' Get sales man code for user (if exists)
    '---------------------------------------------------------------
    Function Get_Sales_Man_Code(ByVal user_id As String) As String
        ' Returns the code of a Sales_Repr row linked to the login, or Nothing when there is none,
        ' the code is NULL, no connection is available or the query fails. TOP (1) has no ORDER
        ' BY, so which row is returned is unspecified when several rows share the login.
        Try
            Using Conn As SqlConnection = Code.GetConnection(60)
                If Conn Is Nothing Then
                    Return Nothing
                End If

                Dim sql As String = "SELECT TOP (1) code FROM Sales_Repr WHERE from_users = @user_id;"

                Using cmd As New SqlCommand(sql, Conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = user_id

                    Dim obj = cmd.ExecuteScalar()
                    If obj IsNot Nothing AndAlso Not IsDBNull(obj) Then
                        Return CStr(obj)
                    Else
                        Return Nothing
                    End If
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Get_Sales_Man_Code error: " & ex.Message, , , MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    '---------------------------------------------------------------
    ' Save USERMAST + Sales_Repr logic
    '---------------------------------------------------------------
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Validates the form, applies the last-Admin guard when editing, then builds one SQL batch
        ' and runs it inside transaction trn1. The batch holds the usermast INSERT or UPDATE plus
        ' any Sales_Repr update, delete or insert. The picture, the grid and the rights are
        ' refreshed only after the commit.
        Try
            ' Trigger control validation
            Me.Validate()

            ' checkempty shows its own message and focuses the offending control, so a False
            ' result just ends the save.
            Dim x As Boolean = checkempty()
            If Not x Then Exit Sub

            Using Conn As SqlConnection = Code.GetConnection(60)
                If Conn Is Nothing Then Exit Sub

                ' ===== 0) Safety: if editing an existing ADMIN, ensure at least one more admin remains =====
                If trn <> 0 Then
                    ' The stored user_type is read by trn, not from the grid, so the guard sees
                    ' the database value even if the grid is out of date.
                    Dim currentUserType As String = Nothing

                    Using cmdTrn As New SqlCommand("SELECT user_type FROM usermast WHERE trn = @trn", Conn)
                        cmdTrn.CommandType = CommandType.Text
                        cmdTrn.CommandTimeout = 0
                        cmdTrn.Parameters.Add("@trn", SqlDbType.Int).Value = trn

                        Dim obj = cmdTrn.ExecuteScalar()
                        If obj IsNot Nothing AndAlso Not obj Is DBNull.Value Then
                            currentUserType = Convert.ToString(obj)
                        End If
                    End Using

                    ' SelectedValue is the PosUserRights code, because FillRights binds
                    ' ValueMember to "code"; that code is what gets compared with "admin".
                    Dim newUserType As String = Convert.ToString(cmb_user_rights.SelectedValue)

                    ' Applies only when an Admin is being changed to another type. Example:
                    ' editing the only Admin and picking another code counts 0 other Admins and
                    ' stops; keeping Admin skips the count.
                    If String.Equals(currentUserType, "Admin", StringComparison.OrdinalIgnoreCase) AndAlso
                       Not String.Equals(newUserType, "admin", StringComparison.OrdinalIgnoreCase) Then

                        Dim cntAdmin As Integer = 0

                        ' Runs outside trn1, before the transaction starts, on the same
                        ' connection.
                        Using cmd As New SqlCommand("SELECT COUNT(*) FROM usermast WHERE user_type = 'Admin' AND trn <> @trn", Conn)
                            cmd.CommandType = CommandType.Text
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Add("@trn", SqlDbType.Int).Value = trn
                            cntAdmin = Convert.ToInt32(cmd.ExecuteScalar())
                        End Using

                        If cntAdmin <= 0 Then
                            Code.MsgBox("You cannot remove or change the last ADMIN user.", , , MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    End If
                End If

                ' ===== 1) Begin transaction & USERMAST insert/update =====
                Using trn1 As SqlTransaction = Conn.BeginTransaction()

                    ' Every statement is appended here and executed as one command, so the user
                    ' row and the Sales_Repr changes commit or roll back together.
                    Dim sb As New System.Text.StringBuilder()

                    ' Extra things we need to know about Sales_Repr
                    Dim deleteSalesOld As Boolean = False
                    ' These flags record which optional statements were appended, so only their
                    ' parameters are added later; a statement referencing an undeclared parameter
                    ' would fail the whole batch.
                    Dim oldSalesCode As String = Nothing

                    Dim insertNewSales As Boolean = False
                    Dim newSalesCode As String = Nothing


                    ' ============ A) USERMAST INSERT / UPDATE ============ '
                    If trn = 0 Then
                        ' New user
                        sb.AppendLine("INSERT INTO usermast (")
                        ' trn is not supplied here; only the update path identifies the row by it.
                        sb.AppendLine(" card_id, is_sales, cpr, user_name, user_pass, u_maxdix, user_type,")
                        sb.AppendLine(" tel, mobile, address, user_id, amt_dis, role, usr, company, lang,")
                        sb.AppendLine(" comision, app_start_time, app_end_time, break_start_time, break_end_time, default_minues")
                        sb.AppendLine(") VALUES (")
                        sb.AppendLine(" @card_id, @is_sales, @cpr, @user_name, @user_pass, @u_maxdix, @user_type,")
                        sb.AppendLine(" @tel, @mobile, @address, @user_id, @amt_dis, @role, @usr, @company, @lang,")
                        sb.AppendLine(" @comision, @app_start_time, @app_end_time, @break_start_time, @break_end_time, @default_minues")
                        sb.AppendLine(");")
                    Else
                        ' Existing user
                        sb.AppendLine("UPDATE usermast SET")
                        ' user_id is not in the SET list, so an update never changes the login id,
                        ' and the Sales_Repr UPDATE below can still match on it.
                        sb.AppendLine(" card_id        = @card_id,")
                        sb.AppendLine(" is_sales       = @is_sales,")
                        sb.AppendLine(" cpr            = @cpr,")
                        sb.AppendLine(" user_pass      = @user_pass,")
                        sb.AppendLine(" u_maxdix       = @u_maxdix,")
                        sb.AppendLine(" user_type      = @user_type,")
                        sb.AppendLine(" tel            = @tel,")
                        sb.AppendLine(" mobile         = @mobile,")
                        sb.AppendLine(" address        = @address,")
                        sb.AppendLine(" user_name      = @user_name,")
                        sb.AppendLine(" amt_dis        = @amt_dis,")
                        sb.AppendLine(" usr            = @usr,")
                        sb.AppendLine(" role           = @role,")
                        sb.AppendLine(" company        = @company,")
                        sb.AppendLine(" lang           = @lang,")
                        sb.AppendLine(" comision       = @comision,")
                        sb.AppendLine(" modifiy_date   = GETDATE(),")
                        sb.AppendLine(" app_start_time = @app_start_time,")
                        sb.AppendLine(" app_end_time   = @app_end_time,")
                        sb.AppendLine(" break_start_time = @break_start_time,")
                        sb.AppendLine(" break_end_time   = @break_end_time,")
                        sb.AppendLine(" default_minues   = @default_minues")
                        ' The @trn parameter is always added below, but only this update path uses
                        ' it.
                        sb.AppendLine("WHERE trn = @trn;")
                        ' Also update the linked Sales_Repr record
                        sb.AppendLine("UPDATE Sales_Repr")
                        ' active follows the is_sales checkbox, so clearing it deactivates the
                        ' linked rep even when the DELETE below is not added.
                        sb.AppendLine("SET Name = @user_name,")
                        sb.AppendLine("    active = @is_sales,")
                        sb.AppendLine("    comision = @comision,")
                        sb.AppendLine("    modifiy_date = GETDATE()")
                        sb.AppendLine("WHERE from_users = @user_id;")


                        ' ===== 2) If reps become INACTIVE (is_sales = 0) and not used → delete Sales_Repr =====
                        Dim saleCode As String = Get_Sales_Man_Code(txt_user_id.Text)
                        ' The lookup and usage check use their own connections outside trn1. The
                        ' DELETE is added only when a linked rep exists, is unused in bills and
                        ' invoices, and the checkbox is clear; a used rep stays with active = 0
                        ' from the UPDATE above.
                        If Not String.IsNullOrEmpty(saleCode) Then
                            ' If rep is not used in other documents and NOT set as sales representative
                            ' → delete from Sales_Repr
                            If Not Check_Used_Sales_Man(saleCode, False, False) AndAlso
                               chk_sals.Checked = False Then

                                ' Its statement runs after the Sales_Repr UPDATE in the same
                                ' batch, so the row is updated and then removed.
                                deleteSalesOld = True
                                oldSalesCode = saleCode

                                sb.AppendLine("DELETE FROM Sales_Repr WHERE code = @sales_code_for_delete;")
                            End If
                        End If

                    End If

                    ' ============ C) Ensure Sales_Repr exists for active rep ============ '

                    ' If user is active AND no Sales_Repr for this login → insert one and get its code
                    If chk_sals.Checked Then
                        ' Covers both insert and update mode: a checked box with no linked
                        ' Sales_Repr row queues an insert, while an existing row is left to the
                        ' UPDATE above.
                        If Not Check_Sales_Man_Added(txt_user_id.Text) Then
                            insertNewSales = True
                            ' The code is generated before the batch runs, outside trn1, and is
                            ' passed as @sales_code_new.
                            newSalesCode = Code.Auto_Generate("REPR")

                            ' branch_code comes from Code.Branch_Code and active is written as the
                            ' literal N'True'.
                            sb.AppendLine("INSERT INTO Sales_Repr (Code, Name, comision, from_users, active, branch_code)")
                            sb.AppendLine("VALUES (@sales_code_new, @user_name, @comision, @user_id, N'True', @branch_code);")

                        End If
                    End If


                    ' Passing trn1 is required: SqlCommand refuses to execute on a connection with
                    ' a pending local transaction unless the command is enlisted in it.
                    Using cmd As New SqlCommand(sb.ToString(), Conn, trn1)
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0

                        ' USERMAST params
                        cmd.Parameters.Add("@cpr", SqlDbType.VarChar, 50).Value = TextBox1.Text
                        ' The user name is stored upper-cased, and the same value also becomes the
                        ' Sales_Repr Name.
                        cmd.Parameters.Add("@user_name", SqlDbType.NVarChar, 200).Value = TextBox2.Text.ToUpper()
                        cmd.Parameters.Add("@tel", SqlDbType.VarChar, 50).Value = TextBox3.Text
                        cmd.Parameters.Add("@address", SqlDbType.NVarChar, 500).Value = TextBox5.Text
                        cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = TextBox4.Text
                        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = txt_user_id.Text
                        cmd.Parameters.Add("@user_pass", SqlDbType.VarChar, 200).Value = txt_password.Text
                        cmd.Parameters.Add("@user_type", SqlDbType.VarChar, 50).Value = cmb_user_rights.SelectedValue
                        ' Convert.ToDecimal throws on non-numeric text; that happens before
                        ' ExecuteNonQuery, so nothing is written and the generic Catch reports it.
                        cmd.Parameters.Add("@u_maxdix", SqlDbType.Decimal).Value = Convert.ToDecimal(IsNull(txtDiscountPerc.Text, 0))
                        cmd.Parameters.Add("@amt_dis", SqlDbType.Decimal).Value = Convert.ToDecimal(IsNull(txt_discount.Text, 0))
                        cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = usr_id
                        cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = role
                        ' Company is always stored as "01", whatever is on screen.
                        cmd.Parameters.Add("@company", SqlDbType.VarChar, 10).Value = "01"
                        cmd.Parameters.Add("@lang", SqlDbType.VarChar, 10).Value = cmb_language.SelectedValue
                        cmd.Parameters.Add("@comision", SqlDbType.Decimal).Value = NumericUpDown1.Value
                        ' The checkbox value feeds both usermast.is_sales and Sales_Repr.active
                        ' through the same parameter.
                        cmd.Parameters.Add("@is_sales", SqlDbType.Bit).Value = chk_sals.Checked
                        cmd.Parameters.Add("@card_id", SqlDbType.VarChar, 50).Value = txt_card_id.Text
                        cmd.Parameters.Add("@app_start_time", SqlDbType.DateTime).Value = dt_from_time.Value
                        cmd.Parameters.Add("@app_end_time", SqlDbType.DateTime).Value = dt_to_time.Value
                        cmd.Parameters.Add("@break_start_time", SqlDbType.DateTime).Value = dt_break_start.Value
                        cmd.Parameters.Add("@break_end_time", SqlDbType.DateTime).Value = dt_break_end.Value
                        ' The default-minutes combo text must parse as an integer, otherwise
                        ' Convert.ToInt32 throws and the save is abandoned.
                        cmd.Parameters.Add("@default_minues", SqlDbType.Int).Value = Convert.ToInt32(IsNull(cmb_defulttime.Text, 30))
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code

                        ' In update mode, identify user row by trn
                        cmd.Parameters.Add("@trn", SqlDbType.Int).Value = trn

                        ' Extra parameters for Sales_Repr logic (only added when needed)
                        If deleteSalesOld AndAlso Not String.IsNullOrEmpty(oldSalesCode) Then
                            ' Added only when the DELETE statement was appended, keeping
                            ' parameters and statements matched.
                            cmd.Parameters.Add("@sales_code_for_delete", SqlDbType.VarChar, 50).Value = oldSalesCode
                        End If

                        If insertNewSales AndAlso Not String.IsNullOrEmpty(newSalesCode) Then
                            cmd.Parameters.Add("@sales_code_new", SqlDbType.VarChar, 50).Value = newSalesCode
                        End If

                        cmd.ExecuteNonQuery()
                    End Using

                    ' If anything throws before Commit, leaving the Using disposes trn1
                    ' uncommitted and the batch is rolled back.
                    trn1.Commit()
                End Using

            End Using ' auto close connection

            ' ===== 3) Final UI updates (non-transactional parts) =====
            If trn = 0 Then
                ' trn is still the value from before the save here, so it picks between the added
                ' and updated messages.
                Code.MsgBox("One record added successfully.", , , MsgBoxStyle.Information)
            Else
                Code.MsgBox("One record updated successfully.", , , MsgBoxStyle.Information)
            End If

            ' Runs after the commit on a separate connection and reads CPR and login id from the
            ' controls, so it must come before clearall blanks them. A picture write failure
            ' therefore does not undo the user save.
            UpdatePic()
            clearall()
            trn = 0
            fillgrid()
            Label13.Text = ""
            ' Reloads the rights rows for Code.usr_id into Code.UserDataSet once the user records
            ' have changed.
            UsrRights()

        Catch sx As SqlClient.SqlException
            Code.MsgBox("Save user SQL error: " & sx.Message, , , MsgBoxStyle.Critical)

        Catch ex As Exception
            Code.MsgBox("Save user error: " & ex.Message, , , MsgBoxStyle.Critical)

        End Try
    End Sub


    Public Sub UpdatePic()
        Try
            connect()
            Dim sql As String
            ' The picture is re-encoded as PNG to img.png in the temp folder and read back as
            ' bytes, so the stored format is PNG whatever the source file was.
            If Not IsNothing(PictureBox1.Image) Then
                ' Writes the same bytes to usermast, matched by cpr from TextBox1, and to
                ' Sales_Repr, matched by the login id in from_users.
                sql = "update usermast set img=@img where cpr=@user_Id;update Sales_Repr set img=@img where from_users=@login_id;"
                Dim cmd As New SqlCommand(sql, conn)
                cmd.CommandType = CommandType.Text
                PictureBox1.Image.Save(My.Computer.FileSystem.SpecialDirectories.Temp & "\img.png", Imaging.ImageFormat.Png)
                Dim imageBinaryBuffer As Byte() = System.IO.File.ReadAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\img.png")
                cmd.Parameters.AddWithValue("@img", imageBinaryBuffer)
                cmd.Parameters.AddWithValue("@user_id", TextBox1.Text)
                cmd.Parameters.AddWithValue("@login_id", txt_user_id.Text)
                cmd.ExecuteNonQuery()
                conn.Close()
            Else
                ' No picture on screen clears img in both tables, so removing the picture and
                ' saving deletes it from the database.
                sql = "update usermast set img=NULL where cpr=@user_Id;update Sales_Repr set img=NULL where from_users=@login_id;"
                Dim cmd As New SqlCommand(sql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@user_id", TextBox1.Text)
                cmd.Parameters.AddWithValue("@login_id", txt_user_id.Text)
                cmd.ExecuteNonQuery()
                conn.Close()
            End If

        Catch ex As SqlClient.SqlException
            ' Only SqlException is caught here; file or image errors propagate to the caller, and
            ' in the save handler that means after the user row has already been committed.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub
    ' to clear all text type objects 
    Public Sub clearall()
        ' trn, the checkboxes, the language and the time pickers are left as they are; callers
        ' reset trn themselves.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        txt_confirm_password.Text = ""
        txt_password.Text = ""
        txt_confirm_password.Text = ""
        txt_user_id.Text = ""
        txtDiscountPerc.Text = "0"
        cmb_user_rights.Text = ""
        txt_discount.Text = "0"
        PictureBox1.Image = Nothing

    End Sub

    Public Sub UsrRights()
        Try
            ' A missing connection returns silently and leaves Code.UserDataSet untouched.
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return
                Dim cmd As New SqlCommand("usrrights", conn)
                cmd.CommandType = CommandType.StoredProcedure
                Using cmd
                    cmd.Parameters.Add("@usr_id", SqlDbType.VarChar, 50).Value = Code.usr_id
                    ' Clear runs before Fill, so rows from earlier loads do not pile up in the
                    ' PosUserRights table; it empties every table in that dataset.
                    Code.UserDataSet.Clear()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(Code.UserDataSet, "PosUserRights")
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("UsrRights failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ' to fill the datagrid with users info
    Public Sub fillgrid()
        ' Loads all users whose DELFLAG is not 'Y' (NULL counts as 'N') into dset and shows five
        ' columns of them in the grid.
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return
                Dim sql As String
                ' The selection handler and refreshdata read columns 0 to 10 by position: CPR,
                ' NAME, Phone, Mobile, address, User ID, Password, User_Type, Max Discount, trn,
                ' Amount Discount. Reordering or inserting columns before Amount Discount shifts
                ' those reads.
                sql = "SELECT CPR, USER_Name AS [NAME], TEL AS [Phone], mobile AS [Mobile], address, user_id AS [User ID], User_Pass AS [Password], User_Type, U_MaxDix AS [Max Discount], trn, amt_dis AS [Amount Discount], Lang, Role, ISNULL(comision,0) AS [comision], is_sales, card_id, app_start_time, app_end_time, break_start_time, break_end_time, ISNULL(default_minues,30) AS default_minues FROM usermast WHERE ISNULL(DELFLAG,'N') <> 'Y' ORDER BY user_id;"


                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        ' Clearing first keeps repeated loads from duplicating rows in the same
                        ' dset table.
                        dset.Clear()
                        da.Fill(dset, "usermast")
                    End Using
                End Using
            End Using
            ' Binding happens after the connection is disposed; the grid works from the in-memory
            ' table only.
            DataGridView1.DataSource = dset.Tables("usermast")
            ' Every column is hidden first and five are then shown, so any column added to the
            ' SELECT stays hidden unless it is listed below.
            For Each dgvc As DataGridViewColumn In DataGridView1.Columns
                dgvc.Visible = False
            Next
            DataGridView1.Columns("CPR").Visible = True
            DataGridView1.Columns("NAME").Visible = True
            DataGridView1.Columns("Phone").Visible = True
            DataGridView1.Columns("Mobile").Visible = True
            DataGridView1.Columns("User ID").Visible = True
        Catch ex As Exception
            Code.MsgBox("Load users grid error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try

    End Sub

    ' to check that user did not miss any thing 
    Public Function checkempty() As Boolean
        Try
            ' Checks run in order and stop at the first failure, which focuses its control;
            ' TextBox1 holds the CPR value from grid column 0.
            If String.IsNullOrWhiteSpace(TextBox1.Text) Then
                Code.MsgBox("Please enter user ID!", , , MsgBoxStyle.Exclamation)
                TextBox1.Focus()
                Return False
            End If


            If String.IsNullOrWhiteSpace(TextBox2.Text) Then
                Code.MsgBox("Please enter user name!", , , MsgBoxStyle.Exclamation)
                TextBox2.Focus()
                Return False
            End If


            If String.IsNullOrWhiteSpace(txt_user_id.Text) Then
                Code.MsgBox("Please enter login user ID!", , , MsgBoxStyle.Exclamation)
                txt_user_id.Focus()
                Return False
            End If


            If String.IsNullOrWhiteSpace(txt_password.Text) Then
                Code.MsgBox("Please enter password!", , , MsgBoxStyle.Exclamation)
                txt_password.Focus()
                Return False
            End If


            If String.IsNullOrWhiteSpace(txt_confirm_password.Text) Then
                Code.MsgBox("Please confirm password!", , , MsgBoxStyle.Exclamation)
                txt_confirm_password.Focus()
                Return False
            End If


            ' Compared with <>, so the match is case-sensitive and whitespace counts.
            If txt_password.Text <> txt_confirm_password.Text Then
                Code.MsgBox("Password and confirmation do not match!", , , MsgBoxStyle.Critical)
                txt_confirm_password.Focus()
                Return False
            End If


            ' An empty percentage is not an error; it is set to "0" so the save handler's decimal
            ' conversion succeeds.
            If String.IsNullOrWhiteSpace(txtDiscountPerc.Text) Then
                txtDiscountPerc.Text = "0"
            End If


            ' Only the combo text is checked, not that SelectedValue matches a rights code.
            If String.IsNullOrWhiteSpace(cmb_user_rights.Text) Then
                Code.MsgBox("Please choose user rights!", , , MsgBoxStyle.Exclamation)
                cmb_user_rights.Focus()
                Return False
            End If


            Return True

        Catch ex As Exception
            Code.MsgBox("checkempty error: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    ' this sub used when the user change the record to move it to the text boxes 
    Public Sub refreshdata()

        ' Copies the row at the BindingContext position into the controls; position is zero-based,
        ' so iCurrentRecord adds 1 and the label reads, for example, "3/10" for the third of ten
        ' rows.
        If dset.Tables("usermast").Rows.Count > 0 Then
            iCurrentRecord = Me.BindingContext.Item(dset.Tables("usermast")).Position + 1
            Label13.Text = CInt(iCurrentRecord) & "/" & dset.Tables("usermast").Rows.Count
            ' Columns are read by index, relying on the SELECT order in fillgrid; a NULL column
            ' leaves its control unchanged.
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(0) Is DBNull.Value Then TextBox1.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(0)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(1) Is DBNull.Value Then TextBox2.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(1)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(2) Is DBNull.Value Then TextBox3.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(2)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(3) Is DBNull.Value Then TextBox4.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(3)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(4) Is DBNull.Value Then TextBox5.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(4)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(5) Is DBNull.Value Then txt_user_id.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(5)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(6) Is DBNull.Value Then
                txt_password.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(6)
                txt_confirm_password.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(6)
            End If

            ' Index 7 and the name "User_Type" refer to the same column in fillgrid's SELECT.
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(7) Is DBNull.Value Then cmb_user_rights.SelectedValue = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item("User_Type")
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(8) Is DBNull.Value Then txtDiscountPerc.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(8)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(9) Is DBNull.Value Then trn = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(9)
            If Not dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(10) Is DBNull.Value Then txt_discount.Text = dset.Tables("usermast").Rows(iCurrentRecord - 1).Item(10)

            ' The remaining columns are read by name, with fallbacks supplied through IsNull.
            chk_sals.Checked = IsNull(dset.Tables("usermast").Rows(iCurrentRecord - 1).Item("is_sales"), 0)
            txt_card_id.Text = IsNull(dset.Tables("usermast").Rows(iCurrentRecord - 1).Item("card_id"), "")
            cmb_language.SelectedValue = IsNull(dset.Tables("usermast").Rows(iCurrentRecord - 1).Item("lang"), "English")
            cmb_defulttime.Text = IsNull(dset.Tables("usermast").Rows(iCurrentRecord - 1).Item("default_minues"), "30")
        End If


    End Sub

    ' When any record selected in datagridview, items of that record reflected in the txtboxes 
    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        ' Loads the selected user into the controls and switches to edit mode by setting trn; the
        ' login id is locked so the Sales_Repr rows matched on from_users keep matching during
        ' save.
        Try
            txt_user_id.ReadOnly = True
            ' Cleared before the guards, so an early return never leaves the previous user's
            ' picture showing.
            PictureBox1.Image = Nothing

            If dset Is Nothing OrElse Not dset.Tables.Contains("usermast") Then Return
            If dset.Tables("usermast").Rows.Count = 0 Then Return
            If DataGridView1.CurrentRow Is Nothing Then Return

            ' The index is checked against the table's row count before the row is read.
            Dim idx As Integer = DataGridView1.CurrentRow.Index
            If idx < 0 OrElse idx >= dset.Tables("usermast").Rows.Count Then Return

            ' The row comes from DataBoundItem, which points at the underlying DataRow even when
            ' the grid is sorted differently from the table.
            Dim drow As DataRow = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row

            ' Default to 0 if NULL
            NumericUpDown1.Value = CDec(IsNull(drow("comision"), 0D))

            ' A NULL value leaves the control holding whatever it had before, which may belong to
            ' the previously selected user.
            If Not drow(0) Is DBNull.Value Then TextBox1.Text = drow(0)
            If Not drow(1) Is DBNull.Value Then TextBox2.Text = drow(1)
            If Not drow(2) Is DBNull.Value Then TextBox3.Text = drow(2)
            If Not drow(3) Is DBNull.Value Then TextBox4.Text = drow(3)
            If Not drow(4) Is DBNull.Value Then TextBox5.Text = drow(4)
            If Not drow(5) Is DBNull.Value Then txt_user_id.Text = drow(5)

            If Not drow(6) Is DBNull.Value Then
                txt_password.Text = drow(6)
                txt_confirm_password.Text = drow(6)
            End If


            If Not drow("User_Type") Is DBNull.Value Then cmb_user_rights.SelectedValue = drow("User_Type")

            If Not drow(8) Is DBNull.Value Then txtDiscountPerc.Text = drow(8)
            If Not drow(9) Is DBNull.Value Then trn = drow(9)
            If Not drow(10) Is DBNull.Value Then txt_discount.Text = drow(10)
            ' Unlike the indexed fields, these always assign a value, using False, "", "English"
            ' and "30" when the column is NULL.
            chk_sals.Checked = IsNull(drow("is_sales"), False)
            txt_card_id.Text = IsNull(drow("card_id"), "")
            cmb_language.SelectedValue = CStr(IsNull(drow("lang"), "English"))


            ' NULL schedule times show the current time, and saving without changing them stores
            ' that time.
            dt_from_time.Value = IsNull(drow("app_start_time"), Now)
            dt_to_time.Value = IsNull(drow("app_end_time"), Now)
            dt_break_start.Value = IsNull(drow("break_start_time"), Now)
            dt_break_end.Value = IsNull(drow("break_end_time"), Now)

            cmb_defulttime.Text = IsNull(drow("default_minues"), "30")
            ' Must come after TextBox1 is filled, because the picture is looked up by the CPR in
            ' that box.
            Load_Data()


            ' Keeps the BindingContext position in line with the grid, which refreshdata reads to
            ' pick its row.
            Me.BindingContext(dset.Tables("usermast")).Position = idx


        Catch ex As Exception
            Code.MsgBox("Grid selection error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the img column for the CPR in TextBox1 into img and PictureBox1, clearing both when
    ''' the CPR is blank, no row or no bytes come back, or the value is NULL.
    ''' </summary>
    Public Sub Load_Data()
        Try
            If String.IsNullOrWhiteSpace(TextBox1.Text) Then
                PictureBox1.Image = Nothing
                img = Nothing
                Return
            End If

            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return

                ' Matches on cpr, the same key UpdatePic uses when writing usermast.img.
                Dim sql As String = "SELECT img FROM usermast WHERE cpr = @cpr"

                Using cmd As New SqlCommand(sql, conn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add("@cpr", SqlDbType.VarChar, 50).Value = TextBox1.Text

                    ' SingleRow reads only the first matching row if several share a CPR.
                    Using dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

                        ' reset both image and binary
                        PictureBox1.Image = Nothing
                        img = Nothing

                        ' dr.Read is False when no row matches, and the IsDBNull check skips NULL
                        ' images.
                        If dr.Read AndAlso Not dr.IsDBNull(0) Then

                            Dim data() As Byte = CType(dr.GetValue(0), Byte())

                            If Not data Is Nothing AndAlso data.Length > 0 Then
                                ' keep raw bytes in the form-level byte array
                                img = data


                                ' draw image from a clone
                                Using ms As New MemoryStream(data, False)
                                    ' A GDI+ bitmap built from a stream needs that stream for its
                                    ' lifetime, so the image shown is a separate copy made in
                                    ' DrawToScale, which lets the stream and both bitmaps here be
                                    ' disposed.
                                    Using bmp As New Bitmap(ms)
                                        Using bmpClone As Bitmap = CType(bmp.Clone(), Bitmap)
                                            DrawToScale(bmpClone)
                                        End Using
                                    End Using
                                End Using
                            End If
                        End If
                    End Using

                End Using

            End Using
        Catch sx As SqlException
            Code.MsgBox("Load_Data SQL error: " & sx.Message, , , MsgBoxStyle.Critical)
        Catch ex As Exception
            Code.MsgBox("Load_Data error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    ' to show the image on the picturebox
    Private Sub DrawToScale(ByVal bmp As Image)
        ' Assigns a new Bitmap copied from the argument, so the PictureBox does not depend on the
        ' caller's bitmap or its stream after they are disposed.
        PictureBox1.Image = New Bitmap(bmp)
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_user_id.KeyPress
        ' Allows only codes 45 to 57, which are '-', '.', '/' and the digits. Example: 'A' (65) is
        ' blocked, '7' (55) passes.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        ' Backspace (8) falls below 45 and is re-allowed here so editing still works.
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_user_id.Validated

        ' Duplicate checking applies only in new-user mode; in edit mode the box is read-only
        ' anyway.
        If txt_user_id.Text <> "" And trn = 0 Then checkdublicate()

    End Sub

    Public Sub checkdublicate()
        Try
            ' Counts every usermast row with this login id, including rows with DELFLAG 'Y', so a
            ' flagged user's id still counts as taken.
            If String.IsNullOrWhiteSpace(txt_user_id.Text) Then Exit Sub

            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Dim sql As String = "SELECT COUNT(*) FROM usermast WHERE User_Id = @user_id;"

                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = txt_user_id.Text

                    Dim cnt As Integer = CInt(cmd.ExecuteScalar())

                    ' A duplicate clears the box and refocuses it, and checkempty will then block
                    ' the save until a new id is entered.
                    If cnt > 0 Then
                        Code.MsgBox("Sorry, this User ID is already in use.", , , MsgBoxStyle.Exclamation)
                        txt_user_id.Clear()
                        txt_user_id.Focus()
                    End If
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("checkdublicate error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub FillRights()
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' Supplies both the displayed name and the code that becomes SelectedValue and is
                ' saved as user_type.
                Dim sql As String = "SELECT name, code FROM PosUserRights"

                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable()
                        da.Fill(dt)

                        ' Assigning the DataSource replaces any earlier binding, so calling this
                        ' again just reloads the list.
                        cmb_user_rights.DataSource = dt
                        cmb_user_rights.DisplayMember = "name"
                        cmb_user_rights.ValueMember = "code"
                    End Using
                End Using
            End Using

        Catch sx As SqlException
            Code.MsgBox("FillRights SQL error: " & sx.Message, , , MsgBoxStyle.Critical)
        Catch ex As Exception
            Code.MsgBox("FillRights error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub PosUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tb_doctor tab is kept only for the Dental_Cinic business type and removed for all
        ' others.
        Select Case Code.Business_type
            Case LanriDex.LanriDex.BusinessType.Dental_Cinic
            Case Else
                TabControl1.TabPages.Remove(tb_doctor)

        End Select
        ' The grid is filled first, then the rights and language combos are bound.
        fillgrid()
        FillRights()
        FillLanguage()
    End Sub
    Public Sub FillLanguage()
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' Only the language_en_name and language_master_id columns are used from the full
                ' row set.
                Dim sql As String = "SELECT * FROM hr_language_master"

                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable()
                        da.Fill(dt)

                        ' SelectedValue is language_master_id; that value is saved as lang, and
                        ' the selection handler falls back to "English" when lang is NULL.
                        cmb_language.DataSource = dt
                        cmb_language.DisplayMember = "language_en_name"
                        cmb_language.ValueMember = "language_master_id"
                    End Using
                End Using
            End Using

        Catch sx As SqlException
            Code.MsgBox("FillLanguage SQL error: " & sx.Message, , , MsgBoxStyle.Critical)

        Catch ex As Exception
            Code.MsgBox("FillLanguage error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ' to validate the percentage discount 
    Private Sub TextBox9_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiscountPerc.Leave
        ' Blank text is left alone here; checkempty later turns it into "0".
        If txtDiscountPerc.Text <> "" Then
            ' IsNumeric rejects text such as "5-" that the key filter lets through, and the box is
            ' cleared for re-entry.
            If Not IsNumeric(txtDiscountPerc.Text) Then
                Code.MsgBox("Sorry Max Discount Must Be Numaric Value", "Max Discount", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtDiscountPerc.Text = ""
                txtDiscountPerc.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountPerc.Validated
        Try
            ' Blank is skipped, since checkempty supplies "0" before saving.
            If String.IsNullOrWhiteSpace(txtDiscountPerc.Text) Then Exit Sub

            Dim percValue As Decimal

            ' TryParse catches what Leave let through, and any failure resets the box to "0".
            If Not Decimal.TryParse(txtDiscountPerc.Text, percValue) Then
                Code.MsgBox("Invalid percentage value.", , , MsgBoxStyle.Exclamation)
                txtDiscountPerc.Text = "0"
                txtDiscountPerc.Focus()
                Exit Sub
            End If

            ' Bounds are inclusive: 0 and 100 pass, while "150" or "-5" reset the box to "0".
            If percValue < 0 OrElse percValue > 100 Then
                Code.MsgBox("Sorry, percentage must be between 0 and 100.", , , MsgBoxStyle.Exclamation)
                txtDiscountPerc.Text = "0"
                txtDiscountPerc.Focus()
            End If

        Catch ex As Exception
            Code.MsgBox("Percentage validation error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    ' to force user to enter only numaric Values 
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscountPerc.KeyPress
        ' Same filter as the login id box: '-', '.', '/', digits and backspace only.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub


    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        ' Allows '-', '.', '/' and digits; the extra rule below also admits '+' (43) for
        ' international prefixes.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
        If Asc(e.KeyChar) = 43 Then e.Handled = False
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        ' Same rule set as TextBox3, including '+' (43).
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
        If Asc(e.KeyChar) = 43 Then e.Handled = False

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Only these four extensions are offered; decoding errors for other content are
            ' reported by the Catch below.
            OpenFileDialog1.Filter = ("PNG Files(*.PNG)|*.PNG|Bmp Files(*.bmp)|*.bmp|Gif Files|*.gif|Jpg Files|*.jpg")
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Not OpenFileDialog1.FileName = "" Then


                    ' The chosen image is stretched onto a fixed 200x200 bitmap, so the aspect
                    ' ratio is not preserved and stored pictures are always that size.
                    Dim Loadimg As New Bitmap(200, 200)

                    Using Canvas As Graphics = Graphics.FromImage(Loadimg)
                        Using srcImg As Image = Image.FromFile(OpenFileDialog1.FileName)
                            ' The source is disposed once drawn, which releases the file so it can
                            ' be changed or deleted.
                            Canvas.DrawImage(srcImg, 0, 0, 200, 200)
                        End Using
                    End Using
                    ' Only the on-screen picture changes; it reaches the database when the save
                    ' handler calls UpdatePic.
                    PictureBox1.Image = Loadimg
                Else
                    PictureBox1.Image = Nothing

                End If
            End If
            ' Set after the dialog closes, so it applies from the next time the dialog opens.
            OpenFileDialog1.InitialDirectory = Application.StartupPath

        Catch sx As System.Exception

            Code.MsgBox(sx.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the picture here makes the next save write NULL to img in both usermast and
        ' Sales_Repr.
        PictureBox1.Image = Nothing
    End Sub
End Class
