' Maintains location records in sc_loc from a form that shows all locations in a grid and edits
' one at a time. On load it fills the grid and then the cost center, branch, currency and account
' combos. Double-clicking a grid row copies that row into the editors and reads its trn. A
' non-zero trn enables delete and skips the duplicate-code check. Save runs one SQL batch that
' either inserts a location with a new linked acc_master account under the inventory GL account,
' or updates both. Delete first counts references in POS, purchase, sales and stock tables, and
' refuses when any exist.
Imports System.Data.SqlClient
Public Class Location_center
    ''' <summary>
    ''' Set by load_accounts from the "Inventory_Acc_ref" system parameter. It filters the account
    ''' combo and becomes parent_acc_ref of new accounts, and Button10 refuses to save while it is
    ''' Nothing.
    ''' </summary>
    Dim inventory_GL As String
    Public Sub load_branches()
        Try
            Dim ds As New DataSet
            Dim cnviews As SqlConnection = GetConnection(60)
            ' The two statements return two result sets. Fill names the first "Cost_Center" and
            ' gives the second a generated name, so the branch combo reads it by index 1 instead
            ' of by name.
            Dim Sql As String = "select * from Cost_Center;select * from sys_branch_master ;"
            Dim cmd5 As New SqlCommand(Sql, cnviews)
            cmd5.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd5)
            da.Fill(ds, "Cost_Center")
            cmb_cost_center.DataSource = ds.Tables("Cost_Center")
            cmb_cost_center.DisplayMember = "name"
            cmb_cost_center.ValueMember = "code"
            cmb_branch.DataSource = ds.Tables(1)
            cmb_branch.DisplayMember = "branch_name"
            cmb_branch.ValueMember = "branch_code"
            If Not IsNothing(cnviews) Then
                If cnviews.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not only this
                    ' one, before the connection is closed.
                    SqlConnection.ClearAllPools()
                    cnviews.Close()
                End If
                cnviews.Dispose()
            End If

            cmd5.Dispose()
            da.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub load_currency_master()

        Try
            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet()
            Dim sql As String = "select * from curr_master;"

            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "curr_master")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()

            ' The combo is bound after the connection is released because the filled DataSet stays
            ' in memory. When any currency exists, the first one is preselected.
            cmb_currency.DataSource = ds.Tables("curr_master")
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If ds.Tables("curr_master").Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Public Sub load_accounts()
        Try
            ' The parameter must be read first because it is both the query filter here and a
            ' value that the save handler checks and writes.
            inventory_GL = get_system_parameter_value("Inventory_Acc_ref")


            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet()
            Dim sql As String = "select * from acc_master where  parent_acc_ref = @acc_ref;"

            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@acc_ref", inventory_GL)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "acc_master")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()
            ' Rows.Add assigns values in column order, so "0" and "None" land in the first two
            ' columns of acc_master. Selecting this row means "create a new account" when saving.
            ds.Tables(0).Rows.Add("0", "None")
            cmb_account_type.DataSource = ds.Tables("acc_master")
            cmb_account_type.DisplayMember = "acc_name"
            cmb_account_type.ValueMember = "acc_ref"
            If ds.Tables("acc_master").Rows.Count > 0 Then
                ' The count is never zero here because the None row was just added, so the combo
                ' always starts on None.
                cmb_account_type.SelectedValue = "0"
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Private Sub Button18_Click(sender As Object, e As EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus)
    End Sub
    Dim uflag As Boolean
    Dim trn As Integer
    Dim smode As Boolean
    Dim check As Boolean
    ''' <summary>
    ''' load_accounts runs last and sets inventory_GL, which saving needs; if it fails, inventory_GL
    ''' stays Nothing and save is blocked.
    ''' </summary>
    Private Sub LOCATION_CENTER_Load(sender As Object, e As EventArgs) Handles Me.Load
        fillgrid()
        load_branches()
        load_currency_master()
        load_accounts()
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' trn is only non-zero after checktrn found the loaded code. With nothing loaded, the
        ' click does nothing.
        If trn > 0 Then
            ' CheckUsed_Inventory returns True both when the location is referenced and when the
            ' check itself fails, so deletion goes ahead only after a clean zero count.
            If Not CheckUsed_Inventory(txt_code.Text, True) Then
                Dim msg As DialogResult = MsgBox("Are You Sure You Want To Delete This Recrod", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                If (msg = Windows.Forms.DialogResult.Yes) Then
                    Try
                        connect()
                        ' Deletes the location and its linked account in one batch. The account
                        ' ref comes from the account combo, which the grid double-click set from
                        ' the row's acc_ref.
                        Dim sql As String = "delete from sc_loc where code=@code;delete acc_master where acc_ref=@acc_ref"
                        Dim cmd As New SqlCommand(sql, conn)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@code", txt_code.Text)
                        cmd.Parameters.AddWithValue("@acc_ref", cmb_account_type.SelectedValue)
                        cmd.ExecuteNonQuery()
                        conn.Close()
                        MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        ' After the delete the form is reset and the grid reloaded, and trn is set
                        ' to 0 so a second click cannot delete again.
                        clearall()
                        fillgrid()
                        trn = 0
                        CHANGE = False
                    Catch ex As SqlException
                        MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the form to new-entry mode. With trn at 0 and smode False, leaving the code box
    ''' triggers the duplicate check again.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        clearall()
        smode = False
        uflag = False
        fillgrid()
        trn = 0
        Label13.Text = ""
        CHANGE = False
    End Sub
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button15.Click

    End Sub
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        Dim new_account As String
        Try
            ' A Nothing value means load_accounts did not set it, for example because its query
            ' failed.
            If IsNothing(inventory_GL) Then
                MsgBox("Please,to continue saving , set Default Inventory GL Account from account system parameter.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            If checkempty() Then
                ' "0" is the None row added by load_accounts, so a new account ref is generated.
                ' Otherwise new_account stays Nothing and is sent as an empty string.
                If cmb_account_type.SelectedValue = "0" Then
                    new_account = Auto_Generate("ACC")
                End If


                Dim conviews As System.Data.SqlClient.SqlConnection = GetConnection(60)
                ' @last_trn is the next sequence number: a highest trn of 7 gives 8, and an empty
                ' table gives isnull(null,0)+1 = 1. @counter tells whether the typed code already
                ' exists.
                Dim sql As String = "declare @counter int ;declare @last_trn int ;set @last_trn = isnull((select max(trn) from sc_loc),0)+1;set @counter = (select count(code) from sc_loc where code=@code);"
                ' For an unknown code, the new row's code is @last_trn, not the text typed. A new
                ' account is inserted with @new_acc_ref under the inventory GL account in the same
                ' batch.
                sql &= "if @counter = 0 begin  insert into sc_loc (code,name,curr,cost_loc,usr,role,company,create_date,acc_ref,branch_code) values(@last_trn,@name,@curr,@cost_loc,@usr,@role,@company,@create_date,@new_acc_ref,@branch_code) ; "
                sql &= "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@new_acc_ref,@name,@parent_acc_ref,@curr); "

                sql &= "end  "
                ' For an existing code, the location takes the selected account ref. That account
                ' is renamed to the location's upper-cased name.
                sql &= "if @counter > 0 begin  UPDATE sc_loc SET NAME=@NAME,curr=@curr,cost_loc=@cost_loc,role=@role,usr=@usr,company=@company,acc_ref=@acc_ref , branch_code=@branch_code,modifiy_date=getdate()  WHERE code=@code ;"
                sql &= "update acc_master set acc_name=@name where acc_ref=@acc_ref; end "

                Dim cmdviews As New SqlCommand(sql, conviews)
                cmdviews.CommandType = CommandType.Text
                ' AddWithValue with Nothing leaves the parameter without a value, so the If
                ' operator substitutes an empty string when no account was generated.
                cmdviews.Parameters.AddWithValue("@new_acc_ref", If(new_account, ""))
                cmdviews.Parameters.AddWithValue("@parent_acc_ref", inventory_GL)
                cmdviews.Parameters.AddWithValue("@acc_ref", Convert.ToString(cmb_account_type.SelectedValue))
                cmdviews.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                ' A blank code gives @counter 0, so saving an unloaded form always inserts.
                cmdviews.Parameters.AddWithValue("@code", mycon.IsNull(txt_code.Text, ""))
                cmdviews.Parameters.AddWithValue("@name", TextBox2.Text.ToUpper)
                cmdviews.Parameters.AddWithValue("@curr", cmb_currency.SelectedValue)
                cmdviews.Parameters.AddWithValue("@COST_LOC", cmb_cost_center.SelectedValue)
                cmdviews.Parameters.AddWithValue("@USR", usr_id)
                cmdviews.Parameters.AddWithValue("@ROLE", role)
                cmdviews.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, GlobalDatedFromat))
                cmdviews.Parameters.AddWithValue("@COMPANY", mycon.IsNull(companyid, "01"))

                ' The inner Finally disposes the connection and command even when the batch
                ' throws; the SqlException still reaches the outer Catch.
                Try
                    cmdviews.ExecuteNonQuery()
                    MsgBox("One Record Updated Sucessfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    SqlConnection.ClearAllPools()
                Finally
                    conviews.Dispose()
                    cmdviews.Dispose()
                End Try

                ' The accounts are reloaded so that an account created by this save appears in the
                ' combo.
                clearall()
                fillgrid()
                load_accounts()
                uflag = False
                Label13.Text = ""
                trn = 0
                CHANGE = False
            Else
                Exit Sub
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the editors to a blank entry. The account combo goes back to None and is disabled.
    ''' Branch and cost center keep their current selections.
    ''' </summary>
    Sub clearall()
        txt_code.Text = ""
        TextBox2.Text = ""
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_account_type.SelectedValue = "0"
        cmb_account_type.Enabled = False
        CHANGE = False
    End Sub
    ''' <summary>
    ''' Holds the grid's sc_loc table. fillgrid, refreshdata and the double-click handler share it,
    ''' and its BindingContext position marks the current record.
    ''' </summary>
    Dim dset As New DataSet
    Dim iCurrentRecord As Integer
    Sub fillgrid()
        Try
            connect()
            ' The column order matters: refreshdata and the double-click handler read code, name,
            ' currency and cost center by indexes 0 to 3.
            Dim sql As String = "select code,Name,curr as [Currency],COST_LOC AS [Cost Center],acc_ref,branch_code from sc_loc " & "order By code"
            Dim cmd As New SqlCommand(sql, conn)
            ' Clearing empties the existing table in place, so a refill does not append duplicate
            ' rows and the grid stays bound to the same DataSet.
            dset.Clear()
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dset, "sc_loc")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "sc_loc"
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Function checkempty() As Boolean
        ' Only the name is required. A blank code is allowed because saving then inserts with a
        ' generated code.
        If TextBox2.Text = "" Then
            MsgBox("Please Enter Cost Center Name", "Cost Center Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox2.Focus()
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Shows the record at the current binding position and its place in the list, then refreshes
    ''' trn for that code.
    ''' </summary>
    Sub refreshdata()
        If dset.Tables("sc_loc").Rows.Count > 0 Then
            clearall()
            ' The position is zero-based, so a position of 2 in a 5-row table gives iCurrentRecord
            ' 3, a label of "3/5" and row index 2.
            iCurrentRecord = Me.BindingContext(dset.Tables("sc_loc")).Position + 1
            Label13.Text = iCurrentRecord & "/" & dset.Tables("sc_loc").Rows.Count
            If Not IsDBNull(dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(0)) Then
                txt_code.Text = dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(0)
            End If
            If Not IsDBNull(dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(1)) Then
                TextBox2.Text = dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(1)
            End If
            If Not IsDBNull(dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(2)) Then
                cmb_currency.SelectedValue = dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(2)
            End If
            If Not IsDBNull(dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(3)) Then
                cmb_cost_center.SelectedValue = dset.Tables("sc_loc").Rows(iCurrentRecord - 1)(3)
            End If
            checktrn()


        End If
    End Sub
    ''' <summary>
    ''' Sets the form-level trn for the code in txt_code, or 0 when no row matches. That value gates
    ''' delete and the duplicate check.
    ''' </summary>
    Sub checktrn()
        Try
            connect()
            Dim sql As String = "select trn from sc_loc where code=@code"
            Dim cmd As New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@code", txt_code.Text)
            Dim read As SqlDataReader
            read = cmd.ExecuteReader()
            If read.HasRows Then
                read.Read()
                trn = read.GetValue(0)
            Else
                trn = 0
            End If
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.DoubleClick
        ' The account combo stays disabled so the loaded row's account ref, which delete and
        ' update use, cannot be changed by hand.
        cmb_account_type.Enabled = False
        On Error Resume Next
        If dset.Tables("sc_loc").Rows.Count > 0 Then
            clearall()
            ' With On Error Resume Next, a failing assignment is skipped and the rest still run.
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)) Then
                txt_code.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(1)) Then
                TextBox2.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(2)) Then
                cmb_currency.SelectedValue = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(3)) Then
                cmb_cost_center.SelectedValue = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(3).Value
            End If
            ' The account and branch are set without DBNull checks. Branch_Code is passed to
            ' mycon.IsNull as the alternative to the row's branch code.
            cmb_account_type.SelectedValue = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("acc_ref").Value


            cmb_branch.SelectedValue = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("branch_code").Value, Branch_Code)

            ' Moves the binding position to the clicked row so refreshdata and the record label
            ' refer to the same record.
            Me.BindingContext(dset.Tables("sc_loc")).Position = DataGridView1.CurrentRow.Index
            checktrn()
        End If

    End Sub
    ''' <summary>
    ''' Runs thirteen count queries in one batch, each returning one row of a count and a label. It
    ''' builds a list of every label with a non-zero count. For example, 2 POS bills and 1 GRN give
    ''' the lines "POS Bill 2 Record" and "Goods Receipt Note 1 Record", and the function returns
    ''' True.
    ''' </summary>
    Function CheckUsed_Inventory(ByVal locn_code As String, ByVal show_msg As Boolean) As Boolean
        Try

            ' s stays Nothing unless some count is positive, and that Nothing is what produces the
            ' False result.
            Dim s As String = Nothing
            Dim con As SqlConnection = GetConnection(60)
            Dim sql As String
            sql &= "    select count(*) as counter,'POS Master' as used from posmaster  where locid =@locn_code ;"
            sql &= "    select count(*) as counter,'POS Bill' as used from bill_mast  where loc_code =@locn_code ;"
            sql &= "    select count(*) as counter,'Purchase Order' as used from po_po_header where locn_code =@locn_code;"
            sql &= "    select count(*) as counter,'Goods Receipt Note' as used from po_grn_header where locn_code =@locn_code;"
            sql &= "    select count(*) as counter,'Purchase Return'  as used from po_pr_header where locn_code =@locn_code;"
            sql &= "    select count(*) as counter,'Sales Order'  as used  from so_so_header where locn_code =@locn_code and  doc_type = 'SO';"
            sql &= "    select count(*) as counter,'Sales Order'  as used  from so_so_header where locn_code =@locn_code and  doc_type = 'QU';"
            sql &= "    select count(*) as counter,'Sales Invoice'  as used from so_in_header where locn_code =@locn_code and  doc_type = 'IN';"
            sql &= "    select count(*) as counter,'Cash Memo'  as used  from so_in_header where locn_code =@locn_code and  doc_type = 'CM';"
            sql &= "    select count(*) as counter,'Cash Memo Return'  as used   from so_in_header where locn_code =@locn_code and  doc_type = 'CR';"
            sql &= "    select count(*) as counter,'Stock Take'  as used  from SC_STHD where locn_code =@locn_code and doc_type = 'ST';"
            sql &= "    select count(*) as counter,'Stock Adjustment'  as used  from SC_STHD where locn_code =@locn_code and doc_type = 'SA';"
            ' A stock transfer counts as a use whether the location is its source or its
            ' destination.
            sql &= "    select count(*) as counter,'Stock Transfer'  as used  from SC_TRHD where F_locn =@locn_code or T_locn =@locn_code;"

            Dim cmd As New SqlCommand(sql, con)
            cmd.Parameters.AddWithValue("@locn_code", locn_code)
            Dim nds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            Try
                da.Fill(nds)
            Finally
                con.Dispose()
                cmd.Dispose()
                da.Dispose()
            End Try

            For Each dat As DataTable In nds.Tables
                ' Merges the result tables into the first table so that a single loop can scan
                ' every count.
                nds.Tables(0).Merge(dat, True)
            Next

            For Each dar As DataRow In nds.Tables(0).Rows
                If dar("counter") > 0 Then
                    s &= dar("used") & "  " & dar("counter") & " Record" & vbNewLine
                End If
            Next
            If IsNothing(s) Then
                Return False
            Else

                ' With show_msg False, the caller gets only the True result and no message.
                If show_msg Then MsgBox("Its Already Used :" & vbNewLine & s, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return True
            End If

        Catch ex As Exception
            ' A failed check counts the location as used, so nothing is deleted.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True


        End Try
    End Function

    'changes on text we set it to true
    Dim CHANGE As Boolean
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_code.KeyPress
        CHANGE = True
    End Sub
    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        CHANGE = True
    End Sub
    Private Sub TextBox1_Validated(sender As Object, e As EventArgs) Handles txt_code.Validated
        ' The duplicate check runs only for a new entry: no record is loaded (trn 0) and smode is
        ' off.
        If txt_code.Text <> "" And trn = 0 And smode = False Then

            checkdublicate()

        End If

    End Sub
    Private Sub checkdublicate()
        Try
            connect()
            Dim sql As String = "select code from SC_LOC where code=@code"
            Dim cmd As New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@code", txt_code.Text)
            Dim read As SqlDataReader
            read = cmd.ExecuteReader()
            ' Any matching row means the code is taken, so the code box is cleared and refocused
            ' for another entry.
            If read.HasRows Then
                conn.Close()
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_code.Text = ""
                txt_code.Focus()
            End If
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
