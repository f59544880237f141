' Records a withdrawal from a cash or bank source account into an account picked from a configured
' parent, then posts it as a two-line double entry and saves a withdrawal row, plus a post-dated
' cheque row for bank-type payments. The form's load step fills the type, currency and account
' lists, and changing the type reloads the source list. Choosing a source sets the currency, and
' choosing a currency fills the rate box, so the rate follows the chosen source unless the user
' edits it. Button10 runs Check_Values, then performs every database write inside one SQL
' transaction, so a failure at any step rolls back all of it.
Imports LanriDex
Imports System.Data.SqlClient

Public Class frm_withdrawal_transactions


    ''' <summary>
    ''' Fills cmb_currency from every row of curr_master, showing "name" and storing "code". The
    ''' rate column of each row is read later by cmb_currency_SelectedValueChanged.
    ''' </summary>
    Public Sub load_currency()
        Try
            Dim my_con As SqlClient.SqlConnection = mycon.Get_Connection
            Dim my_ds As New DataSet
            Dim sql_text As String = "select * from curr_master;"
            Dim mycmd As New SqlClient.SqlCommand(sql_text, my_con)
            mycmd.CommandType = CommandType.Text
            Dim my_da As New SqlClient.SqlDataAdapter(mycmd)

            my_da.Fill(my_ds, "curr_master")
            ' The table is already in the DataSet at this point, so the connection can be closed
            ' and disposed before the combo box is bound.
            If Not IsNothing(my_con) Then
                If my_con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not only the
                    ' pool this connection came from.
                    SqlClient.SqlConnection.ClearAllPools()
                    my_con.Close()
                End If
                my_con.Dispose()
            End If
            mycmd.Dispose()
            my_da.Dispose()
            cmb_currency.DataSource = my_ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' The first row is selected only when the table has rows, because setting index 0 on
            ' an empty list would throw.
            If my_ds.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If


        Catch ex As Exception

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cmb_source to cash accounts or bank accounts depending on cmb_type, and shows
    ''' pnl_bank only for the bank-based types. Each row also carries the current rate of its own
    ''' curr_code, taken from Curr_Master by a subquery.
    ''' </summary>
    Public Sub Load_Sources()
        Dim mySql As String
        Try

            Select Case cmb_type.Text
                Case "Cash"
                    mySql = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer", "Credit Card"
                    mySql = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master; "

            End Select

            ' This local mycon hides the form-level mycon for the rest of the method.
            Dim mycon As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim mycmd As New SqlClient.SqlCommand(mySql, mycon)
            Dim my_da As New SqlClient.SqlDataAdapter(mycmd)
            Dim my_ds As New DataSet
            my_da.Fill(my_ds, "source")
            SqlClient.SqlConnection.ClearAllPools()
            mycon.Close()
            mycon.Dispose()
            mycmd.Dispose()
            ' Setting DataSource can raise cmb_source.SelectedIndexChanged, which copies the new
            ' row's curr_code into cmb_currency.
            cmb_source.DataSource = my_ds.Tables("source")
            pnl_bank.Visible = False

            ' The display column differs by type ("cash_name" or "bank_name"), while both types
            ' keep acc_ref as the value.
            Select Case cmb_type.Text

                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"
                Case "Cheques", "Transfer", "Credit Card"
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = True
                Case Else
            End Select
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the account whose acc_ref matches the param row 'Withdrawal_Acc_ref', together with
    ''' its direct children (parent_acc_ref equal to that code). Deeper descendants are not
    ''' included.
    ''' </summary>
    Public Sub Load_accounts()
        Try

            Dim mySql As String
            ' The parameter lookup and the account select run as one batch, so @code exists only
            ' for this command.
            mySql = "declare @code      varchar(50) ;set @code= (select Valuee from param where code='Withdrawal_Acc_ref') ;"
            mySql = mySql & "select * from acc_master where acc_ref =@code or parent_acc_ref=@code ;"
            Dim mycon As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim mycmd As New SqlClient.SqlCommand(mySql, mycon)
            Dim my_da As New SqlClient.SqlDataAdapter(mycmd)
            Dim my_ds As New DataSet
            my_da.Fill(my_ds, "acc_master")
            SqlClient.SqlConnection.ClearAllPools()
            mycon.Close()
            mycon.Dispose()
            mycmd.Dispose()
            cmb_expesnes_list.DataSource = my_ds.Tables("acc_master")
            cmb_expesnes_list.DisplayMember = "acc_name"
            cmb_expesnes_list.ValueMember = "acc_ref"

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the entry fields for a new document and re-enables the save button, which a
    ''' successful save disables. The rate, currency, source and document date are left as they are.
    ''' </summary>
    Public Sub clear()
        ' The integer 0 is converted to the text "0".
        txt_amt.Text = 0
        txt_cheques_ref.Text = ""
        txt_description.Text = ""
        txt_doc_ref.Text = ""
        dt_cheque_date.Value = Now
        ' Setting index 0 reloads the source list through cmb_type_SelectedIndexChanged, but only
        ' when the index actually changes.
        cmb_type.SelectedIndex = 0
        txt_Reference.Text = ""
        Button10.Enabled = True
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub

    ''' <summary>
    ''' Validates the form in a fixed order and returns False at the first failure, after focusing
    ''' the control at fault. If an exception is caught, nothing is returned, so the result is the
    ''' Boolean default False.
    ''' </summary>
    Public Function Check_Values() As Boolean
        Try
            If mycon.IsNull(txt_Reference.Text, "") = "" Then
                Code.MsgBox("please,enter Referaence!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_Reference.Focus()
                Return False
            End If

            If mycon.IsNull(txt_rate.Text, "") = "" Then
                Code.MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            If Not (IsNumeric(txt_rate.Text)) Then
                Code.MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            ' IsNumeric has already passed at this point, so the text is compared numerically.
            ' Example: "0" and "-5" are both rejected here.
            If mycon.IsNull(txt_rate.Text, 0) <= 0 Then
                Code.MsgBox("please,enter currency rate numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            If mycon.IsNull(txt_amt.Text, "") = "" Then
                Code.MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            If Not (IsNumeric(txt_amt.Text)) Then
                Code.MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            If mycon.IsNull(txt_amt.Text, 0) <= 0 Then
                Code.MsgBox("please,enter amount numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            ' The cheque reference and cheque date checks apply only when the second entry of
            ' cmb_type is selected.
            If cmb_type.SelectedIndex = 1 Then
                If txt_cheques_ref.Text = "" Then
                    Code.MsgBox("please,enter Cheques ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_cheques_ref.Focus()
                    Return False
                End If
                ' A cheque date equal to today goes ahead only when the user answers Yes; any
                ' other answer fails validation.
                If dt_cheque_date.Value.Date = Now.Date Then
                    If Code.MsgBox("Are you sure want to pay expenses by cheques date today?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Else
                        Return False
                    End If
                End If
            End If


            ' An empty document reference is filled here, so the save code always sees a value. It
            ' uses the same "DRAWAL" type that the transaction records.
            If txt_doc_ref.Text = "" Then
                txt_doc_ref.Text = Code.Auto_Generate("DRAWAL")
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function


    ''' <summary>
    ''' Saves the withdrawal. Balance check, double entry through Update_Tran, insert into
    ''' acc_withdrawal_trans, and for bank types an insert into acc_pdc_master all run on one
    ''' connection and one transaction.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If Not Check_Values() Then
                Exit Sub
            End If

            ' Despite its name, rate holds the withdrawal amount, which is used for both entries
            ' and the saved row.
            Dim rate = CDec(mycon.IsNull(txt_amt.Text, 0D))


            Dim available = Get_Account_Balance(cmb_source.SelectedValue, Nothing)
            ' An amount above the available balance only asks for confirmation. Example: available
            ' 50 and amount 80 shows "[ 50.000 ]" and continues only on Yes.
            If rate > available Then

                Dim name = cmb_source.Text
                If Code.MsgBox("Total balance for: " & name & " is [ " & available.ToString("0.000") & " ]. Are you sure you want to continue?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Else
                    Exit Sub
                End If

            End If
            ' cash_ref is the source row's own key ("cash_ref" or "bank_ref"), kept separately
            ' from its ledger acc_ref.
            Dim cash_ref = ""
            Dim acc_ref As String = cmb_source.SelectedValue


            Select Case cmb_type.Text
                Case "Cash"
                    cash_ref = cmb_source.SelectedItem("cash_ref")
                Case "Cheques", "Transfer", "Credit Card"
                    cash_ref = cmb_source.SelectedItem("bank_ref")
                Case Else
                    cash_ref = String.Empty
            End Select

            Using my_con As SqlClient.SqlConnection = Code.GetConnection(60)
                ' When no open connection is returned, the method ends without any message.
                If my_con Is Nothing OrElse Not (my_con.State = ConnectionState.Open) Then
                    Exit Sub
                End If
                Using trans As SqlClient.SqlTransaction = my_con.BeginTransaction("withdrawal_tran")
                    Try
                        ' The header's sub_code and sub_name name the account the withdrawal goes
                        ' to, not the source.
                        Dim tran_master As New Accounts.DoubleEntery
                        tran_master.tran_ref = 0
                        tran_master.tran_date = dt_doc_date.Value
                        tran_master.from_doc_ref = txt_doc_ref.Text
                        tran_master.from_doc_type = "DRAWAL"
                        tran_master.sub_code = cmb_expesnes_list.SelectedItem("acc_ref")
                        tran_master.sub_name = cmb_expesnes_list.SelectedItem("acc_name")
                        tran_master.Description = mycon.IsNull(txt_description.Text, String.Empty)
                        tran_master.Enteries = New List(Of Accounts.AccountEntery)

                        Dim curr_code As String = cmb_currency.SelectedValue
                        ' The rate typed by the user (default 1) is applied to both entries and
                        ' stored on the withdrawal row.
                        Dim rate1 = CDbl(mycon.IsNull(txt_rate.Text, 1D))

                        ' The first entry adds the amount to the target account; the second
                        ' subtracts it, so the two lines sum to zero. Example: amount 100 gives
                        ' +100 and -100.
                        Dim in_enter As New Accounts.AccountEntery
                        in_enter.tran_ref = 0
                        in_enter.tran_id = 0
                        in_enter.user_id = Code.usr_id
                        in_enter.curr_code = curr_code
                        in_enter.rate = rate1
                        in_enter.amt = rate
                        in_enter.acc_ref = cmb_expesnes_list.SelectedValue
                        in_enter.descr = tran_master.Description
                        tran_master.Enteries.Add(in_enter)

                        Dim pdc_acc_ref = String.Empty
                        Dim out_acc_ref = acc_ref
                        ' Cash is credited straight to the source account. Cheques, transfers and
                        ' cards are credited to the account named by the "pdc_Acc_ref" system
                        ' parameter, and the bank account is recorded only in acc_pdc_master.
                        Select Case cmb_type.Text
                            Case "Cash"
                                out_acc_ref = acc_ref
                            Case "Cheques", "Transfer", "Credit Card"
                                pdc_acc_ref = CStr(mycon.IsNull(Code.get_system_parameter_value("pdc_Acc_ref"), String.Empty))
                                out_acc_ref = pdc_acc_ref
                        End Select

                        Dim out_enter As New Accounts.AccountEntery
                        out_enter.tran_ref = 0
                        out_enter.tran_id = 0
                        out_enter.user_id = Code.usr_id
                        out_enter.curr_code = curr_code
                        out_enter.rate = rate1
                        out_enter.amt = -rate
                        out_enter.acc_ref = out_acc_ref

                        out_enter.descr = tran_master.Description
                        tran_master.Enteries.Add(out_enter)

                        ' Update_Tran works inside the same transaction; a False result rolls back
                        ' and leaves without any message.
                        If LanriDex.Accounts.Transactions.Update_Tran(tran_master, my_con, trans, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) = False Then
                            trans.Rollback()
                            Exit Sub
                        End If

                        Using my_cmd As New SqlClient.SqlCommand
                            my_cmd.Connection = my_con
                            my_cmd.Transaction = trans
                            my_cmd.CommandType = CommandType.Text
                            my_cmd.CommandTimeout = 0
                            my_cmd.CommandText = "INSERT INTO acc_withdrawal_trans " _
                                    & "(reference, source_ref, drawal_acc_ref, drawal_acc_name, doc_ref, doc_date, descr, amt, acc_ref, cheque_ref, cheque_date, curr_code, rate, acc_tran_ref) " _
                                    & "VALUES (@reference, @source_ref, @drawal_acc_ref, @drawal_acc_name, " _
                                    & "@doc_ref, @doc_date, @descr, @amt, @acc_ref, @cheque_ref, @cheque_date, @curr_code, @rate, @acc_tran_ref);"
                            my_cmd.Parameters.AddWithValue("@reference", CStr(mycon.IsNull(txt_Reference.Text, String.Empty)))
                            my_cmd.Parameters.AddWithValue("@source_ref", cash_ref)

                            my_cmd.Parameters.AddWithValue("@drawal_acc_ref", cmb_expesnes_list.SelectedValue)
                            my_cmd.Parameters.AddWithValue("@drawal_acc_name", cmb_expesnes_list.SelectedItem("acc_name"))

                            my_cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                            ' Dates are sent as text formatted with Code.GlobalDatedFromat, not as
                            ' DateTime parameters.
                            my_cmd.Parameters.AddWithValue("@doc_date", dt_doc_date.Value.ToString(Code.GlobalDatedFromat))

                            my_cmd.Parameters.AddWithValue("@descr", tran_master.Description)
                            my_cmd.Parameters.AddWithValue("@amt", rate)
                            my_cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
                            my_cmd.Parameters.AddWithValue("@cheque_ref", CStr(mycon.IsNull(txt_cheques_ref.Text, String.Empty)))
                            my_cmd.Parameters.AddWithValue("@cheque_date", dt_cheque_date.Value.ToString(Code.GlobalDatedFromat))
                            my_cmd.Parameters.AddWithValue("@curr_code", curr_code)
                            my_cmd.Parameters.AddWithValue("@rate", rate1)
                            ' The transaction reference stored here is tran_master.tran_ref as it
                            ' stands after Update_Tran.
                            my_cmd.Parameters.AddWithValue("@acc_tran_ref", tran_master.tran_ref)

                            my_cmd.ExecuteNonQuery()

                        End Using

                        ' pdc_acc_ref is filled only on the bank-type branch, so cash withdrawals
                        ' skip the post-dated cheque record.
                        If Not String.IsNullOrEmpty(pdc_acc_ref) Then
                            Dim mytran_id As Integer
                            Using my_cmd As New SqlClient.SqlCommand
                                my_cmd.Connection = my_con
                                my_cmd.Transaction = trans
                                my_cmd.CommandType = CommandType.Text
                                my_cmd.CommandTimeout = 0
                                ' Finds the credit line that Update_Tran posted to the PDC account
                                ' under this transaction. ISNULL turns "no row" into 0.
                                my_cmd.CommandText = "SELECT ISNULL(MAX(tran_id),0) FROM acc_trans_master " & _
                                                     "WHERE tran_ref = @tran_ref AND acc_ref = @pdc_acc_ref;"
                                my_cmd.Parameters.AddWithValue("@tran_ref", tran_master.tran_ref)
                                my_cmd.Parameters.AddWithValue("@pdc_acc_ref", pdc_acc_ref)

                                mytran_id = my_cmd.ExecuteScalar
                            End Using

                            ' With no matching line, no acc_pdc_master row is written and the
                            ' transaction still commits.
                            If mytran_id > 0 Then
                                Try
                                    Using my_cmd As New SqlClient.SqlCommand
                                        my_cmd.Connection = my_con
                                        my_cmd.Transaction = trans
                                        my_cmd.CommandType = CommandType.Text
                                        my_cmd.CommandTimeout = 0
                                        my_cmd.CommandText = "INSERT INTO acc_pdc_master (pdc_mode, " & _
                                        "pdc_acc_ref, acc_tran_id, acc_tran_ref, tran_date, bank_ref, bank_acc_ref, cheque_date, from_doc_ref, from_doc_type, cheque_ref) VALUES (@pdc_mode, " & _
                                        "@pdc_acc_ref, @acc_tran_id, @acc_tran_ref, @tran_date, @bank_ref, @bank_acc_ref, @cheque_date, @from_doc_ref, @from_doc_type, @cheque_ref);"
                                        my_cmd.Parameters.AddWithValue("@pdc_mode", cmb_type.Text)
                                        my_cmd.Parameters.AddWithValue("@pdc_acc_ref", pdc_acc_ref)
                                        my_cmd.Parameters.AddWithValue("@acc_tran_id", mytran_id)
                                        my_cmd.Parameters.AddWithValue("@acc_tran_ref", tran_master.tran_ref)
                                        my_cmd.Parameters.AddWithValue("@tran_date", dt_doc_date.Value.ToString(Code.GlobalDatedFromat))
                                        ' bank_ref is read from the source row, which exists on
                                        ' bank-type rows only; this branch is reached only for
                                        ' those types.
                                        my_cmd.Parameters.AddWithValue("@bank_ref", CStr(cmb_source.SelectedItem("bank_ref")))
                                        my_cmd.Parameters.AddWithValue("@bank_acc_ref", acc_ref)
                                        my_cmd.Parameters.AddWithValue("@cheque_date", dt_cheque_date.Value.ToString(Code.GlobalDatedFromat))

                                        my_cmd.Parameters.AddWithValue("@from_doc_ref", txt_doc_ref.Text)
                                        my_cmd.Parameters.AddWithValue("@from_doc_type", "DRAWAL")
                                        my_cmd.Parameters.AddWithValue("@cheque_ref", CStr(mycon.IsNull(txt_cheques_ref.Text, String.Empty)))

                                        my_cmd.Parameters.AddWithValue("@amt", rate)
                                        my_cmd.Parameters.AddWithValue("@curr_code", curr_code)
                                        my_cmd.Parameters.AddWithValue("@rate", rate1)

                                        my_cmd.Parameters.AddWithValue("@source_ref", cash_ref)


                                        my_cmd.ExecuteNonQuery()
                                    End Using
                                Catch ex As Exception
                                    ' A failure here shows its own message, rolls back, and leaves
                                    ' without reaching the outer handler.
                                    Code.MsgBox("acc_pdc_master transaction saved faild." & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                                    trans.Rollback()
                                    Exit Sub
                                End Try
                            End If
                        End If

                        ' Commit happens only after every write above has succeeded.
                        trans.Commit()

                    Catch ex As Exception
                        ' The rollback runs before rethrowing, so the outer Catch reports the
                        ' error with nothing left half-saved.
                        trans.Rollback()
                        Throw
                    End Try
                End Using
            End Using
            Code.MsgBox("Withdrawal transaction saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ' Saving stays disabled until clear runs again.
            Button10.Enabled = False

            ' When the user answers Yes, the report for the saved document opens through the same
            ' handler as Button15.
            Using q As New Print_Msg
                If q.ShowDialog = Windows.Forms.DialogResult.Yes Then
                    Button15_Click(sender, New EventArgs)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Saving withdrawal transaction failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each type change rebinds the source list, which in turn resets the currency and rate.
    ''' </summary>
    Private Sub cmb_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged
        Me.Load_Sources()

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Selecting type 0 first loads the sources. Currencies and accounts load next, and the default
    ''' currency is set last, overriding whatever currency the first source selected.
    ''' </summary>
    Private Sub frm_expense_transactions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        cmb_type.SelectedIndex = 0
        load_currency()

        Load_accounts()

        cmb_currency.SelectedValue = Code.Default_Currency_Code
    End Sub

    ''' <summary>
    ''' Copies the source account's currency into cmb_currency, which then updates the rate box.
    ''' </summary>
    Private Sub cmb_source_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged
        If IsNothing(cmb_source.SelectedItem) = False Then
            cmb_currency.SelectedValue = cmb_source.SelectedItem("curr_code")
        End If
    End Sub

    ''' <summary>
    ''' Fills the rate box from the selected currency row. The user can still change the value
    ''' before saving.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If IsNothing(cmb_currency.SelectedItem) = False Then
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If
    End Sub

    ''' <summary>
    ''' Opens the withdrawal report filtered to this document and the document date.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim fr As New pop_acc_withdrawal_report
        fr.txt_doc_id.Text = txt_doc_ref.Text
        fr.dt_from.Value = dt_doc_date.Value
        fr.dt_to.Value = dt_doc_date.Value
        ' Without a document reference, the report form is shown for the user to run. Otherwise
        ' its Button1_Click runs directly.
        If txt_doc_ref.Text = "" Then
            fr.Show()
        Else
            fr.Button1_Click(sender, New EventArgs)
        End If
    End Sub
End Class
