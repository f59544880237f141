' Maintains expense types on a Windows form. Each type is a row in acc_expenses_master, linked to
' an account in acc_master that sits under the parent account named by the Expenses_Acc_ref system
' parameter. On load the form fills the currency list, the grid and the account list, and clear
' then resets the inputs; double-clicking a grid row copies it back into the inputs for editing.
' Saving resolves or generates the expense and account references, refuses to relink an expense
' already used in acc_expenses_trans, and runs one insert-or-update batch inside a transaction.
' Deleting first counts uses through Is_Used, which leaves its count and a sample document in two
' fields for the refusal message.
Imports System.Data.SqlClient
Public Class frm_expenses_master
    ''' <summary>
    ''' Parent account reference for new expense accounts; load_accounts refreshes it on every call,
    ''' and the save handler reloads it only when it is still blank.
    ''' </summary>
    Dim Expenses_GL As String
    ''' <summary>
    ''' Set by Is_Used and read by the delete handler to build its refusal message, so it is only
    ''' meaningful right after an Is_Used call.
    ''' </summary>
    Private _lastExpenseUseCount As Integer
    ''' <summary>
    ''' Lowest doc_ref among the matching transactions from the last Is_Used call, or empty when
    ''' none matched or the lookup failed.
    ''' </summary>
    Private _lastExpenseUseDocRef As String
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub load_accounts()
        Try

            ' The same parameter value both filters the account list here and becomes
            ' parent_acc_ref for accounts created on save.
            Expenses_GL = Code.get_system_parameter_value("Expenses_Acc_ref")
            Dim myconnection As SqlConnection = mycon.Get_Connection()
            Dim mydadpter As SqlDataAdapter
            Dim mycom As SqlCommand
            Dim mydataset As New DataSet
            Dim mysql As String = "select * from acc_master where  parent_acc_ref = @acc_ref;"
            mycom = New SqlCommand(mysql, myconnection)
            mycom.Parameters.AddWithValue("@acc_ref", Expenses_GL)
            mycom.CommandType = Data.CommandType.Text
            mydadpter = New SqlDataAdapter(mycom)
            mydadpter.Fill(mydataset, "acc_master")
            If IsNothing(myconnection) = False Then
                If myconnection.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not just the
                    ' one used by this query.
                    SqlConnection.ClearAllPools()
                    myconnection.Close()
                End If
                myconnection.Dispose()
            End If
            mycom.Dispose()
            mydadpter.Dispose()

            ' Values are placed by position into the first two columns that select * returned; the
            ' form later selects value "0" to stand for no linked account.
            mydataset.Tables(0).Rows.Add(New Object() {"0", "None"})
            ' DisplayMember and ValueMember are set after DataSource, so SelectedValue can briefly
            ' hold a DataRowView; check_values and SelectedValueText treat that as no selection.
            cmb_account_type.DataSource = mydataset.Tables("acc_master")
            cmb_account_type.DisplayMember = "acc_name"
            cmb_account_type.ValueMember = "acc_ref"
            If mydataset.Tables("acc_master").Rows.Count > 0 Then
                cmb_account_type.SelectedIndex = 0
            End If

        Catch ex As Exception

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub load_currency_master()
        Try
            Dim myconnection As SqlConnection = mycon.Get_Connection()
            Dim mydadpter As SqlDataAdapter
            Dim mycom As SqlCommand
            Dim mydataset As New DataSet
            Dim mysql As String = "select * from curr_master;"
            mycom = New SqlCommand(mysql, myconnection)
            mycom.CommandType = Data.CommandType.Text
            mydadpter = New SqlDataAdapter(mycom)
            mydadpter.Fill(mydataset, "curr_master")
            If IsNothing(myconnection) = False Then
                If myconnection.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    myconnection.Close()
                End If
                myconnection.Dispose()
            End If
            mycom.Dispose()
            mydadpter.Dispose()
            ' The currency list must be bound before clear runs, because clear selects the default
            ' currency code from it.
            cmb_currency.DataSource = mydataset.Tables("curr_master")
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If mydataset.Tables("curr_master").Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If

        Catch ex As Exception

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    Public Sub Fill_Grid()
        Try
            Dim myconnection As SqlConnection = mycon.Get_Connection()
            Dim mydadpter As SqlDataAdapter
            Dim mycom As SqlCommand
            Dim mydataset As New DataSet
            Dim mysql As String = "select * from acc_expenses_master;"
            mycom = New SqlCommand(mysql, myconnection)
            mycom.CommandType = Data.CommandType.Text
            mydadpter = New SqlDataAdapter(mycom)
            mydadpter.Fill(mydataset, "acc_expenses_master")
            If IsNothing(myconnection) = False Then
                If myconnection.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    myconnection.Close()
                End If
                myconnection.Dispose()
            End If
            mycom.Dispose()
            mydadpter.Dispose()
            DataGridView1.DataSource = mydataset
            ' Binding through the named table lets the double-click handler read cells by column
            ' name.
            DataGridView1.DataMember = "acc_expenses_master"
            DataGridView1.Columns("createdate").Visible = False
            ' Reloading accounts after each grid refresh lets an account created by the last save
            ' appear in the list, and the selection then returns to the "None" entry.
            load_accounts()
            cmb_account_type.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub frm_bank_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Order matters: currencies first, then the grid, which also loads accounts, then clear,
        ' which selects defaults in both lists.
        load_currency_master()
        Fill_Grid()
        clear()
    End Sub
    Public Sub clear()
        txt_code.Text = ""
        txt_description.Text = ""
        txt_name.Text = ""
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        ' The string "0" set next is what selects the "None" entry added in load_accounts.
        cmb_account_type.SelectedValue = 0
        cmb_account_type.SelectedValue = "0"
        ' The account list is only displayed, never picked by the user, so it changes only through
        ' clear, Fill_Grid or a double-clicked row.
        cmb_account_type.Enabled = False
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub
    Function check_values() As Boolean
        If txt_name.Text.Trim = "" Then
            MsgBox("Please,enter expenses name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()

            Return False
        End If
        ' A DataRowView here means binding is not finished yet, so the selection is rejected the
        ' same way as an empty one.
        If cmb_currency.SelectedValue Is Nothing OrElse TypeOf cmb_currency.SelectedValue Is DataRowView Then
            MsgBox("Please,select currency!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmb_currency.Focus()
            Return False
        End If
        Return True
    End Function
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If MsgBox("Are you sure want to save changes?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                If check_values() Then
                    ' Covers the case where load_accounts failed or found no parameter value, so
                    ' new accounts still get a parent.
                    If String.IsNullOrWhiteSpace(Expenses_GL) Then
                        Expenses_GL = Code.get_system_parameter_value("Expenses_Acc_ref")
                    End If
                    Dim expense_ref As String = txt_code.Text.Trim
                    Dim selectedAccountType As String = SelectedValueText(cmb_account_type)
                    Dim acc_ref As String
                    ' Empty or "0" means no linked account, so a new account reference is
                    ' generated; the save may still drop it below in favour of the expense's
                    ' stored account.
                    If selectedAccountType = "" OrElse selectedAccountType = "0" Then
                        acc_ref = Code.Auto_Generate("ACC")
                    Else
                        acc_ref = selectedAccountType
                    End If
                    If expense_ref = "" Then
                        expense_ref = Code.Auto_Generate("EXP")
                    End If

                    ' Every read and write for this save shares one connection and one
                    ' transaction, so the existence check and the upsert see the same state.
                    Using cnInsert = Code.GetConnection(60)
                        Using trInsert = cnInsert.BeginTransaction("Save_Expense_Master")
                            Try
                                Using cmdInsert = cnInsert.CreateCommand()
                                    cmdInsert.Transaction = trInsert
                                    cmdInsert.CommandType = CommandType.Text

                                    ' An empty result means the expense is new; otherwise it is
                                    ' the account currently stored for it.
                                    Dim existingAccRef As String = GetExistingExpenseAccount(cmdInsert, expense_ref)
                                    ' Editing an existing expense with no account selected keeps
                                    ' its current account rather than the one just generated.
                                    If existingAccRef <> "" AndAlso (selectedAccountType = "" OrElse selectedAccountType = "0") Then
                                        acc_ref = existingAccRef
                                    End If
                                    ' Example: expense E1 is stored with account A1 and the list
                                    ' shows A2; the references differ, so uses of E1 or A1 are
                                    ' counted, and a count of 3 throws the "used in 3 expense
                                    ' document(s)" message.
                                    If existingAccRef <> "" AndAlso Not String.Equals(existingAccRef, acc_ref, StringComparison.OrdinalIgnoreCase) Then
                                        Dim accUseCount As Integer = GetExpenseUseCount(cmdInsert, expense_ref, existingAccRef)
                                        If accUseCount > 0 Then
                                            Throw New ApplicationException("This expense type is already used in " & accUseCount.ToString() & " expense document(s). You cannot change its linked account.")
                                        End If
                                    End If

                                    Dim upsertSql As String
                                    ' The batch branches on @counter. For a new expense it creates
                                    ' the account only if missing, then inserts the expense. For
                                    ' an existing one it updates the expense, then renames the
                                    ' account and updates its currency, or creates it if absent.
                                    upsertSql = "declare @counter int ;set @counter = (select count (*) from acc_expenses_master where expense_ref=@expense_ref); "
                                    upsertSql = upsertSql & "if @counter=0 begin "
                                    ' On the new-expense branch an account that already exists
                                    ' keeps its name and currency, unlike on the update branch.
                                    upsertSql = upsertSql & "if not exists (select 1 from acc_master where acc_ref=@acc_ref) begin "
                                    upsertSql = upsertSql & "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@expense_name,@parent_acc_ref,@curr_code) "
                                    upsertSql = upsertSql & "end "
                                    upsertSql = upsertSql & "insert into acc_expenses_master (expense_ref, acc_ref, expense_name, descr, curr_code) values (@expense_ref, @acc_ref, @expense_name, @descr, @curr_code) "
                                    upsertSql = upsertSql & "end ;"
                                    upsertSql = upsertSql & "if @counter>0 begin "
                                    upsertSql = upsertSql & "update acc_expenses_master set acc_ref=@acc_ref, expense_name=@expense_name, descr=@descr, curr_code=@curr_code where expense_ref=@expense_ref "
                                    upsertSql = upsertSql & "if exists (select 1 from acc_master where acc_ref=@acc_ref) begin "
                                    upsertSql = upsertSql & "update acc_master set acc_name=@expense_name, curr_code=@curr_code where acc_ref=@acc_ref "
                                    upsertSql = upsertSql & "end else begin "
                                    upsertSql = upsertSql & "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@expense_name,@parent_acc_ref,@curr_code) "
                                    upsertSql = upsertSql & "end "
                                    upsertSql = upsertSql & "end ;"

                                    ' The command was reused for the two lookups above, so their
                                    ' parameters are cleared before the upsert parameters are
                                    ' added.
                                    cmdInsert.Parameters.Clear()
                                    cmdInsert.CommandText = upsertSql
                                    cmdInsert.Parameters.Add("@expense_ref", SqlDbType.VarChar, 50).Value = expense_ref
                                    cmdInsert.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = acc_ref
                                    cmdInsert.Parameters.Add("@expense_name", SqlDbType.NVarChar, 200).Value = txt_name.Text.Trim
                                    cmdInsert.Parameters.Add("@descr", SqlDbType.NVarChar, -1).Value = If(txt_description.Text, String.Empty)
                                    cmdInsert.Parameters.Add("@curr_code", SqlDbType.VarChar, 50).Value = SelectedValueText(cmb_currency)
                                    cmdInsert.Parameters.Add("@parent_acc_ref", SqlDbType.VarChar, 50).Value = If(Expenses_GL, String.Empty)
                                    cmdInsert.ExecuteNonQuery()
                                End Using

                                ' Committed only after the whole batch succeeds.
                                trInsert.Commit()
                            Catch
                                ' Rolls back and rethrows, so the outer handler shows the error
                                ' and the form keeps the user's inputs, because the clear and
                                ' reload below are skipped.
                                trInsert.Rollback()
                                Throw
                            End Try
                        End Using
                    End Using

                    txt_code.Text = expense_ref
                    ' Resets the inputs and reloads the grid and accounts so the saved row and any
                    ' new account are shown.
                    clear()
                    Fill_Grid()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Copies the current row into the inputs; selecting the account by acc_ref only works when
        ' that account is in the list loaded from Expenses_GL.
        If IsNothing(DataGridView1.CurrentRow) = False Then
            clear()
            txt_code.Text = DataGridView1.CurrentRow.Cells("expense_ref").Value
            txt_description.Text = DataGridView1.CurrentRow.Cells("descr").Value
            txt_name.Text = DataGridView1.CurrentRow.Cells("expense_name").Value
            cmb_currency.SelectedValue = DataGridView1.CurrentRow.Cells("curr_code").Value
            cmb_account_type.SelectedValue = DataGridView1.CurrentRow.Cells("acc_ref").Value
        End If
    End Sub
    Function Is_Used() As Boolean
        ' Resets both cached results first, so an early return or a failed query never leaves
        ' values from an earlier call.
        _lastExpenseUseCount = 0
        _lastExpenseUseDocRef = String.Empty
        Dim expense_ref As String = txt_code.Text.Trim
        Dim accNO As String = SelectedValueText(cmb_account_type)
        ' A blank code means nothing is selected, so it counts as unused.
        If expense_ref = "" Then Return False
        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                ' count(*) always returns one row, so Read succeeds even with no matches;
                ' min(doc_ref) is then null and becomes an empty sample reference.
                Using cmd As New SqlCommand("select count(*) as use_count, min(doc_ref) as sample_doc_ref from acc_expenses_trans where expense_code=@expense_ref or expense_acc_ref=@acc_ref;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@expense_ref", SqlDbType.VarChar, 50).Value = expense_ref
                    ' The account value is taken as displayed, so with "None" selected it is "0"
                    ' and matches transactions whose account reference is "0".
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accNO
                    Using rd As SqlDataReader = cmd.ExecuteReader()
                        If rd.Read() Then
                            _lastExpenseUseCount = CInt(mycon.IsNull(rd("use_count"), 0))
                            _lastExpenseUseDocRef = mycon.IsNull(rd("sample_doc_ref"), "").ToString()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Returning True on error makes the delete handler refuse the deletion instead of
            ' deleting blindly.
            Return True
        End Try
        Return _lastExpenseUseCount > 0
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If txt_code.Text.Trim = "" Then
                MsgBox("Please,select expense type first!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            If MsgBox("Are you sure want to delete selected account?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                If Not Is_Used() Then
                    ' Only the expense row is deleted; its account in acc_master is left in place.
                    Using cnDelete = Code.GetConnection(60)
                        Using cmdDelete = New SqlCommand("delete from acc_expenses_master where expense_ref=@expense_ref;", cnDelete)
                            cmdDelete.CommandType = CommandType.Text
                            cmdDelete.Parameters.Add("@expense_ref", SqlDbType.VarChar, 50).Value = txt_code.Text.Trim
                            cmdDelete.ExecuteNonQuery()
                        End Using
                    End Using

                    clear()
                    Fill_Grid()
                Else
                    ' The sample text is added only when Is_Used found a document reference.
                    Dim sampleDocText As String = If(_lastExpenseUseDocRef = "", "", " Sample document: " & _lastExpenseUseDocRef & ".")
                    MsgBox("This expense type cannot be deleted because it is used in " & _lastExpenseUseCount.ToString() & " expense document(s)." & sampleDocText, MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the caller's command, so it takes part in the save transaction; it trims the stored
    ''' value and returns empty when no row or a null is found.
    ''' </summary>
    Private Function GetExistingExpenseAccount(cmd As SqlCommand, expenseRef As String) As String
        cmd.Parameters.Clear()
        cmd.CommandText = "select top 1 acc_ref from acc_expenses_master where expense_ref=@expense_ref;"
        cmd.Parameters.Add("@expense_ref", SqlDbType.VarChar, 50).Value = expenseRef
        Dim accountRef As Object = cmd.ExecuteScalar()
        If accountRef Is Nothing OrElse accountRef Is DBNull.Value Then Return String.Empty
        Return accountRef.ToString().Trim()
    End Function

    ''' <summary>
    ''' Counts the same way as Is_Used, but inside the save transaction and against the previously
    ''' stored account rather than the one shown in the list.
    ''' </summary>
    Private Function GetExpenseUseCount(cmd As SqlCommand, expenseRef As String, accRef As String) As Integer
        cmd.Parameters.Clear()
        cmd.CommandText = "select count(*) from acc_expenses_trans where expense_code=@expense_ref or expense_acc_ref=@acc_ref;"
        cmd.Parameters.Add("@expense_ref", SqlDbType.VarChar, 50).Value = expenseRef
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = If(accRef, String.Empty)
        Dim useCount As Object = cmd.ExecuteScalar()
        If useCount Is Nothing OrElse useCount Is DBNull.Value Then Return 0
        Return CInt(useCount)
    End Function

    ''' <summary>
    ''' Returns empty for a missing list, no selection, a database null or a DataRowView still
    ''' pending binding; otherwise it returns the trimmed value text.
    ''' </summary>
    Private Shared Function SelectedValueText(combo As ComboBox) As String
        If combo Is Nothing OrElse combo.SelectedValue Is Nothing OrElse combo.SelectedValue Is DBNull.Value Then
            Return String.Empty
        End If

        If TypeOf combo.SelectedValue Is DataRowView Then Return String.Empty
        Return combo.SelectedValue.ToString().Trim()
    End Function
End Class
