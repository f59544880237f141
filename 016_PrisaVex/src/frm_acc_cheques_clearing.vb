' Lists post-dated cheques, transfers and card payments for a date range, lets the user set their
' clearing status, date, bank and reference in a grid, and writes those choices back as ledger
' entries. Load_Cheques builds one three-statement query from the form's date pickers, the status
' and mode check boxes (via Get_Status and Get_Modes) and SelectedAccounts, then binds the detail
' and summary tables to two grids. Load_Sources must run first because the inserted bank combo
' column takes its items from dst_sources. Grid event handlers swap cell editors, restrict edits
' and recolour rows. Save_Clear_Cheques posts every row in one transaction, and Button15 prints
' dst_cheques through a Crystal report.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_acc_cheques_clearing
    ''' <summary>
    ''' Holds the bank master rows (table "bank") that feed the Bank combo column; Load_Sources
    ''' replaces it on each load.
    ''' </summary>
    Dim dst_sources As DataSet
    Dim sql_query As String

    Public Sub Load_Sources()
        Dim con As SqlConnection = Nothing
        Try
            ' A local that shadows the class field; each bank row also gets its currency's rate
            ' through a correlated subquery on Curr_Master.
            Dim sql_query As String = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master;"
            con = GetConnection(60)
            Dim cmd As New SqlCommand(sql_query, con)
            Dim da As New SqlDataAdapter(cmd)
            dst_sources = New DataSet
            da.Fill(dst_sources, "bank")
            dst_sources.Tables(0).TableName = "bank"
            ' Empties every pooled connection in the process, so the next GetConnection opens a
            ' fresh physical connection.
            SqlClient.SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Disposes the connection again even on success; a second Dispose on a SqlConnection
            ' has no effect.
            If Not IsNothing(con) Then con.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the checked statuses as a quoted, comma-separated SQL list, or Nothing when no
    ''' status box is ticked. For example, Cleared and Returned ticked gives 'Cleared','Returned'.
    ''' </summary>
    Public Function Get_Status() As String
        Dim Result, MyResult As String
        Try
            If chk_cleared.Checked = True Then
                ' Cleared is tested first, so MyResult is always still Nothing here and no leading
                ' comma is needed.
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Cleared" & "'"
                End If
            End If
            If chk_non_cleared.Checked = True Then
                ' A Nothing result means no earlier status was added, so the item goes in without
                ' a separating comma.
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Non Cleared" & "'"
                Else
                    MyResult = MyResult & "," & "'" & "Non Cleared" & "'"

                End If
            End If

            If chk_rejected.Checked = True Then
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Rejected" & "'"
                Else
                    MyResult = MyResult & "," & "'" & "Rejected" & "'"

                End If
            End If
            If chk_returned.Checked = True Then
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Returned" & "'"
                Else
                    MyResult = MyResult & "," & "'" & "Returned" & "'"
                End If
            End If
            ' Stays Nothing when all four boxes are clear; Load_Cheques treats that as "no status
            ' filter".
            Result = MyResult
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Builds the same kind of quoted list as Get_Status, but for payment modes (Cheques, Transfer,
    ''' Credit Card); Nothing when none is ticked.
    ''' </summary>
    Public Function Get_Modes() As String
        Dim Result, MyResult As String
        Try
            If chk_cheques.Checked = True Then
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Cheques" & "'"
                End If
            End If
            If chk_transfer.Checked = True Then
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Transfer" & "'"
                Else
                    MyResult = MyResult & "," & "'" & "Transfer" & "'"

                End If
            End If

            If chk_credit_card.Checked = True Then
                If IsNothing(MyResult) Then
                    MyResult = MyResult & "'" & "Credit Card" & "'"
                Else
                    MyResult = MyResult & "," & "'" & "Credit Card" & "'"

                End If
            End If

            ' If no mode box is checked this is Nothing, and Load_Cheques then leaves the pdc_mode
            ' filter out entirely.
            Result = MyResult
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' The loaded detail, summary and company tables; the grids bind to it and Button15 hands it to
    ''' the report.
    ''' </summary>
    Public dst_cheques As New DataSet
    ''' <summary>
    ''' Rebuilds dst_cheques from three statements sent in one command: PDC detail rows, a
    ''' per-mode-and-status summary, and company_master for the report header. It then rebinds both
    ''' grids and reapplies the column layout.
    ''' </summary>
    Public Sub Load_Cheques()
        Dim sql_query As String
        Dim con As SqlConnection = Nothing
        Try
            dst_cheques = New DataSet
            ' Reloads the bank list first, because the Bank combo column created below binds to
            ' dst_sources.Tables(0).
            Load_Sources()
            ' The Name column resolves pdc_tran_ref against the customer, supplier or employee
            ' table chosen by pdc_tran_type, and falls back to the raw reference. Amount is the
            ' absolute debit-minus-credit of the linked ledger line, and a NULL status shows as
            ' Non Cleared.
            sql_query = "SELECT        (CASE pdc_tran_type WHEN 'CUST' THEN
                                  (SELECT        name
                                    FROM            cust_master
                                    WHERE        cust_master.code = pdc_tran_ref) WHEN 'SUP' THEN
                                     (SELECT        name
                                       FROM            dbo.vw_supplier_party
                                       WHERE        vw_supplier_party.code = pdc_tran_ref) WHEN 'EMP' THEN
                                    (SELECT        FULLNAME
                                      FROM            hr_employee
                                      WHERE        hr_employee.emp_no = pdc_tran_ref) ELSE pdc_tran_ref END) AS Name, acc_pdc_master.pdc_mode, acc_pdc_master.from_doc_type, acc_pdc_master.cleared_acc_tran_ref, 
                          acc_pdc_master.acc_tran_ref, acc_pdc_master.acc_tran_id, acc_pdc_master.cheque_ref, acc_pdc_master.cheque_date, acc_pdc_master.from_doc_ref, acc_pdc_master.pdc_acc_ref, 
                          acc_pdc_master.tran_date, acc_pdc_master.bank_ref, acc_pdc_master.bank_acc_ref, ABS(ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) AS Amount, 
                          acc_pdc_master.charge_amt, ISNULL(acc_pdc_master.status, 'Non Cleared') AS status, ISNULL(acc_pdc_master.cleared_date, acc_pdc_master.cheque_date) AS cleared_date, 
                          acc_pdc_master.clear_ref, acc_pdc_master.pdc_tran_ref, acc_pdc_master.pdc_tran_type, acc_pdc_master.charge_acc_ref, acc_master.acc_name as charge_acc_name
FROM            acc_pdc_master INNER JOIN
                         acc_trans_master ON acc_pdc_master.acc_tran_id = acc_trans_master.tran_id LEFT OUTER JOIN
                         acc_master ON acc_pdc_master.charge_acc_ref = acc_master.acc_ref   "

            ' The detail rows are filtered on tran_date, while the summary below filters on
            ' cheque_date.
            sql_query += " where acc_pdc_master.tran_date between convert(datetime,@fromdate) and convert(datetime,@todate) "
            If Not IsNothing(SelectedAccounts) Then
                ' SelectedAccounts is already a quoted list built by ToolStripButton1_Click with
                ' embedded single quotes doubled.
                sql_query += " and   acc_pdc_master.bank_acc_ref in (" & SelectedAccounts & ") "
            End If
            ' Each IsNothing test calls Get_Status or Get_Modes again, so the check boxes are read
            ' afresh every time. The two branches differ only in which filters are appended.
            If Not IsNothing(Get_Status) Then
                sql_query += " and isnull(status,'Non Cleared') in (" & Get_Status() & ") "
                If Not IsNothing(Get_Modes) Then
                    sql_query += " and  acc_pdc_master.pdc_mode in (" & Get_Modes() & ") "
                End If
            Else
                If Not IsNothing(Get_Modes) Then
                    sql_query += " and  acc_pdc_master.pdc_mode in (" & Get_Modes() & ") "
                End If
            End If
            sql_query += ";"

            ' The summary sums signed debit-minus-credit, not the absolute value used for Amount
            ' in the detail rows, so opposite-signed entries offset one another within a group.
            sql_query += "SELECT     acc_pdc_master.pdc_mode, isnull(acc_pdc_master.status,'Non Cleared') as status, COUNT(acc_pdc_master.cheque_ref) AS count, SUM(ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) AS amt
FROM            acc_pdc_master INNER JOIN
                         acc_trans_master ON acc_pdc_master.acc_tran_id = acc_trans_master.tran_id  where cheque_date between convert(datetime,@fromdate) and convert(datetime,@todate) "

            If Not IsNothing(SelectedAccounts) Then
                sql_query += " and   acc_pdc_master.bank_acc_ref in (" & SelectedAccounts & ") "
            End If
            ' Status and mode filters for the summary must come after GROUP BY as a HAVING clause.
            ' Mode becomes a second HAVING condition joined by AND when a status list exists, or
            ' the whole HAVING clause when it does not.
            sql_query += " GROUP BY acc_pdc_master.pdc_mode, acc_pdc_master.status  "
            If Not IsNothing(Get_Status) Then
                sql_query += " having isnull(status,'Non Cleared') in (" & Get_Status() & ") "
                If Not IsNothing(Get_Modes) Then
                    sql_query += " and  acc_pdc_master.pdc_mode in (" & Get_Modes() & ") "
                End If
            Else
                If Not IsNothing(Get_Modes) Then
                    sql_query += " having  acc_pdc_master.pdc_mode in (" & Get_Modes() & ") "
                End If
            End If
            sql_query += ";select * from company_master;"

            con = GetConnection(60)
            Dim cmd As New SqlCommand(sql_query, con)
            ' Both bounds are taken at the start of their day and compared with BETWEEN.
            DateCultureHelper.AddDateParameter(cmd, "@fromdate", DateCultureHelper.StartOfDay(dt_from.Value))
            DateCultureHelper.AddDateParameter(cmd, "@todate", DateCultureHelper.StartOfDay(dt_to.Value))
            Dim da As New SqlDataAdapter(cmd)
            ' Fill names only the first result table; the next two are renamed explicitly below so
            ' the grid, report and summary can find them by name.
            da.Fill(dst_cheques, "clearing_pdc_payment")
            da.Dispose()
            cmd.Dispose()
            dst_cheques.Tables(0).TableName = "clearing_pdc_payment"
            dst_cheques.Tables(1).TableName = "summary"
            dst_cheques.Tables(2).TableName = "company_master"

            DataGridView1.DataSource = dst_cheques
            DataGridView1.DataMember = "clearing_pdc_payment"

            dg_summary.DataSource = dst_cheques
            dg_summary.DataMember = dst_cheques.Tables(1).TableName


            ' The Bank combo column is added only once; later reloads reuse it, and its items come
            ' from the dst_sources table loaded at the start of this method.
            If Not DataGridView1.Columns.Contains("bank") Then
                Dim Col As New DataGridViewComboBoxColumn
                With Col
                    .Name = "bank"
                    .DataPropertyName = "bank_acc_ref"
                    .HeaderText = "Bank"
                    .DropDownWidth = 120
                    .Width = 100
                    .MaxDropDownItems = 3
                    .FlatStyle = FlatStyle.Flat
                    .DataSource = dst_sources.Tables(0)
                    .ValueMember = "acc_ref"
                    .DisplayMember = "bank_name"
                    .AutoComplete = True
                    .DisplayStyleForCurrentCellOnly = True
                End With
                ' Inserted at cleared_date's position, so Bank sits just left of the cleared date
                ' column.
                DataGridView1.Columns.Insert(DataGridView1.Columns("cleared_date").Index, Col)

            End If
            ' Everything is locked first, and then only status, cleared_date, bank and clear_ref
            ' are unlocked below. charge_amt is unlocked per cell in CellEnter.
            For Each c As DataGridViewColumn In DataGridView1.Columns
                c.ReadOnly = True
            Next
            DataGridView1.Columns("cheque_date").DefaultCellStyle.Format = Code.GlobalDatedFromat
            DataGridView1.Columns("cleared_date").DefaultCellStyle.Format = Code.GlobalDatedFromat
            DataGridViewDateFormatHelper.ApplyProjectDateFormats(DataGridView1, Nothing, Nothing, Nothing)

            DataGridView1.Columns("acc_tran_id").Visible = False
            DataGridView1.Columns("acc_tran_ref").Visible = False
            DataGridView1.Columns("pdc_acc_ref").Visible = False
            DataGridView1.Columns("bank_ref").Visible = False
            DataGridView1.Columns("bank_acc_ref").Visible = False
            DataGridView1.Columns("cleared_acc_tran_ref").Visible = False
            ' These four editable columns are also the ones shaded light blue below, which marks
            ' them as editable for the user.
            DataGridView1.Columns("status").ReadOnly = False
            DataGridView1.Columns("cleared_date").ReadOnly = False
            DataGridView1.Columns("bank").ReadOnly = False
            DataGridView1.Columns("clear_ref").ReadOnly = False
            DataGridView1.Columns("charge_acc_name").Visible = False
            DataGridView1.Columns("charge_acc_ref").Visible = False

            DataGridView1.Columns("pdc_tran_type").Visible = False
            DataGridView1.Columns("pdc_tran_ref").Visible = False


            DataGridView1.Columns("status").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
            DataGridView1.Columns("cleared_date").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
            DataGridView1.Columns("bank").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
            DataGridView1.Columns("clear_ref").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If Not IsNothing(con) Then con.Dispose()
        End Try
    End Sub
    Dim outpound_list As Hashtable
    ''' <summary>
    ''' Sets up the doc types whose bank cannot be changed, defaults the filter to every status and
    ''' mode from the last day of the previous month, and loads the grid.
    ''' </summary>
    Private Sub frm_acc_cheques_clearing_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Keys are from_doc_type values; CellEnter locks the Bank cell for rows whose doc type is
        ' one of these.
        outpound_list = New Hashtable
        outpound_list.Add("HRS", "HRS")
        outpound_list.Add("PV", "PV")
        outpound_list.Add("EXPT", "EXPT")
        outpound_list.Add("Deposit", "Deposit")
        outpound_list.Add("DRAWAL", "DRAWAL")

        ' Subtracting today's day number goes back to the last day of the previous month; on the
        ' 15th of a month it yields the previous month's final day.
        dt_from.Value = Now.AddDays(Now.Day * -1)
        chk_non_cleared.Checked = True
        chk_rejected.Checked = True
        chk_cleared.Checked = True
        chk_returned.Checked = True
        chk_cheques.Checked = True
        chk_transfer.Checked = True
        chk_credit_card.Checked = True
        Load_Cheques()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Swaps in the editor for the cell being entered and sets per-row edit rights. Errors in this
    ''' handler are skipped, and execution continues at the next statement.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        On Error Resume Next
        Select Case e.ColumnIndex
            ' Row-header clicks report column -1 and need nothing.
            Case Is = -1
            Case Is = DataGridView1.Columns("cleared_Date").Index
                ' Replaces the cleared date cell with a CalendarCell so the value is picked from a
                ' calendar.
                Dim cell As New CalendarCell
                DataGridView1("cleared_Date", e.RowIndex) = cell
            Case Is = DataGridView1.Columns("status").Index
                ' A fresh combo cell limited to the four status values the check boxes and
                ' Get_Status use.
                Dim cellcmb As New DataGridViewComboBoxCell

                cellcmb.DisplayStyleForCurrentCellOnly = True
                cellcmb.FlatStyle = FlatStyle.Flat
                cellcmb.Items.Add("Cleared")
                cellcmb.Items.Add("Non Cleared")
                cellcmb.Items.Add("Rejected")
                cellcmb.Items.Add("Returned")
                DataGridView1("status", e.RowIndex) = cellcmb
            Case Is = DataGridView1.Columns("bank").Index
                If Not IsNothing(outpound_list) Then
                    ' The Bank cell becomes read-only for doc types listed in outpound_list and
                    ' editable for all others.
                    If outpound_list.Contains(DataGridView1("from_doc_type", e.RowIndex).Value) Then
                        DataGridView1("Bank", e.RowIndex).ReadOnly = True
                    Else
                        DataGridView1("Bank", e.RowIndex).ReadOnly = False
                    End If
                End If
            Case Is = DataGridView1.Columns("charge_amt").Index
                ' Charges can be entered only on Credit Card rows; every other mode keeps
                ' charge_amt read-only.
                If DataGridView1.Rows(e.RowIndex).Cells("pdc_mode").Value = "Credit Card" Then
                    DataGridView1("charge_amt", e.RowIndex).ReadOnly = False
                Else
                    DataGridView1("charge_amt", e.RowIndex).ReadOnly = True
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Quoted, comma-separated bank_acc_ref list from the filter dialog, or Nothing to include all
    ''' bank accounts.
    ''' </summary>
    Public Property SelectedAccounts As String = Nothing
    ''' <summary>
    ''' Opens the filter dialog preloaded with the current dates and check boxes, copies the choices
    ''' back on OK, rebuilds SelectedAccounts from the ticked rows and reloads.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim filter_form As New frm_clearing_cheques_filter
        filter_form.dt_from.Value = dt_from.Value
        filter_form.dt_to.Value = dt_to.Value
        filter_form.chk_rejected.Checked = chk_rejected.Checked
        filter_form.chk_cleared.Checked = chk_cleared.Checked
        filter_form.chk_non_cleared.Checked = chk_non_cleared.Checked
        filter_form.chk_returned.Checked = chk_returned.Checked
        filter_form.chk_cheques.Checked = chk_cheques.Checked
        filter_form.chk_transfer.Checked = chk_transfer.Checked
        filter_form.chk_credit_card.Checked = chk_credit_card.Checked
        If filter_form.ShowDialog = DialogResult.OK Then
            dt_from.Value = filter_form.dt_from.Value
            dt_to.Value = filter_form.dt_to.Value
            chk_rejected.Checked = filter_form.chk_rejected.Checked
            chk_cleared.Checked = filter_form.chk_cleared.Checked
            chk_non_cleared.Checked = filter_form.chk_non_cleared.Checked
            chk_returned.Checked = filter_form.chk_returned.Checked
            chk_cheques.Checked = filter_form.chk_cheques.Checked
            chk_transfer.Checked = filter_form.chk_transfer.Checked
            chk_credit_card.Checked = filter_form.chk_credit_card.Checked
            ' Reset before the loop, so if no row is ticked the list stays Nothing and the account
            ' filter is dropped.
            SelectedAccounts = Nothing
            For Each rw As DataGridViewRow In filter_form.DataGridView1.Rows
                If mycon.IsNull(rw.Cells("choose").Value, 0) Then
                    ' Single quotes are doubled so each reference stays one SQL literal inside the
                    ' IN list.
                    Dim acc_ref As String = Replace(Convert.ToString(rw.Cells("bank_acc_ref").Value), "'", "''")
                    If IsNothing(SelectedAccounts) Then
                        SelectedAccounts = "'" & acc_ref & "'"
                    Else
                        SelectedAccounts = SelectedAccounts & ",'" & acc_ref & "'"

                    End If
                End If
            Next
            Load_Cheques()
        End If
    End Sub

    ''' <summary>
    ''' The transaction shared by all rows of one save, so either every row's ledger changes are
    ''' committed or none are.
    ''' </summary>
    Dim Clearing_Cheques_Transactions As SqlTransaction

    ''' <summary>
    ''' Posts each grid row's clearing state in one transaction and returns True only after the
    ''' commit. Each row's batch of statements depends on its status and on whether a clearing entry
    ''' already exists (cleared_acc_tran_ref).
    ''' </summary>
    Public Function Save_Clear_Cheques() As Boolean
        Save_Clear_Cheques = False
        Dim con As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Try
            Clearing_Cheques_Transactions = con.BeginTransaction()
            cmd.Connection = con
            cmd = con.CreateCommand
            cmd.Transaction = Clearing_Cheques_Transactions
            Dim Sql_Statment As String
            ' The PDC holding account from system parameters; an empty string when the parameter
            ' is missing.
            Dim pdc_Acc_ref As String = mycon.IsNull(get_system_parameter_value("pdc_Acc_ref"), "")

            For Each rw As DataGridViewRow In DataGridView1.Rows
                ' Rows with a zero Amount are skipped entirely, so they get no update and no
                ' history row.
                If rw.Cells("Amount").Value = 0 Then Continue For
                Sql_Statment = Nothing
                ' A Returned row with no clearing entry gets reversing ledger lines for source doc
                ' types in this list. The lines copy each line of the original tran_ref with debit
                ' and credit swapped and amt negated, and the NOT EXISTS check stops a second
                ' reversal once history already holds a Returned record for this acc_tran_id.
                If IsDBNull(rw.Cells("cleared_acc_tran_ref").Value) AndAlso mycon.IsNull(rw.Cells("status").Value, "") = "Returned" Then
                    Select Case rw.Cells("from_doc_type").Value
                        Case Is = "RV", "PINV", "PR", "PV", "AOUT", "IN", "SR"
                            Sql_Statment &= "insert into acc_trans_master ( tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref, tran_ref) " &
                            " select  distinct tran_date, user_id, curr_code, rate, (ISNULL(drAmt,0) - ISNULL(crAmt,0))*-1, ISNULL(crAmt,0), ISNULL(drAmt,0), acc_ref,  tran_ref from acc_trans_master where tran_ref=@acc_tran_ref and not exists (select 1 from acc_pdc_history where acc_tran_id=@acc_tran_id and status='Returned');"
                            ' The linked receipt voucher detail amount is zeroed alongside the
                            ' reversal.
                            Sql_Statment &= "update acc_receipt_voucher_details set amount = 0 where doc_ref=@from_doc_ref; "

                    End Select


                End If

                ' A newly cleared row gets a new CLRQ header and two balancing lines. For an
                ' Amount of 500, the bank account gets crAmt 500 (amt -500) and the PDC account
                ' gets drAmt 500 (amt 500).
                If IsDBNull(rw.Cells("cleared_acc_tran_ref").Value) AndAlso mycon.IsNull(rw.Cells("status").Value, "") = "Cleared" Then
                    Sql_Statment &= "declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, descr,user_id) values (@cleared_date, @from_doc_ref, 'CLRQ', 'Clearing Cheques',@user_id);"
                    ' Takes the highest tran_ref in acc_tran_header as the key of the header just
                    ' inserted.
                    Sql_Statment &= "set @tran_ref = (select max(tran_ref) from  acc_tran_header ) ;"
                    Sql_Statment &= "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @cleared_date, @user_id, @curr_code, 1, @amt*-1, 0, @amt, @bank_acc_ref);"
                    Sql_Statment &= "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @cleared_date, @user_id, @curr_code, 1, @amt, @amt, 0, @pdc_acc_ref);"
                    ' Assigns the batch parameter, so the update and history insert below store
                    ' the new header's reference.
                    Sql_Statment &= "set @cleared_acc_tran_ref =@tran_ref;"
                End If


                ' A row that had been cleared but now has any other status loses its clearing
                ' header and lines, and its reference is set to NULL for the statements that
                ' follow.
                If Not IsDBNull(rw.Cells("cleared_acc_tran_ref").Value) AndAlso mycon.IsNull(rw.Cells("status").Value, "") <> "Cleared" Then
                    Sql_Statment &= "delete acc_tran_header where tran_ref=@cleared_acc_tran_ref;"
                    Sql_Statment &= "delete acc_trans_master where tran_ref=@cleared_acc_tran_ref;"
                    Sql_Statment &= "set @cleared_acc_tran_ref =NULL;"
                End If
                ' Every processed row ends with the master update and a history record, whatever
                ' branches ran above.
                Sql_Statment &= "update acc_pdc_master set charge_amt=@charge_amt,status=@status ,clear_ref=@clear_ref,cleared_date=@cleared_date ,cleared_acc_tran_ref =@cleared_acc_tran_ref  where acc_tran_id=@acc_tran_id;"
                Sql_Statment &= "insert into   acc_pdc_history   (acc_tran_id, acc_tran_ref, doc_date, user_id, status,cleared_acc_tran_ref) values (@acc_tran_id, @acc_tran_ref, @doc_date, @user_id, @status,@cleared_acc_tran_ref);"
                ' One command object is reused across rows, so parameters are cleared before each
                ' row's batch is bound.
                cmd.Parameters.Clear()
                cmd.CommandText = Sql_Statment
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@charge_amt", mycon.IsNull(rw.Cells("charge_amt").Value, 0))
                cmd.Parameters.AddWithValue("@status", rw.Cells("status").Value)
                cmd.Parameters.AddWithValue("@clear_ref", rw.Cells("clear_ref").Value)
                ' Anything that is not a date, including NULL, is stored as NULL.
                If IsDate(rw.Cells("cleared_date").Value) Then
                    cmd.Parameters.AddWithValue("@cleared_date", rw.Cells("cleared_date").Value)
                Else
                    cmd.Parameters.AddWithValue("@cleared_date", DBNull.Value)
                End If
                cmd.Parameters.AddWithValue("@acc_tran_id", mycon.IsNull(rw.Cells("acc_tran_id").Value, ""))
                cmd.Parameters.AddWithValue("@acc_tran_ref", mycon.IsNull(rw.Cells("acc_tran_ref").Value, ""))
                cmd.Parameters.AddWithValue("@doc_date", mycon.IsNull(rw.Cells("tran_date").Value, ""))
                cmd.Parameters.AddWithValue("@user_id", usr_id)
                ' Passes NULL for rows not yet cleared; the batch may overwrite it with SET before
                ' using it.
                cmd.Parameters.AddWithValue("@cleared_acc_tran_ref", rw.Cells("cleared_acc_tran_ref").Value)
                ' The Bank combo column is bound to bank_acc_ref, so this is the account reference
                ' the user chose.
                cmd.Parameters.AddWithValue("@bank_acc_ref", rw.Cells("bank").Value)
                cmd.Parameters.AddWithValue("@from_doc_ref", rw.Cells("from_doc_ref").Value)
                cmd.Parameters.AddWithValue("@curr_code", Default_Currency_Code)
                cmd.Parameters.AddWithValue("@amt", rw.Cells("Amount").Value)
                cmd.Parameters.AddWithValue("@pdc_acc_ref", pdc_Acc_ref)

                cmd.ExecuteNonQuery()
            Next
            ' Commits only after every row's batch has run; an exception earlier leaves nothing
            ' committed.
            Clearing_Cheques_Transactions.Commit()

            ' Closing here and clearing the pools means the Finally block's second Dispose finds
            ' an already closed connection.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    con.Close()
                    SqlClient.SqlConnection.ClearAllPools()
                End If
            End If

            con.Dispose()
            cmd.Dispose()

            GC.Collect()
            Save_Clear_Cheques = True
        Catch ex As Exception
            Try
                ' Disposing the uncommitted transaction rolls it back, so no row of this save
                ' remains in the database.
                Clearing_Cheques_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch exsq As SqlClient.SqlException
            End Try
        Finally
            If Not IsNothing(Clearing_Cheques_Transactions) Then
                Clearing_Cheques_Transactions.Dispose()
            End If
            cmd.Dispose()
            con.Dispose()
            GC.Collect()
        End Try
    End Function



    ''' <summary>
    ''' Has no body; clicking this button does nothing.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
    End Sub

    ''' <summary>
    ''' Converts charge_amt input before it is stored: a percentage below 100 is turned into that
    ''' share of the row's Amount. A non-numeric, negative or zero value, or one larger than Amount,
    ''' becomes 0.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Select Case e.ColumnIndex
            Case Is = DataGridView1.Columns("charge_amt").Index
                ' For example, "2.5%" on an Amount of 2000 becomes Currency(2000 * 2.5 / 100) =
                ' 50.
                If mycon.IsNull(e.Value, "0").ToString.Contains("%") Then
                    Dim rt As Decimal = Replace(mycon.IsNull(e.Value, "0"), "%", "")
                    If rt < 100 Then
                        Dim ll = Currency(((mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Amount").Value, 0) * Replace(mycon.IsNull(e.Value, "0"), "%", "")) / 100), False)
                        e.Value = ll
                        e.ParsingApplied = True
                    End If
                End If
                ' Text still holding a percent sign, such as "150%", is not numeric at this point
                ' and so becomes 0.
                If Not IsNumeric(e.Value) Then
                    e.Value = 0
                End If
                If IsNumeric(e.Value) Then
                    If e.Value <= 0 Then
                        Dim rt As Decimal = 0
                        e.Value = rt
                        e.ParsingApplied = True
                    End If
                End If
                ' A charge cannot exceed the cheque amount; anything larger is reset to 0 rather
                ' than capped.
                If e.Value > CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Amount").Value, 0)) Then
                    Dim rt As Decimal = 0
                    e.Value = rt
                    e.ParsingApplied = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Resetting a non-credit-card row to Non Cleared wipes its cleared date, clear reference and
    ''' bank so no stale clearing details remain. All other statuses leave the row unchanged, and
    ''' any error is discarded.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Try
            If Not IsNothing(DataGridView1.Columns) Then
                Select Case e.ColumnIndex
                    Case Is = -1
                    Case Is = DataGridView1.Columns("status").Index
                        Select Case DataGridView1.Rows(e.RowIndex).Cells("status").Value
                            Case Is = "Cleared"
                            Case Is = "Returned"
                            Case Is = "Non Cleared"
                                Dim mode = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("pdc_mode").Value, "")
                                If mode <> "Credit Card" Then
                                    DataGridView1.Rows(e.RowIndex).Cells("cleared_date").Value = DBNull.Value
                                    DataGridView1.Rows(e.RowIndex).Cells("clear_ref").Value = DBNull.Value
                                    DataGridView1.Rows(e.RowIndex).Cells("bank").Value = DBNull.Value
                                End If
                            Case Is = "Rejected"
                        End Select
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Paints each row in the background colour of the check box for its status, so the boxes
    ''' double as a colour legend; unknown statuses keep their current colour.
    ''' </summary>
    Private Sub DataGridView1_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        Select Case DataGridView1.Rows(e.RowIndex).Cells("status").Value
            Case Is = "Cleared"
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = chk_cleared.BackColor
            Case Is = "Non Cleared"
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = chk_non_cleared.BackColor
            Case Is = "Rejected"
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = chk_rejected.BackColor
            Case Is = "Returned"
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = chk_returned.BackColor
        End Select

    End Sub

    ''' <summary>
    ''' Has no body; toggling this box does not reload the grid on its own.
    ''' </summary>
    Private Sub chk_returned_CheckedChanged(sender As Object, e As EventArgs) Handles chk_returned.CheckedChanged

    End Sub

    ''' <summary>
    ''' Prints the loaded data through the clearing report. When default_language_master_id is not 1
    ''' it uses the _ar layout, and otherwise the _en layout.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        If Not IsNothing(dst_cheques) Then
            Dim rep As New frmReports_Viewer
            Dim rprt As New ReportDocument
            If default_language_master_id <> 1 Then
                Dim repPath As String = mycon.con().Report_Path & "\rpt_clearing_payment_ar.rpt"
                ' A report file in the configured report path takes precedence; the built-in
                ' report class is used only when that file is absent.
                If IO.File.Exists(repPath) Then
                    rprt.Load(repPath)
                Else
                    rprt = New rpt_clearing_payment_ar
                End If
            Else
                Dim repPath As String = mycon.con().Report_Path & "\rpt_clearing_payment_en.rpt"
                If IO.File.Exists(repPath) Then
                    rprt.Load(repPath)
                Else
                    rprt = New rpt_clearing_payment_en
                End If
            End If
            rprt.SetDataSource(dst_cheques)
            ' The company table is attached separately, under the report table name
            ' COMPANY_MASTER.
            rprt.Database.Tables("COMPANY_MASTER").SetDataSource(dst_cheques.Tables("COMPANY_MASTER"))
            rprt.SetParameterValue("fromdate", Format(dt_from.Value, GlobalDatedFromat))
            rprt.SetParameterValue("todate", Format(dt_to.Value, GlobalDatedFromat))

            ' Passes the default currency's decimal setting to the report's curr parameter.
            rprt.SetParameterValue("curr", Default_Currency_Decimal)
            rep.CrystalReportViewer1.ReportSource = rprt
            rep.Show()
        End If
    End Sub

    ''' <summary>
    ''' Has no body; this toolbar button does nothing.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

    End Sub
End Class
