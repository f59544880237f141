' Maintains bank records in acc_bank_master through a form that lists all banks in a grid and
' edits one at a time. On load, the form binds the currency combo, resets the fields, fills the
' grid and reads the parent ledger reference into Bank_GL. Saving later uses Bank_GL as the parent
' of any new ledger account. Double-clicking a row copies it into the fields. Saving sends one
' batch keyed by the bank code in txt_code, and deleting removes the row with that code. After
' each write, the fields are reset and the grid is reloaded from the database.
Imports System.Data.SqlClient

Public Class frm_bank_master
    ''' <summary>
    ''' Parent ledger reference read from the system parameter Bank_Acc_ref. It stays Nothing until
    ''' load_acc_master succeeds, and saving then sends an empty string as the parent.
    ''' </summary>
    Dim Bank_GL As String
    ''' <summary>
    ''' Binds the currency combo to every row of curr_master, showing name and holding code as the
    ''' selected value.
    ''' </summary>
    Public Sub load_currency_master()
        Try
            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim sql As String = "select * from curr_master;"
            Dim sdr As New SqlCommand(sql, con)
            sdr.CommandType = CommandType.Text
            Dim sda As New SqlDataAdapter(sdr)
            ' Fill opens a closed connection itself and closes it again afterwards, so the close
            ' below acts only when Get_Connection returned the connection already open.
            sda.Fill(ds, "curr_master")


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If

                con.Dispose()
            End If

            sdr.Dispose()
            sda.Dispose()

            ' The DataSet holds its own copy of the rows, so binding after the connection is
            ' disposed still works.
            cmb_currency.DataSource = ds.Tables("curr_master")
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' Index 0 is set only when rows exist, because setting it on an empty list throws.
            If ds.Tables("curr_master").Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If

        Catch ex As Exception
            ' Errors are only reported here, so the form keeps loading with whatever was already
            ' bound.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads every bank row. It is called on load and after each save or delete, so the grid
    ''' shows the stored state.
    ''' </summary>
    Public Sub Fill_Grid()
        Try
            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim sql As String = "select * from acc_bank_master;"
            Dim sdr As New SqlCommand(sql, con)
            sdr.CommandType = CommandType.Text
            Dim sda As New SqlDataAdapter(sdr)
            sda.Fill(ds, "acc_bank_master")


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If

                con.Dispose()
            End If

            sdr.Dispose()
            sda.Dispose()

            ' DataSource plus DataMember makes the grid generate one column per table column,
            ' which is why columns can be looked up by name below.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "acc_bank_master"


            ' A column name missing from the table makes Columns return Nothing, and the
            ' assignment then throws into the Catch below.
            DataGridView1.Columns("createdate").Visible = False
            DataGridView1.Columns("curr_code").Visible = False


        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub load_acc_master()
        Try
            ' Used as parent_acc_ref when saving a new bank creates its ledger account.
            Bank_GL = get_system_parameter_value("Bank_Acc_ref")
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The combo is bound before clear() so that clear() can select the default currency by value.
    ''' </summary>
    Private Sub frm_bank_master_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        load_currency_master()
        clear()
        Fill_Grid()
        load_acc_master()
        txt_ref.Text = ""
    End Sub

    Public Sub clear()
        txt_code.Text = ""
        txt_description.Text = ""
        txt_name.Text = ""
        txt_ref.Text = ""
        ' Selecting by value works only after load_currency_master has bound the combo with code
        ' as ValueMember.
        cmb_currency.SelectedValue = Default_Currency_Code
        txt_ref.Text = ""

    End Sub

    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        clear()
        ' Starts a new entry with a fresh generated bank code.
        txt_code.Text = Auto_Generate("BANK")

    End Sub
    ''' <summary>
    ''' A blank name stops the save with focus on the name box. A blank code is not rejected; it is
    ''' filled with a generated one.
    ''' </summary>
    Public Function check_values() As Boolean
        If txt_name.Text = "" Then
            MsgBox("Please,enter bank name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()
            Return False
        End If
        If txt_code.Text = "" Then
            txt_code.Text = Auto_Generate("BANK")
        End If
        Return True
    End Function

    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        Try
            '-- save
            Dim result As MsgBoxResult = MsgBox("Are you sure want to save changes?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If result = MsgBoxResult.Yes Then
                If check_values() = True Then
                    Dim new_Acc_number As String
                    ' An empty txt_ref means no account was picked or loaded, so a new account
                    ' number is generated. Otherwise the shown reference becomes acc_ref.
                    If txt_ref.Text = "" Then
                        new_Acc_number = Auto_Generate("ACC")
                    Else
                        new_Acc_number = txt_ref.Text
                    End If

                    Using con As SqlConnection = GetConnection(60)
                    ' The batch decides insert or update by whether a bank with this code exists,
                    ' in one round trip. A new bank also gets a ledger account in acc_master under
                    ' the parent from Bank_GL, unless the account picked with "..." exists. An
                    ' existing bank renames whichever ledger account has the current acc_ref, so
                    ' picking another account with "..." renames that account instead.
                    Dim sql = "declare @counter int ;set @counter = (select count (*) from acc_bank_master  where bank_ref=@bank_ref); "
                    sql &= "if @counter=0  begin  insert into acc_bank_master (bank_ref, bank_name, descr, bank_account_code, curr_code,acc_ref,acc_class) values (@bank_ref, @bank_name, @descr, @bank_account_code, @curr_code,@acc_ref,@acc_class)   ;"
                    sql &= "if not exists (select * from acc_master where acc_ref=@acc_ref) insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@bank_name,@parent_acc_ref,@curr_code) "
                    sql &= "end  ;"
                    sql &= "if @counter> 0  begin  update acc_bank_master set acc_ref=@acc_ref, bank_name=@bank_name, descr=@descr, bank_account_code=@bank_account_code, curr_code=@curr_code,acc_class=@acc_class where bank_ref=@bank_ref ;"
                    sql &= "update acc_master set acc_name=@bank_name ,curr_code=@curr_code where acc_ref=@acc_ref end ;"
                    Using com As New SqlCommand(sql, con)
                    com.Parameters.AddWithValue("@bank_ref", txt_code.Text)
                    com.Parameters.AddWithValue("@bank_name", txt_name.Text)
                    com.Parameters.AddWithValue("@descr", txt_description.Text)
                    ' When txt_ref was empty, bank_account_code is saved empty while acc_ref
                    ' receives the generated number.
                    com.Parameters.AddWithValue("@bank_account_code", txt_ref.Text)
                    ' SelectedValue is the curr_code of the chosen curr_master row.
                    com.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                    com.Parameters.AddWithValue("@acc_class", cmb_class.Text)
                    ' If(x, "") replaces Nothing with an empty string, so each parameter carries a
                    ' value instead of being treated as not supplied.
                    com.Parameters.AddWithValue("@acc_ref", If(new_Acc_number, ""))
                    com.Parameters.AddWithValue("@parent_acc_ref", If(Bank_GL, ""))

                    com.ExecuteNonQuery()
                    End Using
                    End Using
                    ' Fields, grid and Bank_GL are refreshed so the next save starts from stored
                    ' values.
                    clear()
                    Fill_Grid()
                    load_acc_master()

                    clear()

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick
        If Not IsNothing(DataGridView1.CurrentRow) Then
            clear()
            ' Copies the selected row into the fields, so a later save finds this bank by its code
            ' and updates it.
            txt_code.Text = DataGridView1.CurrentRow.Cells("bank_ref").Value
            txt_description.Text = DataGridView1.CurrentRow.Cells("descr").Value
            txt_name.Text = DataGridView1.CurrentRow.Cells("bank_name").Value
            txt_ref.Text = DataGridView1.CurrentRow.Cells("bank_account_code").Value

            cmb_currency.SelectedValue = DataGridView1.CurrentRow.Cells("curr_code").Value
            ' txt_ref ends up holding acc_ref, replacing the bank_account_code set above, so a
            ' save keeps the bank's current ledger account.
            txt_ref.Text = DataGridView1.CurrentRow.Cells("acc_ref").Value
            ' A null acc_class falls back to Cheques.
            cmb_class.Text = mycon.IsNull(DataGridView1.CurrentRow.Cells("acc_class").Value, "Cheques")
        End If
    End Sub

    ''' <summary>
    ''' Returns False in every case, so a confirmed delete always runs.
    ''' </summary>
    Public Function Is_Used() As Boolean
        Return False
    End Function


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            Dim result As MsgBoxResult = MsgBox("Are you sure want to delete selected bank?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            If result = MsgBoxResult.Yes Then
                If Is_Used() = False Then
                    Using con As SqlConnection = GetConnection(60)
                    ' Deletes by the code in txt_code. The bank's account in acc_master is left in
                    ' place.
                    Dim sql = "delete from  acc_bank_master  where bank_ref=@bank_ref ;"
                    Using com As New SqlCommand(sql, con)
                    com.Parameters.AddWithValue("@bank_ref", txt_code.Text)
                    com.ExecuteNonQuery()
                    End Using
                    End Using
                    clear()
                    Fill_Grid()

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim myfrm As New frm_choose_acount
        If myfrm.ShowDialog = DialogResult.OK Then
            ' The chosen node's Name is used as the account reference, and on save it becomes
            ' acc_ref as the batch note describes.
            txt_ref.Tag = myfrm.TreeView1.SelectedNode.Name
            txt_ref.Text = myfrm.TreeView1.SelectedNode.Name
        End If
    End Sub
End Class
