' Records cash, bank or cheque payments of expenses. Each one is posted as a balanced
' general-ledger transaction and also as a row in acc_expenses_trans, and a stored document can be
' reloaded, printed or soft-deleted. On load the lookup combos are filled from the database; the
' selected tax profile then sets VAT_Perc and the VAT mode, which CalculateVatBreakdown uses to
' split the typed amount into expense, VAT and total. The _updatingVat flag blocks the change
' handlers while fields are filled from code. Saving runs Check_Values first, then writes the
' ledger entries and the expense row on one connection inside one SqlTransaction.
Imports System.Data.SqlClient
Imports LanriDex.Accounts

Public Class frm_expense_transactions
    ''' <summary>
    ''' Decimal places for every money value. RoundAmount, FormatAmount and the default scale of
    ''' AddDecimalParameter all use it, so amounts shown, posted and stored agree to three places.
    ''' </summary>
    Private Const AmountScale As Integer = 3
    ''' <summary>
    ''' Holds the expense master table loaded by Load_Expesnes. It stays on the form so the find
    ''' dialog can copy it and add its own row without changing the combo's data.
    ''' </summary>
    Private ReadOnly dst_exp As New DataSet
    ''' <summary>
    ''' Re-entrancy guard. While True, UpdateNetPrice and the tax profile handler return at once, so
    ''' code that writes txt_amt, the VAT boxes or the tax combo does not set off a recalculation
    ''' halfway through.
    ''' </summary>
    Private _updatingVat As Boolean
    ''' <summary>
    ''' Backing field for Connect; it is disposed when replaced and when the form closes.
    ''' </summary>
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Fills the payment combo with cash accounts and bank accounts from one two-statement batch.
    ''' Cash rows always carry acc_class 'Cash', and bank rows default to 'Cheques' when unset. That
    ''' column later decides whether the cheque panel shows and whether cheque fields are required.
    ''' </summary>
    Sub Load_payments()
        Try
            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As New SqlCommand("select cash_ref as code, cash_name as name, acc_ref, N'Cash' as acc_class from acc_cash_master;" &
                                           "select bank_ref as code, bank_name as name, acc_ref, isnull(acc_class,'Cheques') as acc_class from acc_bank_master;",
                                           cn)
                Using sqlda As New SqlDataAdapter(sqlcmd)
                    Dim dst As New DataSet
                    sqlda.Fill(dst, "payment")

                    ' The adapter returns one table per statement, so the bank table is merged
                    ' into the cash table to give a single list. MissingSchemaAction.Add keeps any
                    ' column only the second query has.
                    If dst.Tables.Count > 1 Then
                        dst.Tables(0).Merge(dst.Tables(1), True, MissingSchemaAction.Add)
                    End If
                    Me.cmb_payment.DataSource = dst.Tables(0)
                    Me.cmb_payment.DisplayMember = "name"
                    ' The combo's value is the ledger account reference, which Save_Expense posts
                    ' against; the row's own code column is read separately as the source
                    ' reference.
                    Me.cmb_payment.ValueMember = "acc_ref"

                    ' Selects the first account when any exist, otherwise leaves nothing selected
                    ' so Check_Values refuses the save.
                    Me.cmb_payment.SelectedIndex = If(dst.Tables(0).Rows.Count > 0, 0, -1)

                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the currency combo to every row of curr_master. Selecting a row fires
    ''' cmb_currency_SelectedValueChanged, which copies that row's rate into txt_rate.
    ''' </summary>
    Sub load_currency()
        Try
            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As New SqlCommand("select * from curr_master;", cn)

                Using sqlda As New SqlDataAdapter(sqlcmd)
                    Dim dst As New DataSet
                    sqlda.Fill(dst, "curr_master")

                    cmb_currency.DataSource = dst.Tables(0)
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"

                    If dst.Tables(0).Rows.Count > 0 Then
                        cmb_currency.SelectedIndex = 0
                    End If

                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the tax profile list from sys_tax_header plus a made-up 'No Tax' row with id 0 and
    ''' zero percent. The sort_order column puts that row first, so index 0 is always No Tax and the
    ''' named profiles follow alphabetically. After binding, a default profile is picked and its
    ''' percentage is copied into VAT_Perc.
    ''' </summary>
    Sub LoadTaxProfiles()
        Try
            Dim taxProfiles As New DataTable()
            ' NULLs are replaced by zero or empty text inside the SQL. A blank name falls back
            ' from en_name to ar_name to 'Tax Profile' plus the id. taxValues and vatCategory are
            ' cut to 255 and 50 characters, the same sizes InsertExpenseTransaction later uses for
            ' those parameters.
            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As New SqlCommand("SELECT id, profile_name, taxPercentage, vatIncludePrice, " &
                                           "taxValues, vatCategory " &
                                           "FROM (" &
                                           "    SELECT 0 AS id, CAST('No Tax' AS NVARCHAR(200)) AS profile_name, " &
                                           "           CONVERT(DECIMAL(18,3), 0) AS taxPercentage, " &
                                           "           CONVERT(INT, 0) AS vatIncludePrice, " &
                                           "           CAST('' AS VARCHAR(255)) AS taxValues, CAST('' AS VARCHAR(50)) AS vatCategory, 0 AS sort_order " &
                                           "    UNION ALL " &
                                           "    SELECT id, " &
                                           "           CAST(ISNULL(NULLIF(en_name, ''), ISNULL(NULLIF(ar_name, ''), 'Tax Profile ' + CONVERT(VARCHAR(20), id))) AS NVARCHAR(200)) AS profile_name, " &
                                           "           CONVERT(DECIMAL(18,3), ISNULL(taxPercentage, 0)) AS taxPercentage, " &
                                           "           CONVERT(INT, ISNULL(vatIncludePrice, 0)) AS vatIncludePrice, " &
                                           "           LEFT(ISNULL(taxValues, ''), 255) AS taxValues, " &
                                           "           LEFT(ISNULL(vatCategory, ''), 50) AS vatCategory, 1 AS sort_order " &
                                           "    FROM sys_tax_header" &
                                           ") AS tax_profiles ORDER BY sort_order, profile_name;", cn)
                Using sqlda As New SqlDataAdapter(sqlcmd)
                    sqlda.Fill(taxProfiles)
                End Using
            End Using

            cmb_tax_profile.DataSource = taxProfiles
            cmb_tax_profile.DisplayMember = "profile_name"
            cmb_tax_profile.ValueMember = "id"
            ' Order matters here: the default must be selected before ApplySelectedTaxProfileRate
            ' reads the selected row. Otherwise VAT_Perc would come from whichever row the binding
            ' happened to select.
            SelectDefaultTaxProfile()
            ApplySelectedTaxProfileRate()
        Catch ex As Exception
            ' VAT_Perc is then read from the Purchase_VAT system parameter. With no data source,
            ' CurrentTaxProfileSnapshot returns id 0, so CurrentVatMode yields 0 and no VAT is
            ' calculated.
            cmb_tax_profile.DataSource = Nothing
            VAT_Perc = CDec(mycon.IsNull(get_system_parameter_value("Purchase_VAT"), 0))
            MsgBox("LoadTaxProfiles: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the expense accounts into dst_exp and binds the expense combo to them, with the
    ''' ledger account reference as the value.
    ''' </summary>
    Sub Load_Expesnes()
        Try
            ' Clearing first stops repeated calls from adding duplicate rows to the existing
            ' table.
            dst_exp.Tables.Clear()

            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As New SqlCommand("select expense_ref, acc_ref, expense_name from acc_expenses_master;", cn)
                Using sqlda As New SqlDataAdapter(sqlcmd)
                    sqlda.Fill(dst_exp, "acc_expenses_master")
                End Using
            End Using

            cmb_expesnes_list.DataSource = dst_exp.Tables("acc_expenses_master")
            cmb_expesnes_list.DisplayMember = "expense_name"
            cmb_expesnes_list.ValueMember = "acc_ref"

            cmb_expesnes_list.SelectedIndex = If(dst_exp.Tables("acc_expenses_master").Rows.Count > 0, 0, -1)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the form for a new document. The field writes run under _updatingVat so text change
    ''' events do not recalculate against a half-reset state. Once the flag drops, the rate, the net
    ''' price and the cheque panel are worked out again, in that order, from the default tax profile
    ''' and a zero amount.
    ''' </summary>
    Sub clear()
        _updatingVat = True
        Try
            EnsureReferenceModeItems()
            btn_save.Enabled = True
            txt_amt.Text = FormatAmount(0D)
            txt_vat_amt.Text = FormatAmount(0D)
            txt_net_price.Text = FormatAmount(0D)
            txt_cheques_ref.Text = String.Empty
            txt_description.Text = String.Empty
            txt_doc_ref.Text = String.Empty
            dt_cheque_date.Value = Now
            txt_Reference.Text = String.Empty
            pic_other_ref.Visible = False
            If cmb_ref_option.Items.Count > 0 Then
                cmb_ref_option.SelectedIndex = 0
            End If
            ' Puts the tax combo back on the default profile, chosen the same way as at load.
            SelectDefaultTaxProfile()
        Finally
            _updatingVat = False
        End Try
        ApplySelectedTaxProfileRate()
        UpdateNetPrice()
        SetChequePanelVisible()
        ' Called with an empty reference, Load_Document returns at once, so nothing is reloaded
        ' here.
        Load_Document(String.Empty)
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        clear()
    End Sub
    ''' <summary>
    ''' Checks the form before saving, in this order: reference mode, expense, payment, branch,
    ''' currency, rate, amounts, VAT consistency and cheque details. Each failure shows a message,
    ''' focuses the control at fault and returns False. The only prompt that can stop the save
    ''' without an input fault is the cheque-dated-today confirmation. Any exception is shown and
    ''' also counts as failure.
    ''' </summary>
    Function Check_Values() As Boolean
        Try

            If cmb_ref_option.SelectedIndex < 0 Then
                MsgBox("please,select reference mode!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_ref_option.Focus()
                Return False
            End If

            ' Index 1 is 'Required reference' as added by EnsureReferenceModeItems; only then must
            ' txt_Reference hold text.
            If cmb_ref_option.SelectedIndex = 1 AndAlso String.IsNullOrWhiteSpace(txt_Reference.Text) Then
                MsgBox("please,enter Referaence!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_Reference.Focus()
                Return False
            End If

            If SelectedDataRowView(cmb_expesnes_list) Is Nothing Then
                MsgBox("please,select expense account!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_expesnes_list.Focus()
                Return False
            End If

            If SelectedDataRowView(cmb_payment) Is Nothing Then
                MsgBox("please,select payment account!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_payment.Focus()
                Return False
            End If

            ' A DataRowView as SelectedValue means the combo has no usable value for its
            ' ValueMember, so it is treated the same as no branch selected.
            If cmb_branch.SelectedValue Is Nothing OrElse
               cmb_branch.SelectedValue Is DBNull.Value OrElse
               TypeOf cmb_branch.SelectedValue Is DataRowView Then
                MsgBox("please,select branch!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_branch.Focus()
                Return False
            End If

            If SelectedDataRowView(cmb_currency) Is Nothing Then
                MsgBox("please,select currency!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_currency.Focus()
                Return False
            End If

            Dim currRate As Decimal
            ' The parsed rate is only checked here; InsertExpenseTransaction parses txt_rate again
            ' on its own.
            If Not ValidatePositiveDecimal(txt_rate, "currency rate", currRate) Then
                Return False
            End If

            ' VAT_Perc and the displayed totals are refreshed from the selected profile first, so
            ' the breakdown checked below is the same one Save_Expense will post.
            ApplySelectedTaxProfileRate()
            UpdateNetPrice()

            Dim amounts = CurrentVatBreakdown()
            Dim taxProfile = CurrentTaxProfileSnapshot()
            Dim vatMode = CurrentVatMode()
            ' CurrentVatBreakdown does not clamp negatives, so a negative typed amount gives a
            ' total of zero or less and is stopped here.
            If amounts.TotalAmount <= 0D Then
                MsgBox("please,enter amount numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            ElseIf amounts.VatAmount < 0D OrElse amounts.VatAmount > amounts.TotalAmount Then
                MsgBox("VAT amount is invalid for the selected tax profile.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_tax_profile.Focus()
                Return False
            ElseIf vatMode <> 0 AndAlso taxProfile.TaxHeaderId <= 0 Then
                MsgBox("Please select a VAT tax profile, or select No Tax.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_tax_profile.Focus()
                Return False
            ElseIf vatMode <> 0 AndAlso taxProfile.TaxPercentage > 0D AndAlso amounts.VatAmount <= 0D Then
                MsgBox("VAT amount is invalid for the selected VAT profile.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_tax_profile.Focus()
                Return False
            End If

            ' Cheque payments need a cheque reference. A cheque dated today needs an explicit
            ' confirmation, and any answer other than Yes stops the save.
            If String.Equals(SelectedRowString(cmb_payment, "acc_class"), "Cheques", StringComparison.OrdinalIgnoreCase) Then
                If String.IsNullOrWhiteSpace(txt_cheques_ref.Text) Then
                    MsgBox("please,enter Cheques ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_cheques_ref.Focus()
                    Return False
                ElseIf dt_cheque_date.Value.Date = Now.Date Then
                    If MsgBox("Are you sure want to pay expenses by cheques date today?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                        Return False
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Counts rows in acc_expenses_trans with the given doc_ref, using the caller's command. Inside
    ''' Save_Expense it therefore runs in the open transaction and sees rows that transaction has
    ''' already written. A null reference is searched as an empty string.
    ''' </summary>
    Function Doc_ref_Used(cmd As SqlCommand, vl As String) As Boolean
        cmd.Parameters.Clear()
        cmd.CommandText = "SELECT count(doc_ref) as counter FROM acc_expenses_trans where doc_ref=@doc_ref;"
        cmd.CommandType = CommandType.Text
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = If(vl, String.Empty)
        Dim result As Object = cmd.ExecuteScalar()
        Return result IsNot Nothing AndAlso result IsNot DBNull.Value AndAlso Convert.ToInt32(result) > 0
    End Function
    ''' <summary>
    ''' Lazily created connection. The getter replaces the field when it is missing, closed or
    ''' broken, disposing the old object first. The setter disposes the previous connection only
    ''' when a different one is assigned, so assigning the same instance keeps it open.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If cn_ Is Nothing OrElse cn_.State = ConnectionState.Closed OrElse cn_.State = ConnectionState.Broken Then
                If cn_ IsNot Nothing Then cn_.Dispose()
                cn_ = GetConnection(TranSourceType.Safe_Management_System)
            End If
            Return cn_
        End Get
        Set(value As SqlConnection)
            If cn_ IsNot Nothing AndAlso Not ReferenceEquals(cn_, value) Then cn_.Dispose()
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Saves the current form as a new expense document. After Check_Values passes, everything runs
    ''' on one connection and one transaction. A document reference is generated if blank, the VAT
    ''' breakdown is worked out again and the payment balance is checked. A balanced set of ledger
    ''' entries is then posted through Transactions.Update_Tran and the acc_expenses_trans row is
    ''' inserted. Commit happens only after both writes succeed; an exception rolls back and is
    ''' reported, leaving the form editable.
    ''' </summary>
    Sub Save_Expense()
        Try
            If Not Check_Values() Then Return

            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System)
                ' Returns quietly when the connection is not open; nothing has been written yet.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return
                Using tr As SqlTransaction = cn.BeginTransaction("Create_Expenses")
                    Using cmd As SqlCommand = cn.CreateCommand()
                        cmd.Connection = cn
                        cmd.Transaction = tr
                        cmd.CommandType = CommandType.Text
                        ' A timeout of zero means no command timeout, so long posting batches are
                        ' not cut off.
                        cmd.CommandTimeout = 0

                        Try
                            Dim docRef As String = txt_doc_ref.Text.Trim()
                            If docRef = String.Empty Then
                                ' Keeps generating until Doc_ref_Used finds no existing row. A
                                ' reference the user typed is used as typed and is not checked
                                ' here.
                                Do
                                    docRef = Auto_Generate(cmd, "EXPT")
                                Loop While Doc_ref_Used(cmd, docRef)
                            End If

                            ' Worked out again inside the transaction from the same controls
                            ' Check_Values read, so the posted figures match the checked ones.
                            Dim amounts = CurrentVatBreakdown()
                            Dim taxProfile = CurrentTaxProfileSnapshot()
                            Dim totalAmount = amounts.TotalAmount
                            Dim vatAmount = amounts.VatAmount
                            Dim expenseAmount = amounts.ExpenseAmount
                            If totalAmount <= 0D Then
                                Throw New ApplicationException("Expense total amount must be greater than zero.")
                            End If

                            Dim paymentAccRef As String = Convert.ToString(cmb_payment.SelectedValue)
                            ' The balance is read through the transaction's command, so it is read
                            ' on the same connection and inside the open transaction.
                            Dim accountBalance As Decimal = mdl_account.Get_Account_Balance(paymentAccRef, cmd)

                            ' An overdraft is allowed but must be confirmed. For example, a total
                            ' of 115.000 against a balance of 100.000 asks the user, and No rolls
                            ' back and exits before anything is written.
                            If totalAmount > accountBalance Then
                                If MsgBox("Total balance for : " & cmb_payment.Text & " Is [ " & accountBalance.ToString("0.000") & " ] ,are you sure want to continue ", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                                    tr.Rollback()
                                    Return
                                End If
                            End If

                            Dim paymentRow As DataRowView = SelectedDataRowView(cmb_payment)
                            Dim expenseRow As DataRowView = SelectedDataRowView(cmb_expesnes_list)
                            If paymentRow Is Nothing Then
                                Throw New ApplicationException("Payment account is not selected.")
                            End If
                            If expenseRow Is Nothing Then
                                Throw New ApplicationException("Expense account is not selected.")
                            End If

                            ' The payment row's code becomes source_ref and expense_ref becomes
                            ' expense_code, while the combos' values carry the ledger account
                            ' references used for posting.
                            Dim sourceRef As String = RowString(paymentRow, "code")
                            Dim expenseCode As String = RowString(expenseRow, "expense_ref")
                            Dim expenseName As String = RowString(expenseRow, "expense_name")
                            Dim expenseAccRef As String = Convert.ToString(cmb_expesnes_list.SelectedValue)

                            Dim dbl As New DoubleEntery
                            dbl.tran_ref = 0
                            dbl.tran_date = dt_doc_date.Value
                            dbl.Description = If(String.IsNullOrWhiteSpace(txt_description.Text), "Expense", txt_description.Text.Trim())
                            dbl.from_doc_ref = docRef
                            dbl.from_doc_type = "EXPT"
                            dbl.sub_code = expenseCode
                            dbl.sub_name = expenseName
                            dbl.Enteries = New List(Of AccountEntery)

                            ' Entries are signed so they net to zero: expense and VAT are
                            ' positive, the payment is negative. In mode 2 at 15%: 100.000 +
                            ' 15.000 - 115.000 = 0.
                            AddAccountingEntry(dbl.Enteries, expenseAccRef, expenseAmount, "Expense : " & docRef)

                            ' The VAT line is added only when VAT was calculated. Its account must
                            ' resolve, or the save stops before anything is posted.
                            If vatAmount > 0D Then
                                Dim purhceVatAmount As String = ResolvePurchaseVatAccount(cmd)
                                If String.IsNullOrWhiteSpace(purhceVatAmount) Then
                                    Throw New ApplicationException("Purchase VAT account is not configured.")
                                End If
                                AddAccountingEntry(dbl.Enteries, purhceVatAmount, vatAmount, "Purchase VAT : " & docRef)
                            End If

                            AddAccountingEntry(dbl.Enteries, paymentAccRef, -totalAmount, "Expense Payment : " & docRef)

                            ' CalculateVatBreakdown derives one figure from the other two, so
                            ' these lines net to zero. This check stops the posting if a set of
                            ' entries ever did not.
                            If Not HasBalancedEntries(dbl) Then
                                Throw New ApplicationException("Expense accounting transaction is not balanced.")
                            End If

                            ' Passes the entries with mode 0. A False return becomes an exception
                            ' carrying the last failure text from Transactions, so the catch below
                            ' rolls back.
                            If Not Transactions.Update_Tran(dbl, cn, tr, usr_id, Default_Currency_Code, CType(0, Transactions.EnteryMode)) Then
                                Throw New ApplicationException(Transactions.GetLastFailureMessage("Failed to save expense GL transaction."))
                            End If

                            ' Writes the expense row using dbl.tran_ref as it stands after
                            ' Update_Tran returns, which ties the document to its ledger
                            ' transaction.
                            InsertExpenseTransaction(cmd, amounts, docRef, dbl.tran_ref, sourceRef, expenseCode, expenseAccRef, paymentAccRef, taxProfile)

                            tr.Commit()

                            ' Shows the reference used, which may have been generated, and
                            ' disables Save so the same form is not posted twice.
                            txt_doc_ref.Text = docRef
                            btn_save.Enabled = False
                            MsgBox("One record updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                            ' The print prompt runs after commit. btn_print_Click catches its own
                            ' errors, so printing does not affect the saved data.
                            Using pp As New Print_Msg()
                                If pp.ShowDialog() = DialogResult.Yes Then
                                    btn_print_Click(Me, New EventArgs())
                                End If
                            End Using
                        Catch ex As Exception
                            ' Rollback can itself throw, for instance when the transaction has
                            ' already completed; that error is swallowed so the original message
                            ' is the one shown.
                            Try
                                tr.Rollback()
                            Catch
                            End Try
                            MsgBox("Save_Expense failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Unhandled error in Save_Expense: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts the document row on the caller's command and transaction, clearing any parameters
    ''' left by earlier statements. VAT mode and the split amounts come from the breakdown, the tax
    ''' columns from the profile snapshot, and the remaining fields from the form controls. Status
    ''' is written as 'P'; btn_delete_Click later changes it to 'D'.
    ''' </summary>
    Private Sub InsertExpenseTransaction(cmd As SqlCommand, ByVal amounts As ExpenseVatBreakdown, docRef As String, tranRef As Integer,
                                         sourceRef As String, expenseCode As String, expenseAccRef As String, paymentAccRef As String,
                                         taxProfile As ExpenseTaxProfileSnapshot)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "INSERT INTO acc_expenses_trans (" &
            "vat_mode, vat_amt, amt_without_vat, taxHeaderID, taxPercentage, taxValues, vatCategory, " &
            " branch_code, tran_ref, source_type, reference, source_ref, " &
            " expense_code, expense_acc_ref, doc_ref, doc_date, descr, amt, acc_ref, cheque_ref, cheque_date, " &
            " curr_code, rate, user_id, status) VALUES (" &
            "@vat_mode, @vat_amt, @amt_without_vat, @taxHeaderID, @taxPercentage, @taxValues, @vatCategory, " &
            " @branch_code, @tran_ref, @source_type, @reference, @source_ref, " &
            " @expense_code, @expense_acc_ref, @doc_ref, @doc_date, @descr, @amt, @acc_ref, @cheque_ref, @cheque_date, " &
            " @curr_code, @rate, @user_id, @status);"

        cmd.Parameters.Add("@vat_mode", SqlDbType.Int).Value = amounts.VatMode
        AddDecimalParameter(cmd, "@vat_amt", amounts.VatAmount)
        AddDecimalParameter(cmd, "@amt_without_vat", amounts.ExpenseAmount)
        cmd.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value = taxProfile.TaxHeaderId
        ' The percentage is stored at two decimals. AddDecimalParameter rounds only at
        ' AmountScale, so this value is passed unrounded.
        AddDecimalParameter(cmd, "@taxPercentage", taxProfile.TaxPercentage, 2)
        cmd.Parameters.Add("@taxValues", SqlDbType.VarChar, 255).Value = TextOrEmpty(taxProfile.TaxValues)
        cmd.Parameters.Add("@vatCategory", SqlDbType.VarChar, 50).Value = TextOrEmpty(taxProfile.VatCategory)
        ' DbValue turns a missing selection into NULL instead of an empty string.
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = DbValue(cmb_branch.SelectedValue)
        cmd.Parameters.Add("@tran_ref", SqlDbType.Int).Value = tranRef
        ' source_type is the payment combo's row position, not a column of the payment row. It
        ' therefore depends on the order Load_payments produced: cash rows first, then bank rows.
        cmd.Parameters.Add("@source_type", SqlDbType.Int).Value = cmb_payment.SelectedIndex
        cmd.Parameters.Add("@reference", SqlDbType.NVarChar, 100).Value = TextOrEmpty(txt_Reference.Text)
        cmd.Parameters.Add("@source_ref", SqlDbType.VarChar, 50).Value = TextOrEmpty(sourceRef)
        cmd.Parameters.Add("@expense_code", SqlDbType.VarChar, 50).Value = TextOrEmpty(expenseCode)
        cmd.Parameters.Add("@expense_acc_ref", SqlDbType.VarChar, 50).Value = TextOrEmpty(expenseAccRef)
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = TextOrEmpty(docRef)
        cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = dt_doc_date.Value.Date
        cmd.Parameters.Add("@descr", SqlDbType.NVarChar, -1).Value = TextOrEmpty(txt_description.Text)
        AddDecimalParameter(cmd, "@amt", amounts.TotalAmount)
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = TextOrEmpty(paymentAccRef)
        cmd.Parameters.Add("@cheque_ref", SqlDbType.NVarChar, 100).Value = TextOrEmpty(txt_cheques_ref.Text)
        cmd.Parameters.Add("@cheque_date", SqlDbType.DateTime).Value = dt_cheque_date.Value.Date
        cmd.Parameters.Add("@curr_code", SqlDbType.VarChar, 50).Value = DbValue(cmb_currency.SelectedValue)
        Dim currencyRate As Decimal
        ' Falls back to a rate of 1 when txt_rate does not parse; the rate is stored with six
        ' decimals.
        If Not TryParseDecimalText(txt_rate.Text, currencyRate) Then currencyRate = 1D
        AddDecimalParameter(cmd, "@rate", currencyRate, 6)
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = TextOrEmpty(usr_id)
        cmd.Parameters.Add("@status", SqlDbType.VarChar, 10).Value = "P"

        cmd.ExecuteNonQuery()
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Save_Expense()
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Public Property Loaded As Boolean = False

    ''' <summary>
    ''' Builds the form in dependency order: lookup combos, then the Purchase_VAT default and the
    ''' tax profiles, which overwrite VAT_Perc from the chosen profile, then branches and the
    ''' default currency. Loaded is set only after that, so payment combo events fired during
    ''' binding leave the cheque panel alone. At the end the panel and the net price are refreshed
    ''' once.
    ''' </summary>
    Private Sub frm_expense_transactions_Load(sender As Object, e As EventArgs) Handles Me.Load
        Loaded = False
        EnsureActionButtonsVisible()
        EnsureReferenceModeItems()
        If cmb_ref_option.Items.Count > 0 AndAlso cmb_ref_option.SelectedIndex < 0 Then
            cmb_ref_option.SelectedIndex = 0
        End If
        load_currency()
        Load_Expesnes()
        Load_payments()
        VAT_Perc = CDec(mycon.IsNull(get_system_parameter_value("Purchase_VAT"), 0))
        LoadTaxProfiles()

        load_branches(cmb_branch.ComboBoxControl, False)
        ' Replaces load_currency's first-row choice with the default currency code; the change
        ' event then fills txt_rate from that row.
        cmb_currency.SelectedValue = Default_Currency_Code
        Loaded = True
        UpdateNetPrice()
        SetChequePanelVisible()
    End Sub
    Private Sub frm_expense_transactions_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs the toolbar placement again once the form is displayed. ToolStrip1 is moved only
        ' when it is not already in the left panel, so repeating the call does not move it twice.
        EnsureActionButtonsVisible()
    End Sub
    ''' <summary>
    ''' Copies the selected currency's rate into txt_rate. RowString gives an empty string if
    ''' curr_master has no rate column or the value is NULL, and Check_Values then refuses it.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged
        Dim drv = SelectedDataRowView(cmb_currency)
        If drv IsNot Nothing Then txt_rate.Text = RowString(drv, "rate")
    End Sub

    ''' <summary>
    ''' Opens the expense report popup filtered to this document's reference, date and expense
    ''' account. The report is loaded only when a reference is present, so an unsaved form just
    ''' opens the popup with its filters set.
    ''' </summary>
    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Try
            Dim frm = New pop_acc_expenses_report()
            frm.txt_doc_id.Text = txt_doc_ref.Text.Trim()
            frm.dt_from.Value = dt_doc_date.Value.Date
            frm.dt_to.Value = dt_doc_date.Value.Date
            frm.Show()
            frm.cmb_expesnes_list.SelectedValue = cmb_expesnes_list.SelectedValue
            If frm.txt_doc_id.Text <> String.Empty Then
                frm.LoadReport()
            End If
        Catch ex As Exception
            MsgBox("btn_print_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the form from the stored acc_expenses_trans row with this doc_ref, and does nothing
    ''' for a blank reference or no match. All field writes happen under _updatingVat, so the stored
    ''' VAT and total are shown as saved instead of being recalculated from the profile's current
    ''' rate.
    ''' </summary>
    Sub Load_Document(doc_ref As String)
        Try

            If String.IsNullOrWhiteSpace(doc_ref) Then
                Exit Sub
            End If

            EnsureReferenceModeItems()

            Dim ds As New DataTable()

            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As New SqlCommand("SELECT * FROM acc_expenses_trans WHERE doc_ref=@doc_ref", cn)

                sqlcmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref

                Using da As New SqlDataAdapter(sqlcmd)
                    da.Fill(ds)
                End Using

            End Using

            If ds.Rows.Count = 0 Then Exit Sub

            Dim row As DataRow = ds.Rows(0)
            Dim vatMode = CInt(mycon.IsNull(row("vat_mode"), 0))
            Dim expenseAmount = CDec(mycon.IsNull(row("amt_without_vat"), 0D))
            Dim vatAmount = CDec(mycon.IsNull(row("vat_amt"), 0D))
            ' A NULL total falls back to expense plus VAT, for example 100.000 + 15.000 = 115.000.
            Dim documentTotal = CDec(mycon.IsNull(row("amt"), expenseAmount + vatAmount))
            ' txt_amt must hold what CalculateVatBreakdown treats as input: the VAT-inclusive
            ' total in mode 1, the net expense otherwise. A mode 1 row of 115.000 with 15.000 VAT
            ' shows 115.000; a mode 2 row with 100.000 net shows 100.000.
            Dim inputAmount = If(vatMode = 1, documentTotal, expenseAmount)

            _updatingVat = True
            Try
                txt_doc_ref.Text = row("doc_ref").ToString()
                txt_amt.Text = FormatAmount(inputAmount)
                txt_vat_amt.Text = FormatAmount(vatAmount)
                txt_net_price.Text = FormatAmount(documentTotal)
                txt_description.Text = mycon.IsNull(row("descr"), "").ToString()
                txt_Reference.Text = mycon.IsNull(row("reference"), "").ToString()
                ' The reference mode is inferred: any stored reference selects 'Required
                ' reference'.
                cmb_ref_option.SelectedIndex = If(String.IsNullOrWhiteSpace(txt_Reference.Text), 0, 1)
                dt_doc_date.Value = CDate(row("doc_date"))
                dt_cheque_date.Value = CDate(mycon.IsNull(row("cheque_date"), Now))

                cmb_expesnes_list.SelectedValue = row("expense_acc_ref").ToString()
                cmb_payment.SelectedValue = row("acc_ref").ToString()
                cmb_currency.SelectedValue = row("curr_code").ToString()
                txt_rate.Text = row("rate").ToString()
                txt_cheques_ref.Text = mycon.IsNull(row("cheque_ref"), "").ToString()
                ' Selects the stored tax profile; if that id cannot be selected,
                ' SetTaxProfileSelection falls back to the No Tax row.
                SetTaxProfileSelection(ToInteger(RowValue(row, "taxHeaderID"), 0))
            Finally
                _updatingVat = False
            End Try

            ' After the guard drops, VAT_Perc and the label follow the reselected profile.
            ' UpdateNetPrice is not called, so the amount boxes keep the stored figures.
            ApplySelectedTaxProfileRate()
            ApplyVatRateLabel()

            SetChequePanelVisible()

        Catch ex As Exception
            MsgBox("Load_Document Error: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the search dialog with a copy of the expense list plus an 'Any' row, whose values "0",
    ''' "0", "Any" fill expense_ref, acc_ref and expense_name in that order. Using a copy leaves the
    ''' main combo's table unchanged. On OK the chosen grid row's document is loaded and Save is
    ''' disabled, so a loaded document is viewed rather than posted again.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        If dst_exp.Tables("acc_expenses_master") Is Nothing Then Exit Sub
        Using fr As New frm_find_expenses
            Dim dds As DataSet = dst_exp.Copy()
            dds.Tables("acc_expenses_master").Rows.Add("0", "0", "Any")
            fr.cmb_expenses.DataSource = dds.Tables("acc_expenses_master")
            fr.cmb_expenses.DisplayMember = "expense_name"
            fr.cmb_expenses.ValueMember = "acc_ref"

            If fr.ShowDialog() = DialogResult.OK Then
                Load_Document(fr.DataGridView1.SelectedRows(0).Cells("doc_ref").Value.ToString())
                btn_save.Enabled = False
            End If
        End Using
    End Sub
    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Dim docRef As String
        Dim deleteResult As Integer
        Try
            docRef = txt_doc_ref.Text.Trim()
            If String.IsNullOrWhiteSpace(docRef) Then
                MsgBox("Please select an expense document to delete.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If MsgBox("Are you sure you want to delete expense document " & docRef & "?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    MsgBox("Database connection is not available.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Using tr As SqlTransaction = cn.BeginTransaction("Delete_Expense")
                    Try
                        ' UPDLOCK with HOLDLOCK keeps the row locked until the transaction ends,
                        ' so two deletes of the same document run one after another and the second
                        ' sees 'D'. When no row matches, the SELECT assigns nothing,
                        ' @current_status stays NULL and the result is 0. @@ROWCOUNT is read
                        ' straight after the status UPDATE, so it counts only expense rows.
                        Using cmd As New SqlCommand("DECLARE @tran_ref INT;" &
                                                    "DECLARE @current_status VARCHAR(2);" &
                                                    "SET @delete_result = 0;" &
                                                    "SELECT TOP 1 @tran_ref = tran_ref, @current_status = ISNULL(status, '') " &
                                                    "FROM acc_expenses_trans WITH (UPDLOCK, HOLDLOCK) WHERE doc_ref=@doc_ref;" &
                                                    "IF @current_status IS NULL BEGIN" &
                                                    "    SET @delete_result = 0;" &
                                                    "END ELSE IF @current_status = 'D' BEGIN" &
                                                    "    SET @delete_result = 2;" &
                                                    "END ELSE BEGIN" &
                                                    "    UPDATE acc_trans_master SET amt = 0, drAmt = 0, crAmt = 0 WHERE tran_ref = @tran_ref;" &
                                                    "   UPDATE acc_tran_header SET amt = 0 WHERE tran_ref = @tran_ref;" &
                                                    "   UPDATE acc_expenses_trans SET status = 'D' WHERE doc_ref=@doc_ref;" &
                                                    "   SET @delete_result = CASE WHEN @@ROWCOUNT > 0 THEN 1 ELSE 0 END;" &
                                                    "END;", cn, tr)
                            cmd.CommandType = CommandType.Text
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef

                            Dim resultParameter = cmd.Parameters.Add("@delete_result", SqlDbType.Int)
                            resultParameter.Direction = ParameterDirection.Output
                            cmd.ExecuteNonQuery()

                            ' deleteResult stays 0 if the output comes back NULL, which falls into
                            ' the not-found message.
                            If resultParameter.Value IsNot Nothing AndAlso resultParameter.Value IsNot DBNull.Value Then
                                deleteResult = CInt(resultParameter.Value)
                            End If
                        End Using

                        If deleteResult = 1 Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                        End If

                    Catch
                        ' Rolls back on any failure and rethrows to the outer handler, which
                        ' reports it.
                        tr.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Messages are shown after the connection is released; a successful delete resets the
            ' form through clear().
            If deleteResult = 1 Then
                MsgBox("Expense document deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                clear()
            ElseIf deleteResult = 2 Then
                MsgBox("This expense document is already deleted.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Else
                MsgBox("Expense document was not found or was not deleted.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox("Delete expense failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the reference text already appears on a different document, leaving out
    ''' the one in txt_doc_ref. Blank input and errors return False. On an unsaved form txt_doc_ref
    ''' is empty, so every stored document with that reference counts.
    ''' </summary>
    Function Valid_Other_Ref(other_ref As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(other_ref) Then Return False
            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As SqlCommand =
                      New SqlCommand("select count(reference) from acc_expenses_trans where reference=@reference and doc_ref <> @doc_ref", cn)
                sqlcmd.Parameters.Add("@reference", SqlDbType.NVarChar, 100).Value = other_ref.Trim()
                sqlcmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = txt_doc_ref.Text.Trim()
                Dim result As Object = sqlcmd.ExecuteScalar()
                Return result IsNot Nothing AndAlso result IsNot DBNull.Value AndAlso Convert.ToInt32(result) > 0
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Lists every document carrying the reference, one line each with doc_ref and date, under a
    ''' fixed heading. Unlike Valid_Other_Ref, it does not leave out the current document.
    ''' </summary>
    Function Get_Used_Other_Ref(other_ref As String) As String
        Try
            Dim txts As New System.Text.StringBuilder()

            If String.IsNullOrWhiteSpace(other_ref) Then Return String.Empty

            Using cn As SqlConnection = GetConnection(TranSourceType.Safe_Management_System),
                  sqlcmd As SqlCommand =
                      New SqlCommand("select doc_ref, doc_date, reference from acc_expenses_trans where reference=@reference", cn)
                sqlcmd.Parameters.Add("@reference", SqlDbType.NVarChar, 100).Value = other_ref.Trim()

                Using sdr As SqlDataReader = sqlcmd.ExecuteReader()
                    While sdr.Read()
                        txts.AppendLine("Doc Ref. " & sdr("doc_ref").ToString() & " Date :" & sdr("doc_date").ToString())
                    End While
                End Using
            End Using

            Return "This ref used in listed document before " & vbNewLine & txts.ToString()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' On leaving the reference box, the warning icon shows only while the reference is used on
    ''' another document; clicking it lists those documents.
    ''' </summary>
    Private Sub txt_Reference_Validated(sender As Object, e As EventArgs) Handles txt_Reference.Leave
        Me.pic_other_ref.Visible = False
        If Valid_Other_Ref(Me.txt_Reference.Text) Then
            Me.pic_other_ref.Visible = True
        End If
    End Sub

    Private Sub pic_other_ref_Click(sender As Object, e As EventArgs) Handles pic_other_ref.Click
        MsgBox(Get_Used_Other_Ref(Me.txt_Reference.Text), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub txt_Reference_TextChanged(sender As Object, e As EventArgs) Handles txt_Reference.TextChanged

    End Sub

    ''' <summary>
    ''' Percentage used by CalculateVatBreakdown, for example 15 for 15%.
    ''' ApplySelectedTaxProfileRate sets it from the selected tax profile and never makes it
    ''' negative.
    ''' </summary>
    Public Property VAT_Perc As Decimal
    ''' <summary>
    ''' Result of splitting one typed amount. VatMode 0 means no VAT, 1 means InputAmount already
    ''' includes VAT, and 2 means VAT is added on top. ExpenseAmount plus VatAmount equals
    ''' TotalAmount in every mode.
    ''' </summary>
    Private Structure ExpenseVatBreakdown
        Public VatMode As Integer
        Public InputAmount As Decimal
        Public ExpenseAmount As Decimal
        Public VatAmount As Decimal
        Public TotalAmount As Decimal
    End Structure
    ''' <summary>
    ''' Values of the selected tax profile row, read in one call so validation and saving work from
    ''' one set.
    ''' </summary>
    Private Structure ExpenseTaxProfileSnapshot
        Public TaxHeaderId As Integer
        Public TaxPercentage As Decimal
        Public VatIncludePrice As Integer
        Public TaxValues As String
        Public VatCategory As String
    End Structure
    ''' <summary>
    ''' Ignored while code is changing the selection; otherwise the new profile's rate is applied
    ''' and the totals are worked out again.
    ''' </summary>
    Private Sub cmb_tax_profile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_tax_profile.SelectedIndexChanged
        If _updatingVat Then Exit Sub

        ApplySelectedTaxProfileRate()
        UpdateNetPrice()
    End Sub
    ''' <summary>
    ''' Works out VAT and total from txt_amt under the current profile and writes them back. Input
    ''' that does not parse, or is negative, counts as zero, so the boxes show 0.000 rather than an
    ''' error. The writes run under _updatingVat, so any change events they raise do not loop back
    ''' here.
    ''' </summary>
    Public Sub UpdateNetPrice()
        If _updatingVat Then Exit Sub

        Dim inputAmount As Decimal
        If Not TryParseDecimalText(txt_amt.Text, inputAmount) OrElse inputAmount < 0D Then inputAmount = 0D
        Dim amounts = CalculateVatBreakdown(inputAmount, CurrentVatMode())

        _updatingVat = True
        Try
            ApplyVatRateLabel()
            txt_vat_amt.Text = FormatAmount(amounts.VatAmount)
            txt_net_price.Text = FormatAmount(amounts.TotalAmount)
        Finally
            _updatingVat = False
        End Try
    End Sub

    ''' <summary>
    ''' Each edit of the amount box works out VAT and total again, unless _updatingVat is set.
    ''' </summary>
    Private Sub txt_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_amt.TextChanged
        UpdateNetPrice()
    End Sub
    ''' <summary>
    ''' Before Loaded is set, binding events are ignored; Load refreshes the panel once at the end.
    ''' </summary>
    Private Sub cmb_payment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_payment.SelectedIndexChanged
        If Loaded Then SetChequePanelVisible()
    End Sub
    ''' <summary>
    ''' Releases the connection held by Connect, if one was created.
    ''' </summary>
    Private Sub frm_expense_transactions_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If cn_ IsNot Nothing Then
            cn_.Dispose()
            cn_ = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The bank and cheque panel shows only when the selected payment row's acc_class is 'Cheques',
    ''' compared ignoring case. The document fields grid is then laid out again after the visibility
    ''' change.
    ''' </summary>
    Private Sub SetChequePanelVisible()
        Dim isCheque As Boolean = String.Equals(SelectedRowString(cmb_payment, "acc_class"), "Cheques", StringComparison.OrdinalIgnoreCase)
        pnl_bank.Visible = isCheque
        If documentFieldsGrid IsNot Nothing Then
            documentFieldsGrid.GridPanel.PerformLayout()
        End If
    End Sub
    ''' <summary>
    ''' Moves ToolStrip1 into the action bar's left panel if it sits elsewhere. It then fixes the
    ''' sizes so the six action buttons sit in one row at 92 by 36 pixels each. It exits without
    ''' changes if the action bar, the toolstrip or the left panel is missing.
    ''' </summary>
    Private Sub EnsureActionButtonsVisible()
        If actionBar Is Nothing OrElse ToolStrip1 Is Nothing Then Exit Sub

        Dim leftPanel As FlowLayoutPanel = actionBar.LeftPanel
        If leftPanel Is Nothing Then Exit Sub

        If Not ReferenceEquals(ToolStrip1.Parent, leftPanel) Then
            If ToolStrip1.Parent IsNot Nothing Then ToolStrip1.Parent.Controls.Remove(ToolStrip1)
            leftPanel.Controls.Add(ToolStrip1)
        End If

        actionBar.MinimumSize = New Size(580, 56)
        leftPanel.WrapContents = False
        ToolStrip1.MinimumSize = New Size(580, 48)
        ToolStrip1.Dock = DockStyle.Fill
        ToolStrip1.Visible = True
        ToolStrip1.Enabled = True
        ToolStrip1.BringToFront()

        For Each item As ToolStripItem In New ToolStripItem() {btn_new, btn_save, btn_find, btn_print, btn_delete, closebutton}
            item.Visible = True
            item.AutoSize = False
            item.Size = New Size(92, 36)
        Next

        actionBar.PerformLayout()
        ToolStrip1.PerformLayout()
    End Sub
    ''' <summary>
    ''' Breakdown for the current txt_amt and profile. Unlike UpdateNetPrice it keeps negative
    ''' input, which Check_Values then refuses.
    ''' </summary>
    Private Function CurrentVatBreakdown() As ExpenseVatBreakdown
        Dim inputAmount As Decimal
        If Not TryParseDecimalText(txt_amt.Text, inputAmount) Then inputAmount = 0D
        Return CalculateVatBreakdown(inputAmount, CurrentVatMode())
    End Function
    ''' <summary>
    ''' Splits an amount by VAT mode at VAT_Perc, rounding each figure to three places. Mode 1
    ''' treats the input as the gross total: 115 at 15% gives VAT 115 - 115 / 1.15 = 15.000 and
    ''' expense 100.000. Mode 2 adds VAT to the net input: 100 at 15% gives VAT 15.000 and total
    ''' 115.000. Any other mode, including negatives clamped to 0, records no VAT.
    ''' </summary>
    Private Function CalculateVatBreakdown(inputAmount As Decimal, vatMode As Integer) As ExpenseVatBreakdown
        Dim breakdown = New ExpenseVatBreakdown() With {.VatMode = Math.Max(0, vatMode), .InputAmount = RoundAmount(inputAmount)}
        Dim vatRate As Decimal = If(VAT_Perc > 0D, VAT_Perc / 100D, 0D)

        Select Case breakdown.VatMode
            Case 1
                breakdown.TotalAmount = RoundAmount(breakdown.InputAmount)
                ' VAT is taken out only of a positive total at a positive rate; otherwise it keeps
                ' the structure's default of zero.
                If breakdown.TotalAmount > 0D AndAlso vatRate > 0D Then
                    breakdown.VatAmount = RoundAmount(breakdown.TotalAmount - (breakdown.TotalAmount / (1D + vatRate)))
                End If
                ' The expense is total minus the rounded VAT, not total divided by one plus the
                ' rate. Any rounding remainder therefore lands in the expense, and the split still
                ' adds up exactly.
                breakdown.ExpenseAmount = RoundAmount(breakdown.TotalAmount - breakdown.VatAmount)
            Case 2
                breakdown.ExpenseAmount = RoundAmount(breakdown.InputAmount)
                If breakdown.ExpenseAmount > 0D AndAlso vatRate > 0D Then
                    breakdown.VatAmount = RoundAmount(breakdown.ExpenseAmount * vatRate)
                End If
                breakdown.TotalAmount = RoundAmount(breakdown.ExpenseAmount + breakdown.VatAmount)
            Case Else
                breakdown.VatMode = 0
                breakdown.ExpenseAmount = RoundAmount(breakdown.InputAmount)
                breakdown.VatAmount = 0D
                breakdown.TotalAmount = breakdown.ExpenseAmount
        End Select

        Return breakdown
    End Function
    ''' <summary>
    ''' Copies the selected profile's percentage into VAT_Perc, never negative, and refreshes the
    ''' label. With no selected row the snapshot returns VAT_Perc itself, so the value stays as it
    ''' was.
    ''' </summary>
    Private Sub ApplySelectedTaxProfileRate()
        Dim taxProfile = CurrentTaxProfileSnapshot()

        VAT_Perc = Math.Max(0D, taxProfile.TaxPercentage)
        ApplyVatRateLabel()
    End Sub
    ''' <summary>
    ''' Reads the selected tax row through RowValue, which gives DBNull for a missing column, and
    ''' the To helpers supply defaults. With nothing selected it returns id 0 and the current
    ''' VAT_Perc, which CurrentVatMode treats as no VAT.
    ''' </summary>
    Private Function CurrentTaxProfileSnapshot() As ExpenseTaxProfileSnapshot
        Dim taxRow As DataRowView = SelectedDataRowView(cmb_tax_profile)
        If taxRow Is Nothing Then
            Return New ExpenseTaxProfileSnapshot() With {
                .TaxHeaderId = 0,
                .TaxPercentage = Math.Max(0D, VAT_Perc),
                .VatIncludePrice = 0,
                .TaxValues = String.Empty,
                .VatCategory = String.Empty
            }
        End If

        Return New ExpenseTaxProfileSnapshot() With {
            .TaxHeaderId = ToInteger(RowValue(taxRow.Row, "id"), 0),
            .TaxPercentage = Math.Max(0D, ToDecimal(RowValue(taxRow.Row, "taxPercentage"), 0D)),
            .VatIncludePrice = ToInteger(RowValue(taxRow.Row, "vatIncludePrice"), 0),
            .TaxValues = TextOrEmpty(RowValue(taxRow.Row, "taxValues")),
            .VatCategory = TextOrEmpty(RowValue(taxRow.Row, "vatCategory"))
        }
    End Function
    ''' <summary>
    ''' Adds the two reference modes once, when the combo is empty, and makes sure one is selected.
    ''' Index 0 is optional and index 1 is required, matching what Check_Values tests.
    ''' </summary>
    Private Sub EnsureReferenceModeItems()
        If cmb_ref_option Is Nothing Then Exit Sub
        If cmb_ref_option.Items.Count = 0 Then
            cmb_ref_option.BeginUpdate()
            Try
                cmb_ref_option.Items.AddRange(New Object() {"Optional reference", "Required reference"})
            Finally
                cmb_ref_option.EndUpdate()
            End Try
        End If
        If cmb_ref_option.Items.Count > 0 AndAlso cmb_ref_option.SelectedIndex < 0 Then
            cmb_ref_option.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Picks the starting profile in three passes. First, a real profile (id above 0) whose
    ''' percentage is within 0.005 of the Purchase_VAT parameter, for example 15.000 against a
    ''' parameter of 15. Next, the first real profile in list order. Last, index 0, the No Tax row.
    ''' The first pass is skipped when the parameter is not positive.
    ''' </summary>
    Private Sub SelectDefaultTaxProfile()
        If cmb_tax_profile Is Nothing OrElse cmb_tax_profile.DataSource Is Nothing Then Exit Sub

        Dim defaultTaxPercent As Decimal = CDec(mycon.IsNull(get_system_parameter_value("Purchase_VAT"), 0))
        Dim taxTable As DataTable = TryCast(cmb_tax_profile.DataSource, DataTable)

        If taxTable IsNot Nothing AndAlso defaultTaxPercent > 0D Then
            For Each row As DataRow In taxTable.Rows
                If ToInteger(RowValue(row, "id"), 0) <= 0 Then Continue For
                If Math.Abs(ToDecimal(RowValue(row, "taxPercentage"), 0D) - defaultTaxPercent) <= 0.005D Then
                    If SetTaxProfileSelection(ToInteger(RowValue(row, "id"), 0)) Then Return
                End If
            Next
        End If

        If taxTable IsNot Nothing Then
            For Each row As DataRow In taxTable.Rows
                If ToInteger(RowValue(row, "id"), 0) > 0 AndAlso SetTaxProfileSelection(ToInteger(RowValue(row, "id"), 0)) Then Return
            Next
        End If

        If cmb_tax_profile.Items.Count > 0 Then cmb_tax_profile.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Selects the profile with the given id and returns True if a row ends up selected. If that id
    ''' cannot be selected and is not 0, it falls back to the No Tax row, so True can also mean the
    ''' fallback was chosen. An exception on the first try leads to the fallback; one on the
    ''' fallback returns False.
    ''' </summary>
    Private Function SetTaxProfileSelection(taxHeaderId As Integer) As Boolean
        If cmb_tax_profile Is Nothing OrElse cmb_tax_profile.DataSource Is Nothing Then Return False
        Try
            cmb_tax_profile.SelectedValue = taxHeaderId
            If cmb_tax_profile.SelectedIndex >= 0 Then Return True
        Catch
        End Try
        If taxHeaderId <> 0 Then
            Try
                cmb_tax_profile.SelectedValue = 0
                Return cmb_tax_profile.SelectedIndex >= 0
            Catch
                Return False
            End Try
        End If
        Return False
    End Function
    ''' <summary>
    ''' No Tax (id 0) or a zero-rate profile gives mode 0. Otherwise vatIncludePrice decides:
    ''' non-zero means prices include VAT (mode 1), zero means VAT is added (mode 2).
    ''' </summary>
    Private Function CurrentVatMode() As Integer
        Dim taxProfile = CurrentTaxProfileSnapshot()
        If taxProfile.TaxHeaderId <= 0 OrElse taxProfile.TaxPercentage <= 0D Then Return 0
        Return If(taxProfile.VatIncludePrice <> 0, 1, 2)
    End Function
    ''' <summary>
    ''' Uses invariant format with up to three decimals: 15.000 shows '15 % VAT' and 7.5 shows '7.5
    ''' % VAT'.
    ''' </summary>
    Private Sub ApplyVatRateLabel()
        lbl_vat_rate.Text = VAT_Perc.ToString("0.###", System.Globalization.CultureInfo.InvariantCulture) & " % VAT"
    End Sub
    ''' <summary>
    ''' Uses the purchase_vat_Acc_ref system parameter when it is set. Otherwise it reads the
    ''' account from the posmaster row for pos_id, using the caller's command so the lookup runs
    ''' inside the save transaction. It returns an empty string when neither gives a value, and
    ''' Save_Expense turns that into an error.
    ''' </summary>
    Private Function ResolvePurchaseVatAccount(cmd As SqlCommand) As String
        Dim configured = Convert.ToString(mycon.IsNull(get_system_parameter_value("purchase_vat_Acc_ref"), String.Empty)).Trim()
        If configured <> String.Empty Then Return configured

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "SELECT TOP 1 ISNULL(pos_purchase_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
        cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = TextOrEmpty(pos_id)
        Dim result = cmd.ExecuteScalar()
        Return If(result Is Nothing OrElse result Is DBNull.Value, String.Empty, result.ToString().Trim())
    End Function
    ''' <summary>
    ''' Appends one ledger line in the default currency at rate 1. A blank account reference stops
    ''' the whole posting. An amount with absolute value up to 0.0005 is skipped, so a zero VAT or
    ''' expense line never appears.
    ''' </summary>
    Private Sub AddAccountingEntry(entries As List(Of AccountEntery), accRef As String, amount As Decimal, descr As String)
        If entries Is Nothing Then Exit Sub
        If String.IsNullOrWhiteSpace(accRef) Then Throw New ApplicationException("Accounting account reference is missing.")
        If Math.Abs(amount) <= 0.0005D Then Exit Sub

        entries.Add(New AccountEntery() With {
            .acc_ref = accRef.Trim(),
            .amt = RoundAmount(amount),
            .curr_code = Default_Currency_Code,
            .descr = If(descr, String.Empty),
            .rate = 1,
            .tran_id = 0,
            .user_id = usr_id
        })
    End Sub
    ''' <summary>
    ''' True only when there is at least one entry and the signed amounts sum to within 0.005 of
    ''' zero; null entries are skipped in the sum.
    ''' </summary>
    Private Function HasBalancedEntries(header As DoubleEntery) As Boolean
        If header Is Nothing OrElse header.Enteries Is Nothing OrElse header.Enteries.Count = 0 Then Return False
        Dim total As Decimal = 0D
        For Each ent In header.Enteries
            If ent IsNot Nothing Then total += ent.amt
        Next
        Return Math.Abs(total) <= 0.005D
    End Function
    ''' <summary>
    ''' Parses the control's text and accepts only values above zero; otherwise it shows a message,
    ''' focuses the control and returns False.
    ''' </summary>
    Private Function ValidatePositiveDecimal(control As Control, fieldName As String, ByRef value As Decimal) As Boolean
        If Not TryParseDecimalText(control.Text, value) Then
            MsgBox("please,enter " & fieldName & " numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            control.Focus()
            Return False
        ElseIf value <= 0D Then
            MsgBox("please,enter " & fieldName & " numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            control.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Tries the current culture first and the invariant culture only when the current one refuses
    ''' the text. Blank or unparsable text gives False with value 0.
    ''' </summary>
    Private Shared Function TryParseDecimalText(text As String, ByRef value As Decimal) As Boolean
        Dim clean As String = If(text, String.Empty).Trim()
        If clean.Length = 0 Then
            value = 0D
            Return False
        End If

        If Decimal.TryParse(clean, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, value) Then Return True
        If Decimal.TryParse(clean, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then Return True
        value = 0D
        Return False
    End Function
    ''' <summary>
    ''' Rounds half away from zero at three places: 1.0005 becomes 1.001 and -1.0005 becomes -1.001.
    ''' </summary>
    Private Shared Function RoundAmount(value As Decimal) As Decimal
        Return Math.Round(value, AmountScale, MidpointRounding.AwayFromZero)
    End Function
    ''' <summary>
    ''' Rounds to three places before handing the value to Currency for display.
    ''' </summary>
    Private Shared Function FormatAmount(value As Decimal) As String
        Return Currency(RoundAmount(value), False).ToString()
    End Function
    ''' <summary>
    ''' Declares a DECIMAL(18, scale) parameter. Only at the default scale is the value rounded with
    ''' RoundAmount first; other scales, such as 2 or 6, pass it unrounded.
    ''' </summary>
    Private Shared Sub AddDecimalParameter(cmd As SqlCommand, name As String, value As Decimal, Optional scale As Integer = AmountScale)
        Dim parameter = cmd.Parameters.Add(name, SqlDbType.Decimal)
        parameter.Precision = 18
        parameter.Scale = CByte(scale)
        parameter.Value = If(scale = AmountScale, RoundAmount(value), value)
    End Sub
    ''' <summary>
    ''' Maps Nothing to DBNull so the parameter is sent as SQL NULL.
    ''' </summary>
    Private Shared Function DbValue(value As Object) As Object
        Return If(value Is Nothing OrElse value Is DBNull.Value, DBNull.Value, value)
    End Function
    ''' <summary>
    ''' Nothing and DBNull become an empty string; anything else becomes its ToString.
    ''' </summary>
    Private Shared Function TextOrEmpty(value As Object) As String
        Return If(value Is Nothing OrElse value Is DBNull.Value, String.Empty, value.ToString())
    End Function
    ''' <summary>
    ''' Returns DBNull for a missing row, table or column instead of throwing, letting the To
    ''' helpers apply their defaults.
    ''' </summary>
    Private Shared Function RowValue(row As DataRow, columnName As String) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then Return DBNull.Value
        Return If(row.Table.Columns.Contains(columnName), row(columnName), DBNull.Value)
    End Function
    ''' <summary>
    ''' Integers pass through, and other values are parsed from their trimmed text. Null, DBNull or
    ''' text that does not parse gives the default; for example 15.5 gives the default because
    ''' '15.5' is not an integer.
    ''' </summary>
    Private Shared Function ToInteger(value As Object, defaultValue As Integer) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        If TypeOf value Is Integer Then Return CInt(value)
        Dim parsed As Integer
        If Integer.TryParse(Convert.ToString(value).Trim(), parsed) Then Return parsed
        Return defaultValue
    End Function
    ''' <summary>
    ''' Common numeric types convert directly. Anything else is parsed from text, current culture
    ''' first, then invariant, falling back to the default.
    ''' </summary>
    Private Shared Function ToDecimal(value As Object, defaultValue As Decimal) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        If TypeOf value Is Decimal Then Return CDec(value)
        If TypeOf value Is Double Then Return Convert.ToDecimal(value)
        If TypeOf value Is Single Then Return Convert.ToDecimal(value)
        If TypeOf value Is Integer Then Return Convert.ToDecimal(value)
        If TypeOf value Is Long Then Return Convert.ToDecimal(value)
        Dim parsed As Decimal
        Dim clean As String = Convert.ToString(value).Trim()
        If Decimal.TryParse(clean, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, parsed) Then Return parsed
        If Decimal.TryParse(clean, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, parsed) Then Return parsed
        Return defaultValue
    End Function
    ''' <summary>
    ''' Returns the selected item as a DataRowView for either the usrBsComboField wrapper or a plain
    ''' ComboBox. It returns Nothing for any other object or for an item that is not a bound row.
    ''' </summary>
    Private Shared Function SelectedDataRowView(combo As Object) As DataRowView
        If combo Is Nothing Then Return Nothing
        Dim usr = TryCast(combo, MaxBootstrapWinFormsControls.usrBsComboField)
        If usr IsNot Nothing Then Return TryCast(usr.SelectedItem, DataRowView)
        Dim native = TryCast(combo, ComboBox)
        If native IsNot Nothing Then Return TryCast(native.SelectedItem, DataRowView)
        Return Nothing
    End Function
    Private Shared Function SelectedRowString(combo As Object, columnName As String) As String
        Return RowString(SelectedDataRowView(combo), columnName)
    End Function
    ''' <summary>
    ''' Returns an empty string for a missing row, an unknown column or a NULL value, so callers can
    ''' compare the result without null checks.
    ''' </summary>
    Private Shared Function RowString(row As DataRowView, columnName As String) As String
        If row Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then Return String.Empty
        If row.Row Is Nothing OrElse Not row.Row.Table.Columns.Contains(columnName) Then Return String.Empty
        Return If(row.Row.IsNull(columnName), String.Empty, row.Row(columnName).ToString())
    End Function
End Class
