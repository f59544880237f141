''' <summary>
''' Runs a deposit entry form. The type combo (Cash, Cheques or Transfer) picks which source master
''' to load, choosing a source selects its currency, and choosing a currency fills the rate. Save
''' validates the fields and then, in one database transaction, removes any earlier rows for the
''' document's transaction reference. It then posts a two-line ledger entry through
''' LanriDex.Accounts.Transactions.Update_Tran and records a deposit row, plus a PDC tracking row
''' for cheques and transfers. Find loads a stored deposit back into the controls, and txt_doc_id
''' and txtTranRef then hold its transaction reference: Save uses it to overwrite the document and
''' Delete uses it to remove it.
''' </summary>
Public Class frm_deposit_document

    Public Sub load_currency()

        Try

            ' The DataSet is filled and the connection closed before binding, so the combo is
            ' bound to a disconnected table. ClearAllPools empties every connection pool in the
            ' process, not only this connection's.
            Dim cn As SqlClient.SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim st As String = "select * from curr_master;"
            ' open read command 
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            cmd.CommandType = CommandType.Text
            ' fill data 
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "curr_master")
            ' close data connection 
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    System.Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            ' dispose command 
            cmd.Dispose()
            da.Dispose()

            ' The combo shows the name column and returns code as SelectedValue. The rate column
            ' of the same rows is read later by cmb_currency_SelectedValueChanged. Index 0 is set
            ' only when rows exist, because setting it on an empty list would throw.
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If ds.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try

    End Sub
    ''' <summary>
    ''' Both queries alias their own reference column (cash_ref or bank_ref) as code, so Save can
    ''' read SelectedItem!code for either kind. Each row also gets its currency's rate from
    ''' Curr_Master through a subquery matched on curr_code.
    ''' </summary>
    Public Sub Load_Sources()
        Dim sqlstr As String
        Try

            Select Case cmb_type.Text
                Case "Cash"
                    sqlstr = "select cash_ref as code ,* ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer"
                    sqlstr = "select bank_ref as code,* ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master; "
                Case Else
            End Select

            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim comm As New SqlClient.SqlCommand(sqlstr, con)
            Dim da As New SqlClient.SqlDataAdapter(comm)
            Dim ds As New DataSet
            da.Fill(ds, "source")
            System.Data.SqlClient.SqlConnection.ClearAllPools()

            con.Close()
            con.Dispose()
            comm.Dispose()

            ' For both kinds the value member is acc_ref. Save credits this account for cash and
            ' stores it as source_acc_ref. The bank panel is shown only for Cheques and Transfer,
            ' so its cheque fields matter only then.
            cmb_source.DataSource = ds.Tables("source")
            pnl_bank.Visible = False
            Select Case cmb_type.Text

                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"


                Case "Cheques", "Transfer"
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = True


                Case Else
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Emptying txt_doc_id makes the next Save insert a new document. txtTranRef is emptied too.
    ''' Type, source and cheque fields are left as they are.
    ''' </summary>
    Public Sub clear()
        txt_amt.Text = 0
        txt_doc_id.Text = ""
        txtTranRef.Text = ""
        txt_description.Text = ""
        Button10.Enabled = True

    End Sub

    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        clear()
    End Sub
    ''' <summary>
    ''' Rate and amount each get three checks in order: blank, not numeric, not above zero. The
    ''' numeric test runs before the comparison, so "abc" stops at the second check, while "0"
    ''' passes the first two and fails the third. A failure focuses the offending box and returns
    ''' False. After an exception the function reaches End Function and returns False.
    ''' </summary>
    Public Function Check_Values() As Boolean
        Try


            If mycon.IsNull(txt_rate.Text, "") = "" Then
                MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            If IsNumeric(txt_rate.Text) = False Then
                MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            If mycon.IsNull(txt_rate.Text, 0) <= 0 Then
                MsgBox("please,enter currency rate numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            If mycon.IsNull(txt_amt.Text, "") = "" Then
                MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            If IsNumeric(txt_amt.Text) = False Then
                MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
            If mycon.IsNull(txt_amt.Text, 0) <= 0 Then
                MsgBox("please,enter amount numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If

            ' The cheque checks apply only when the second item of cmb_type is selected. A cheque
            ' date equal to today needs a Yes from the user, and any other answer cancels the
            ' save.
            If cmb_type.SelectedIndex = 1 Then
                If txt_cheques_ref.Text = "" Then
                    MsgBox("please,enter Cheques ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_cheques_ref.Focus()
                    Return False
                End If

                If dt_cheque_date.Value.Date = Now.Date Then
                    If MsgBox("Are you sure want to deposit by cheques date today?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                        Return False
                    End If

                End If
            End If


            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function


    ''' <summary>
    ''' Every write below shares one connection, transaction and command, so a failure at any step
    ''' rolls back the deletes as well as the inserts.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If Not Check_Values() Then Return

            ' Save structured deposit transaction using the shared Transactions API
            Dim capitalAccRef = Code.get_system_parameter_value("Capital_Acc_ref").ToString()
            ' An empty txt_doc_id means a new document. Otherwise its text is the transaction
            ' reference to replace.
            Dim isNewDoc As Boolean = String.IsNullOrEmpty(txt_doc_id.Text)
            Dim depositDate As Date = dt_doc_date.Value
            Dim depositAmt As Decimal = mycon.IsNull(txt_amt.Text, 0D)
            Dim media As String = cmb_type.Text ' Cash, Cheques, Transfer

            Using con = Code.GetConnection(60)
                ' Returns without a message when no open connection is available, before anything
                ' is written.
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

                Using tr = con.BeginTransaction()
                    Try
                        Using cmd = con.CreateCommand()
                            cmd.Transaction = tr
                            cmd.CommandType = CommandType.Text
                            ' A timeout of 0 lets each statement run with no time limit.
                            cmd.CommandTimeout = 0

                            ' For updates: delete existing transaction and deposit record
                            Dim tranRef As Integer = 0

                            ' An edit is a delete followed by a fresh insert. The old reference's
                            ' ledger, deposit and PDC rows go first, and the same reference is
                            ' then handed to Update_Tran. Text that is not a whole number throws
                            ' on conversion here, and the inner catch rolls back.
                            If Not isNewDoc Then
                                tranRef = txt_doc_id.Text
                                cmd.Parameters.Clear()
                                cmd.CommandText = "DELETE FROM acc_trans_master WHERE tran_ref=@tran_ref;" &
                                                  "DELETE FROM acc_deposit_tran WHERE acc_tran_ref=@tran_ref;" &
                                                  "DELETE FROM acc_pdc_master WHERE acc_tran_ref=@tran_ref;"
                                cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                                cmd.ExecuteNonQuery()
                            End If

                            ' Prepare and save GL entries via shared Transactions logic
                            Dim tranObj As New LanriDex.Accounts.DoubleEntery() With {
                                .tran_ref = If(isNewDoc, 0, tranRef),
                                .tran_date = depositDate,
                                .Description = If(String.IsNullOrWhiteSpace(txt_description.Text), "Deposit Accounts", txt_description.Text),
                                .from_doc_ref = String.Empty,
                                .from_doc_type = "Deposit",
                                .sub_code = "Deposit Accounts",
                                .sub_name = txt_description.Text,
                                .Enteries = New List(Of LanriDex.Accounts.AccountEntery)()
                            }

                            ' Get source info
                            Dim sourceCode As String = cmb_source.SelectedItem!code.ToString()
                            Dim sourceName As String = cmb_source.Text
                            Dim sourceAccRef As String = cmb_source.SelectedValue.ToString()

                            ' Debit: capital account (positive)
                            tranObj.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                .acc_ref = capitalAccRef,
                                .amt = depositAmt, ' Debit (positive)
                                .curr_code = Code.Default_Currency_Code,
                                .descr = "Deposit to " & capitalAccRef,
                                .rate = 1D,
                                .tran_id = 0,
                                .user_id = Code.usr_id
                            })

                            ' Credit: Source account or PDC account (negative)
                            Dim pdcAccRef As String = mycon.IsNull(Code.get_system_parameter_value("pdc_Acc_ref"), "").ToString()

                            ' The capital account gets +amount and the credit line gets -amount. A
                            ' deposit of 250 therefore posts +250 and -250, and the lines sum to
                            ' zero. Both lines use the default currency at rate 1; the rate typed
                            ' on the form is stored only on the deposit row. A media value other
                            ' than the three names adds no credit line.
                            Select Case media
                                Case "Cash"
                                    tranObj.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                        .acc_ref = sourceAccRef,
                                        .amt = -depositAmt, ' Credit (negative)
                                        .curr_code = Code.Default_Currency_Code,
                                        .descr = "Cash deposit from " & sourceName,
                                        .rate = 1D,
                                        .tran_id = 0,
                                        .user_id = Code.usr_id
                                    })

                                ' The credit account comes from the pdc_Acc_ref system parameter,
                                ' not from the bank's acc_ref. The bank account is kept instead as
                                ' bank_acc_ref on the acc_pdc_master row below.
                                Case "Cheques", "Transfer"
                                    ' For Cheques/Transfer, credit PDC account (not the bank)
                                    tranObj.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                                        .acc_ref = pdcAccRef,
                                        .amt = -depositAmt, ' Credit (negative)
                                        .curr_code = Code.Default_Currency_Code,
                                        .descr = media & " deposit from " & sourceName,
                                        .rate = 1D,
                                        .tran_id = 0,
                                        .user_id = Code.usr_id
                                    })
                            End Select

                            ' A rollback here also undoes the deletes made for an edited document.
                            If tranObj.Enteries Is Nothing OrElse tranObj.Enteries.Count = 0 Then
                                Code.MsgBox("No deposit lines to save.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                tr.Rollback()
                                Return
                            End If

                            ' Update_Tran receives the open connection and transaction, so its
                            ' writes commit or roll back together with this method's deletes and
                            ' inserts. On False the whole save is undone.
                            Dim updateSuccess As Boolean = LanriDex.Accounts.Transactions.Update_Tran(tranObj, con, tr, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery)

                            If Not updateSuccess Then
                                tr.Rollback()
                                Code.MsgBox("Saving deposit GL entries failed.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                                Return
                            End If

                            ' The reference is read from tranObj after Update_Tran has run. That
                            ' value links the deposit and PDC rows and is written to txt_doc_id.
                            Dim resultTranRef As Integer = tranObj.tran_ref

                            ' Now insert deposit surrogate record linking to the acc_trans_master
                            cmd.Parameters.Clear()
                            cmd.CommandType = CommandType.Text
                            ' The deposit row keeps the form's currency and rate, the capital
                            ' account as deposit_to_acc_ref, the media as tranType and the status
                            ' "P".
                            cmd.CommandText = "INSERT INTO acc_deposit_tran (doc_date, acc_tran_ref, descr, source_code, source_name, source_acc_ref, amt, curr_code, rate, cheque_ref, cheque_date, deposit_to_acc_ref, tranType, docStatus) " &
                                              "VALUES (@doc_date, @acc_tran_ref, @descr, @source_code, @source_name, @source_acc_ref, @amt, @curr_code, @rate, @cheque_ref, @cheque_date, @deposit_to_acc_ref, @tranType, @docStatus);"

                            cmd.Parameters.AddWithValue("@doc_date", depositDate)
                            cmd.Parameters.AddWithValue("@acc_tran_ref", resultTranRef)
                            cmd.Parameters.AddWithValue("@descr", mycon.IsNull(txt_description.Text, "Deposit Accounts"))
                            cmd.Parameters.AddWithValue("@source_code", sourceCode)
                            cmd.Parameters.AddWithValue("@source_name", sourceName)
                            cmd.Parameters.AddWithValue("@source_acc_ref", sourceAccRef)
                            cmd.Parameters.AddWithValue("@amt", depositAmt)
                            cmd.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                            ' Check_Values has already required the rate text to be numeric and
                            ' above zero, so CDec gets a valid number.
                            cmd.Parameters.AddWithValue("@rate", CDec(mycon.IsNull(txt_rate.Text, 1D)))
                            cmd.Parameters.AddWithValue("@cheque_ref", txt_cheques_ref.Text)
                            cmd.Parameters.AddWithValue("@cheque_date", dt_cheque_date.Value)
                            cmd.Parameters.AddWithValue("@deposit_to_acc_ref", capitalAccRef)
                            cmd.Parameters.AddWithValue("@tranType", media)
                            cmd.Parameters.AddWithValue("@docStatus", "P")

                            cmd.ExecuteNonQuery()

                            ' Cheques: also insert into acc_pdc_master for tracking the cheque
                            If media = "Cheques" OrElse media = "Transfer" Then
                                Dim bankRef As String = String.Empty
                                Dim drv As DataRowView = TryCast(cmb_source.SelectedItem, DataRowView)

                                If drv IsNot Nothing AndAlso Not IsDBNull(drv("bank_ref")) Then
                                    bankRef = drv("bank_ref").ToString()
                                End If

                                cmd.Parameters.Clear()
                                cmd.CommandType = CommandType.Text
                                cmd.CommandText = "INSERT INTO acc_pdc_master (pdc_mode, pdc_acc_ref, acc_tran_id, acc_tran_ref, tran_date, bank_ref, bank_acc_ref, cheque_date, from_doc_ref, from_doc_type, cheque_ref) " &
                                                  "VALUES (@pdc_mode, @pdc_acc_ref, 0, @acc_tran_ref, @tran_date, @bank_ref, @bank_acc_ref, @cheque_date, @from_doc_ref, @from_doc_type, @cheque_ref);"

                                ' pdc_acc_ref stores the PDC account code (system parameter), not acc_ref
                                cmd.Parameters.AddWithValue("@pdc_mode", media)
                                cmd.Parameters.AddWithValue("@pdc_acc_ref", pdcAccRef)
                                cmd.Parameters.AddWithValue("@acc_tran_ref", resultTranRef)
                                cmd.Parameters.AddWithValue("@tran_date", depositDate)
                                cmd.Parameters.AddWithValue("@bank_ref", bankRef)
                                cmd.Parameters.AddWithValue("@bank_acc_ref", sourceAccRef)
                                cmd.Parameters.AddWithValue("@cheque_date", dt_cheque_date.Value)
                                cmd.Parameters.AddWithValue("@from_doc_ref", String.Empty)
                                cmd.Parameters.AddWithValue("@from_doc_type", "Deposit")
                                cmd.Parameters.AddWithValue("@cheque_ref", txt_cheques_ref.Text)

                                cmd.ExecuteNonQuery()
                            End If

                            ' Set before Commit, so the form holds the saved reference. Saving
                            ' again on the same form replaces this document instead of adding a
                            ' second one.
                            txt_doc_id.Text = resultTranRef.ToString()

                            tr.Commit()

                            Code.MsgBox("Record saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                            ' After the commit a Yes from Print_Msg runs Button15_Click, which now
                            ' finds txt_doc_id filled and reports the document just saved.
                            Dim printDlg As New Print_Msg()

                            If printDlg.ShowDialog() = DialogResult.Yes Then
                                Button15_Click(sender, New EventArgs)
                            End If

                        End Using

                    Catch ex As Exception
                        tr.Rollback()
                        Code.MsgBox("Error saving deposit transaction: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try

                End Using

            End Using

        Catch ex As Exception
            Code.MsgBox("Unhandled error in Button10_Click (Deposit): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

    End Sub
    ' Delete the currently selected deposit document and related GL/PDC rows
    Private Sub Delete_Deposit()
        Try
            ' Only btn_find fills txtTranRef in this class, so after clear, or before any Find,
            ' this returns without asking.
            If String.IsNullOrWhiteSpace(txtTranRef.Text) Then Return

            If MsgBox("Are you sure you want to delete this deposit?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            ' The conversion runs before any connection opens. Text that is not a whole number
            ' goes to the outer catch.
            Dim tranRef As Integer = txtTranRef.Text

            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                Using tr = con.BeginTransaction()
                    Try
                        Using cmd = con.CreateCommand()
                            cmd.Transaction = tr
                            cmd.CommandType = CommandType.Text
                            cmd.CommandTimeout = 0

                            ' Remove PDC and deposit rows tied to the transaction
                            cmd.Parameters.Clear()
                            ' Deletes run in this order: PDC and deposit rows, then ledger rows in
                            ' acc_trans_master, then the acc_tran_header row. All run in one
                            ' transaction, so a failure at any statement restores everything.
                            ' Unlike Save's delete, this one also removes the header row.
                            cmd.CommandText = "DELETE FROM acc_pdc_master WHERE acc_tran_ref = @tran_ref;" &
                                              "DELETE FROM acc_deposit_tran WHERE acc_tran_ref = @tran_ref;"
                            cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                            cmd.ExecuteNonQuery()

                            ' Remove GL entries from acc_trans_master
                            cmd.Parameters.Clear()
                            cmd.CommandText = "DELETE FROM acc_trans_master WHERE tran_ref = @tran_ref;"
                            cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                            cmd.ExecuteNonQuery()

                            ' Remove tran header
                            cmd.Parameters.Clear()
                            cmd.CommandText = "DELETE FROM acc_tran_header WHERE tran_ref = @tran_ref;"
                            cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                            cmd.ExecuteNonQuery()

                            tr.Commit()
                            Code.MsgBox("Deposit deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                            ' Reset UI for new entry
                            txt_doc_id.Text = ""
                            txtTranRef.Text = ""
                        End Using
                    Catch ex As Exception
                        ' The rollback covers every statement above, including those that had
                        ' already succeeded.
                        tr.Rollback()
                        Code.MsgBox("Delete failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Unexpected error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a source sets cmb_currency to that source's curr_code. That change fires
    ''' cmb_currency_SelectedValueChanged and refreshes txt_rate, so type, source, currency and rate
    ''' update as a chain.
    ''' </summary>
    Private Sub cmb_source_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged
        If Not IsNothing(cmb_source.SelectedItem) Then
            cmb_currency.SelectedValue = cmb_source.SelectedItem("curr_code")
        End If
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not IsNothing(cmb_currency.SelectedItem) Then
            ' The rate comes from curr_master's rate column for the selected currency. The user
            ' may still overwrite it before saving.
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If
    End Sub

    Private Sub closebutton_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub frm_expense_transactions_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setting index 0 fires cmb_type's change handler and loads sources before the currencies
        ' are loaded. The default currency is applied last, so it takes precedence over any
        ' currency the first source selected.
        cmb_type.SelectedIndex = 0

        Call load_currency()
        cmb_currency.SelectedValue = Default_Currency_Code

    End Sub

    ''' <summary>
    ''' The report gets the document id and a one-day range on the document date. Without an id the
    ''' report form is opened for the user; with one, its Button1_Click handler is called directly
    ''' instead.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Dim rpt As New pop_acc_deposit_report
        rpt.txt_doc_id.Text = txt_doc_id.Text
        rpt.dt_from.Value = dt_doc_date.Value
        rpt.dt_to.Value = dt_doc_date.Value

        If txt_doc_id.Text = "" Then
            rpt.Show()
        Else
            rpt.Button1_Click(sender, New EventArgs)
        End If

    End Sub

    Private Sub cmb_type_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged
        Call Load_Sources()
    End Sub

    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Dim fm As New frm_find_deposite

        ' Fields are filled only when the find dialog returns OK and a grid row was selected.
        If fm.ShowDialog = DialogResult.OK Then
            If Not IsNothing(fm.selectedRecord) Then

                With fm.selectedRecord

                    ' Save treats txt_doc_id as the transaction reference to replace, so it is
                    ' filled from acc_tran_ref, as is txtTranRef below, which Delete uses.
                    txt_doc_id.Text = mycon.IsNull(.Cells("acc_tran_ref").Value, "")
                    dt_doc_date.Value = IIf(IsDBNull(.Cells("doc_date").Value), Now, .Cells("doc_date").Value)
                    txt_description.Text = mycon.IsNull(.Cells("descr").Value, "")
                    ' Setting the type text reloads the source list through cmb_type's handler
                    ' when the type changes. The list then matches the record's type before the
                    ' source is selected further down.
                    cmb_type.Text = mycon.IsNull(.Cells("tranType").Value, "Cash")
                    txt_amt.Text = mycon.IsNull(.Cells("amt").Value, "")
                    txt_cheques_ref.Text = mycon.IsNull(.Cells("cheque_ref").Value, "")
                    txt_rate.Text = mycon.IsNull(.Cells("rate").Value, 1)
                    dt_cheque_date.Value = IIf(IsDBNull(.Cells("cheque_date").Value) = True, Now, .Cells("cheque_date").Value)
                    ' Selecting the currency and then the source fires the handlers above. These
                    ' can replace txt_rate with curr_master's rate and the currency with the
                    ' source's curr_code, so the rate shown can differ from the one stored on the
                    ' deposit row.
                    cmb_currency.SelectedValue = .Cells("curr_code").Value
                    cmb_source.SelectedValue = .Cells("source_acc_ref").Value
                    txtTranRef.Text = .Cells("acc_tran_ref").Value

                End With
            End If

        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call Delete_Deposit()
    End Sub
End Class
