''' <summary>
''' Windows form that records a money transfer between cash and bank accounts as a balanced set of
''' ledger entries plus one row in acc_transfer_details. The four direction radio buttons drive
''' Load_Sources, which binds cmb_from and cmb_to to the cash list, the bank list or a copy of one
''' of them. Loading the form fills the currency list, and the selected currency fills the rate box.
''' Saving runs Check_Values, builds a DoubleEntery from the two chosen accounts and any charges,
''' and writes it together with the details row inside one SQL transaction. After a save the save
''' button stays disabled until clear() re-enables it, and txt_tran_ref carries the saved reference
''' to the print report.
''' </summary>
Public Class frm_account_transfere

    Public Sub load_currency()
        Try
            ' The connection is released before binding; this works because the DataSet holds its
            ' own copy of the rows once Fill returns.
            Dim Ccon As SqlClient.SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim srt As String = "select * from curr_master;"
            Dim cmd As New SqlClient.SqlCommand(srt, Ccon)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' Fill leaves the connection in the state it found it, so if Get_Connection hands back
            ' an open connection, the explicit Close below is what ends it.
            da.Fill(ds, "curr_master")

            If Not IsNothing(Ccon) Then
                If Ccon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Ccon.Close()
                End If
                Ccon.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' Setting SelectedIndex to 0 on an empty table would throw, hence the row-count guard.
            ' Selecting the first row also raises SelectedValueChanged, which copies that
            ' currency's rate into txt_rate.
            If ds.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Load_Sources()
        Try
            ' Two statements in one batch produce two result tables: table 0 is the cash accounts
            ' and table 1 is the bank accounts. Each row carries its ledger balance and currency
            ' rate. Both lists expose name and acc_ref, which the combos bind to.
            Dim SQLSTR As String = "SELECT       ( acc_cash_master.cash_name  ) as name,  acc_cash_master.cash_ref, acc_cash_master.cash_name, acc_cash_master.descr, acc_cash_master.curr_code, acc_cash_master.acc_ref, acc_master_1.balance, " & _
                        "                          Curr_Master_1.Rate AS rate " & _
                        "FROM            acc_cash_master INNER JOIN " & _
                        "                         acc_master AS acc_master_1 ON acc_cash_master.acc_ref = acc_master_1.acc_ref INNER JOIN " & _
                        "                         Curr_Master AS Curr_Master_1 ON acc_cash_master.curr_code = Curr_Master_1.Code  ;"
            SQLSTR += " SELECT     ( acc_bank_master.bank_name ) as name,  acc_master_1.balance, Curr_Master_1.Rate AS rate, acc_bank_master.bank_ref, acc_bank_master.bank_name, acc_bank_master.acc_ref FROM            acc_master AS acc_master_1 INNER JOIN " & _
                        "                         acc_bank_master ON acc_master_1.acc_ref = acc_bank_master.acc_ref INNER JOIN " & _
                        "                         Curr_Master AS Curr_Master_1 ON acc_bank_master.curr_code = Curr_Master_1.Code ;"

            Using Ccon As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlClient.SqlCommand(SQLSTR, Ccon)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            Dim ds As New DataSet
            ' With two result sets, Fill names them source and source1, but the code below reaches
            ' them only by index, 0 for cash and 1 for bank.
            da.Fill(ds, "source")
            SqlClient.SqlConnection.ClearAllPools()
            Ccon.Close()
            Ccon.Dispose()
            cmd.Dispose()
            ' Only the checked direction rebinds the combos. If no radio is checked, both combos
            ' keep whatever source they had before.
            If rd_cashtobank.Checked Then
                cmb_from.DataSource = ds.Tables(0)
                cmb_from.DisplayMember = "name"
                cmb_from.ValueMember = "acc_ref"
                cmb_to.DataSource = ds.Tables(1)
                cmb_to.DisplayMember = "name"
                cmb_to.ValueMember = "acc_ref"
            End If

            If rd_banktocash.Checked Then
                cmb_from.DataSource = ds.Tables(1)
                cmb_from.DisplayMember = "name"
                cmb_from.ValueMember = "acc_ref"
                cmb_to.DataSource = ds.Tables(0)
                cmb_to.DisplayMember = "name"
                cmb_to.ValueMember = "acc_ref"
            End If


            If rd_cash_to_Cash.Checked Then
                ' Each combo gets its own Copy of the same table. Two combos bound to one
                ' DataTable would share a single currency manager, so picking an account in one
                ' would move the other to the same account.
                cmb_from.DataSource = ds.Tables(0).Copy
                cmb_from.DisplayMember = "name"
                cmb_from.ValueMember = "acc_ref"
                cmb_to.DataSource = ds.Tables(0).Copy
                cmb_to.DisplayMember = "name"
                cmb_to.ValueMember = "acc_ref"
            End If

            If rd_bank_to_Bank.Checked Then
                cmb_from.DataSource = ds.Tables(1).Copy
                cmb_from.DisplayMember = "name"
                cmb_from.ValueMember = "acc_ref"
                cmb_to.DataSource = ds.Tables(1).Copy
                cmb_to.DisplayMember = "name"
                cmb_to.ValueMember = "acc_ref"
            End If
            End Using

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the entry fields for a new transfer and re-enables the save button that a successful
    ''' save disables. It then reloads the account lists so their balances are current.
    ''' </summary>
    Public Sub clear()
        Button10.Enabled = True
        txt_tran_ref.Text = ""
        txt_amt.Text = 0
        txt_from_transfer_charg.Text = "0"
        txt_to_transfer_charg.Text = "0"
        txt_description.Text = ""
        Load_Sources()
    End Sub
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clear()
    End Sub


    ''' <summary>
    ''' Validates the order rate, amount, from charge, to charge, then checks each charge against
    ''' the amount, stopping at the first failure with focus on that box. A negative charge is also
    ''' reset to 0. If an exception is caught, the function falls through its end and returns False,
    ''' the Boolean default, so the save does not proceed.
    ''' </summary>
    Public Function Check_Values() As Boolean
        Try
            If mycon.IsNull(txt_rate.Text, "") = "" Then
                Code.MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            If Not IsNumeric(txt_rate.Text) Then
                Code.MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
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
            If Not IsNumeric(txt_amt.Text) Then
                Code.MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            If mycon.IsNull(txt_amt.Text, 0) <= 0 Then
                Code.MsgBox("please,enter amount numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            ' The TextChanged handlers already turn any non-numeric charge text, including empty,
            ' into 0, so CDec here normally sees a number.
            If CDec(mycon.IsNull(txt_from_transfer_charg.Text, 0)) < 0 Then
                Code.MsgBox("please,enter from transfer charge numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_from_transfer_charg.Focus()
                txt_from_transfer_charg.Text = 0
                Return False
            End If
            If CDec(mycon.IsNull(txt_to_transfer_charg.Text, 0)) < 0 Then
                Code.MsgBox("please,enter to transfer charge numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_to_transfer_charg.Focus()
                txt_to_transfer_charg.Text = 0
                Return False
            End If
            ' Each charge is compared to the amount on its own, not as a sum. With amount 100,
            ' charges of 80 and 90 both pass.
            If CDec(mycon.IsNull(txt_from_transfer_charg.Text, 0)) > CDec(mycon.IsNull(txt_amt.Text, "")) Then
                Code.MsgBox("can not enter from transfer charge more than amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_from_transfer_charg.Focus()
                Return False
            End If
            If CDec(mycon.IsNull(txt_to_transfer_charg.Text, 0)) > CDec(mycon.IsNull(txt_amt.Text, "")) Then
                Code.MsgBox("can not enter to transfer charge more than amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_to_transfer_charg.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            If Not Check_Values() Then Exit Sub

            ' Check_Values has already confirmed that the amount is numeric and positive and that
            ' both charges are non-negative and no larger than the amount.
            Dim amt As Decimal = mycon.IsNull(txt_amt.Text, 0.0D)
            Dim from_charge As Decimal = mycon.IsNull(txt_from_transfer_charg.Text, 0.0D)
            Dim to_charge As Decimal = mycon.IsNull(txt_to_transfer_charg.Text, 0.0D)

            Dim sourceAcc As String = CStr(cmb_from.SelectedItem("acc_ref"))
            Dim targetAcc As String = CStr(cmb_to.SelectedItem("acc_ref"))

            Dim sourceBalance As Decimal = mdl_account.Get_Account_Balance(sourceAcc, Nothing)
            ' Only the amount and the from charge leave the source account. With amount 100 and
            ' from charge 5, 105 is compared to the source balance; the to charge is taken from
            ' the target and plays no part here.
            Dim totalTransferred As Decimal = amt + from_charge

            ' An insufficient balance only raises a warning. Answering Yes lets the transfer go
            ' ahead and overdraw the source; any other answer abandons the save.
            If totalTransferred > sourceBalance Then
                If Code.MsgBox("Total balance for : " & cmb_from.Text & " is [ " & sourceBalance.ToString("0.000") & " ], are you sure you want to continue?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            Dim chargeAcc As String = Code.get_system_parameter_value("trans_charge_Acc_ref").ToString()

            Using Ccon As SqlClient.SqlConnection = Code.GetConnection(60)
                ' If no open connection is returned, the handler exits with no message and nothing
                ' is saved.
                If Ccon Is Nothing OrElse Ccon.State <> ConnectionState.Open Then Exit Sub

                Using tran As SqlClient.SqlTransaction = Ccon.BeginTransaction()
                    Using cmd As SqlClient.SqlCommand = Ccon.CreateCommand()
                        cmd.Transaction = tran
                        ' A CommandTimeout of 0 lets the details insert run without a time limit.
                        cmd.CommandTimeout = 0

                        Dim doubleEntery As New LanriDex.Accounts.DoubleEntery
                        ' A blank reference becomes 0. Otherwise Val takes the leading number, so
                        ' "12abc" gives 12, and CInt turns that into the reference passed on to
                        ' Update_Tran.
                        doubleEntery.tran_ref = If(String.IsNullOrWhiteSpace(txt_tran_ref.Text), 0, CInt(Val(txt_tran_ref.Text)))
                        doubleEntery.tran_date = dt_doc_date.Value
                        doubleEntery.Description = mycon.IsNull(txt_description.Text, String.Empty).ToString()
                        doubleEntery.from_doc_type = "Transfer"
                        doubleEntery.from_doc_ref = mycon.IsNull(txt_tran_ref.Text, String.Empty).ToString()
                        doubleEntery.sub_code = String.Empty
                        doubleEntery.sub_name = String.Empty
                        doubleEntery.Enteries = New List(Of LanriDex.Accounts.AccountEntery)()

                        Dim accountMemo As String = "Transfer from " & cmb_from.Text & " to " & cmb_to.Text

                        ' The transfer itself is two equal and opposite lines: the source gets
                        ' minus the amount and the target gets plus the amount. Every pair added
                        ' below also sums to zero, so the whole entry stays balanced.
                        doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                            .acc_ref = sourceAcc,
                            .amt = -amt,
                            .descr = accountMemo
                        })

                        doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                            .acc_ref = targetAcc,
                            .amt = amt,
                            .descr = accountMemo
                        })

                        ' Worked example: amount 100, from charge 5, to charge 2 give six lines.
                        ' Source −100, target +100, charge account +5, source −5, charge account
                        ' +2, target −2. Net effect: source −105, target +98, charge account +7,
                        ' total 0.
                        If from_charge > 0 Then
                            doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                .acc_ref = chargeAcc,
                                .amt = from_charge,
                                .descr = "Transfer charge (" & cmb_from.Text & ")"
                            })
                            doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                .acc_ref = sourceAcc,
                                .amt = -from_charge,
                                .descr = "Transfer charge (" & cmb_from.Text & ")"
                            })
                        End If

                        ' The to charge is deducted from the target account, so the target's net
                        ' gain is the amount minus this charge.
                        If to_charge > 0 Then
                            doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                .acc_ref = chargeAcc,
                                .amt = to_charge,
                                .descr = "Transfer charge (" & cmb_to.Text & ")"
                            })
                            doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                .acc_ref = targetAcc,
                                .amt = -to_charge,
                                .descr = "Transfer charge (" & cmb_to.Text & ")"
                            })
                        End If

                        ' Update_Tran receives the same connection and transaction, so its ledger
                        ' writes and the details insert below commit or roll back together. If the
                        ' insert throws, the transaction is disposed uncommitted, which rolls it
                        ' back.
                        If Not LanriDex.Accounts.Transactions.Update_Tran(doubleEntery, cmd.Connection, cmd.Transaction, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) Then
                            tran.Rollback()
                            Code.MsgBox("Saving transfer entries failed.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If

                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = "INSERT INTO acc_transfer_details " &
                        " (tran_ref, from_acc, to_acc, from_amt, to_amt, from_charge, to_charge, curr_code, rate, from_acc_name, to_acc_name)" &
                        " VALUES (@tran_ref, @from_acc, @to_acc, @from_amt, @to_amt, @from_charge, @to_charge, @curr_code, @rate, @from_acc_name, @to_acc_name);"
                        cmd.Parameters.AddWithValue("@tran_ref", doubleEntery.tran_ref)
                        ' SelectedValue is the bound acc_ref, the same account the ledger lines
                        ' used. Both amount columns receive the same value, because no currency
                        ' conversion is applied between the two sides.
                        cmd.Parameters.AddWithValue("@from_acc", cmb_from.SelectedValue)
                        cmd.Parameters.AddWithValue("@to_acc", cmb_to.SelectedValue)
                        cmd.Parameters.AddWithValue("@from_amt", amt)
                        cmd.Parameters.AddWithValue("@to_amt", amt)
                        cmd.Parameters.AddWithValue("@from_charge", from_charge)
                        cmd.Parameters.AddWithValue("@to_charge", to_charge)
                        cmd.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                        ' The rate written here comes from the rate text box, which may have been
                        ' edited by hand. It is not necessarily the rate stored for the selected
                        ' currency.
                        cmd.Parameters.AddWithValue("@rate", CDec(mycon.IsNull(txt_rate.Text, 1.0D)))
                        cmd.Parameters.AddWithValue("@from_acc_name", cmb_from.Text)
                        cmd.Parameters.AddWithValue("@to_acc_name", cmb_to.Text)
                        cmd.ExecuteNonQuery()

                        tran.Commit()

                        ' Shows the tran_ref the DoubleEntery holds after Update_Tran, the same
                        ' value just written to acc_transfer_details, so that the print report can
                        ' find this transfer.
                        txt_tran_ref.Text = doubleEntery.tran_ref.ToString()
                    End Using
                End Using
            End Using
            ' The save button stays disabled until clear() runs, which blocks a second save of the
            ' same transfer. The account lists are reloaded so the displayed balances include this
            ' transfer.
            Button10.Enabled = False
            Code.MsgBox("One record updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Load_Sources()
            Dim frm As New Print_Msg
            ' Answering Yes in the print prompt reuses the print button's handler with the
            ' reference just saved.
            If frm.ShowDialog = Windows.Forms.DialogResult.Yes Then
                Button15_Click(sender, New EventArgs())
            End If
        Catch ex As Exception
            Code.MsgBox("Failed to save transfer transaction: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Form load fills only the currency list, then selects the default currency, which refreshes
    ''' the rate. The account lists are loaded by the radio-button handler or by clear().
    ''' </summary>
    Private Sub frm_expense_transactions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        load_currency()
        cmb_currency.SelectedValue = Code.Default_Currency_Code
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not IsNothing(cmb_currency.SelectedItem) Then
            ' Copies the rate column from the selected curr_master row into txt_rate, replacing
            ' any rate typed by hand.
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If
    End Sub

    Private Sub rd_cashtobank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_banktocash.CheckedChanged, rd_cashtobank.CheckedChanged, rd_cash_to_Cash.CheckedChanged, rd_bank_to_Bank.CheckedChanged
        ' CheckedChanged fires on the radio being unchecked as well as on the one being checked.
        ' This guard makes each change of direction reload the lists once.
        If sender.checked = True Then
            Load_Sources()
        End If
    End Sub

    Private Sub txt_from_transfer_charg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_from_transfer_charg.TextChanged
        ' Any non-numeric text, including an empty box, is replaced with 0. Setting the text
        ' raises this event again, but "0" is numeric so it stops there.
        If Not IsNumeric(txt_from_transfer_charg.Text) Then
            txt_from_transfer_charg.Text = 0
        End If
    End Sub

    Private Sub txt_to_transfer_charg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_to_transfer_charg.TextChanged
        If Not IsNumeric(txt_to_transfer_charg.Text) Then
            txt_to_transfer_charg.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Prefills the report with the current reference and a one-day range on the document date.
    ''' With no reference the report form is shown for the user to fill in; otherwise its
    ''' Button1_Click handler is invoked directly with those values.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim frm As New pop_acc_transfer_report
        frm.txt_doc_id.Text = txt_tran_ref.Text
        frm.dt_from.Value = dt_doc_date.Value
        frm.dt_to.Value = dt_doc_date.Value
        If txt_tran_ref.Text = "" Then
            frm.Show()
        Else
            frm.Button1_Click(sender, New EventArgs)
        End If
    End Sub
End Class
