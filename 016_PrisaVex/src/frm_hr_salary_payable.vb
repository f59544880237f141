' Lists the salary lines of posted salary documents for a chosen month and lets the user record
' payments against them by cash, cheque or transfer. On load, Load_Sources fills dst_sources with
' cash and bank sources. Load_Document then fills dst_salary, binds the grid, adds an editable pay
' type combo column and gives each row a source list that matches its pay type; Refresh_Grid fixes
' column layout and the totals. CellParsing keeps pay type, source and cheque date cells
' consistent and limits each pay amount to the row's balance. Saving runs in a fixed order:
' Check_Values builds acc_hash per ledger account, Check_Amt compares those sums with acc_master
' balances, and Save_Salary writes slip rows, updates paid and balance and calls Update_HR_Salary
' inside one transaction.
Imports System.Data.SqlClient
Public Class frm_hr_salary_payable
    ''' <summary>
    ''' Holds the tables "cash" and "bank" from Load_Sources, each with an added rate column; used
    ''' as combo data sources and merged by Check_Values.
    ''' </summary>
    Dim dst_sources As DataSet
    ''' <summary>
    ''' Data source of the grid; its first table is named hr_salary_details, and btnSave_Click sums
    ''' its pay column.
    ''' </summary>
    Dim dst_salary As DataSet
    ''' <summary>
    ''' Kept at form level so the Catch and Finally blocks of Save_Salary can reach it; only
    ''' Save_Salary assigns it.
    ''' </summary>
    Dim Salary_Transactions As SqlTransaction

    ''' <summary>
    ''' Reads every curr_master row into a local DataSet, then closes and disposes the connection,
    ''' command and adapter; any error is shown in a message box and not rethrown.
    ''' </summary>
    Public Sub load_currency()
        Try


            Dim con As SqlConnection = mycon.Get_Connection
            Dim dst_curr As New DataSet
            Dim sql_currenc As String = "select * from curr_master;"
            Dim cmd_curr As New SqlCommand(sql_currenc, con)
            cmd_curr.CommandType = CommandType.Text

            Dim dap_currenc As New SqlDataAdapter(cmd_curr)

            dap_currenc.Fill(dst_curr, "curr_master")

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then ' if connection is open
                    ' ClearAllPools empties every connection pool in the process, not just this
                    ' connection's pool, so later connections are opened fresh.
                    SqlConnection.ClearAllPools() '  clear all locked pools
                    con.Close()
                End If
                con.Dispose() ' dispose  from connection
            End If
            cmd_curr.Dispose()
            dap_currenc.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", 0, MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub
    Public Sub Load_Sources()
        Try
            ' Two statements in one batch give two result sets. Each rate comes from a correlated
            ' subquery: it is NULL when no currency code matches, and the query fails when more
            ' than one row matches.
            Dim sql As String = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master;"
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(sql, con)
            Dim da As New SqlDataAdapter(cmd)
            dst_sources = New DataSet
            ' Filling with one table name creates tables named acc_cash_master and
            ' acc_cash_master1; the renames below give them the names "cash" and "bank" that the
            ' rest of the form looks up.
            da.Fill(dst_sources, "acc_cash_master")
            dst_sources.Tables(0).TableName = "cash"
            dst_sources.Tables(1).TableName = "bank"
            SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Sources must load first because Load_Document binds combo cells to dst_sources tables; an
    ''' empty docref shows every posted document of the period.
    ''' </summary>
    Private Sub frm_hr_salary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Sources()
        Load_Document("")
    End Sub
    ''' <summary>
    ''' docref "" means no document filter; any other value limits the rows to that doc_ref (Clear
    ''' passes "-1"). Errors show a message box and leave the grid as far as it was built.
    ''' </summary>
    Public Sub Load_Document(ByVal docref As String)
        ''============ getting all document data from sql tables 
        Try
            DataGridView1.Columns.Clear()
            dst_salary = New DataSet
            ' Any day picked is moved to the first of its month and written as yyyyMMdd with the
            ' invariant culture, a form that SQL Server's convert reads the same way under any
            ' language setting.
            Dim period As String = New Date(dt_period.Value.Year, dt_period.Value.Month, 1).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
            Dim strsql As String = ""
            strsql &= "select (select doc_date from  hr_salary_header where hr_salary_header.doc_ref=hr_salary_details.doc_ref) as tran_date,doc_ref, emp_no, "
            ' isnull turns missing paid, balance and pay into 0, so the balance arithmetic and the
            ' pay comparisons later have numbers to work with.
            strsql &= "emp_name,net_salary,isnull(paid,0) as paid,isnull(balance,0) as balance,isnull(pay,0) as pay, pay_type, pay_source, cheque_ref, cheque_date,"
            strsql &= "basic_salary,over_hrs, over_hrs_value, basic_work_hrs, basic_over_hrs, total_work_hrs, total_work_hrs_value , total_allowance, total_deduction, "
            strsql &= "trn, status, acc_tran_id, emp_acc_ref   from hr_salary_details where doc_ref in "
            ' Only headers whose status is 'P' qualify, and a NULL status counts as 'O', so those
            ' headers are excluded; @doc_ref = '' makes the doc_ref test pass for every row.
            strsql &= "(select doc_ref from hr_salary_header where salary_period=convert(datetime,@period) and isnull(status,'O') = 'P' ) and (@doc_ref = '' or doc_ref = @doc_ref) order by emp_no;"


            Dim con As SqlConnection = Code.GetConnection(60)
            Dim cmd As New SqlCommand(strsql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", docref)
            cmd.Parameters.AddWithValue("@period", period)


            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_salary, "hr_salary_details")
            con.Close()
            con.Dispose()
            cmd.Dispose()
            da.Dispose()

            dst_salary.Tables(0).TableName = "hr_salary_details"
            DataGridView1.DataSource = dst_salary
            DataGridView1.DataMember = "hr_salary_details"
            Dim header_row As DataRow
            If dst_salary.Tables(0).Rows.Count > 0 Then
                header_row = dst_salary.Tables(0).Rows(0)
            End If

            ' pay_type_cell is an unbound combo column placed just after the bound pay_type
            ' column. The user edits it, and Save_Salary and Check_Values read it instead of
            ' pay_type.
            If Not DataGridView1.Columns.Contains("pay_type_cell") Then
                Dim col_pay_type_cell As New DataGridViewComboBoxColumn
                With col_pay_type_cell
                    .Name = "pay_type_cell"
                    .HeaderText = "Pay Type"
                    .DropDownWidth = 100
                    .Width = 100
                    .MaxDropDownItems = 3
                    .AutoComplete = True
                    .FlatStyle = FlatStyle.Flat
                    .ReadOnly = False
                    .DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                End With

                ' These four strings must match the Select Case literals in CellParsing,
                ' Button1_Click_1, Check_Values and the hashtable in Save_Salary; "None" is not in
                ' that hashtable, so such rows are never saved.
                col_pay_type_cell.Items.Add("None")
                col_pay_type_cell.Items.Add("Cash")
                col_pay_type_cell.Items.Add("Cheques")
                col_pay_type_cell.Items.Add("Transfer")

                DataGridView1.Columns.Insert(DataGridView1.Columns("pay_type").Index + 1, col_pay_type_cell)
            End If
            DataGridView1.EndEdit()
            ' AcceptChanges runs before the loop, so the balance values written below remain
            ' pending changes in dst_salary.
            dst_salary.AcceptChanges()

            ' For each row, the stored pay_type chooses which list replaces the pay_source text
            ' cell: cash rows list cash sources and cheque or transfer rows list bank sources.
            ' Rows with any other or null pay type keep a plain text cell.
            For Each SelectedRow As DataGridViewRow In DataGridView1.Rows

                Select Case IsNull(SelectedRow.Cells("pay_type").Value, "None")
                    Case "Cash"
                        Dim col_pay_source As New DataGridViewComboBoxCell

                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DataSource = dst_sources.Tables("cash")
                        col_pay_source.DisplayMember = "cash_name"
                        col_pay_source.ValueMember = "cash_ref"
                        col_pay_source.DropDownWidth = 150
                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox

                        SelectedRow.Cells("pay_source") = col_pay_source
                        SelectedRow.Cells("pay_source").Value = SelectedRow.Cells("pay_source").Value
                        ' Copies the stored pay_type into the unbound combo, so the editable cell
                        ' starts on the saved choice.
                        SelectedRow.Cells("pay_type_cell").Value = SelectedRow.Cells("pay_type").Value


                    Case "Cheques", "Transfer"


                        Dim col_pay_source As New DataGridViewComboBoxCell
                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        col_pay_source.DataSource = dst_sources.Tables("bank")
                        col_pay_source.DisplayMember = "bank_name"
                        col_pay_source.ValueMember = "bank_ref"
                        col_pay_source.DropDownWidth = 150

                        SelectedRow.Cells("pay_source") = col_pay_source
                        SelectedRow.Cells("pay_source").Value = SelectedRow.Cells("pay_source").Value
                        SelectedRow.Cells("pay_type_cell").Value = SelectedRow.Cells("pay_type").Value

                End Select
                ' Balance is recomputed in the grid as net_salary minus paid, replacing the stored
                ' value; net 1500 and paid 500 give 1000. CellParsing and RowPostPaint rely on
                ' this value.
                SelectedRow.Cells("balance").Value = IsNull(SelectedRow.Cells("net_salary").Value, 0) - IsNull(SelectedRow.Cells("paid").Value, 0)
            Next

            Refresh_Grid()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Hides every column and makes it read-only and unsortable, then re-enables a fixed set; the
    ''' editable columns get the light blue background. Columns are found by name, so pay_type_cell
    ''' must already exist, and the totals are recalculated at the end.
    ''' </summary>
    Public Sub Refresh_Grid()

        For Each grid_column As DataGridViewColumn In DataGridView1.Columns
            grid_column.Visible = False
            grid_column.SortMode = DataGridViewColumnSortMode.NotSortable
            grid_column.ReadOnly = True

        Next
        DataGridView1.Columns("total_allowance").DefaultCellStyle.Format = Code.Currency_Format
        DataGridView1.Columns("total_deduction").DefaultCellStyle.Format = Code.Currency_Format
        DataGridView1.Columns("net_salary").DefaultCellStyle.Format = Code.Currency_Format

        DataGridView1.Columns("net_salary").Visible = True

        DataGridView1.Columns("emp_no").Visible = True
        DataGridView1.Columns("emp_name").Visible = True
        DataGridView1.Columns("emp_no").Visible = True
        DataGridView1.Columns("pay_source").Visible = True
        DataGridView1.Columns("cheque_ref").Visible = True
        DataGridView1.Columns("pay_type_cell").Visible = True
        DataGridView1.Columns("net_salary").Visible = True
        DataGridView1.Columns("cheque_date").Visible = True
        DataGridView1.Columns("emp_no").ReadOnly = True
        DataGridView1.Columns("emp_name").ReadOnly = True
        DataGridView1.Columns("emp_name").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns("emp_no").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns("emp_name").Width = 250
        DataGridView1.Columns("cheque_date").ReadOnly = False
        DataGridView1.Columns("cheque_date").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
        DataGridView1.Columns("pay_source").ReadOnly = False
        DataGridView1.Columns("pay_source").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
        DataGridView1.Columns("cheque_ref").ReadOnly = False
        DataGridView1.Columns("cheque_ref").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
        DataGridView1.Columns("acc_tran_id").Visible = False
        DataGridView1.Columns("pay_type_cell").ReadOnly = False
        DataGridView1.Columns("pay_type_cell").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

        ' DisplayIndex changes only the on-screen order; Index stays the position in the Columns
        ' collection, which is why pay's Index plus 2 is used as the target position.
        DataGridView1.Columns("net_salary").DisplayIndex = DataGridView1.Columns("emp_name").Index + 1
        DataGridView1.Columns("pay_type_cell").DisplayIndex = DataGridView1.Columns("pay").Index + 2

        DataGridView1.Columns("paid").Visible = True
        DataGridView1.Columns("paid").ReadOnly = True
        DataGridView1.Columns("balance").Visible = True
        DataGridView1.Columns("balance").ReadOnly = True
        DataGridView1.Columns("pay").Visible = True
        ' pay is the only editable amount column; its values are checked in CellParsing.
        DataGridView1.Columns("pay").ReadOnly = False
        DataGridView1.Columns("pay").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

        Update_Total_Amt()

    End Sub
    ''' <summary>
    ''' Sets e.Value to 0 and returns False for non-numeric input or input of zero or below, e.g.
    ''' "-5" becomes 0. Text longer than 18 characters is cut to 18 and returns False. Any other
    ''' numeric input returns True unchanged.
    ''' </summary>
    Public Function Update_Cell_Value(ByVal e As DataGridViewCellParsingEventArgs) As Boolean

        If Not IsNumeric(e.Value) Then
            e.Value = 0
            Return False
        End If
        If IsNumeric(e.Value) Then
            If e.Value <= 0 Then
                Dim value_qty As Decimal = 0
                e.Value = value_qty
                e.ParsingApplied = True
                Return False
            End If
        End If
        If e.Value.ToString.Length > 18 Then
            Dim value_qty As Decimal = 0
            e.Value = e.Value.ToString.Substring(0, 18)
            e.ParsingApplied = True
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' On Error Resume Next hides failures from name lookups or bad row indexes. Column name lookup
    ''' ignores case, so "cheque_Date" finds cheque_date.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        On Error Resume Next
        Select Case e.ColumnIndex
            ' -1 is the row header column, which has no cell to replace.
            Case -1
                Exit Sub
            Case DataGridView1.Columns("cheque_Date").Index
                Select Case IsNull(DataGridView1.Item("pay_type_cell", e.RowIndex).Value, "")
                    Case "Cheques", "Transfer" ' show calendar
                        ' Cheque and transfer rows get a new CalendarCell each time the date cell
                        ' is entered; cash rows keep whatever cell they have.
                        Dim oCell As New CalendarCell
                        DataGridView1.Item("cheque_Date", e.RowIndex) = oCell
                End Select
        End Select


    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

    End Sub

    ''' <summary>
    ''' Runs when an edit is committed and before the value is stored. For pay_type_cell, e.Value is
    ''' the chosen item text and decides which source list and date cell the row gets. For pay, the
    ''' typed amount is checked and rewritten.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("pay_type_cell").Index
                Select Case e.Value

                    Case "Cash"
                        Dim col_pay_source As New DataGridViewComboBoxCell
                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DataSource = dst_sources.Tables("cash")
                        col_pay_source.DisplayMember = "cash_name"
                        col_pay_source.ValueMember = "cash_ref"
                        col_pay_source.DropDownWidth = 150

                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox

                        DataGridView1.Item("pay_source", e.RowIndex) = col_pay_source
                        ' The previous source belongs to the other list, so it is cleared; a combo
                        ' cell holding a value that is not among its items raises the grid's
                        ' DataError.
                        DataGridView1.Item("pay_source", e.RowIndex).Value = DBNull.Value
                        Dim col1 As New DataGridViewTextBoxCell
                        ' Cash payments have no cheque date, so the date cell goes back to a plain
                        ' text cell with no value.
                        DataGridView1.Item("cheque_Date", e.RowIndex) = col1
                        DataGridView1.Item("cheque_Date", e.RowIndex).Value = DBNull.Value

                    Case "Cheques", "Transfer"


                        Dim col_pay_source As New DataGridViewComboBoxCell
                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        col_pay_source.DataSource = dst_sources.Tables("bank")
                        col_pay_source.DisplayMember = "bank_name"
                        col_pay_source.ValueMember = "bank_ref"
                        col_pay_source.DropDownWidth = 150

                        DataGridView1.Item("pay_source", e.RowIndex) = col_pay_source
                        DataGridView1.Item("pay_source", e.RowIndex).Value = DBNull.Value
                        Dim oCell As New CalendarCell
                        DataGridView1.Item("cheque_Date", e.RowIndex) = oCell

                    ' "None" clears source, cheque date and cheque reference but keeps the current
                    ' cell types.
                    Case "None"
                        DataGridView1.Item("pay_source", e.RowIndex).Value = DBNull.Value
                        DataGridView1.Item("cheque_Date", e.RowIndex).Value = DBNull.Value
                        DataGridView1.Item("cheque_ref", e.RowIndex).Value = DBNull.Value
                End Select

            ' Non-numeric or negative amounts become 0. An amount above the row's balance also
            ' becomes 0 and is not lowered to the balance: with balance 1000, 1200 becomes 0 while
            ' 800 stays 800. The result is then formatted by Code.Currency.
            Case DataGridView1.Columns("pay").Index
                If Not IsNumeric(e.Value) Then
                    Dim value_qty As Decimal = 0
                    e.Value = value_qty
                End If


                If IsNumeric(e.Value) Then
                    If e.Value < 0 Then
                        Dim value_qty As Decimal = 0
                        e.Value = value_qty
                    End If
                End If
                If e.Value > DataGridView1.Rows(e.RowIndex).Cells("balance").Value Then
                    Dim value_qty As Decimal = 0
                    e.Value = value_qty

                End If
                e.Value = Code.Currency(CDec(e.Value), False)
                ' ParsingApplied tells the grid that e.Value is final, so its own parsing is
                ' skipped.
                e.ParsingApplied = True

        End Select

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Changes in the header row (-1) are ignored; changes in data rows cause no action either.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Select Case e.RowIndex
            Case -1
                Exit Sub
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Returns True after the transaction finishes and False when an exception is caught, because
    ''' the Catch path reaches no Return. For each row with a positive pay and pay type Cash,
    ''' Cheques or Transfer, it inserts a slip row, adds the pay to hr_salary_details, and collects
    ''' the new slip ids for Update_HR_Salary.
    ''' </summary>
    Public Function Save_Salary(status As String) As Boolean

        ' EndEdit pushes any open cell edit through CellParsing before cells are read.
        DataGridView1.EndEdit()
        DataGridView1.RefreshEdit()
        Refresh_Grid()


        Dim sql, str_trn As String
        Dim con As SqlConnection = Code.GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Dim total_value As Decimal
        total_value = 0

        Try


            ' BeginTransaction needs an open connection, and every command on it must set its
            ' Transaction property, as done two lines down, or SqlClient refuses to execute it.
            Salary_Transactions = con.BeginTransaction

            cmd.Connection = con
            cmd = con.CreateCommand
            cmd.Transaction = Salary_Transactions

            Dim salary_payable_account_ref As String = Code.get_system_parameter_value("hr_salary_payable_acc_ref")


            For Each row As DataGridViewRow In DataGridView1.Rows
                ' CInt rounds to even, so a pay of 0.4 or exactly 0.5 becomes 0 and the row is
                ' skipped, while 0.6 becomes 1 and the row is kept.
                If Not CInt(IsNull(row.Cells("pay").Value, 0)) > 0 Then Continue For

                ' Acts as a set of accepted pay types; rows with "None" or an empty type are
                ' skipped and do not count toward total_value.
                Dim acc_type As New Hashtable
                acc_type.Add("Cash", "Cash")
                acc_type.Add("Cheques", "Cheques")
                acc_type.Add("Transfer", "Transfer")
                If Not acc_type.ContainsKey(IsNull(row.Cells("pay_type_cell").Value, "")) Then Continue For
                ' total_value later decides whether the transaction is committed.
                total_value += IsNull(row.Cells("pay").Value, 0)

                If IsNull(row.Cells("pay").Value, 0) > 0 Then
                    sql = "insert into hr_slip_salary_details (pay,paid,balance,pay_type,pay_source,doc_ref,cheque_ref,cheque_date, emp_no, emp_name, " &
                        " basic_work_hrs, basic_over_hrs, total_work_hrs, over_hrs, over_hrs_value, basic_salary, net_salary, total_allowance, total_deduction,emp_acc_ref,from_trn) "
                    ' SCOPE_IDENTITY returns the identity created in this batch's scope, so
                    ' identities created by triggers do not end up in the @trn output.
                    sql &= " values (@pay,@paid,@balance,@pay_type,@pay_source,@doc_ref,@cheque_ref,@cheque_date, @emp_no, @emp_name, @basic_work_hrs, @basic_over_hrs, @total_work_hrs, @over_hrs, @over_hrs_value, @basic_salary, @net_salary, @total_allowance, @total_deduction,@emp_acc_ref,@from_trn);set @trn = (SELECT SCOPE_IDENTITY() );"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@trn", SqlDbType.Int).Direction = ParameterDirection.Output
                    cmd.Parameters.AddWithValue("@emp_acc_ref", row.Cells("emp_acc_ref").Value)
                    cmd.Parameters.AddWithValue("@doc_ref", row.Cells("doc_ref").Value)
                    cmd.Parameters.AddWithValue("@emp_no", row.Cells("emp_no").Value)
                    cmd.Parameters.AddWithValue("@emp_name", row.Cells("emp_name").Value)
                    cmd.Parameters.AddWithValue("@pay_type", IsNull(row.Cells("pay_type_cell").Value, ""))
                    cmd.Parameters.AddWithValue("@pay_source", IsNull(row.Cells("pay_source").Value, ""))
                    cmd.Parameters.AddWithValue("@cheque_ref", IsNull(row.Cells("cheque_ref").Value, ""))
                    ' Non-date text becomes NULL; a valid date is sent as text formatted with
                    ' Code.GlobalDatedFromat.
                    If IsDate(IsNull(row.Cells("cheque_date").Value, "")) Then
                        cmd.Parameters.AddWithValue("@cheque_date", Format(CType(row.Cells("cheque_date").Value, Date), Code.GlobalDatedFromat))
                    Else
                        cmd.Parameters.AddWithValue("@cheque_date", DBNull.Value)
                    End If

                    cmd.Parameters.AddWithValue("@basic_work_hrs", IsNull(row.Cells("basic_work_hrs").Value, 0))
                    cmd.Parameters.AddWithValue("@basic_over_hrs", IsNull(row.Cells("basic_over_hrs").Value, 0))
                    cmd.Parameters.AddWithValue("@total_work_hrs", IsNull(row.Cells("total_work_hrs").Value, 0))
                    cmd.Parameters.AddWithValue("@over_hrs", IsNull(row.Cells("over_hrs").Value, 0))
                    cmd.Parameters.AddWithValue("@over_hrs_value", IsNull(row.Cells("over_hrs_value").Value, 0))
                    cmd.Parameters.AddWithValue("@basic_salary", IsNull(row.Cells("basic_salary").Value, 0))
                    cmd.Parameters.AddWithValue("@net_salary", IsNull(row.Cells("net_salary").Value, 0))
                    cmd.Parameters.AddWithValue("@total_allowance", IsNull(row.Cells("total_allowance").Value, 0))
                    cmd.Parameters.AddWithValue("@total_deduction", IsNull(row.Cells("total_deduction").Value, 0))
                    cmd.Parameters.AddWithValue("@pay", IsNull(row.Cells("pay").Value, 0))
                    ' The slip row stores paid and balance as they stand after this payment: paid
                    ' 500, balance 1000 and pay 300 give 800 and 700.
                    cmd.Parameters.AddWithValue("@paid", IsNull(row.Cells("paid").Value, 0) + IsNull(row.Cells("pay").Value, 0))
                    cmd.Parameters.AddWithValue("@balance", IsNull(row.Cells("balance").Value, 0) - IsNull(row.Cells("pay").Value, 0))
                    cmd.Parameters.AddWithValue("@from_trn", IsNull(row.Cells("trn").Value, 0))

                    cmd.ExecuteNonQuery()

                    ' Builds a comma list of the new slip ids, e.g. three rows give "41,42,43".
                    If IsNothing(str_trn) Then
                        str_trn = cmd.Parameters("@trn").Value
                    Else
                        str_trn = str_trn & "," & cmd.Parameters("@trn").Value
                    End If

                    ' Uses the paid value already in the database, not the grid's, and here @trn
                    ' is the detail row's trn, not the new slip id. With net 1500, paid 500 and
                    ' pay 300, paid becomes 800 and balance 700.
                    sql = "update  hr_salary_details set  paid=isnull(paid,0)+@pay, balance=net_salary-(isnull(paid,0)+ @pay)  where trn=@trn"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@trn", row.Cells("trn").Value)
                    cmd.Parameters.AddWithValue("@pay", IsNull(row.Cells("pay").Value, 0))
                    cmd.ExecuteNonQuery()

                End If
            Next

            ' The stored procedure is called once with all new slip ids and runs in the same
            ' transaction, so it commits or rolls back with the inserts.
            If Not IsNothing(str_trn) Then
                cmd.Parameters.Clear()
                cmd.CommandText = "Update_HR_Salary"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@curr_code", Code.Default_Currency_Code)
                cmd.Parameters.AddWithValue("@trn_list", str_trn)
                cmd.Parameters.AddWithValue("@user_id", Code.usr_id)
                cmd.Parameters.AddWithValue("@sub_name", "Salary Document For Period : " & dt_period.Text)
                cmd.ExecuteNonQuery()
            End If

            ' Disposing an uncommitted SqlTransaction rolls it back, so nothing is kept when no
            ' amount was paid.
            If total_value <= 0 Then
                Salary_Transactions.Dispose()

            Else
                Salary_Transactions.Commit()
            End If

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then ' if connection is open
                    con.Close() '  Close connection
                    SqlConnection.ClearAllPools() '  clear all locked pools
                End If
            End If
            con.Dispose() ' dispose  from connection
            cmd.Dispose()
            GC.Collect()
            Return True

        Catch ex As Exception
            ' The inner Try swallows SqlException so that a failure while rolling back or showing
            ' the message does not escape the handler.
            Try
                Salary_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch ex1 As SqlException

            End Try


        Finally
            ' Finally runs on both the success and failure paths.
            If Not IsNothing(Salary_Transactions) Then
                Salary_Transactions.Dispose()
            End If
            GC.Collect()
        End Try


    End Function


    ''' <summary>
    ''' One entry per ledger account. amt sums the pay of every cash or bank source sharing that
    ''' acc_ref, while source_code and pay_source_name keep the last source seen.
    ''' </summary>
    Public Structure acc_detail
        Dim acc_ref As String
        Dim source_code As String
        Dim pay_source_name As String

        Dim amt As Decimal
    End Structure
    ''' <summary>
    ''' Keyed by acc_ref; Check_Values fills it and Check_Amt reads it, so Check_Amt depends on an
    ''' earlier Check_Values call.
    ''' </summary>
    Dim acc_hash As Hashtable
    ''' <summary>
    ''' Cash and bank rows merged into one table, so a source can be found by either reference.
    ''' </summary>
    Dim dt As DataTable

    ''' <summary>
    ''' Finds the source row and adds amt to its account's entry; an unknown pay_source adds
    ''' nothing. Two cash boxes on account X paying 300 and 200 produce a single entry X with amt
    ''' 500.
    ''' </summary>
    Public Sub Add_Amt_Checker(ByVal pay_source As String, ByVal amt As Decimal)

        Dim rows_account() As DataRow = dt.Select("cash_ref='" & pay_source & "' or bank_ref='" & pay_source & "'")

        If rows_account.Length > 0 Then
            Dim pay_source_name As String

            ' In the merged table a cash row has no bank columns filled and a bank row has no cash
            ' columns filled, so a non-null cash_ref marks a cash source.
            If Not IsDBNull(rows_account(0)("cash_ref")) Then
                pay_source_name = IsNull(rows_account(0)("cash_name"), "")
            Else
                pay_source_name = IsNull(rows_account(0)("bank_name"), "")
            End If

            If Not acc_hash.ContainsKey(rows_account(0)("acc_ref")) Then ' only one account can have many cash or bank accounts
                Dim new_pay_source As New acc_detail
                new_pay_source.pay_source_name = pay_source_name
                new_pay_source.source_code = pay_source
                new_pay_source.amt = amt
                new_pay_source.acc_ref = CType(rows_account(0)("acc_ref"), String)
                acc_hash.Add(rows_account(0)("acc_ref"), new_pay_source)

            Else
                ' acc_detail is a structure, so this is a copy; the edited copy must be written
                ' back to the hashtable, as done below, or the sum is lost.
                Dim origin_acc_detail As acc_detail = (CType(acc_hash(rows_account(0)("acc_ref")), acc_detail))


                origin_acc_detail.pay_source_name = pay_source_name
                origin_acc_detail.source_code = pay_source
                origin_acc_detail.amt += amt
                origin_acc_detail.acc_ref = rows_account(0)("acc_ref")
                acc_hash(rows_account(0)("acc_ref")) = origin_acc_detail

            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds acc_hash and dt on every call. Rows with a positive pay have their required cells
    ''' checked and coloured red or white, and their amounts go into acc_hash. Returns False if any
    ''' required cell is empty; rows with no pay keep their previous colours.
    ''' </summary>
    Public Function Check_Values() As Boolean
        acc_hash = New Hashtable
        dt = New DataTable
        dt = dst_sources.Tables(0).Copy
        ' Merge adds bank-only columns to the copied cash table, giving one table with both sets
        ' of columns.
        dt.Merge(dst_sources.Tables(1).Copy, True)
        DataGridView1.EndEdit()
        DataGridView1.Refresh()
        Dim isvalid As Boolean = True
        For Each row As DataGridViewRow In DataGridView1.Rows

            If Not IsNull(row.Cells("pay").Value, "") > 0 Then Continue For
            If IsNull(row.Cells("pay_type_cell").Value, "") = "" Then
                row.Cells("pay_type_cell").Style.BackColor = Color.Red
                isvalid = False ' to catctch any value give 
            Else
                row.Cells("pay_type_cell").Style.BackColor = Color.White
            End If

            If IsNull(row.Cells("pay_source").Value, "") = "" Then
                row.Cells("pay_source").Style.BackColor = Color.Red
                isvalid = False ' avoid any empty value
            Else
                row.Cells("pay_source").Style.BackColor = Color.White
            End If

            ' Only cheque and transfer rows need a cheque reference and date.
            Select Case row.Cells("pay_type_cell").Value
                Case "Cheques", "Transfer"
                    If IsNull(row.Cells("cheque_ref").Value, "") = "" Then
                        row.Cells("cheque_ref").Style.BackColor = Color.Red
                        isvalid = False ' avoid any empty value
                    Else
                        row.Cells("cheque_ref").Style.BackColor = Color.White
                    End If
                    If IsNull(row.Cells("cheque_date").Value, "") = Nothing Then
                        row.Cells("cheque_date").Style.BackColor = Color.Red
                        isvalid = False ' avoid any empty value
                    Else
                        row.Cells("cheque_date").Style.BackColor = Color.White
                    End If
            End Select
            ' Amounts are rounded by Code.Currency before being added to their account.
            Add_Amt_Checker(IsNull(row.Cells("pay_source").Value, ""), Code.Currency(CDec(IsNull(row.Cells("pay").Value, 0)), False))


        Next row


        Return isvalid
    End Function
    ''' <summary>
    ''' Loads the acc_master rows for the accounts in acc_hash and lists every account whose balance
    ''' is below the required amount; e.g. required 500 and balance 350 is listed. Returns True when
    ''' nothing is short or when the user chooses to continue.
    ''' </summary>
    Public Function Check_Amt() As Boolean

        Dim acc_lists As String = Nothing
        For Each item_detail As acc_detail In acc_hash.Values
            If IsNothing(acc_lists) Then
                ' Doubling single quotes keeps each acc_ref inside its SQL literal; a'b becomes
                ' 'a''b'.
                acc_lists = "'" & item_detail.acc_ref.Replace("'", "''") & "'"
            Else
                acc_lists &= ",'" & item_detail.acc_ref.Replace("'", "''") & "'"
            End If
        Next

        Dim str_sql As String
        If Not IsNothing(acc_lists) Then
            str_sql = "select * from acc_master where acc_ref in (" & acc_lists & ")"

        Else
            ' With no accounts collected, every acc_master row is read.
            str_sql = "select * from acc_master  "
        End If

        Dim Con As SqlConnection = Code.GetConnection(60)
        Dim cmd As New SqlCommand(str_sql, Con)
        Dim dst_validate As New DataSet
        Dim dapter As New SqlDataAdapter(cmd)
        dapter.Fill(dst_validate)
        Con.Close()
        Con.Dispose()
        cmd.Dispose()
        dapter.Dispose()

        Dim Dtroot As DataRow
        Dim msg As String = Nothing
        Dim acc_detail1 As acc_detail
        For Each Dtroot In dst_validate.Tables(0).Rows

            ' An acc_ref that is not a key gives Nothing, which converts to an empty acc_detail
            ' with amt 0, so such an account is listed only when its balance is negative.
            acc_detail1 = CType(acc_hash(Dtroot("acc_ref")), acc_detail)



            If IsNull(Dtroot("balance"), 0) < acc_detail1.amt Then
                If IsNothing(msg) Then
                    msg = "Require Amount Is:" & Code.Currency(acc_detail1.amt, False) & " From Account " & Dtroot("acc_name") & "" & " But Balance Is :" & Code.Currency(IsNull(Dtroot("balance"), 0), False).ToString.PadLeft(0)
                Else
                    msg &= vbNewLine & "Require Amount Is:" & Code.Currency(acc_detail1.amt, False) & " From Account " & Dtroot("acc_name") & "" & " But Balance Is :" & Code.Currency(IsNull(Dtroot("balance"), 0), False).ToString.PadLeft(0)
                End If
            End If
        Next

        If Not IsNothing(msg) Then

            msg &= vbNewLine & "Do you want to continue salary processing !"

            If Code.MsgBox(msg, "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Return True
            Else
                Return False

            End If

        End If
        Return True
    End Function



    ''' <summary>
    ''' Runs the save steps in order: total pay check, Check_Values, a confirmation, Check_Amt, then
    ''' Save_Salary, followed by a reload of all posted documents for the period.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' Compute returns DBNull when there are no rows or no pay values, and that is mapped to 0,
        ' so nothing happens.
        Dim pay_total As Double = IsNull(dst_salary.Tables(0).Compute("sum(pay)", Nothing), 0)
        If pay_total <= 0 Then
            Exit Sub
        End If
        If Check_Values() Then
            Refresh_Grid()
            If Code.MsgBox("Do you want to save changes ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Dim status_doc As String
                status_doc = "P"

                If Not Check_Amt() Then
                    Refresh_Grid()
                    Exit Sub
                End If

                If Save_Salary(status_doc) Then


                    Code.MsgBox("Finished Update Salary Document Data", Nothing, Nothing, MsgBoxStyle.Exclamation)
                    Load_Document("")
                End If
            Else

                Refresh_Grid()
                Exit Sub
            End If

        Else
            Code.MsgBox("Please,check all [RED Color] records and fix the errors before saving .", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub

        End If

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        Refresh_Grid()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        If IsNothing(DataGridView1.CurrentRow) Then
            Exit Sub
        Else
            ' Removes only the grid row and recalculates the totals; nothing is written to the
            ' database.
            DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
            Update_Total_Amt()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
' Each removal jumps back here and restarts the loop, so index 0 is removed each time until no
' rows are left; three rows mean three removals of row 0.
continue1:
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows.RemoveAt(i)
            GoTo continue1
        Next
        Update_Total_Amt()
    End Sub
    ''' <summary>
    ''' Resets the five total boxes to 0 and then adds each row's values. Each running total is read
    ''' back from the box's text, so the text must stay numeric: after rows with net 1000 and 500,
    ''' txt_net shows the currency form of 1500.
    ''' </summary>
    Public Sub Update_Total_Amt()
        txt_total_allowance.Text = 0
        txt_total_basic.Text = 0
        txt_total_deductions.Text = 0
        txt_net.Text = 0
        txt_total_overtime.Text = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            txt_total_overtime.Text = Code.Currency(CDec(IsNull(txt_total_overtime.Text, 0) + IsNull(row.Cells("over_hrs_value").Value, 0)), False)
            txt_total_allowance.Text = Code.Currency(CDec(IsNull(txt_total_allowance.Text, 0) + IsNull(row.Cells("total_allowance").Value, 0)), False)
            txt_total_basic.Text = Code.Currency(CDec(IsNull(txt_total_basic.Text, 0) + IsNull(row.Cells("basic_salary").Value, 0)), False)

            txt_total_deductions.Text = Code.Currency(CDec(IsNull(txt_total_deductions.Text, 0) + IsNull(row.Cells("total_deduction").Value, 0)), False)
            txt_net.Text = Code.Currency(CDec(IsNull(txt_net.Text, 0) + IsNull(row.Cells("net_salary").Value, 0)), False)
        Next
    End Sub
    Private Sub SummaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SummaryToolStripMenuItem.Click
        ' The popup gets the same month as both its start and end period, and its Button1_Click is
        ' called directly.
        Dim Find As New pop_hr_slip_salary_summary
        Find.dt_from_period.Value = dt_period.Value
        Find.dt_to_period.Value = dt_period.Value
        Find.Button1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SlipSalaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SlipSalaryToolStripMenuItem.Click
        Dim Find As New pop_hr_slip_salary
        Find.dt_period.Value = dt_period.Value
        Find.Button1_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens a search over hr_salary_header; on OK, Clear first reloads with "-1", and the chosen
    ''' document is then loaded by its doc_ref.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim Find As New pop_find
        Find.Find("select doc_ref,doc_date,descr,salary_period", "hr_salary_header", "", "", 1, {"doc_ref", "descr", "salary_period"})
        If Find.ShowDialog = Windows.Forms.DialogResult.OK Then

            Clear()
            Load_Document(IsNull(Find.DataGridRow.Cells("doc_ref").Value, ""))


        End If
    End Sub

    ''' <summary>
    ''' Applies one pay type and source to every row that has no acc_tran_id, rebuilding the source
    ''' combo as CellParsing does. These direct assignments bypass CellParsing, and On Error Resume
    ''' Next lets a failing row be skipped without a message.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim frm_apply_all As New frm_hr_applyall
        If frm_apply_all.ShowDialog = Windows.Forms.DialogResult.OK Then


            For Each row As DataGridViewRow In DataGridView1.Rows


                If IsNull(row.Cells("acc_tran_id").Value, 0) > 0 Then Continue For
                row.Cells("pay_type_cell").Value = frm_apply_all.cmb_type.Text

                Select Case frm_apply_all.cmb_type.Text
                    Case "Cash"
                        Dim col_pay_source As New DataGridViewComboBoxCell
                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DataSource = dst_sources.Tables("cash")
                        col_pay_source.DisplayMember = "cash_name"
                        col_pay_source.ValueMember = "cash_ref"
                        col_pay_source.DropDownWidth = 150
                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        DataGridView1.Item("pay_source", row.Index) = col_pay_source
                        row.Cells("pay_source").Value = frm_apply_all.cmb_source.SelectedValue

                    Case "Cheques", "Transfer"

                        Dim col_pay_source As New DataGridViewComboBoxCell
                        col_pay_source.FlatStyle = FlatStyle.Flat
                        col_pay_source.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        col_pay_source.DataSource = dst_sources.Tables("bank")
                        col_pay_source.DisplayMember = "bank_name"
                        col_pay_source.ValueMember = "bank_ref"
                        col_pay_source.DropDownWidth = 150
                        DataGridView1.Item("pay_source", row.Index) = col_pay_source
                        row.Cells("pay_source").Value = frm_apply_all.cmb_source.SelectedValue
                        ' Only cheque and transfer rows take the chosen date; cash rows keep their
                        ' date cell.
                        row.Cells("cheque_Date").Value = frm_apply_all.DateTimePicker1.Value

                End Select


            Next

        End If
    End Sub

    ''' <summary>
    ''' Zeroes the totals, re-enables saving and reloads with doc_ref "-1" for the current period.
    ''' </summary>
    Sub Clear()
        txt_net.Text = 0
        txt_total_allowance.Text = 0
        txt_total_basic.Text = 0
        txt_total_deductions.Text = 0
        txt_total_overtime.Text = 0
        btnSave.Enabled = True
        Load_Document("-1")
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Does nothing on an empty grid; asks for confirmation only while btnSave is enabled.
        If DataGridView1.Rows.Count > 0 Then
            If Not btnSave.Enabled Then
                Clear()

            Else
                If Code.MsgBox("Are you sure want to clear current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                    Clear()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new period reloads every posted document of the new month, dropping any unsaved grid
    ''' edits.
    ''' </summary>
    Private Sub dt_period_ValueChanged(sender As Object, e As EventArgs) Handles dt_period.ValueChanged
        Load_Document("")
    End Sub

    Private Sub DataGridView1_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        ' A row that already has an accounting transaction and a balance of 0 is locked and shown
        ' green. This runs on every repaint and uses the balance computed in Load_Document: net
        ' 1000 and paid 1000 give 0.
        If CInt(IsNull(DataGridView1.Item("acc_tran_id", e.RowIndex).Value, 0)) > 0 And IsNull(DataGridView1.Item("balance", e.RowIndex).Value, 0) = 0 Then
            DataGridView1.Rows(e.RowIndex).ReadOnly = True
            DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = System.Drawing.Color.LightGreen

        End If

    End Sub

    Private Sub DataGridView1_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DataGridView1.RowPrePaint

    End Sub
End Class
