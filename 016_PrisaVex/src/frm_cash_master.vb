''' <summary>
''' Maintains cash accounts, each stored in acc_cash_master and linked to a ledger account in
''' acc_master. On load, the form fills the currency combo and clears the inputs. It then fills the
''' grid and fills the account combo, which gets an extra "None" row with value 0. Double-clicking a
''' grid row copies it into the inputs. Save runs one SQL batch that inserts or updates by cash_ref,
''' and delete removes the cash row and possibly its ledger account; after either, the grid is
''' reloaded and the inputs cleared. Cash_GL is read only by load_acc_master, so save depends on
''' that call having run first.
''' </summary>
Public Class frm_cash_master
    Dim Cash_GL As String
    ''' <summary>
    ''' Rebinds cmb_account_type to every acc_master row plus a "None" row, and refreshes Cash_GL
    ''' each time it runs.
    ''' </summary>
    Public Sub load_acc_master()

        Try
            Cash_GL = get_system_parameter_value("Cash_Acc_ref")
        Dim qrystr As String
        Dim sqlconn As SqlClient.SqlConnection
        Dim sqlcomm As SqlClient.SqlCommand
        Dim sqldaptr As SqlClient.SqlDataAdapter
        Dim dataset1 As DataSet
        sqlconn = mycon.Get_Connection()
        dataset1 = New DataSet

        qrystr = "select * from acc_master;"
        sqlcomm = New SqlClient.SqlCommand(qrystr, sqlconn)
        sqlcomm.CommandType = CommandType.Text
        sqldaptr = New SqlClient.SqlDataAdapter(sqlcomm)
        ' Fill opens a closed connection itself and closes it again afterwards, so the close below
        ' only acts if Get_Connection returned an already open one.
        sqldaptr.Fill(dataset1, "acc_master")
        If Not IsNothing(sqlconn) Then
            If sqlconn.State = ConnectionState.Open Then

                sqlconn.ClearAllPools()
                sqlconn.Close()
            End If
            sqlconn.Dispose()
        End If
        sqlcomm.Dispose()
            sqldaptr.Dispose()
            ' Rows.Add fills columns by position, so 0 and "None" land in the first two columns of
            ' acc_master. The row is appended last, so SelectedIndex 0 below picks the first
            ' database row, not "None".
            dataset1.Tables(0).Rows.Add(0, "None")
            cmb_account_type.DataSource = dataset1.Tables("acc_master")
            cmb_account_type.DisplayMember = "acc_name"
            cmb_account_type.ValueMember = "acc_ref"
            ' The count is at least 1 here because of the added "None" row.
            If dataset1.Tables("acc_master").Rows.Count > 0 Then
                cmb_account_type.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Binds currency names to their codes; clear() relies on this list to select
    ''' Default_Currency_Code.
    ''' </summary>
    Public Sub load_currency_master()

        Try
            Dim qrystr As String
            Dim sqlconn As SqlClient.SqlConnection
            Dim sqlcomm As SqlClient.SqlCommand
            Dim sqldaptr As SqlClient.SqlDataAdapter
            Dim dataset1 As DataSet
            sqlconn = mycon.Get_Connection()
            dataset1 = New DataSet

            qrystr = "select * from curr_master;"
            sqlcomm = New SqlClient.SqlCommand(qrystr, sqlconn)
            sqlcomm.CommandType = CommandType.Text
            sqldaptr = New SqlClient.SqlDataAdapter(sqlcomm)
            sqldaptr.Fill(dataset1, "curr_master")
            If Not IsNothing(sqlconn) Then
                If sqlconn.State = ConnectionState.Open Then

                    sqlconn.ClearAllPools()
                    sqlconn.Close()
                End If
                sqlconn.Dispose()
            End If

            sqlcomm.Dispose()
            sqldaptr.Dispose()
            cmb_currency.DataSource = dataset1.Tables("curr_master")
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If dataset1.Tables("curr_master").Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Shows acc_cash_master in the grid. The hidden createdate and curr_code columns still hold
    ''' values, which the double-click handler reads.
    ''' </summary>
    Public Sub Fill_Grid()

        Try
        Dim qrystr As String
        Dim sqlconn As SqlClient.SqlConnection
        Dim sqlcomm As SqlClient.SqlCommand
        Dim sqldaptr As SqlClient.SqlDataAdapter
        Dim dataset1 As DataSet
            sqlconn = mycon.Get_Connection()
            dataset1 = New DataSet

            qrystr = "select * from acc_cash_master;"
            sqlcomm = New SqlClient.SqlCommand(qrystr, sqlconn)
            sqlcomm.CommandType = CommandType.Text
            sqldaptr = New SqlClient.SqlDataAdapter(sqlcomm)
            sqldaptr.Fill(dataset1, "acc_cash_master")
        If Not IsNothing(sqlconn) Then
            If sqlconn.State = ConnectionState.Open Then

                sqlconn.ClearAllPools()
                sqlconn.Close()
            End If
            sqlconn.Dispose()
        End If
        sqlcomm.Dispose()
        sqldaptr.Dispose()
            DataGridView1.DataSource = dataset1
            DataGridView1.DataMember = "acc_cash_master"
            ' Looking up a column by a name the table lacks throws, and the Catch below shows the
            ' message.
            DataGridView1.Columns("createdate").Visible = False
            DataGridView1.Columns("curr_code").Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' The currency combo is filled before clear() so the default currency can be selected. The
    ''' account combo is loaded after clear(), so its final selection comes from the "CASH" line,
    ''' not clear's "0".
    ''' </summary>
    Private Sub frm_bank_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_currency_master()
        clear()
        Fill_Grid()
        load_acc_master()
        cmb_account_type.SelectedValue = "CASH"
    End Sub
    ''' <summary>
    ''' An empty txt_code marks the next save as a new record, because check_values then generates a
    ''' code.
    ''' </summary>
    Public Sub clear()
        txt_code.Text = ""
        txt_description.Text = ""
        txt_name.Text = ""
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_account_type.SelectedValue = "0"
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub
    ''' <summary>
    ''' Requires a name. A blank code is filled with Auto_Generate("CASH"), so the save batch counts
    ''' zero rows for it and inserts.
    ''' </summary>
    Public Function check_values() As Boolean

        If txt_name.Text = "" Then
            MsgBox("Please,enter cash account name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()
            Return False
        Else
            If txt_code.Text = "" Then
                txt_code.Text = Auto_Generate("CASH")
            End If

            Return True
        End If
    End Function

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If MsgBox("Are you sure want to save changes?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                If check_values() Then
                    Dim qrystr As String
                    Dim sqlconn As SqlClient.SqlConnection
                    Dim sqlcomm As SqlClient.SqlCommand = Nothing
                    Dim ac_ref As String
                    ' Choosing "None" creates a fresh ledger ref through Auto_Generate("ACC"). Any
                    ' other choice reuses that account, so the batch's "if not exists" insert into
                    ' acc_master is skipped.
                    If cmb_account_type.SelectedValue = "0" Then ac_ref = Auto_Generate("ACC") Else ac_ref = cmb_account_type.SelectedValue
                    sqlconn = GetConnection(60)
                    Try
                    ' A single batch decides between insert and update by counting rows with this
                    ' cash_ref. A ledger ref missing from acc_master (None gives a new one) is created
                    ' under @parent_acc_ref; an existing account chosen in the combo is linked as it is.
                    qrystr = "declare @counter int ;set @counter = (select count (*) from acc_cash_master  where cash_ref=@cash_ref); "
                    qrystr += "if not exists (select * from acc_master where acc_ref=@acc_ref) insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@cash_name,@parent_acc_ref,@curr_code) ;"
                    qrystr += "if @counter=0  begin  insert into acc_cash_master (cash_ref, cash_name, descr, curr_code,acc_ref) values (@cash_ref, @cash_name, @descr, @curr_code,@acc_ref)     ;"
                    qrystr &= " end  "

                    qrystr += " if @counter> 0  begin  update acc_cash_master set  acc_ref=@acc_ref,cash_name=@cash_name, descr=@descr, curr_code=@curr_code where cash_ref=@cash_ref  ;"
                    ' The ledger rename is keyed on @sel_acc_ref, the raw combo value, not on
                    ' ac_ref. Example: row CASH001 linked to ACC5, with ACC5 still selected, gives
                    ' @counter 1; CASH001 keeps ACC5, and ACC5 takes the cash name and currency.
                    qrystr += "update acc_master set acc_name=@cash_name ,curr_code=@curr_code where acc_ref=@sel_acc_ref end ;"

                    sqlcomm = New SqlClient.SqlCommand(qrystr, sqlconn)
                    sqlcomm.Parameters.AddWithValue("@cash_ref", txt_code.Text)
                    sqlcomm.Parameters.AddWithValue("@cash_name", txt_name.Text)
                    sqlcomm.Parameters.AddWithValue("@descr", txt_description.Text)
                    sqlcomm.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                    ' If(x, "") turns a Nothing reference into an empty string before it is bound.
                    sqlcomm.Parameters.AddWithValue("@acc_ref", If(ac_ref, ""))
                    sqlcomm.Parameters.AddWithValue("@parent_acc_ref", If(Cash_GL, ""))
                    ' Concatenating with "" turns Nothing into "" and any other value into its
                    ' string form.
                    sqlcomm.Parameters.AddWithValue("@sel_acc_ref", "" & cmb_account_type.SelectedValue)
                    sqlcomm.ExecuteNonQuery()
                    Finally
                        ' These disposals run even when ExecuteNonQuery throws. The outer Catch
                        ' then reports the error, and the refresh steps below are skipped.
                        If Not IsNothing(sqlcomm) Then sqlcomm.Dispose()
                        If Not IsNothing(sqlconn) Then sqlconn.Dispose()
                    End Try
                    ' Reloading the account combo lists a newly created ledger account. clear()
                    ' comes last so its "0" selection overrides the SelectedIndex 0 set by
                    ' load_acc_master.
                    Fill_Grid()
                    load_acc_master()
                    clear()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the current row into the inputs so the next save updates it rather than inserting;
    ''' clear() first resets any field the row does not set.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If Not (IsNothing(DataGridView1.CurrentRow)) Then
            clear()
            txt_code.Text = DataGridView1.CurrentRow.Cells("cash_ref").Value
            txt_description.Text = DataGridView1.CurrentRow.Cells("descr").Value
            txt_name.Text = DataGridView1.CurrentRow.Cells("cash_name").Value
            cmb_currency.SelectedValue = DataGridView1.CurrentRow.Cells("curr_code").Value
            ' Selecting the row's acc_ref makes save reuse that account and lets delete consider
            ' removing it.
            cmb_account_type.SelectedValue = DataGridView1.CurrentRow.Cells("acc_ref").Value
        End If
    End Sub
    ''' <summary>
    ''' Returns False, so the delete handler proceeds whenever the user confirms.
    ''' </summary>
    Public Function Is_Used() As Boolean

        Return False
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If MsgBox("Are you sure want to delete selected bank?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                If Not Is_Used() Then

                    Dim qrystr As String
                    Dim sqlconn As SqlClient.SqlConnection
                    Dim sqlcomm As SqlClient.SqlCommand = Nothing

                    sqlconn = GetConnection(60)
                    Try
                    ' Deleting removes the cash row, and the ledger account selected in the combo
                    ' only when it is this cash row's own account and nothing else uses it.
                    qrystr = "delete from acc_master where acc_ref=@acc_ref and exists (select * from acc_cash_master where cash_ref=@cash_ref and acc_ref=@acc_ref) and not exists (select * from acc_cash_master where cash_ref<>@cash_ref and acc_ref=@acc_ref) and not exists (select * from acc_master where parent_acc_ref=@acc_ref) ;delete from  acc_cash_master  where cash_ref=@cash_ref"

                    sqlcomm = New SqlClient.SqlCommand(qrystr, sqlconn)

                    sqlcomm.Parameters.AddWithValue("@cash_ref", txt_code.Text)
                    ' This takes the combo's current value, not the stored link; the exists test
                    ' against @cash_ref keeps an account the user switched to from being deleted.
                    sqlcomm.Parameters.AddWithValue("@acc_ref", "" & cmb_account_type.SelectedValue)

                    sqlcomm.ExecuteNonQuery()
                    Finally
                        If Not IsNothing(sqlcomm) Then sqlcomm.Dispose()
                        If Not IsNothing(sqlconn) Then sqlconn.Dispose()
                    End Try

                    ' The account combo is not reloaded here, so a deleted ledger account stays
                    ' listed until load_acc_master runs again.
                    clear()
                    Fill_Grid()

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        End Sub

End Class
