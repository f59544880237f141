''' <summary>
''' Records an outgoing expense payment made from a cash box or a bank account, and posts it to the
''' ledger. Lookup queries fill the currency, source and expense combo boxes. Picking a source sets
''' the currency, and the currency sets the rate. The amount and VAT mode feed UpdateNetPrice, which
''' fills the VAT and net fields. Save_Expense validates through Check_Values, assigns a document
''' reference and, in one transaction, writes a header, an expense row, a debit and a credit ledger
''' row, plus a pdc record for non-cash types. Load_Document refills the form from a saved row, and
''' delete zeroes the ledger amounts and marks the row 'D'.
''' </summary>
Public Class frm_needy_out
    ''' <summary>
    ''' Written as from_doc_type into the header and pdc rows, and passed to Code.Auto_Generate when
    ''' a new document reference is needed.
    ''' </summary>
    Public Property Doc_Type As String = "AOUT"
    ''' <summary>
    ''' Expense master rows loaded by Load_Expesnes. They are kept at form level so the find button
    ''' can copy them and add an extra row without touching the list bound to cmb_expesnes_list.
    ''' </summary>
    Dim dst_exp As New DataSet

    ''' <summary>
    ''' Binds every currency row to cmb_currency, showing name and keeping code as the value. The
    ''' bound rows also supply the rate column that cmb_currency_SelectedValueChanged copies into
    ''' txt_rate.
    ''' </summary>
    Public Sub load_currency()
        Try
            Dim cn_con As SqlClient.SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim sql_Str As String = "select * from curr_master;"
            Dim cmd As New SqlClient.SqlCommand(sql_Str, cn_con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "curr_master")
            If Not IsNothing(cn_con) Then
                If cn_con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn_con.Close()
                End If
                cn_con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' Binding happens after the connection is released; the DataSet keeps its own copy of
            ' the rows, so the combo stays populated.
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' Guards the empty case: on a table with no rows, setting SelectedIndex to 0 would
            ' throw.
            If ds.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Chooses the source table from the payment type text: Cash reads the cash master, and the
    ''' three bank types read the bank master. Each row gets its currency rate through a subquery on
    ''' curr_code.
    ''' </summary>
    Public Sub Load_Sources()
        Dim sql_str As String
        Try
            Select Case cmb_type.Text
                Case "Cash"
                    sql_str = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer", "Credit Card"
                    sql_str = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master; "
                Case Else

            End Select
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlClient.SqlCommand(sql_str, con)
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            Dim dst As New DataSet
            adp.Fill(dst, "source")
            SqlClient.SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()

            ' Setting DataSource raises cmb_source's SelectedIndexChanged. That handler reads
            ' curr_code from the selected row, and both queries supply this column through select
            ' *.
            cmb_source.DataSource = dst.Tables("source")
            ' The panel is hidden first and re-shown only for the bank types, so Cash always ends
            ' with it hidden.
            pnl_bank.Visible = False
            Select Case cmb_type.Text
                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    ' Both source kinds use acc_ref as the value, which Save_Expense posts as the
                    ' source account. The cash_ref or bank_ref column is read separately from
                    ' SelectedItem.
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
    Public Sub Load_Expesnes()

        Try
            Dim sql_str As String = ("select expense_ref, acc_ref, expense_name from acc_expenses_master;")
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlClient.SqlCommand(sql_str, con)
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            adp.Fill(dst_exp, "acc_expenses_master")
            SqlClient.SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()
            cmb_expesnes_list.DataSource = dst_exp.Tables("acc_expenses_master")
            cmb_expesnes_list.DisplayMember = "expense_name"
            cmb_expesnes_list.ValueMember = "acc_ref"

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Setting txt_amt fires UpdateNetPrice, so the VAT and net fields are reset again right after.
    ''' Setting cmb_type to index 0 reloads sources when the index actually changes.
    ''' </summary>
    Public Sub clear()
        btn_save.Enabled = True
        txt_amt.Text = 0
        txt_vat_amt.Text = 0
        txt_net_price.Text = 0
        txt_cheques_ref.Text = ""
        txt_description.Text = ""
        txt_doc_ref.Text = ""
        dt_cheque_date.Value = Now
        cmb_type.SelectedIndex = 0
        txt_cust_code.Text = ""
        btn_save.Enabled = True
        ' An empty reference matches only a row whose doc_ref is empty. Otherwise nothing is
        ' loaded and the reset values stay.
        Load_Document("")

    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        clear()
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows a message, focuses the field and
    ''' returns False. If an exception is caught, the function ends without a Return and so yields
    ''' False.
    ''' </summary>
    Public Function Check_Values() As Boolean
        Try
            If (mycon.IsNull(txt_cust_code.Text, "")) = "" Then
                Code.MsgBox("please,enter Referaence!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If
            If mycon.IsNull(txt_rate.Text, "") = "" Then
                Code.MsgBox("please,enter currency rate numeric value!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            If (IsNumeric(txt_rate.Text) = False) Then
                Code.MsgBox("please,enter currency rate numeric value!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            ' Reached only after the IsNumeric check above, so the late-bound comparison works on
            ' a number. For example "0" or "-2" is rejected, while "0.5" passes.
            If mycon.IsNull(txt_rate.Text, 0) <= 0 Then
                Code.MsgBox("please,enter currency rate numeric value and more than Zero.!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If
            If mycon.IsNull(txt_net_price.Text, "") = "" Then
                Code.MsgBox("please,enter amount numeric value!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_net_price.Focus()
                Return False
            End If
            If (IsNumeric(txt_net_price.Text) = False) Then
                Code.MsgBox("please,enter amount numeric value!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_net_price.Focus()
                Return False
            End If
            If mycon.IsNull(txt_net_price.Text, 0) <= 0 Then
                Code.MsgBox("please,enter amount numeric value and more than Zero.!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_net_price.Focus()
                Return False
            End If
            ' Index 1 is treated as cheques here, while Load_Sources matches on the type text. The
            ' order of cmb_type's items must keep these two in step.
            If cmb_type.SelectedIndex = 1 Then ' cheques
                If txt_cheques_ref.Text = "" Then
                    Code.MsgBox("please,enter Cheques ref.!", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_cheques_ref.Focus()
                    Return False
                End If
                ' Only the date parts are compared, so a cheque dated today at any time triggers
                ' the confirmation.
                If dt_cheque_date.Value.Date = Now.Date Then
                    If Not Code.MsgBox("Are you sure want to pay expenses by cheques date today?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Runs on the caller's command, so the lookup shares its connection and open transaction. It
    ''' clears the parameters and replaces CommandText, so the caller must set both again before its
    ''' own batch. COUNT always returns one row, and the result is True when that count is above
    ''' zero.
    ''' </summary>
    Function Doc_ref_Used(ByVal cmd As SqlClient.SqlCommand, ByVal vl As String) As Boolean
        Dim sql_str As String = "SELECT count(doc_ref) as counter " &
           " FROM acc_expenses_trans where doc_ref=@doc_ref;"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@doc_ref", vl)
        cmd.CommandText = sql_str
        cmd.CommandType = CommandType.Text
        Dim dt As New DataTable
        dt.Load(cmd.ExecuteReader)
        If dt.Rows.Count > 0 Then
            If (dt.Rows(0).Item("counter")) > 0 Then
                Return True
            End If
        End If
        Return False

    End Function
    Dim cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Returns the cached connection, and fetches a fresh one when there is none or it is not open.
    ''' Save_Expense disposes the connection through Using, so the next read of this property sees
    ''' it closed and replaces it. The other readers leave it open for reuse.
    ''' </summary>
    Public Property Connect() As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' The transaction is opened before validation, so every lookup below runs inside it. All
    ''' inserts go in one batch on the shared command and are committed together.
    ''' </summary>
    Public Sub Save_Expense()
        Dim cn_ As SqlClient.SqlConnection = Connect
        Using cn As SqlClient.SqlConnection = cn_
            Dim sql_str As String
            Dim cmd As SqlClient.SqlCommand = cn.CreateCommand
            Dim sql_tran As SqlClient.SqlTransaction
            sql_tran = cn.BeginTransaction("Create_Expenses")
            cmd.Connection = cn
            cmd.Transaction = sql_tran
            Dim message_counter As Integer
            Try
                If Check_Values() Then
                    Dim doc_ref As String = txt_doc_ref.Text
                    ' A reference already in the box is kept; only an empty box gets a generated
                    ' one. Generation repeats until Doc_ref_Used finds no expense row holding that
                    ' reference.
                    If doc_ref = "" Then
Find_Again:
                        message_counter = 2
                        doc_ref = Code.Auto_Generate(cmd, Doc_Type)
                        If Doc_ref_Used(cmd, doc_ref) Then GoTo Find_Again
                    End If
                    ' The balance is read through the same transactional command. If the net
                    ' amount exceeds the balance, the user is asked, and answering No leaves
                    ' before the posting batch runs.
                    Dim Source_Acc_Balance As Decimal = mdl_account.Get_Account_Balance(cmb_source.SelectedValue, cmd)
                    Dim source_amt As Decimal = mycon.IsNull(txt_net_price.Text, 0)
                    If source_amt > Source_Acc_Balance Then
                        If Code.MsgBox("Total balance for : " + cmb_source.Text + " Is [ " + CStr(Source_Acc_Balance) + " ] ,are you sure want to continue ", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then Exit Sub
                    End If
                    Dim source_ref As String
                    ' The cash_ref or bank_ref value goes into acc_expenses_trans.source_ref.
                    ' Index 0 is cash, and indexes 1 to 3 are bank-based.
                    Select Case cmb_type.SelectedIndex
                        Case 0 ' cash
                            source_ref = cmb_source.SelectedItem("cash_ref")
                        Case 1,
                                2,
                                3 'cheques,tranfer,credit card
                            source_ref = cmb_source.SelectedItem("bank_ref")
                    End Select
                    ' Inserts the header, then takes the highest tran_ref for this date and
                    ' document reference as @tran_ref. Every later row in the batch links to it.
                    sql_str = "declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr,user_id) values (@tran_date, @doc_ref, '" + Doc_Type + "', @sub_code, @sub_name, @descr,@user_id);"
                    sql_str += "set @tran_ref = (select max(tran_ref) from  acc_tran_header where tran_date=@tran_date and from_doc_ref=@doc_ref ) ;"
                    ' @sub_code carries expense_ref into expense_code, the expense combo's acc_ref
                    ' goes to expense_acc_ref, and @acc_ref is the source account.
                    sql_str = sql_str + "insert into acc_expenses_trans (vat_mode,vat_amt,amt_without_vat,branch_code,tran_ref,source_type,reference,source_ref,expense_code,expense_acc_ref,doc_ref,doc_date, descr, amt, acc_ref, cheque_ref, cheque_date,curr_code,rate) values (@vat_mode,@vat_amt,@amt_without_vat,@branch_code,@tran_ref,@source_type,@reference,'" + source_ref + "' ,@sub_code,'" & cmb_expesnes_list.SelectedValue & "',@doc_ref, @doc_date,@descr, @amt, @acc_ref, @cheque_ref, @cheque_date, @curr_code, @rate)"
                    ' Debit row on the expense account: amt and drAmt both hold the net amount,
                    ' and crAmt is 0.
                    sql_str = sql_str + "insert into acc_trans_master ( tran_ref,tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values ( @tran_ref,@tran_date, @user_id, @curr_code, @rate, @amt, @amt, 0, '" & cmb_expesnes_list.SelectedValue & "')"
                    Select Case cmb_type.Text
                        Case "Cash"
                            ' Cash credit row. For a net of 115, this row has amt -115 and crAmt
                            ' 115 against the debit row's amt 115 and drAmt 115, so the two amt
                            ' values sum to zero.
                            sql_str = sql_str + "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt*-1, 0, @amt, '" & cmb_source.SelectedValue & "')"
                        Case "Cheques", "Transfer", "Credit Card"
                            ' Bank types credit the account named by the pdc_Acc_ref system
                            ' parameter instead of the bank account. The bank appears only in the
                            ' pdc record as bank_ref and bank_acc_ref.
                            Dim pdc_Acc_Ref As String = mycon.IsNull(Code.get_system_parameter_value("pdc_Acc_ref"), "")
                            sql_str += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt*-1, 0, @amt, '" + pdc_Acc_Ref + "')"
                            ' Takes the highest tran_id of this tran_ref right after the pdc
                            ' credit row is inserted, to link the pdc record to that ledger row.
                            sql_str += "declare @acc_tran_id int ;set @acc_tran_id = (select max(tran_id) from acc_trans_master where tran_ref=@tran_ref);"
                            ' The pdc record uses type 'CUST', takes the reference text as
                            ' pdc_tran_ref and the payment type text as pdc_mode, and links to
                            ' both the header and the ledger row found above.
                            sql_str = sql_str + "insert into  acc_pdc_master  " +
                             "(pdc_tran_type,pdc_tran_ref,pdc_mode,pdc_acc_ref, acc_tran_id, acc_tran_ref, tran_date, bank_ref, bank_acc_ref, cheque_date, " +
                             "from_doc_ref, from_doc_type, cheque_ref) values ('CUST',@reference,'" + cmb_type.Text + "','" + pdc_Acc_Ref + "',@acc_tran_id,@tran_ref,@tran_date,'" & cmb_source.SelectedItem("bank_ref") & "','" & cmb_source.SelectedValue & "','" & Format(dt_cheque_date.Value, Code.GlobalDatedFromat) & "',@doc_ref,'" & Doc_Type & "',@cheque_ref);"
                    End Select
                    ' Clears what Doc_ref_Used left on the shared command before binding the
                    ' batch's own parameters.
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql_str
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                    cmd.Parameters.AddWithValue("@reference", txt_cust_code.Text)
                    cmd.Parameters.AddWithValue("@expense_code", cmb_expesnes_list.SelectedItem("expense_ref"))
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@doc_date", Format(dt_doc_date.Value, Code.GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@descr", mycon.IsNull(txt_description.Text, ""))
                    cmd.Parameters.AddWithValue("@amt", CDec(txt_net_price.Text))
                    cmd.Parameters.AddWithValue("@acc_ref", cmb_source.SelectedValue)
                    cmd.Parameters.AddWithValue("@cheque_ref", txt_cheques_ref.Text)
                    cmd.Parameters.AddWithValue("@cheque_date", Format(dt_cheque_date.Value, Code.GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@tran_date", Format(dt_doc_date.Value, Code.GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@user_id", Code.usr_id)
                    cmd.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                    cmd.Parameters.AddWithValue("@rate", mycon.IsNull(txt_rate.Text, 1))
                    cmd.Parameters.AddWithValue("@sub_code", cmb_expesnes_list.SelectedItem("expense_ref"))
                    cmd.Parameters.AddWithValue("@sub_name", cmb_expesnes_list.SelectedItem("expense_name"))
                    ' Stored as the combo index (0 to 3); Load_Document restores cmb_type from it.
                    cmd.Parameters.AddWithValue("@source_type", cmb_type.SelectedIndex)
                    ' Load_Document reads mode 1 as "amount included VAT" when deciding which
                    ' stored amount to show.
                    cmd.Parameters.AddWithValue("@vat_mode", cmb_vat_mode.SelectedIndex)
                    cmd.Parameters.AddWithValue("@vat_amt", txt_vat_amt.Text)
                    ' For example, mode 2 with an amount of 100 at 15% gives VAT 15 and net 115,
                    ' so 100 is stored here. Mode 1 with an amount of 115 also gives VAT 15 and
                    ' stores 100.
                    cmd.Parameters.AddWithValue("@amt_without_vat", CDec(txt_net_price.Text) - CDec(txt_vat_amt.Text))
                    cmd.ExecuteNonQuery()
                    ' After the commit, the reference is shown and save is disabled, so the same
                    ' entry cannot be posted again until New runs clear.
                    sql_tran.Commit()
                    Code.MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_doc_ref.Text = doc_ref
                    btn_save.Enabled = False
                    Dim frm As New Print_Msg
                    ' A Yes from the print prompt runs the print handler for the saved document.
                    If frm.ShowDialog() = Windows.Forms.DialogResult.Yes Then Button15_Click(Me, New EventArgs)

                End If
            Catch ex As Exception
                Try
                    ' After a commit or rollback, SqlTransaction.Connection is Nothing. An
                    ' exception raised after the commit, such as during printing, therefore skips
                    ' the rollback.
                    If Not IsNothing(sql_tran.Connection) Then sql_tran.Rollback()
                    Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Catch ex2 As Exception
                    ' When the rollback itself fails, both the original and the rollback error are
                    ' shown.
                    Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Code.MsgBox(ex2.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Save_Expense()
    End Sub

    ''' <summary>
    ''' Each type change rebinds cmb_source, which in turn resets the currency and rate through the
    ''' handlers below.
    ''' </summary>
    Private Sub cmb_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged
        Load_Sources()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Close()
    End Sub

    ''' <summary>
    ''' The type index is set first, which loads sources. The default currency is then applied after
    ''' currencies load, overriding the currency the first source would set. VAT_Perc comes from the
    ''' Purchase_VAT parameter.
    ''' </summary>
    Private Sub frm_expense_transactions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_type.SelectedIndex = 0
        load_currency()

        Load_Expesnes()
        Code.load_branches(cmb_branch, False)
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        VAT_Perc = mycon.IsNull(Code.get_system_parameter_value("Purchase_VAT"), 0)
    End Sub


    ''' <summary>
    ''' Picking a source switches the currency to the source's curr_code, and that change then
    ''' refreshes txt_rate.
    ''' </summary>
    Private Sub cmb_source_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged
        If Not IsNothing(cmb_source.SelectedItem) Then
            cmb_currency.SelectedValue = cmb_source.SelectedItem("curr_code")
        End If
    End Sub

    ''' <summary>
    ''' Copies the currency's rate into txt_rate; the user can still edit it before saving.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not IsNothing(cmb_currency.SelectedItem) Then
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If
    End Sub

    ''' <summary>
    ''' With no reference, the report form is just shown for the user. Otherwise its Button1_Click
    ''' is called directly to run the report for this document on its own date.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Dim frm As New pop_needy_cash_report
        frm.txt_doc_id.Text = txt_doc_ref.Text
        frm.dt_from.Value = dt_doc_date.Value
        frm.dt_to.Value = dt_doc_date.Value
        If txt_doc_ref.Text = "" Then
            frm.Show()
        Else
            frm.Button1_Click(sender, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Only the first matching row is used. The order of assignments matters, because several of
    ''' them fire handlers that recompute other fields.
    ''' </summary>
    Public Sub Load_Document(doc_ref As String)
        Try
            Dim sql_str As String = "select * from acc_expenses_trans  where doc_ref=@doc_ref"
            Dim cmd As New SqlClient.SqlCommand(sql_str, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dst As New DataSet
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            adp.Fill(dst, "exp")
            If dst.Tables(0).Rows.Count > 0 Then
                Dim dr = dst.Tables(0).Rows(0)
                txt_doc_ref.Text = dr("doc_ref")
                ' Mode 1 shows the VAT-inclusive amt; other modes show amt_without_vat. For
                ' example, with amt 115 and amt_without_vat 100, mode 1 shows 115 and mode 2 shows
                ' 100, and both rebuild a net of 115.
                txt_amt.Text = If(CInt(mycon.IsNull(dr("vat_mode"), 0)) = 1, mycon.IsNull(dr("amt"), 0), mycon.IsNull(dr("amt_without_vat"), 0))
                ' Changing the mode reruns UpdateNetPrice, so the stored VAT and net are written
                ' back just below.
                cmb_vat_mode.SelectedIndex = CInt(mycon.IsNull(dr("vat_mode"), 0))
                txt_vat_amt.Text = mycon.IsNull(dr("vat_amt"), 0)
                txt_net_price.Text = (dr("amt"))
                txt_cheques_ref.Text = (dr("cheque_ref"))
                txt_description.Text = (dr("descr"))
                txt_cust_code.Text = (dr("reference"))
                dt_doc_date.Value = CDate((dr("doc_date")))
                dt_cheque_date.Value = CDate(dr("cheque_date"))
                cmb_expesnes_list.SelectedValue = (dr("expense_acc_ref"))
                cmb_type.SelectedIndex = CInt(mycon.IsNull(dr("source_type"), 0))
                ' Called explicitly because SelectedIndexChanged does not fire when the type index
                ' stays the same, and the source list must match the stored type.
                Load_Sources()
                cmb_source.SelectedValue = (dr("acc_ref"))
                cmb_currency.SelectedValue = (dr("curr_code"))
                ' Set last, because selecting the currency just above replaces txt_rate with the
                ' currency's current rate.
                txt_rate.Text = (dr("rate"))
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The copied table gets an "Any" row with "0" for expense_ref and acc_ref. The document in the
    ''' first selected grid row is loaded, and save is disabled so it cannot be posted again.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Dim frm As New frm_find_expenses
        Dim ds = dst_exp.Copy
        ds.Tables("acc_expenses_master").Rows.Add("0", "0", "Any")
        frm.cmb_expenses.DataSource = ds.Tables("acc_expenses_master")
        frm.cmb_expenses.DisplayMember = "expense_name"
        frm.cmb_expenses.ValueMember = "acc_ref"
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Load_Document(frm.DataGridView1.SelectedRows(0).Cells("doc_ref").Value)
            btn_save.Enabled = False
        End If
    End Sub

    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Try
            If Not txt_doc_ref.Text = "" Then
                If Code.MsgBox("Are you sure want to delete selected document ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    ' Nothing is removed. All ledger rows of the document's tran_ref get zero
                    ' amounts, and the expense row gets status 'D'. With xact_abort on, an error
                    ' inside the batch aborts the whole transaction.
                    Dim sqlstr As String = "set xact_abort on; begin tran; update acc_trans_master set amt = 0, drAmt = 0, crAmt = 0 where tran_ref = (select tran_ref  from acc_expenses_trans where doc_ref=@doc_ref);"
                    sqlstr += "update acc_expenses_trans set status = 'D' where doc_ref=@doc_ref ; commit tran; "
                    Dim cmd As New SqlClient.SqlCommand(sqlstr, Connect)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                    cmd.ExecuteNonQuery()
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when a document with a different doc_ref already uses this reference. An empty
    ''' reference, or a caught exception, yields False.
    ''' </summary>
    Public Function Valid_Other_Ref(ByVal other_ref As String) As Boolean
        Try
            If mycon.IsNull(other_ref, "") <> "" Then
                Dim sqlstr As String = "select reference from acc_expenses_trans where reference=@reference and doc_ref <> @doc_ref"
                Dim cmd As New SqlClient.SqlCommand(sqlstr, Connect)
                cmd.Parameters.AddWithValue("@reference", other_ref)
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                If dt.Rows.Count > 0 Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Lists every document using the reference, the current one included, one line each. An empty
    ''' reference returns only the heading line, and a caught exception returns Nothing.
    ''' </summary>
    Public Function Get_Used_Other_Ref(ByVal other_ref As String) As String
        Try
            Dim sb As New Text.StringBuilder
            If mycon.IsNull(other_ref, "") <> "" Then
                Dim sqlstr As String = "select doc_ref,doc_date,reference from acc_expenses_trans where reference=@reference"
                Dim cmd As New SqlClient.SqlCommand(sqlstr, Connect)
                cmd.Parameters.AddWithValue("@reference", other_ref)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                For Each dr As DataRow In dt.Rows
                    sb.AppendLine("Doc Ref. " & dr("doc_ref") & " Date :" & dr("doc_date"))
                Next
            End If
            Return "This ref used in listed document before " + vbNewLine + sb.ToString

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub txt_Reference_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' A percentage, so 15 means 15%. It is set when the form loads.
    ''' </summary>
    Public Property VAT_Perc As Decimal
    Private Sub cmb_vat_mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_vat_mode.SelectedIndexChanged
        UpdateNetPrice()
    End Sub
    ''' <summary>
    ''' Mode 0 applies no VAT, mode 1 treats the amount as VAT-inclusive, and mode 2 adds VAT on
    ''' top. With no mode selected (-1), no case runs and the fields keep their values.
    ''' </summary>
    Public Sub UpdateNetPrice()
        ' Writing txt_amt here can re-enter this method through txt_amt_TextChanged when the text
        ' changes.
        txt_amt.Text = mycon.IsNull(txt_amt.Text, 0)
        Select Case cmb_vat_mode.SelectedIndex
            Case 0
                lbl_vat_rate.Text = "0" + " % VAT"
                txt_vat_amt.Text = 0
                txt_net_price.Text = Code.Currency(txt_amt.Text, False)
            Case 1
                lbl_vat_rate.Text = VAT_Perc & " % VAT"
                If IsNumeric(txt_amt.Text) Then
                    If CDec(txt_amt.Text) > 0 Then
                        ' Extracts VAT from an inclusive amount. At 15%, 115 - 115 / 1.15 = 15.
                        txt_vat_amt.Text = Code.Currency(CDec(txt_amt.Text) - ((CDec(txt_amt.Text) / (1 + (VAT_Perc / 100)))), False)

                    Else
                        txt_vat_amt.Text = 0
                    End If
                Else
                    txt_vat_amt.Text = 0
                End If
                txt_net_price.Text = Code.Currency(If(IsNumeric(txt_amt.Text), CDec(txt_amt.Text), 0D), False)
            Case 2
                lbl_vat_rate.Text = VAT_Perc & " % VAT"
                If IsNumeric(txt_amt.Text) Then
                    If CDec(txt_amt.Text) > 0 Then
                        ' At 15%, an amount of 100 gives VAT 15, and the net line below becomes
                        ' 115.
                        txt_vat_amt.Text = Code.Currency((CDec(txt_amt.Text) * (VAT_Perc / 100)), False)
                    Else
                        txt_vat_amt.Text = 0
                    End If
                Else
                    txt_vat_amt.Text = 0
                End If
                txt_net_price.Text = Code.Currency(If(IsNumeric(txt_amt.Text), CDbl(txt_amt.Text), 0.0) + CDec(txt_vat_amt.Text), False)
        End Select
    End Sub

    ''' <summary>
    ''' Every edit to the amount recomputes VAT and net.
    ''' </summary>
    Private Sub txt_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_amt.TextChanged
        UpdateNetPrice()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True
        frm.BringToFront()
        If frm.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, "")

        End If
    End Sub
End Class
