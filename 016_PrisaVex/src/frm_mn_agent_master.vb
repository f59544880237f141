' Maintains manpower agents. Agents from mp_agent_master are listed in a grid, a double-clicked
' row fills the edit fields, and a price grid shows the agent's charge for every service type.
' Saving first records the agent through cls_supplier_master.Save_supplier on a transaction. It
' then upserts the agent row under the returned reference and rewrites its service charges with
' the same command and transaction, committing only when the supplier save reports success. Clear
' and load_agent run after each save or delete so the fields and grid show the stored state.
Imports System.Data.SqlClient
Public Class frm_mn_agent_master
    ''' <summary>
    ''' Backs the editable price grid; a new DataSet replaces it on every load_price_list call, so
    ''' unsaved charge edits are dropped when another agent is loaded or the form is cleared.
    ''' </summary>
    Dim dst_price_list As DataSet
    ''' <summary>
    ''' Opened in SaveBtn_Click and kept at form level so the Catch and Finally blocks can reach it.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Binds the nationality combo with code as the stored value and name as the shown text; any
    ''' error leaves the combo as it was and shows no message.
    ''' </summary>
    Sub load_nationality()
        Try
            Dim con As SqlConnection = GetConnection(60)
            Dim sql As String = "select code,name from HR_NAT_MASTER " & _
                               " order by name"
            Dim cmd As New SqlCommand(sql, con)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmb_nationality.DataSource = dt
            cmb_nationality.DisplayMember = "name"
            cmb_nationality.ValueMember = "code"
            con.Close()
            con.Dispose()
            cmd.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' All columns are bound; id and modifiy_date are hidden by name, so if either column is absent
    ''' the lookup throws and the error message is shown.
    ''' </summary>
    Sub load_agent()
        Try
            Dim con As SqlConnection = GetConnection(60)
            Dim sql As String = "select * from mp_agent_master;"
            Dim cmd As New SqlCommand(sql, con)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            DataGridView1.DataSource = dt
            DataGridView1.Columns("id").Visible = False
            DataGridView1.Columns("modifiy_date").Visible = False

            con.Close()
            con.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Returns one row per service type, with the agent's charge from mp_agent_service_list or 0
    ''' where the agent has no entry for that type. Clear passes "", which matches no agent, so
    ''' every charge shows 0 as a blank sheet for a new agent. type_id is hidden but is read back
    ''' per row during save.
    ''' </summary>
    Sub load_price_list(ByVal agent_id As String)
        Try
            Dim con As SqlConnection = GetConnection(60)
            Dim sql As String = "select type_id,type_name,isnull((select charge from mp_agent_service_list where mp_agent_service_list.agent_id=@agent_id " & _
                "and service_type_id = type_id),0) as charge from mp_service_type_master;"
            Dim cmd As New SqlCommand(sql, con)
            cmd.Parameters.AddWithValue("@agent_id", agent_id)
            dst_price_list = New DataSet
            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(dst_price_list, "price_list")
            dg_price_list.DataSource = dst_price_list
            dg_price_list.DataMember = "price_list"
            dg_price_list.Columns("type_id").Visible = False
            dg_price_list.Columns("type_name").HeaderText = "Service Name"
            dg_price_list.Columns("type_name").DefaultCellStyle.BackColor = Color.Gainsboro
            dg_price_list.Columns("type_name").ReadOnly = True
            con.Close()
            con.Dispose()
            cmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Reloading after the dialog closes makes entries added there selectable at once.
    ''' </summary>
    Private Sub btn_nationality_Click(sender As Object, e As EventArgs) Handles btn_nationality.Click
        Dim frm As New frmNationaltyMstr
        frm.ShowDialog()
        load_nationality()
    End Sub

    ''' <summary>
    ''' txt_code is reset to "0", and that value is what SaveBtn_Click passes to Save_supplier as
    ''' the document reference.
    ''' </summary>
    Sub Clear()
        txt_address.Text = ""
        txt_code.Text = "0"
        txt_contact.Text = ""
        txt_email.Text = ""
        txt_name.Text = ""
        amt_charge.Text = 0
        load_price_list("")
    End Sub
    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Clear runs first so the price grid holds the full service list before any agent is picked.
    ''' </summary>
    Private Sub frm_mn_agent_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Clear()
        load_nationality()
        load_agent()
    End Sub

    ''' <summary>
    ''' Order matters: supplier save, agent upsert, then the service list replacement, all on one
    ''' transaction so they commit or roll back together.
    ''' </summary>
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Dim con As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Try
            doc_Transactions = con.BeginTransaction

            cmd.Connection = con
            cmd = con.CreateCommand
            cmd.Transaction = doc_Transactions
            Dim cls_supplier_master As New cls_supplier_master
            Dim doc_ref As String = Me.txt_code.Text
            Dim doc_status As Max_documents.DocumentStatus
            ' Status gates everything after this call. Doc_Ref becomes the agent id and Acc_ref is
            ' stored as acc_ref on the agent row.
            doc_status = cls_supplier_master.Save_supplier(cmd, doc_ref, txt_gl_ref.Text, Me.txt_name.Text, Me.txt_contact.Text, Me.txt_contact.Text, "", Me.txt_email.Text, Me.txt_contact.Text, Me.txt_address.Text, "Agent", Code.Default_Currency_Code, "Term/00006", IsNull(Me.cmb_nationality.Text, ""), IsNull(Me.cmb_nationality.Text, ""), "", "", "", "", "", 0, "", "agent", "Manpower Agent")
            If doc_status.Status Then
                doc_ref = doc_status.Doc_Ref

                cmd.Parameters.Clear()
                ' One batch counts rows with the given id and inserts when there are none,
                ' otherwise updates, so the same save handles new and existing agents.
                Dim sql As String = "declare @counter int ;"
                sql += "set @counter = (select count(*) from mp_agent_master where id=@id );"
                sql += "if @counter = 0 begin "
                sql += "insert into mp_agent_master (id, name, country, charge, address, contact, email,acc_ref) values (@id,@name, @country, @charge, @address, @contact, @email,@acc_ref)"
                sql += " end "
                sql += "if @counter > 0 begin "
                sql += "update mp_agent_master set name=@name, country=@country, charge=@charge, address=@address, contact=@contact, email=@email ,acc_ref=@acc_ref where id=@id;"
                sql += "end "
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", doc_ref)
                cmd.Parameters.AddWithValue("@name", Me.txt_name.Text)
                cmd.Parameters.AddWithValue("@country", Me.cmb_nationality.SelectedValue)
                cmd.Parameters.AddWithValue("@charge", IsNull(Me.amt_charge.Text, 0))
                cmd.Parameters.AddWithValue("@address", txt_address.Text)
                cmd.Parameters.AddWithValue("@contact", txt_contact.Text)
                cmd.Parameters.AddWithValue("@email", txt_email.Text)
                cmd.Parameters.AddWithValue("@acc_ref", doc_status.Acc_ref)
                cmd.ExecuteNonQuery()

                'service list
                sql = "delete from mp_agent_service_list where agent_id=@agent_id;"
                ' Existing service rows are deleted and the whole grid is reinserted, so the
                ' stored list matches the grid. Parameters are not cleared here, and @agent_id is
                ' reused by the insert batch below.
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@agent_id", doc_ref)
                cmd.ExecuteNonQuery()
                sql = Nothing
                ' The index suffix gives each row its own parameter names. Three grid rows produce
                ' @type_id0 to @type_id2 and @charge0 to @charge2, sent as one batch.
                Dim row_index As Integer = 0
                For Each row As DataGridViewRow In dg_price_list.Rows
                    sql += "insert into mp_agent_service_list (agent_id,service_type_id,charge) values (@agent_id,@type_id" & row_index & ",@charge" & row_index & ");"
                    cmd.Parameters.AddWithValue("@type_id" & row_index, row.Cells("type_id").Value)
                    cmd.Parameters.AddWithValue("@charge" & row_index, row.Cells("charge").Value)
                    row_index += 1
                Next
                ' sql stays Nothing when the grid has no rows, and then no insert runs.
                If IsNothing(sql) = False Then
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End If
            End If

            ' On success the returned reference is shown and the form is cleared and reloaded with
            ' the saved agent listed.
            If doc_status.Status = True Then
                doc_Transactions.Commit()
                txt_code.Text = doc_ref
                If IsNothing(con) = False Then
                    If con.State = ConnectionState.Open Then
                        con.Close()
                        SqlConnection.ClearAllPools()
                    End If
                End If
                con.Dispose()
                cmd.Dispose()
                GC.Collect()
                Clear()
                load_agent()
            Else
                ' When the supplier save reports failure nothing is written, and no message is
                ' shown from this branch.
                doc_Transactions.Rollback()
                doc_Transactions.Dispose()
            End If
        Catch ex As Exception
            ' The message is shown for any exception raised during the save steps; Finally then
            ' disposes the transaction in every path.
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch exc As SqlException
            End Try

        Finally
            If IsNothing(doc_Transactions) = False Then
                doc_Transactions.Dispose()
            End If
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next skips any failing assignment, for example a null cell or no selected
    ''' row, and runs the rest. The price list is then loaded for the id just placed in txt_code.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
        txt_code.Text = row.Cells("id").Value
        cmb_nationality.SelectedValue = row.Cells("country").Value
        amt_charge.Text = IsNull(row.Cells("charge").Value, 0)
        txt_contact.Text = row.Cells("contact").Value
        txt_address.Text = row.Cells("address").Value
        txt_name.Text = row.Cells("name").Value
        txt_email.Text = row.Cells("email").Value
        txt_gl_ref.Text = row.Cells("acc_ref").Value
        load_price_list(Me.txt_code.Text)
    End Sub

    ''' <summary>
    ''' Only the mp_agent_master row with the id in txt_code is deleted by this code; service list
    ''' rows for that agent are not touched here.
    ''' </summary>
    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        Try
            If MsgBox("Are you sure , want to delete selected agent?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Using con As SqlConnection = GetConnection(60)
                    Dim sql As String = "delete from mp_agent_master where id=@id ;"
                    Using cmd As New SqlCommand(sql, con)
                        cmd.Parameters.AddWithValue("@id", txt_code.Text)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                Clear()
                load_agent()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks run only while the box has focus, so text set in code, such as by Clear, is not
    ''' checked. Typing "-5" or "abc" resets the text to 0.
    ''' </summary>
    Private Sub amt_charge_TextChanged(sender As Object, e As EventArgs) Handles amt_charge.TextChanged
        If amt_charge.Focused Then
            If IsNumeric(amt_charge.Text) Then
                If CDec(amt_charge.Text) < 0 Then
                    amt_charge.Text = 0
                End If
            Else
                amt_charge.Text = 0
            End If
        End If
    End Sub
End Class
