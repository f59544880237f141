''' <summary>
''' Builds, edits and saves a monthly salary document made of a header, one detail row per employee,
''' and per-employee allowance and deduction rows. Load_Document reads the three tables into
''' dst_salary and pivots each allowance or deduction row into a decimal column named by its code on
''' grid_table, a copy of the details table that the grid shows. Refresh_Grid styles those columns
''' from the master list in dt_fix_allded, which can still be Nothing during the first Load_Document
''' in the Load handler. Adding employees appends rows to grid_table and to dst_salary's
''' allowance/deduction table. Cell edits keep both in step and recompute net salary and the footer
''' totals. Save_Salary writes everything in one transaction, and a "P" status also writes
''' accounting transaction rows.
''' </summary>
Public Class frm_hr_salary
    ''' <summary>
    ''' Master list of allowance and deduction codes. After load_dt_fix_allded it holds "allow",
    ''' "decu" and "all", the union of both, which is looked up by code to get a column's display
    ''' name and its allow_change_manual flag.
    ''' </summary>
    Dim dt_fix_allded As DataSet


    ''' <summary>
    ''' Connection returned by Connect; replaced whenever it is missing or not open.
    ''' </summary>
    Dim cn_ As SqlClient.SqlConnection


    ''' <summary>
    ''' Each read hands back an open connection, getting a new one from GetConnection(60) when the
    ''' cached one is Nothing or not open.
    ''' </summary>
    Public Property Connect() As SqlClient.SqlConnection
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            ' Runs on every read of the property, so every query that goes through Connect clears
            ' all SqlClient pools first.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
    End Property
    ''' <summary>
    ''' Fills dt_fix_allded from three result sets in one round trip: the allowance master, the
    ''' deduction master, and one allowance row whose only use is to supply a table with the
    ''' allowance schema.
    ''' </summary>
    Public Sub load_dt_fix_allded()
        Try
            dt_fix_allded = New DataSet
            Dim sql As String

            ' The third statement reads one row only to get a table with the allowance columns;
            ' its data is cleared below.
            sql = "select * from HR_ALLO_MASTER  ;select * from HR_DEDUCT_MASTER  ;select top(1) * from HR_ALLO_MASTER ;"

            Dim cmd As New SqlClient.SqlCommand(sql, [Connect])
            cmd.CommandType = CommandType.Text

            Dim dap As New SqlClient.SqlDataAdapter(cmd)
            ' Fill names the result tables "allow", "allow1" and "allow2" in order, so they are
            ' addressed by index and renamed afterwards.
            dap.Fill(dt_fix_allded, "allow")

            dt_fix_allded.Tables(1).TableName = "decu"
            ' Emptying the schema-only table before merging keeps its single fetched allowance row
            ' from appearing twice in "all".
            dt_fix_allded.Tables(2).Rows.Clear()
            ' With no primary key set, Merge appends rows: first all allowances, then all
            ' deductions. It also adds any deduction-only columns. A code present in both masters
            ' gives two rows, and lookups that take r(0) get the allowance one.
            dt_fix_allded.Tables(2).Merge(dt_fix_allded.Tables(0))
            dt_fix_allded.Tables(2).Merge(dt_fix_allded.Tables(1))
            dt_fix_allded.Tables(2).TableName = "all"
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Binds cmb_currency to curr_master with "name" shown and "code" as the value. Each row also
    ''' carries "rate", which cmb_currency_SelectedValueChanged copies into txt_rate.
    ''' </summary>
    Public Sub load_currency()
        Try
            Dim ds_load_currency As New DataSet
            Dim sql As String

            sql = "select * from curr_master;"


            Dim cmd As New SqlClient.SqlCommand(sql, [Connect])
            cmd.CommandType = CommandType.Text

            Dim dap As New SqlClient.SqlDataAdapter(cmd)
            dap.Fill(ds_load_currency, "curr_master")
            cmd.Dispose()
            dap.Dispose()
            cmb_currency.DataSource = ds_load_currency.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' Selecting index 0 raises SelectedValueChanged, so txt_rate gets the first currency's
            ' rate. On an empty table nothing is selected and txt_rate keeps its value.
            If ds_load_currency.Tables(0).Rows.Count > 0 Then cmb_currency.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Cash and bank payment sources, tables "cash" and "bank", each with the rate of its currency.
    ''' Button1_Click_1 binds combo cells to them, and Check_Values merges them.
    ''' </summary>
    Dim dst_sources As DataSet

    Public Sub Load_Sources()
        Dim sql As String
        Try
            ' The correlated subquery adds a rate column per row by looking up curr_code in
            ' Curr_Master. It is null when no currency matches.
            sql = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;" &
                  "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master;"
            Dim cmd As New SqlClient.SqlCommand(sql, [Connect])
            Dim dap As New SqlClient.SqlDataAdapter(cmd)
            dst_sources = New DataSet
            ' The second result set lands in "acc_cash_master1" and is renamed "bank" below.
            dap.Fill(dst_sources, "acc_cash_master")
            dst_sources.Tables(0).TableName = "cash"
            dst_sources.Tables(1).TableName = "bank"
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not IsNothing(cmb_currency.SelectedItem) Then
            ' With a DataTable as DataSource, SelectedItem is a DataRowView, so indexing it by
            ' "rate" reads that row's rate column.
            txt_rate.Text = CStr(cmb_currency.SelectedItem("rate"))
        End If
    End Sub
    ''' <summary>
    ''' Currency and sources load first. Load_Document("") then builds an empty grid before
    ''' dt_fix_allded exists, so the first Refresh_Grid leaves default headers. Last, the default
    ''' currency is picked.
    ''' </summary>
    Private Sub frm_hr_salary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_currency()
        Load_Sources()
        Load_Document()
        load_dt_fix_allded()
        ' Setting SelectedValue to a code found in curr_master raises SelectedValueChanged, which
        ' overwrites txt_rate with that currency's rate.
        cmb_currency.SelectedValue = Default_Currency_Code
    End Sub
    ''' <summary>
    ''' The current document as three tables: hr_salary_header, hr_salary_details and
    ''' hr_salary_allow_dedu. The third table is the source that Save_Salary reads for allowance and
    ''' deduction lines.
    ''' </summary>
    Dim dst_salary As DataSet
    ''' <summary>
    ''' Grid source: the details rows plus one decimal column per allowance or deduction code.
    ''' Save_Salary reads the grid cells, not this table, for the detail rows.
    ''' </summary>
    Dim grid_table As DataTable

    ''' <summary>
    ''' Loads one document by doc_ref. A value that matches no header still returns three empty
    ''' tables with full schemas, which is how Clear gets an empty grid with all base columns.
    ''' </summary>
    Public Sub Load_Document(Optional ByVal docref As String = "")
        Dim sql As String
        Try
            txt_doc_ref.Text = docref
            ' Drops columns from the previous document, including pivot columns and replaced
            ' pay_source cells, before rebinding.
            DataGridView1.Columns.Clear()
            dst_salary = New DataSet
            sql = "select * from hr_salary_header where doc_ref=@doc_ref;" +
                  "select *  from hr_salary_details where doc_ref=@doc_ref;" +
                  "select (CASE " +
                  "      WHEN doc_type  =  'ALLOWANCE' THEN (select name from HR_ALLO_MASTER where code=doc_code)" +
                  "      WHEN doc_type = 'DEDUCTION' THEN  (select name from HR_DEDUCT_MASTER where code=doc_code)" +
                  "      END ) AS name, * from hr_salary_allow_dedu  " +
                  " where doc_ref=@doc_ref;"
            Dim cmd As New SqlClient.SqlCommand(sql, [Connect])
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_ref", docref)
            Dim dap As New SqlClient.SqlDataAdapter(cmd)

            ' Fill puts the three result sets in "hr_salary_details", "hr_salary_details1" and
            ' "hr_salary_details2", so all three are renamed by index below.
            dap.Fill(dst_salary, "hr_salary_details")
            dst_salary.Tables(0).TableName = "hr_salary_header"
            dst_salary.Tables(1).TableName = "hr_salary_details"
            dst_salary.Tables(2).TableName = "hr_salary_allow_dedu"
            ' This binding is temporary; Refresh_Grid, called at the end, rebinds the grid to
            ' grid_table.
            DataGridView1.DataSource = dst_salary
            DataGridView1.DataMember = "hr_salary_details"
            ' Copy takes schema and rows. Pivot columns are added only to this copy, so
            ' dst_salary's details table keeps the database schema.
            grid_table = dst_salary.Tables("hr_salary_details").Copy
            If dst_salary.Tables(0).Rows.Count > 0 Then
                With dst_salary.Tables(0).Rows(0)
                    ' A posted header ("P") disables Save, which btnNew_Click also reads to skip
                    ' its confirmation.
                    If .Item("status") = "P" Then btnSave.Enabled = False
                End With
            End If
            ' Pivot step. For example, an allow_dedu row with emp_no E1, doc_code ALL01 and amt 50
            ' adds decimal column ALL01 if it is missing and writes 50 into E1's row. Rows with an
            ' empty doc_code are skipped.
            For Each row As DataRow In dst_salary.Tables("hr_salary_allow_dedu").Rows
                If IsNull(row.Item("doc_code"), "") <> "" Then
                    If Not grid_table.Columns.Contains(IsNull(row.Item("doc_code"), "")) Then
                        grid_table.Columns.Add(row.Item("doc_code"), GetType(System.Decimal))
                    End If
                    Dim r_s() As DataRow = grid_table.Select("emp_no='" & row.Item("emp_no") & "'")
                    For Each r_row As DataRow In r_s
                        ' Plain assignment, so if one employee has the same code twice, the later
                        ' row's amount is what the cell shows.
                        r_row.Item(row.Item("doc_code")) = row.Item("amt")
                    Next
                End If
            Next

            Refresh_Grid()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the grid to grid_table and styles it. Every column starts read-only and unsortable;
    ''' columns whose name is a master code get the master name as header and, if manually
    ''' changeable, become editable with the light-blue tint.
    ''' </summary>
    Public Sub Refresh_Grid()
        Try
            DataGridView1.DataSource = grid_table

            For Each grid_column As DataGridViewColumn In DataGridView1.Columns
                ' Sorting is off, so row order matches grid_table, which CellValueChanged and
                ' Save_Salary walk by row index.
                grid_column.SortMode = DataGridViewColumnSortMode.NotSortable
                grid_column.ReadOnly = True

                If Not IsNothing(dt_fix_allded) Then
                    Dim r() As DataRow = dt_fix_allded.Tables(2).Select("code='" + grid_column.Name + "'")
                    If r.Length > 0 Then
                        grid_column.HeaderText = IsNull(r(0).Item("name"), "")
                        ' With 0 as the null fallback, a missing flag counts as not changeable.
                        If IsNull(r(0).Item("allow_change_manual"), 0) Then
                            grid_column.ReadOnly = False
                            grid_column.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        Else
                            grid_column.ReadOnly = True
                        End If
                    End If

                End If
            Next

            ' With more than one column, the grid is assumed to hold the full details schema, so
            ' the base columns below are addressed by name.
            If DataGridView1.Columns.Count > 1 Then
                DataGridView1.Columns("total_allowance").Visible = False
                DataGridView1.Columns("total_deduction").Visible = False

                If Not IsNothing(DataGridView1.Columns("total_allowance")) Then
                    DataGridView1.Columns("total_allowance").DefaultCellStyle.Format = Currency_Format
                End If
                If Not IsNothing(DataGridView1.Columns("total_deduction")) Then
                    DataGridView1.Columns("total_deduction").DefaultCellStyle.Format = Currency_Format
                End If
                DataGridView1.Columns("pay_type").Visible = False
                DataGridView1.Columns("cheque_date").Visible = False
                DataGridView1.Columns("cheque_ref").Visible = False
                DataGridView1.Columns("pay_source").Visible = False
                DataGridView1.Columns("acc_tran_id").Visible = False
                DataGridView1.Columns("status").Visible = False
                DataGridView1.Columns("emp_acc_ref").Visible = False
                DataGridView1.Columns("trn").Visible = False
                DataGridView1.Columns("cheque_date").DefaultCellStyle.Format = GlobalDatedFromat
                DataGridView1.Columns("basic_salary").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("net_salary").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("over_hrs_value").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("over_hrs").DefaultCellStyle.Format = "00.00"
                DataGridView1.Columns("doc_ref").Visible = False

                DataGridView1.Columns("emp_no").ReadOnly = True
                DataGridView1.Columns("emp_name").ReadOnly = True

                DataGridView1.Columns("emp_name").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                DataGridView1.Columns("emp_no").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                DataGridView1.Columns("emp_name").Width = 250
                DataGridView1.Columns("emp_name").DefaultCellStyle.BackColor = Color.LightGray
                DataGridView1.Columns("emp_no").DefaultCellStyle.BackColor = Color.LightGray

                ' Overtime hours and overtime value are the only base columns users edit; the
                ' shared tint marks every editable column.
                DataGridView1.Columns("over_hrs").ReadOnly = False
                DataGridView1.Columns("over_hrs").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)


                DataGridView1.Columns("over_hrs_value").ReadOnly = False
                DataGridView1.Columns("over_hrs_value").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                ' Moves net_salary to the last display position, after any pivot columns added to
                ' the right of the base columns.
                DataGridView1.Columns("net_salary").DisplayIndex = DataGridView1.Columns.Count - 1
            End If
            ' Without the flag this only refills the footer totals from the grid.
            Update_Total_Amt()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Normalizes an entry in the overtime columns and returns True only when it was left
    ''' unchanged. Non-numeric input becomes 0. Zero or negative input becomes Decimal 0 with
    ''' ParsingApplied set. Text over 18 characters is cut to 18, for example
    ''' "1234567890.12345678901" becomes "1234567890.1234567".
    ''' </summary>
    Public Function Update_Cell_Value(ByVal e As DataGridViewCellParsingEventArgs) As Boolean
        ' Here ParsingApplied stays false, so the grid still runs its own parsing on the 0 placed
        ' in e.Value.
        If Not IsNumeric(e.Value) Then
            e.Value = 0
            Return False
        Else
            ' Zero counts as rejected too, so entering 0 returns False as well.
            If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                Dim val As Decimal = 0
                e.Value = val
                e.ParsingApplied = True
                Return False
            Else
                If e.Value.ToString.Length > 18 Then
                    e.Value = e.Value.ToString.Substring(0, 18)
                    e.ParsingApplied = True
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Cleans typed values before they reach the cell. The overtime columns go through
    ''' Update_Cell_Value. Columns whose name is an allowance or deduction code accept zero but turn
    ''' non-numeric or negative input into 0. Any other column is left to the grid's default
    ''' parsing.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Dim cl_count As Integer = e.ColumnIndex
        Select Case cl_count
            ' VB allows non-constant Case expressions; the column indexes are looked up again on
            ' each parse.
            Case DataGridView1.Columns("over_hrs").Index, DataGridView1.Columns("over_hrs_value").Index
                ' When either overtime entry is rejected or adjusted, the row's overtime value is
                ' reset to 0, even when over_hrs is the column being edited.
                If Not Update_Cell_Value(e) Then DataGridView1.Rows(e.RowIndex).Cells("over_hrs_value").Value = 0

            Case Else
                ' Only columns found in the "all" master list get this treatment, matched by exact
                ' column name.
                Dim r() As DataRow = dt_fix_allded.Tables("all").Select("code='" + DataGridView1.Columns(e.ColumnIndex).Name + "'")
                If r.Length > 0 Then
                    If Not IsNumeric(e.Value) Then
                        Dim val As Decimal = 0
                        e.Value = val
                    End If
                    If IsNumeric(e.Value) Then
                        If e.Value < 0 Then
                            Dim val As Decimal = 0
                            e.Value = val
                        End If
                    End If
                    ' Marks e.Value as final so the grid stores it without further parsing.
                    e.ParsingApplied = True
                End If
        End Select
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True when the employee already appears in a posted ("P") salary document for the
    ''' month shown in dt_period. Add_Employee uses it to refuse the same employee twice in one
    ''' posted period.
    ''' </summary>
    Public Function Posted_Before(ByVal emp_no As String) As Boolean
        Dim dt As DateTime = dt_period.Value
        Dim date_for_sql As String
        Dim sql As String
        ' Builds a month/year string such as "3/2024" and parses it with CDate. Save_Salary builds
        ' salary_period the same way, so this lookup compares against values that form stores.
        date_for_sql = CDate(dt.Month & "/" & dt.Year).ToString
        sql = "SELECT       count( hr_salary_details.emp_no) as emp_no " & _
                       " FROM            hr_salary_details INNER JOIN" &
                       "                          hr_salary_header ON hr_salary_details.doc_ref = hr_salary_header.doc_ref where hr_salary_details.emp_no=@emp_no and hr_salary_header.salary_period =convert(datetime,@salary_period) and hr_salary_header.status='P'"
        ' Uses its own connection from GetConnection(60) instead of Connect.
        Dim cmd As New SqlClient.SqlCommand(sql, GetConnection(60))
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@emp_no", emp_no)
        cmd.Parameters.AddWithValue("@salary_period", Format(CDate(date_for_sql), GlobalDatedFromat))
        Dim dt_res As New DataTable
        dt_res.Load(cmd.ExecuteReader)
        If dt_res.Rows.Count > 0 Then
            ' The query always returns one row holding the count; any positive count means already
            ' posted.
            If dt_res.Rows(0)("emp_no") > 0 Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reports whether the master entry for cl_name allows manual change. Expects dt_fix_allded to
    ''' hold that code, since it reads the first match directly; returns False while the master list
    ''' is not loaded.
    ''' </summary>
    Public Function GetAllowEdit(ByVal cl_name As String) As Boolean
        If Not IsNothing(dt_fix_allded) Then
            Dim r() As DataRow = dt_fix_allded.Tables("all").Select("code='" + cl_name + "'")
            Return IsNull(r(0).Item("allow_change_manual"), 0)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Adds one employee to grid_table with one column per code in the given allowance and
    ''' deduction tables. It sums that employee's amounts into the code cells and totals, and
    ''' records each amount as a new hr_salary_allow_dedu row. Nothing happens if the employee is
    ''' already in the grid or Posted_Before finds them in a posted document this period.
    ''' </summary>
    Public Sub Add_Employee(ByVal dr_employee As DataRow, ByVal dt_allowace As DataTable, ByVal dt_deduction As DataTable)
        Try

            ' The duplicate check runs only when grid_table exists; otherwise the table is created
            ' just below from the loaded details.
            If Not IsNothing(grid_table) Then
                Dim r_s() As DataRow = grid_table.Select("emp_no='" & dr_employee.Item("emp_no") & "'")
                If r_s.Length > 0 Then Exit Sub
            End If

            ' Runs one query per added employee, on its own connection.
            If Posted_Before(dr_employee.Item("emp_no")) Then
                Exit Sub
            End If
            Dim drow As DataRow

            ''   add  columns for allowace
            If IsNothing(grid_table) Then grid_table = dst_salary.Tables("hr_salary_details").Copy

            '' alowace
            For Each dr_allow As DataRow In dt_allowace.Rows
                ' Every code in the lists gets a column, including the manual codes with empty
                ' Emp_No that the callers merged in, so manual columns appear even for employees
                ' without an amount.
                If Not grid_table.Columns.Contains(dr_allow.Item("code")) Then
                    grid_table.Columns.Add(dr_allow.Item("code"), GetType(System.Decimal))
                    grid_table.Columns(dr_allow.Item("code")).Caption = dr_allow.Item("name")
                    grid_table.AcceptChanges()

                End If
            Next
            '' Deduction
            For Each dr_allow As DataRow In dt_deduction.Rows
                If Not grid_table.Columns.Contains(dr_allow.Item("code")) Then
                    grid_table.Columns.Add(dr_allow.Item("code"), GetType(System.Decimal))
                    grid_table.Columns(dr_allow.Item("code")).Caption = dr_allow.Item("name")
                    grid_table.AcceptChanges()
                End If
            Next

            ' Looked up again after the columns are added. The else branch reuses a row that is
            ' already there instead of adding a duplicate.
            Dim rows As DataRow() = grid_table.Select("emp_no='" & dr_employee.Item("emp_no") & "'")

            ' Maps employee fields to detail columns: fullname to emp_name, basic_sal to
            ' basic_salary, workhrs to basic_work_hrs, FIX_OT to basic_over_hrs, acc_ref to
            ' emp_acc_ref.
            If rows.Length = 0 Then
                drow = grid_table.Rows.Add()
                drow.Item("emp_no") = dr_employee.Item("emp_no")
                drow.Item("emp_name") = dr_employee.Item("fullname")
                drow.Item("basic_salary") = dr_employee.Item("basic_sal")


                drow.Item("basic_work_hrs") = dr_employee.Item("workhrs")
                drow.Item("basic_over_hrs") = dr_employee.Item("FIX_OT")

                drow.Item("emp_acc_ref") = dr_employee.Item("acc_ref")
            Else
                drow = rows(0)
            End If


            ' Marks the new row and columns as unchanged. Save_Salary reads grid cells, not row
            ' states, so this affects no saving.
            grid_table.AcceptChanges()
            DataGridView1.DataSource = grid_table
            DataGridView1.Refresh()

            ''load allo
            Dim R_allo As DataRow() = dt_allowace.Select("emp_no='" & dr_employee.Item("emp_no") & "'")
            ' Only rows whose emp_no matches are taken, so the manual master rows with empty
            ' Emp_No add columns but no amounts.
            If R_allo.Length > 0 Then
                For Each row As DataRow In R_allo
                    drow.Item(row.Item("code")) = IsNull(drow.Item(row.Item("code")), 0) + IsNull(row.Item("amt"), 0)
                    ' Adds the code cell's value after the addition to the running total. For
                    ' example, ALL01 at 50 and ALL02 at 30 give cells 50 and 30 and
                    ' total_allowance 80.
                    drow.Item("total_allowance") = IsNull(drow.Item("total_allowance"), 0) + IsNull(drow.Item(row.Item("code")), 0)
                    ' Mirrors each amount into dst_salary so CellValueChanged can update it and
                    ' Save_Salary can insert it. doc_ref is whatever txt_doc_ref holds now, and
                    ' Save_Salary replaces it anyway.
                    Dim r_new_alowanace As DataRow = dst_salary.Tables("hr_salary_allow_dedu").Rows.Add()
                    r_new_alowanace.Item("doc_ref") = txt_doc_ref.Text
                    r_new_alowanace.Item("emp_no") = dr_employee.Item("emp_no")
                    r_new_alowanace.Item("doc_code") = row.Item("Code")
                    r_new_alowanace.Item("doc_type") = "ALLOWANCE"
                    r_new_alowanace.Item("amt") = row.Item("amt")
                Next
            End If
            ' Deduction amounts are used with the sign the caller's query produced:
            ' btn_add_all_employee passes amt unchanged, while btn_add_employee selects amt * -1.
            Dim R_Dedu As DataRow() = dt_deduction.Select("emp_no='" & dr_employee.Item("emp_no") & "'")
            If R_Dedu.Length > 0 Then
                For Each row As DataRow In R_Dedu
                    drow.Item(row.Item("code")) = IsNull(drow.Item(row.Item("code")), 0) + IsNull(row.Item("amt"), 0)
                    drow.Item("total_deduction") = IsNull(drow.Item("total_deduction"), 0) + IsNull(drow.Item(row.Item("code")), "")
                    Dim r_new_alowanace As DataRow = dst_salary.Tables("hr_salary_allow_dedu").Rows.Add()
                    r_new_alowanace.Item("doc_ref") = txt_doc_ref.Text
                    r_new_alowanace.Item("emp_no") = dr_employee.Item("emp_no")
                    r_new_alowanace.Item("doc_code") = row.Item("code")
                    r_new_alowanace.Item("doc_type") = "DEDUCTION"
                    r_new_alowanace.Item("amt") = row.Item("amt")
                Next
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Adds every employee. Five result sets are read: employees ordered by name, active monthly
    ''' allowances and deductions whose date range covers the period start, and manually changeable
    ''' allowance and deduction masters as zero-amount rows.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_add_all_employee.Click


        Try
            ' Sending Enter while the placeholder new row is current ends that pending edit before
            ' rows are added.
            If Not IsNothing(DataGridView1.CurrentRow) Then
                If DataGridView1.CurrentRow.IsNewRow Then
                    SendKeys.Send("{Enter}")
                End If

            End If

            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String = "select * from HR_EMPLOYEE order by fullname;"


            ' A transaction row qualifies when active is 'Active', Frequency is 'Monthly' and the
            ' period start lies between StartDate and EndDate inclusive.
            sql += "select *,(select name from HR_ALLO_MASTER where HR_ALLO_MASTER.code=HR_AlloDed_TRAN.code) as name from HR_AlloDed_TRAN where isnull(active,'') = 'Active' " &
                    " and AllowType = 'ALLOWANCE' and Frequency = 'Monthly' and convert(datetime,@period_start) between StartDate  and EndDate ;"



            sql += "select code,emp_no, amt  as amt,(select name from HR_DEDUCT_MASTER where HR_DEDUCT_MASTER.code=HR_AlloDed_TRAN.code) as name from HR_AlloDed_TRAN where isnull(active,'') = 'Active' " &
                   " and AllowType = 'DEDUCTION' and Frequency = 'Monthly' and convert(datetime,@period_start) between StartDate  and EndDate ;"

            ' Manual masters come back shaped like transaction rows, with empty Emp_No and amt 0,
            ' so they can be merged into the transaction tables.
            sql += "select name,'' as Emp_No ,'ALLOWANCE' as AllowType,code as Code,'Fix' as Frequency,convert(decimal(18,3),0) as amt  from  HR_ALLO_MASTER where isnull(allow_change_manual,0) = 1 ;"

            sql += "select name,'' as Emp_No ,'DEDUCTION' as AllowType,code as Code,'Fix' as Frequency,convert(decimal(18,3),0) as amt  from  HR_DEDUCT_MASTER where isnull(allow_change_manual,0) = 1 ;"


            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            ' The period start is sent as text such as "01-March-2024", taken from dt_period's
            ' text and converted by SQL Server.
            cmd.Parameters.AddWithValue("@period_start", "01-" & Format(CDate(dt_period.Text), "MMMM-yyyy"))
            Dim ds_Load_Employee As New DataSet
            Dim sqlda As New SqlClient.SqlDataAdapter(cmd)
            sqlda.Fill(ds_Load_Employee, "emp")
            SqlClient.SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            sql = Nothing

            ' preserveChanges True appends the manual master rows to the allowance and deduction
            ' tables, so Add_Employee creates columns for them.
            ds_Load_Employee.Tables(1).Merge(ds_Load_Employee.Tables(3), True)
            ds_Load_Employee.Tables(2).Merge(ds_Load_Employee.Tables(4), True)

            For Each dr As DataRow In ds_Load_Employee.Tables(0).Rows
                ' Each call gets fresh copies, so rows or columns changed inside Add_Employee do
                ' not carry over to the next employee.
                Add_Employee(dr, ds_Load_Employee.Tables(1).Copy, ds_Load_Employee.Tables(2).Copy)
            Next
            Refresh_Grid()
            ' With True, only net_salary is rewritten per row. Each write raises CellValueChanged,
            ' which ends by calling Update_Total_Amt without the flag, and that refills the footer
            ' as long as the grid has a current cell.
            Update_Total_Amt(True)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes values after a cell change: converts between overtime hours and overtime value,
    ''' syncs allowance and deduction cells into dst_salary with fresh totals, then recomputes the
    ''' row's net salary and the footer.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Try


            ' Header cells and a grid with no current cell are ignored.
            If e.RowIndex < 0 Then Exit Sub
            If IsNothing(DataGridView1.CurrentCell) Then Exit Sub
            ' Branches on the current cell's column, not the changed one; the identity checks
            ' below then act only when the change is the user's own edit, not a write made here.
            Select Case DataGridView1.CurrentCell.ColumnIndex
                Case DataGridView1.Columns("over_hrs_value").Index
                    If DataGridView1.CurrentCell Is DataGridView1(e.ColumnIndex, e.RowIndex) Then
                        ' amu is basic_work_hrs times basic_over_hrs. Without a positive amu,
                        ' overtime hours are left alone.
                        Dim amu As Decimal = IsNull(DataGridView1.Item("basic_work_hrs", e.RowIndex).Value, 0) * IsNull(DataGridView1.Item("basic_over_hrs", e.RowIndex).Value, 0)
                        If amu > 0 Then
                            ' Hours = value / ((basic × 12 / 365) / amu). For example, basic 3650,
                            ' work hours 8 and factor 1.5 give a daily rate of 120 and amu 12, so
                            ' a value of 100 gives 100 / 10 = 10 hours.
                            DataGridView1.Item("over_hrs", e.RowIndex).Value = IsNull(DataGridView1.Item("over_hrs_value", e.RowIndex).Value, 0) / (((IsNull(DataGridView1.Item("basic_salary", e.RowIndex).Value, 0) * 12) / 365) / amu)
                        End If
                    End If

                Case DataGridView1.Columns("over_hrs").Index
                    If DataGridView1.CurrentCell Is DataGridView1(e.ColumnIndex, e.RowIndex) Then
                        ' The changed-hours case multiplies the overtime factor by the new hours;
                        ' no positive product means no positive value.
                        Dim amu As Decimal = DataGridView1.Item("basic_over_hrs", e.RowIndex).Value * DataGridView1.Item("over_hrs", e.RowIndex).Value
                        If amu > 0 Then
                            ' Value = (basic × 12 / 365) / basic_work_hrs × amu, with 1 as the
                            ' work-hours fallback. For example, basic 3650, 8 work hours, factor
                            ' 1.5 and 4 hours give 120 / 8 × 6 = 90.
                            DataGridView1.Item("over_hrs_value", e.RowIndex).Value = ((((IsNull(DataGridView1.Item("basic_salary", e.RowIndex).Value, 0) * 12) / 365) / IsNull(DataGridView1.Item("basic_work_hrs", e.RowIndex).Value, 1)) * amu)
                        Else
                            ' Either branch sets the overtime value to 0 when the product is not
                            ' positive.
                            If CDec(IsNull(DataGridView1.Item("over_hrs_value", e.RowIndex).Value, 0)) = 0 Then
                                DataGridView1.Item("over_hrs_value", e.RowIndex).Value = 0
                            Else
                                DataGridView1.Item("over_hrs_value", e.RowIndex).Value = 0
                            End If
                        End If
                        ' The write to over_hrs_value above raises CellValueChanged again. In that
                        ' nested call the current-cell check fails, so it falls through to the
                        ' net_salary recomputation; this call can stop here.
                        Exit Sub
                    End If
                Case Else
                    If IsNothing(dt_fix_allded) Then Exit Select
                    Dim col_name As String = DataGridView1.Columns(e.ColumnIndex).Name

                    ' Columns are classed by name: one containing "ALL" counts as an allowance,
                    ' otherwise one containing "DED" counts as a deduction, and "ALL" is tested
                    ' first. The check is case-sensitive, and columns with neither are skipped.
                    If col_name.ToString.Contains("ALL") Or col_name.ToString.Contains("DED") Then
                        Dim doc_txt As String
                        If col_name.ToString.Contains("ALL") Then
                            doc_txt = "ALLOWANCE"
                        Else
                            doc_txt = "DEDUCTION"
                        End If
                        ' Negative amounts are stored as 0 in dst_salary; the cell itself keeps
                        ' what was entered.
                        Dim am As Double = IsNull(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, 0)
                        If am < 0 Then am = 0
                        ' Finds the stored line for this code and employee. The first match is
                        ' updated; if none exists, a new line is added with the column header as
                        ' its name.
                        Dim r() As DataRow = dst_salary.Tables("hr_salary_allow_dedu").Select("doc_code='" + DataGridView1.Columns(e.ColumnIndex).Name + "' and emp_no='" & DataGridView1.Rows(e.RowIndex).Cells("emp_no").Value & "'")
                        If r.Length > 0 Then
                            r(0).Item("amt") = am
                        Else
                            Dim r_all As DataRow = dst_salary.Tables("hr_salary_allow_dedu").Rows.Add()
                            r_all.Item("doc_type") = doc_txt
                            r_all.Item("doc_code") = DataGridView1.Columns(e.ColumnIndex).Name
                            r_all.Item("name") = DataGridView1.Columns(e.ColumnIndex).HeaderText
                            r_all.Item("amt") = am
                            r_all.Item("emp_no") = DataGridView1.Rows(e.RowIndex).Cells("emp_no").Value
                        End If
                        ' Totals come from dst_salary, not the grid, summing amt per employee and
                        ' type. Compute returns DBNull when no row matches, which the IsNull calls
                        ' in the net formula treat as 0.
                        DataGridView1.Rows(e.RowIndex).Cells("total_allowance").Value = dst_salary.Tables("hr_salary_allow_dedu").Compute("sum(amt)", " emp_no ='" & DataGridView1.Rows(e.RowIndex).Cells("emp_no").Value & "' and doc_type='ALLOWANCE'")
                        DataGridView1.Rows(e.RowIndex).Cells("total_deduction").Value = dst_salary.Tables("hr_salary_allow_dedu").Compute("sum(amt)", " emp_no ='" & DataGridView1.Rows(e.RowIndex).Cells("emp_no").Value & "' and doc_type='DEDUCTION'")
                    End If
            End Select
            ' Net = basic + allowances − deductions + overtime value. For example, 1000 + 200 − 50
            ' + 100 = 1250.
            DataGridView1.Rows(e.RowIndex).Cells("net_salary").Value = CDec((IsNull(DataGridView1.Rows(e.RowIndex).Cells("basic_salary").Value, 0) + IsNull(DataGridView1.Rows(e.RowIndex).Cells("total_allowance").Value, 0)) _
                - IsNull(DataGridView1.Rows(e.RowIndex).Cells("total_deduction").Value, 0) + IsNull(DataGridView1.Rows(e.RowIndex).Cells("over_hrs_value").Value, 0))
            Update_Total_Amt()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' The transaction for the current save, kept at form level so both the Catch and the Finally
    ''' blocks can dispose it.
    ''' </summary>
    Dim Salary_Transactions As SqlClient.SqlTransaction
    ''' <summary>
    ''' Saves the document and returns True when every statement commits. The header is inserted or
    ''' updated; the details and allowance/deduction lines are deleted and reinserted from the grid
    ''' and dst_salary. Status "P" also adds accounting entries.
    ''' </summary>
    Public Function Save_Salary(ByVal status As String) As Boolean
        Dim dt As DateTime = dt_period.Value
        Dim date_for_sql As String
        date_for_sql = CDate(dt.Month & "/" & dt.Year).ToString
        Dim doc_ref As String
        ' A new document gets a number from Auto_Generate("HRS"), written back to txt_doc_ref so
        ' btnSave_Click can reload it after saving.
        If txt_doc_ref.Text = "" Then
            txt_doc_ref.Text = Auto_Generate("HRS")
            doc_ref = txt_doc_ref.Text
        Else
            doc_ref = txt_doc_ref.Text
        End If

        Dim cn As SqlClient.SqlConnection = GetConnection(60)
        Dim cmd As SqlClient.SqlCommand = cn.CreateCommand
        Try

            ' Every statement below runs in this one transaction, so a failure at any step leaves
            ' the database as it was.
            Salary_Transactions = cn.BeginTransaction()
            cmd.Connection = cn
            cmd = cn.CreateCommand

            ' SqlClient rejects commands on a connection with a pending local transaction unless
            ' the command's Transaction is set.
            cmd.Transaction = Salary_Transactions


            ' One batch does an upsert: it counts headers with this doc_ref, then inserts when the
            ' count is 0 and updates otherwise.
            Dim sql As String = "declare @counter int ;" _
            & "set @counter =(Select count(*) from hr_salary_header where doc_ref=@doc_ref) ;" _
            & "if @counter = 0 begin " _
            & " INSERT INTO hr_salary_header ( doc_ref, doc_date, doc_type, salary_period, descr, curr_code, rate, status," &
            "total_basic_salary, total_over_time, total_allowance, total_deduction, net_salary)" &
          " values (@doc_ref, @doc_date, @doc_type, @salary_period, @descr, @curr_code, @rate, @status," &
            "@total_basic_salary, @total_over_time, @total_allowance, @total_deduction, @net_salary) end ;" _
            & "if @counter > 0 begin  " _
        & " UPDATE hr_salary_header " _
        & " SET      doc_date=@doc_date, doc_type=@doc_type, salary_period=@salary_period, descr=@descr, curr_code=@curr_code, " _
        & "rate=@rate, status=@status,total_basic_salary=@total_basic_salary, total_over_time=@total_over_time, total_allowance=@total_allowance, total_deduction=@total_deduction, net_salary=@net_salary  " _
        & " where doc_ref=@doc_ref end ; "


            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@doc_ref ", doc_ref)
            cmd.Parameters.AddWithValue("@doc_date ", Format(dt_doc_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@doc_type ", "HRS")
            cmd.Parameters.AddWithValue("@salary_period", Format(CDate(date_for_sql), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@descr", txt_desr.Text)
            cmd.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
            ' Header totals come from the footer text boxes, so they match the last
            ' Update_Total_Amt run; total overtime is always saved as 0.
            cmd.Parameters.AddWithValue("@rate", txt_rate.Text)
            cmd.Parameters.AddWithValue("@status", status)

            cmd.Parameters.AddWithValue("@total_basic_salary", txt_total_basic.Text)
            cmd.Parameters.AddWithValue("@total_over_time", 0)
            cmd.Parameters.AddWithValue("@total_allowance", txt_total_allowance.Text)
            cmd.Parameters.AddWithValue("@total_deduction", txt_total_deductions.Text)
            cmd.Parameters.AddWithValue("@net_salary", txt_net.Text)
            cmd.ExecuteNonQuery()

            ' Deleting all lines for the document before reinserting means rows removed from the
            ' grid disappear from the database too.
            sql = "delete  from hr_salary_details where doc_ref=@doc_ref;"
            sql += "delete  from hr_salary_allow_dedu where doc_ref=@doc_ref;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            ' Walks the visible grid rows, so the saved details are what the grid shows; pivot
            ' columns are not stored in hr_salary_details.
            For Each rw As DataGridViewRow In DataGridView1.Rows
                '' insert hader
                sql = "insert into hr_salary_details (doc_ref, emp_no, emp_name,  basic_work_hrs, basic_over_hrs, total_work_hrs," &
                      " over_hrs, over_hrs_value, basic_salary, net_salary, total_allowance, total_deduction,emp_acc_ref) "
                sql += " values (@doc_ref, @emp_no, @emp_name, @basic_work_hrs, @basic_over_hrs, @total_work_hrs," &
                      " @over_hrs, @over_hrs_value, @basic_salary, @net_salary, @total_allowance, @total_deduction,@emp_acc_ref)"

                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text

                cmd.Parameters.AddWithValue("@emp_acc_ref", rw.Cells("emp_acc_ref").Value)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@emp_no", rw.Cells("emp_no").Value)
                cmd.Parameters.AddWithValue("@emp_name", rw.Cells("emp_name").Value)
                cmd.Parameters.AddWithValue("@basic_work_hrs", IsNull(rw.Cells("basic_work_hrs").Value, 0))
                cmd.Parameters.AddWithValue("@basic_over_hrs", IsNull(rw.Cells("basic_over_hrs").Value, 0))
                cmd.Parameters.AddWithValue("@total_work_hrs", IsNull(rw.Cells("total_work_hrs").Value, 0))
                cmd.Parameters.AddWithValue("@over_hrs", IsNull(rw.Cells("over_hrs").Value, 0))
                cmd.Parameters.AddWithValue("@over_hrs_value", IsNull(rw.Cells("over_hrs_value").Value, 0))
                cmd.Parameters.AddWithValue("@basic_salary", IsNull(rw.Cells("basic_salary").Value, 0))
                cmd.Parameters.AddWithValue("@net_salary", IsNull(rw.Cells("net_salary").Value, 0))
                cmd.Parameters.AddWithValue("@total_allowance", IsNull(rw.Cells("total_allowance").Value, 0))
                cmd.Parameters.AddWithValue("@total_deduction", IsNull(rw.Cells("total_deduction").Value, 0))
                cmd.ExecuteNonQuery()


                ''AllDed
                Dim r_allow_ded() As DataRow = dst_salary.Tables("hr_salary_allow_dedu").Select("emp_no='" & rw.Cells("emp_no").Value & "'")

                ' Only lines for employees still in the grid are inserted, so lines left in
                ' dst_salary for removed rows are dropped.
                For Each r As DataRow In r_allow_ded
                    sql = "insert into hr_salary_allow_dedu (doc_ref, emp_no, doc_code, doc_type, amt) "
                    sql += " values (@doc_ref, @emp_no, @doc_code, @doc_type, @amt) "

                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@emp_no", r.Item("emp_no"))
                    cmd.Parameters.AddWithValue("@doc_code", r.Item("doc_code"))
                    cmd.Parameters.AddWithValue("@doc_type", IsNull(r.Item("doc_type"), ""))
                    cmd.Parameters.AddWithValue("@amt", IsNull(r.Item("amt"), ""))
                    cmd.ExecuteNonQuery()
                Next

            Next
            ' Posting adds an accounting header plus one line for the salary payable account and
            ' one line per detail row, carrying net_salary to emp_acc_ref.
            If status = "P" Then
                ' If the parameter comes back Nothing, the If(...) below substitutes an empty
                ' account reference.
                Dim salary_payable_acc_ref As String = get_system_parameter_value("hr_salary_payable_acc_ref")
                sql = "declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr,user_id) values (@tran_date, @doc_ref, 'HRS', @sub_code, @sub_name, @descr,@user_id);"
                ' The new header's tran_ref is read back as the highest tran_ref, within the same
                ' transaction as the insert.
                sql += "set @tran_ref = (select max(tran_ref) from  acc_tran_header  ) ;"
                ' The payable line's amount is the footer net passed through Currency.
                sql += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt  , @payable_acc_ref);"
                sql += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, acc_ref)"
                ' Reads the detail rows inserted earlier in this same transaction.
                sql += "select @tran_ref,@tran_date,@user_id,@curr_code,@rate , net_salary , emp_acc_ref   from hr_salary_details where doc_ref=@doc_ref; "
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text

                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@tran_date", Format(dt_doc_date.Value, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@amt", Currency(CDec(txt_net.Text), 0))
                cmd.Parameters.AddWithValue("@user_id", usr_id)
                cmd.Parameters.AddWithValue("@curr_code", cmb_currency.SelectedValue)
                cmd.Parameters.AddWithValue("@rate", IsNull(txt_rate.Text, 1))
                cmd.Parameters.AddWithValue("@sub_code", "")
                cmd.Parameters.AddWithValue("@descr", txt_desr.Text)
                cmd.Parameters.AddWithValue("@sub_name", "Salary Document For Period : " + dt_period.Text)
                cmd.Parameters.AddWithValue("@payable_acc_ref", If(salary_payable_acc_ref, ""))
                cmd.ExecuteNonQuery()

            End If
            ' Nothing is visible to other connections until this commit.
            Salary_Transactions.Commit()
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlClient.SqlConnection.ClearAllPools()

                End If
            End If
            cn.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back. The function then ends
                ' without a Return, so it yields False and btnSave_Click skips the reload.
                Salary_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch ex_1 As SqlClient.SqlException


            End Try

        Finally

            ' Runs after both success and failure.
            If Not IsNothing(Salary_Transactions) Then Salary_Transactions.Dispose()
            GC.Collect()
        End Try


    End Function

    ''' <summary>
    ''' Initialized by Check_Values.
    ''' </summary>
    Dim acc_hash As Hashtable
    ''' <summary>
    ''' Cash and bank sources combined by Check_Values.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Holds an account reference, a payment source code and name, and an amount.
    ''' </summary>
    Structure acc_detail

        Dim acc_ref As String
        Dim source_code As String
        Dim pay_source_name As String
        Dim amt As Decimal
    End Structure
    ''' <summary>
    ''' Combines the cash and bank sources into dt, commits any pending grid edit with EndEdit, and
    ''' returns True.
    ''' </summary>
    Public Function Check_Values() As Boolean

        acc_hash = New Hashtable
        dt = New DataTable
        ' The bank table is merged into a copy of the cash table; with no primary key its rows are
        ' appended, and its bank-only columns are added.
        dt = dst_sources.Tables(0).Copy
        dt.Merge(dst_sources.Tables(1).Copy, True)

        DataGridView1.EndEdit()
        DataGridView1.Refresh()

        Dim ret As Boolean = True
        Return ret
    End Function

    ''' <summary>
    ''' The Post dialog supplies the status to save with. After a successful save the document is
    ''' reloaded from the database, which disables Save when the status was "P".
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim status As String
        Dim frm As New Post("Salary")
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A dialog result other than OK leaves the document unsaved.
            status = frm.status
            If Save_Salary(status) Then

                Code.MsgBox("Finished Update Salary Document Data", Nothing, Nothing, MsgBoxStyle.Exclamation)
                Load_Document(txt_doc_ref.Text)


            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds one employee picked in pop_find_employee, with the same five result sets as the add-all
    ''' button but filtered to that emp_no.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_add_employee.Click
        'add employee
        Try
            If Not IsNothing(DataGridView1.CurrentRow) Then
                If DataGridView1.CurrentRow.IsNewRow Then
                    SendKeys.Send("{Enter}")
                End If

            End If
            Dim emp As New pop_find_employee
            If emp.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The chosen employee is taken from the popup grid's current row.
                Dim emp_no As String = emp.DataGridView1.CurrentRow.Cells("emp_no").Value

                Dim cn As SqlClient.SqlConnection = GetConnection(60)

                Dim sql As String = "select * from HR_EMPLOYEE  where emp_no=@emp_no  order by fullname;"


                sql += "select *,(select name from HR_ALLO_MASTER where HR_ALLO_MASTER.code=HR_AlloDed_TRAN.code) as name from HR_AlloDed_TRAN where emp_no=@emp_no and isnull(active,'') = 'Active' " &
                       " and AllowType = 'ALLOWANCE' and Frequency = 'Monthly' and convert(datetime,@period_start) between StartDate  and EndDate ;"


                ' Here deduction amounts are selected as amt * -1, so Add_Employee stores them
                ' negated in the cells, the totals and the stored lines.
                sql += "select code,emp_no, amt *-1 as amt,(select name from HR_DEDUCT_MASTER where HR_DEDUCT_MASTER.code=HR_AlloDed_TRAN.code) as name from HR_AlloDed_TRAN where emp_no=@emp_no and isnull(active,'') = 'Active' " &
                       " and AllowType = 'DEDUCTION' and Frequency = 'Monthly' and convert(datetime,@period_start) between StartDate  and EndDate ;"

                sql += "select name,'' as Emp_No ,'ALLOWANCE' as AllowType,code as Code,'Fix' as Frequency,convert(decimal(18,3),0) as amt  from  HR_ALLO_MASTER where isnull(allow_change_manual,0) = 1 ;"

                sql += "select name,'' as Emp_No ,'DEDUCTION' as AllowType,code as Code,'Fix' as Frequency,convert(decimal(18,3),0) as amt  from  HR_DEDUCT_MASTER where isnull(allow_change_manual,0) = 1 ;"

                Dim cmd As New SqlClient.SqlCommand(sql, cn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@period_start", "01-" & Format(CDate(dt_period.Text), "MMMM-yyyy"))
                Dim ds_Load_Employee As New DataSet
                Dim sqlda As New SqlClient.SqlDataAdapter(cmd)
                sqlda.Fill(ds_Load_Employee, "emp")
                ds_Load_Employee.Tables(1).Merge(ds_Load_Employee.Tables(3), True)
                ds_Load_Employee.Tables(2).Merge(ds_Load_Employee.Tables(4), True)

                SqlClient.SqlConnection.ClearAllPools()
                cn.Close()
                cn.Dispose()
                cmd.Dispose()
                sql = Nothing
                ' Only the first matching employee row is added; if none is found, only the grid
                ' refresh runs.
                If ds_Load_Employee.Tables(0).Rows.Count > 0 Then
                    Add_Employee(ds_Load_Employee.Tables(0).Rows(0), ds_Load_Employee.Tables(1).Copy, ds_Load_Employee.Tables(2).Copy)


                End If
                Refresh_Grid()
                If Not IsNothing(DataGridView1.Columns("emp_name")) Then
                    ' Freezing emp_name keeps it and every column to its left in place while
                    ' scrolling horizontally.
                    DataGridView1.Columns("emp_name").Frozen = True
                End If
                Update_Total_Amt(True)

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        Refresh_Grid()
        DataGridView1.Columns("emp_name").Frozen = True
    End Sub

    ''' <summary>
    ''' Removes the current grid row. Because the grid is bound to grid_table, the row leaves that
    ''' table; its allowance/deduction lines stay in dst_salary but are not saved.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_remove_record.Click
        If Not IsNothing(DataGridView1.CurrentRow) Then
            DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
            Update_Total_Amt()
        End If
    End Sub

    ''' <summary>
    ''' Clears every grid row, then zeroes the footer through Update_Total_Amt.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_remove_all.Click
        While True

            ' Each pass removes index 0 and restarts the outer loop, so the For never gets past i
            ' = 0. The loop ends once Rows.Count is 0 and the For body no longer runs.
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows.RemoveAt(i)
                Continue While
            Next
            Exit While
        End While
        Update_Total_Amt()
    End Sub
    ''' <summary>
    ''' Zeroes the footer boxes and then either rewrites each row's net_salary (flag True) or adds
    ''' each row's overtime, allowance, basic, deduction and net into the footer (flag False). One
    ''' call does one job or the other.
    ''' </summary>
    Sub Update_Total_Amt(Optional Update_Grid_Net As Boolean = False)
        Try
            txt_total_allowance.Text = 0
            txt_total_basic.Text = 0
            txt_total_deductions.Text = 0
            txt_net.Text = 0
            txt_total_overtime.Text = 0
            ' With no rows the footer stays at zero.
            If DataGridView1.Rows.Count < 1 Then Exit Sub
            For Each rw As DataGridViewRow In DataGridView1.Rows
                ' Same formula as CellValueChanged, passed through Currency. Each write raises
                ' CellValueChanged, which refills the footer.
                If Update_Grid_Net Then
                    rw.Cells("net_salary").Value = Currency(CDec((IsNull(rw.Cells("basic_salary").Value, 0) + IsNull(rw.Cells("total_allowance").Value, 0)) _
                    - IsNull(rw.Cells("total_deduction").Value, 0) + IsNull(rw.Cells("over_hrs_value").Value, 0)), 0)
                Else
                    ' Each total is carried in its text box: the current text is read back, the
                    ' row's value is added, and the sum is formatted again with Code.Currency.
                    txt_total_overtime.Text = Code.Currency(CDec(IsNull(txt_total_overtime.Text, 0) + IsNull(rw.Cells("over_hrs_value").Value, 0)), 0)
                    txt_total_allowance.Text = Code.Currency(CDec(IsNull(txt_total_allowance.Text, 0) + IsNull(rw.Cells("total_allowance").Value, 0)), 0)
                    txt_total_basic.Text = Code.Currency(CDec(IsNull(txt_total_basic.Text, 0) + IsNull(rw.Cells("basic_salary").Value, 0)), 0)
                    txt_total_deductions.Text = Code.Currency(CDec(IsNull(txt_total_deductions.Text, 0) + IsNull(rw.Cells("total_deduction").Value, 0)), 0)
                    txt_net.Text = Code.Currency(CDec(IsNull(txt_net.Text, 0) + IsNull(rw.Cells("net_salary").Value, 0)), 0)

                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try


    End Sub

    ''' <summary>
    ''' Sets the summary report's period to this document's month and calls its button handler
    ''' directly; this form does not show it.
    ''' </summary>
    Private Sub SummaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SummaryToolStripMenuItem.Click
        Dim frm As New pop_hr_slip_salary_summary
        frm.dt_from_period.Value = dt_period.Value
        frm.dt_to_period.Value = dt_period.Value
        ' Both the from and to periods are the same month.
        frm.Button1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SlipSalaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SlipSalaryToolStripMenuItem.Click
        Dim frm As New pop_hr_slip_salary
        frm.dt_period.Value = dt_period.Value
        frm.Button1_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the document search on hr_salary_header; the chosen doc_ref is then loaded.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New pop_find
        frm.Find("select doc_ref,doc_date,descr,salary_period", "hr_salary_header", "", "", 1, New String() {"doc_ref", "descr", "salary_period"})
        If (frm.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ' Clear resets the form and grid_table before the selected document is loaded into it.
            Clear()
            Load_Document(IsNull(frm.DataGridRow.Cells("doc_ref").Value, ""))

        End If
    End Sub

    ''' <summary>
    ''' Applies one payment type, source and cheque date to every row. The pay_source cell is
    ''' replaced with a combo cell bound to the cash or bank sources, and its value is set to the
    ''' chosen source.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm As New frm_hr_applyall
        If frm.ShowDialog() = DialogResult.OK Then
            For Each rw As DataGridViewRow In DataGridView1.Rows
                ' The type is written for every row, even when it matches neither case below.
                rw.Cells("pay_type_cell").Value = frm.cmb_type.Text
                ' Any type other than "Cash", "Cheques" or "Transfer" leaves pay_source and
                ' cheque_Date as they were.
                Select Case frm.cmb_type.Text
                    Case "Cash"
                        Dim chf As New DataGridViewComboBoxCell
                        chf.FlatStyle = FlatStyle.Flat
                        chf.DataSource = dst_sources.Tables("cash")
                        chf.DisplayMember = "cash_name"
                        chf.ValueMember = "cash_ref"
                        chf.DropDownWidth = 150
                        chf.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        DataGridView1.Item("pay_source", rw.Index) = chf
                        rw.Cells("pay_source").Value = frm.cmb_source.SelectedValue
                    ' Cheques and transfers use the bank list and also get the chosen cheque date.
                    Case "Cheques", "Transfer"
                        Dim cbof As New DataGridViewComboBoxCell
                        cbof.FlatStyle = FlatStyle.Flat
                        cbof.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        cbof.DataSource = dst_sources.Tables("bank")
                        cbof.DisplayMember = "bank_name"
                        cbof.ValueMember = "bank_ref"
                        cbof.DropDownWidth = 150
                        DataGridView1.Item("pay_source", rw.Index) = cbof
                        rw.Cells("pay_source").Value = frm.cmb_source.SelectedValue
                        rw.Cells("cheque_Date").Value = frm.DateTimePicker1.Value
                End Select
            Next

        End If
    End Sub

    ''' <summary>
    ''' Resets the header fields and footer, re-enables Save, and rebuilds an empty grid from an
    ''' empty document load.
    ''' </summary>
    Public Sub Clear()
        txt_doc_ref.Text = ""
        txt_desr.Text = ""

        txt_net.Text = 0
        txt_rate.Text = 1
        txt_total_allowance.Text = 0
        txt_total_basic.Text = 0
        txt_total_deductions.Text = 0
        txt_total_overtime.Text = 0
        btnSave.Enabled = True
        ' Dropping grid_table before loading means no pivot columns from the previous document
        ' survive.
        grid_table = Nothing
        ' Load_Document already calls Refresh_Grid, so the grid is refreshed twice.
        Load_Document("-1")
        Refresh_Grid()


    End Sub
    ''' <summary>
    ''' Only acts when the grid has rows. A posted document (Save disabled) is cleared without
    ''' asking, while an editable one needs confirmation.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If DataGridView1.Rows.Count > 0 Then
            ' Save is disabled only when a posted document has been loaded.
            If btnSave.Enabled = False Then
                Clear()

            Else

                If MsgBox("Are you sure want to clear current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                    Clear()
                End If
            End If
        Else
            Return

        End If

    End Sub

    Private Sub dt_period_ValueChanged(sender As Object, e As EventArgs) Handles dt_period.ValueChanged

    End Sub
End Class
