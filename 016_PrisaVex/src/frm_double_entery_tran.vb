' Windows form for entering, editing, repeating and deleting a balanced double-entry transaction,
' or for editing the single opening-balance transaction of a year. Load_tran reads header and line
' rows into the entery table of dst_entery according to ScreenMode. RefreshGrid binds that table
' to the grid and splits each signed amt into debit and credit, and Update_Total sums those
' columns into the totals boxes. Grid edits keep debit, credit and amt in step, and typing in an
' account column opens an account picker fed by dst_account_master. Saving checks the description
' and the balance, then writes one transaction per repeat date, or one opening balance, through
' Transactions.Update_Tran. ScreenMode, tran_ref and Trans_Ref_List must be set before the form
' loads, because the Load handler and Load_tran branch on them.
Imports LanriDex.Accounts

Public Class frm_double_entery_tran
    ''' <summary>
    ''' The numeric values 0 to 3 equal the combo positions LoadRepeatCombo creates, which
    ''' btn_save_Click relies on when it maps SelectedIndex back to a mode.
    ''' </summary>
    Public Enum RepeatMode
        None = 0
        EveryXDays = 1
        Weekly = 2
        Monthly = 3
    End Enum

    ''' <summary>
    ''' Combo entry pairing a repeat mode with its label; ToString returns Text because the combo
    ''' box shows each item through ToString, and the selection handler reads Value back.
    ''' </summary>
    Private Class RepeatItem
        Public Property Value As RepeatMode
        Public Property Text As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' Lists the dates a repeated entry is saved on, starting from the date part of startDate and
    ''' stepping each date from the previous one. A count of 1 or less gives just the start date
    ''' whatever the mode, and mode None gives one date even for larger counts because the loop
    ''' exits after the first add. Weekly with count 3 gives start, start+7 and start+14; EveryXDays
    ''' with a step of 0 or less steps by one day.
    ''' </summary>
    Private Function BuildRepeatDates(startDate As Date, mode As RepeatMode, count As Integer, Optional everyXDays As Integer = 1) As List(Of Date)
        Dim result As New List(Of Date)

        Try
            If count <= 1 Then
                result.Add(startDate.Date)
                Return result
            End If

            Dim current As Date = startDate.Date

            For i = 1 To count
                result.Add(current)

                Select Case mode
                    Case RepeatMode.EveryXDays
                        current = current.AddDays(Math.Max(1, everyXDays))
                    Case RepeatMode.Weekly
                        current = current.AddDays(7)
                    Case RepeatMode.Monthly
                        ' Each month is added to the previous result, not to the start, so a start
                        ' on the 31st gives the 31st, then the last day of a shorter month, and
                        ' from then on that clamped day number.
                        current = current.AddMonths(1)
                    Case RepeatMode.None
                        Exit For
                End Select
            Next
        Catch ex As Exception
            ' On an exception the dates built so far are still returned after the message.
            Code.MsgBox("Repeat date error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Fills the repeat combo in enum order and selects None; moving the index off -1 raises the
    ''' selection handler, which hides the count and interval inputs.
    ''' </summary>
    Private Sub LoadRepeatCombo()
        cmbRepeatType.Items.Clear()
        cmbRepeatType.Items.Add(New RepeatItem() With {.Value = RepeatMode.None, .Text = "None - بدون تكرار"})
        cmbRepeatType.Items.Add(New RepeatItem() With {.Value = RepeatMode.EveryXDays, .Text = "Every X Days - كل X يوم"})
        cmbRepeatType.Items.Add(New RepeatItem() With {.Value = RepeatMode.Weekly, .Text = "Weekly - أسبوعياً"})
        cmbRepeatType.Items.Add(New RepeatItem() With {.Value = RepeatMode.Monthly, .Text = "Monthly - شهرياً"})
        cmbRepeatType.SelectedIndex = 0
    End Sub


 ''' <summary>
 ''' Defaults to OpenBalance, so a caller must set another mode before the form loads; the Load
 ''' handler, Load_tran, RefreshGrid and btn_save_Click all branch on it.
 ''' </summary>
 Dim _ScreenMode As Transactions.EnteryMode = Transactions.EnteryMode.OpenBalance
 Public Property ScreenMode() As Transactions.EnteryMode
     Get
         Return _ScreenMode
     End Get
     Set(ByVal value As Transactions.EnteryMode)
         _ScreenMode = value
     End Set
 End Property

    ''' <summary>
    ''' Comma-separated transaction references; when non-empty, Load_tran loads all of them into one
    ''' grid, and RefreshGrid shows the tran_ref column for any non-Nothing value, even an empty
    ''' string.
    ''' </summary>
    Dim _Trans_Ref_List As String
    Public Property Trans_Ref_List() As String
        Get
            Return _Trans_Ref_List
        End Get
        Set(ByVal value As String)
            _Trans_Ref_List = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in txt_tran_ref rather than a field; text that is not an integer reads back as 0, which
    ''' keeps the delete button hidden and makes btnDelete_Click return.
    ''' </summary>
    Public Property tran_ref() As Integer
        Get
            Dim st As Integer
            Integer.TryParse(txt_tran_ref.Text, st)
            Return st
        End Get
        Set(ByVal value As Integer)
            txt_tran_ref.Text = value.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Header source fields copied into each saved DoubleEntery; Manual is the default for new
    ''' entries, and Load_tran overwrites both from the first loaded row, with empty strings in
    ''' OpenBalance mode, whose query returns '' for them.
    ''' </summary>
    Dim _from_doc_ref As String = "Manual"
    Public Property from_doc_ref() As String
        Get
            Return _from_doc_ref
        End Get
        Set(ByVal value As String)
            _from_doc_ref = value
        End Set
    End Property

    Dim _from_doc_type As String = "Manual"

    Public Property from_doc_type() As String
        Get
            Return _from_doc_type
        End Get
        Set(ByVal value As String)
            _from_doc_type = value
        End Set
    End Property
    ''' <summary>
    ''' Like from_doc_ref, carried from the loaded header into each normal save; SaveOpenBalance
    ''' ignores it and writes an empty string.
    ''' </summary>
    Dim _sub_code As String
    Public Property sub_code() As String
        Get
            Return _sub_code
        End Get
        Set(ByVal value As String)
            _sub_code = value
        End Set
    End Property

    Dim _sub_name As String
    Public Property sub_name() As String
        Get
            Return _sub_name
        End Get
        Set(ByVal value As String)
            _sub_name = value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds dst_entery from the database: the SELECT depends on ScreenMode, the first row fills
    ''' the header controls, and RefreshGrid then rebinds the grid. dst_entery is replaced before
    ''' connecting, so when no open connection is returned the method exits with an empty DataSet
    ''' and the grid keeps its previous binding.
    ''' </summary>
    Public Sub Load_tran()
        Try
            dst_entery = New DataSet()

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return

                Dim sb As New System.Text.StringBuilder()

                Select Case ScreenMode
                    Case Transactions.EnteryMode.Edit, Transactions.EnteryMode.NormalEntery
                        ' Edit and normal (journal list) mode - load by specific tran_ref
                        sb.Append("SELECT h.tran_ref, h.tran_date, m.acc_ref, a.acc_name, ")
                        sb.Append("ISNULL(m.descr, '') AS tran_desc, h.descr, a.acc_code, m.tran_id,h.from_doc_ref,h.from_doc_type ,h.sub_code,h.sub_name ,")
                        sb.Append("(ISNULL(m.drAmt, 0) - ISNULL(m.crAmt, 0)) AS amt, ISNULL(m.crAmt, 0) AS credit, ")
                        sb.Append("ISNULL(m.drAmt, 0) AS debit ")
                        sb.Append("FROM acc_tran_header h ")
                        sb.Append("INNER JOIN acc_trans_master m ON h.tran_ref = m.tran_ref ")
                        sb.Append("INNER JOIN acc_master a ON m.acc_ref = a.acc_ref ")
                        ' Each part is trimmed of spaces and single quotes and kept only if it
                        ' parses as an integer, so only digits reach the IN list; for "'12',
                        ' 15,abc" the clause is IN (12,15). If nothing parses, IN (0) keeps the
                        ' statement valid.
                        If Not String.IsNullOrEmpty(Trans_Ref_List) Then
                            Dim refIds As New List(Of String)
                            For Each refPart As String In Trans_Ref_List.Split(","c)
                                Dim refId As Integer
                                If Integer.TryParse(refPart.Trim().Trim("'"c), refId) Then refIds.Add(refId.ToString())
                            Next
                            If refIds.Count = 0 Then refIds.Add("0")
                            sb.Append("WHERE h.tran_ref IN (" & String.Join(",", refIds) & ") ")
                        Else
                            sb.Append("WHERE h.tran_ref = @tran_ref ")
                        End If

                    ' Loads the lines of the lowest-numbered header whose from_doc_type is OPEN,
                    ' ignoring case and treating null as empty, and whose date falls in the
                    ' picker's year; SaveOpenBalance looks up a header with the same condition, so
                    ' loading and saving address the same transaction.
                    Case Transactions.EnteryMode.OpenBalance
                        ' Open balance mode - search by from_doc_type = 'OPEN' and year from DateTimePicker
                        sb.Append("SELECT h.tran_ref, h.tran_date, m.acc_ref, a.acc_name, ")
                        sb.Append("ISNULL(m.descr, '') AS tran_desc, h.descr, a.acc_code, m.tran_id, ")
                        sb.Append("(ISNULL(m.drAmt, 0) - ISNULL(m.crAmt, 0)) AS amt, ISNULL(m.crAmt, 0) AS credit, ")
                        ' Paid and balance columns
                        sb.Append("ISNULL(m.drAmt, 0) AS debit, CONVERT(decimal(18, 3), 0) AS paid, CONVERT(decimal(18, 3), 0) AS balance,")
                        ' The empty placeholders give the OpenBalance result the same header
                        ' columns as the other modes, so the header-loading code below reads them
                        ' in every mode.
                        sb.Append("'' as  from_doc_ref,'' as from_doc_type ,'' as sub_code,'' as sub_name ")
                        sb.Append("FROM acc_tran_header h ")
                        sb.Append("INNER JOIN acc_trans_master m ON h.tran_ref = m.tran_ref ")
                        sb.Append("INNER JOIN acc_master a ON m.acc_ref = a.acc_ref ")
                        ' This filters for OPEN balance from_doc_type and year from DateTimePicker1
                        sb.Append("WHERE h.tran_ref = (SELECT TOP 1 tran_ref FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type, '')) = 'OPEN' AND YEAR(tran_date) = @period ORDER BY tran_ref) ")
                End Select

                ' Shared by both branches, which is why each WHERE clause ends with a space; lines
                ' come back in tran_id order.
                sb.Append("ORDER BY m.tran_id;")

                Using sqlComm As New SqlClient.SqlCommand(sb.ToString(), cn)
                    sqlComm.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command run without a time limit.
                    sqlComm.CommandTimeout = 0

                    ' Add parameters based on mode
                    If ScreenMode <> Transactions.EnteryMode.OpenBalance AndAlso String.IsNullOrEmpty(Trans_Ref_List) Then
                        ' @tran_ref is added only when the WHERE clause uses it; with a reference
                        ' list the clause holds literal numbers and needs no parameter.
                        sqlComm.Parameters.AddWithValue("@tran_ref", CInt(mycon.IsNull(tran_ref, 0)))
                    ElseIf ScreenMode = Transactions.EnteryMode.OpenBalance Then
                        sqlComm.Parameters.AddWithValue("@period", DateTimePicker1.Value.Year)
                    End If

                    Using da As New SqlClient.SqlDataAdapter(sqlComm)
                        ' Fill creates the entery table from the result columns, so its column
                        ' names are the aliases in the SELECT, which RefreshGrid and the save code
                        ' look up by name.
                        da.Fill(dst_entery, "entery")
                    End Using
                End Using
            End Using

            ' Load header data (common for both screens)
            If dst_entery IsNot Nothing AndAlso dst_entery.Tables.Contains("entery") AndAlso dst_entery.Tables("entery").Rows.Count > 0 Then
                ' Once rows are loaded the repeat choice is locked; nothing in this form
                ' re-enables it, so only an empty load leaves repeating available.
                cmbRepeatType.Enabled = False
                ' With a reference list the header fields come from the first row in tran_id
                ' order, which may belong to any of the listed transactions.
                Dim rowf = dst_entery.Tables("entery").Rows(0)

                ' Every mode but Open takes the date from the data. In Open mode the picker drives
                ' the query, and its ValueChanged handler calls Load_tran again.
                If ScreenMode <> Transactions.EnteryMode.OpenBalance Then
                    DateTimePicker1.Value = CDate(mycon.IsNull(rowf("tran_date"), DateTimePicker1.Value))
                End If
                txt_description.Text = mycon.IsNull(rowf("descr"), "").ToString()
                ' Writing tran_ref updates txt_tran_ref; in OpenBalance mode this is how the
                ' year's header reference reaches the form.
                tran_ref = CInt(mycon.IsNull(rowf("tran_ref"), 0))
                from_doc_ref = mycon.IsNull(rowf("from_doc_ref"), String.Empty).ToString()
                from_doc_type = mycon.IsNull(rowf("from_doc_type"), String.Empty).ToString()
                sub_code = mycon.IsNull(rowf("sub_code"), String.Empty).ToString()
                sub_name = mycon.IsNull(rowf("sub_name"), String.Empty).ToString()
            End If

            ' Runs even when no rows came back, so an empty table is still bound and the totals
            ' reset to 0.
            RefreshGrid()

        Catch ex As SqlClient.SqlException
            Code.MsgBox("Failed to load double entry transactions (SQL): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Failed to load double entry transactions: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the entery table to the grid and shapes its columns by name; every column named here,
    ''' including tran_ref and amt, must exist or the access fails and the catch shows a message. It
    ''' then rewrites debit and credit from each row's signed amt: amt 120 gives debit 120 and
    ''' credit 0, amt -45 gives debit 0 and credit 45, and amt 0 or null gives both 0.
    ''' </summary>
    Public Sub RefreshGrid()
        Try
            If dst_entery Is Nothing OrElse dst_entery.Tables.Count = 0 Then Return
            If Not dst_entery.Tables.Contains("entery") Then Return

            Dim dt As DataTable = dst_entery.Tables("entery")
            DataGridView1.DataSource = dt

            ' First, hide all columns
            For Each col As DataGridViewColumn In DataGridView1.Columns
                ' Hiding everything first keeps amt, tran_id and the header fields in the table
                ' for the save code while they stay off screen.
                col.Visible = False
            Next

            ' Then show only the desired columns
            If Me.Trans_Ref_List IsNot Nothing Then
                DataGridView1.Columns("tran_ref").Visible = True
            End If
            DataGridView1.Columns("acc_ref").Visible = True
            DataGridView1.Columns("acc_name").Visible = True
            DataGridView1.Columns("tran_desc").Visible = True

            DataGridView1.Columns("debit").Visible = True
            DataGridView1.Columns("credit").Visible = True
            If ScreenMode = Transactions.EnteryMode.OpenBalance Then
                If dt.Columns.Contains("Paid") Then
                    DataGridView1.Columns("Paid").Visible = True
                    DataGridView1.Columns("Paid").ReadOnly = True
                End If
                If dt.Columns.Contains("Balance") Then
                    DataGridView1.Columns("Balance").Visible = True
                    DataGridView1.Columns("Balance").ReadOnly = True
                End If
            End If

            ' Make specific columns read-only
            DataGridView1.Columns("acc_name").ReadOnly = True
            DataGridView1.Columns("tran_ref").ReadOnly = True

            ' Set background colors for specific columns
            ' Gray for read-only columns
            DataGridView1.Columns("acc_name").DefaultCellStyle.BackColor = System.Drawing.Color.LightGray
            DataGridView1.Columns("tran_ref").DefaultCellStyle.BackColor = System.Drawing.Color.LightGray

            ' Light blue for editable columns
            Dim lightBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(216, 228, 248)
            DataGridView1.Columns("acc_ref").DefaultCellStyle.BackColor = lightBlue
            DataGridView1.Columns("debit").DefaultCellStyle.BackColor = lightBlue
            DataGridView1.Columns("credit").DefaultCellStyle.BackColor = lightBlue
            DataGridView1.Columns("tran_desc").DefaultCellStyle.BackColor = lightBlue

            ' Set column headers for debit and credit
            DataGridView1.Columns("debit").HeaderText = "Debit + مدين"
            DataGridView1.Columns("credit").HeaderText = "Credit - دائن"

            ' Update debit and credit values in grid based on amt
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' With IsLoaded set, each assignment below raises CellValueChanged, which
                ' recomputes amt from debit and credit and refreshes the totals; the values
                ' written here leave amt as it was.
                Dim amt As Decimal = CDec(mycon.IsNull(row.Cells("amt").Value, 0D))
                If amt > 0 Then
                    row.Cells("debit").Value = amt
                    row.Cells("credit").Value = 0D
                ElseIf amt < 0 Then
                    row.Cells("debit").Value = 0D
                    row.Cells("credit").Value = Math.Abs(amt)
                Else
                    row.Cells("debit").Value = 0D
                    row.Cells("credit").Value = 0D
                End If
            Next

            Update_Total()

        Catch ex As Exception
            Code.MsgBox("Failed to refresh grid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the table's debit and credit sums and their difference with two decimals and group
    ''' separators; for debit 150 and credit 100 the boxes show 150.00, 100.00 and 50.00. The boxes
    ''' are reset to 0 first, so an absent or empty table leaves zeros, and the DBNull that Compute
    ''' returns when every value is null counts as 0.
    ''' </summary>
    Public Sub Update_Total()
        Try
            txt_debit.Text = "0"
            txt_credit.Text = "0"
            txt_diff.Text = "0"

            If dst_entery Is Nothing OrElse Not dst_entery.Tables.Contains("entery") Then Return

            Dim dt As DataTable = dst_entery.Tables("entery")
            If dt.Rows.Count = 0 Then Return

            Dim sumDr As Decimal = 0
            Dim sumCr As Decimal = 0
            Dim drObj = dt.Compute("SUM(debit)", "")
            If drObj IsNot DBNull.Value Then sumDr = Convert.ToDecimal(drObj)

            Dim crObj = dt.Compute("SUM(credit)", "")
            If crObj IsNot DBNull.Value Then sumCr = Convert.ToDecimal(crObj)

            txt_debit.Text = sumDr.ToString("N2")
            txt_credit.Text = sumCr.ToString("N2")
            txt_diff.Text = (sumDr - sumCr).ToString("N2")

        Catch ex As Exception
            Code.MsgBox("Failed to update totals: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Holds the entery table shared by Load_tran, RefreshGrid, Update_Total, the bulk import and,
    ''' through the bound grid, both save paths.
    ''' </summary>
    Dim _dst_entery As DataSet

    Public Property dst_entery() As DataSet
        Get
            Return _dst_entery
        End Get
        Set(ByVal value As DataSet)
            _dst_entery = value
        End Set
    End Property

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' Setting DialogResult on a modally shown form closes it and returns Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Recomputes the totals first so the checks below read current sums, then refuses to save
    ''' without a description or with unequal or non-positive totals. The repeat settings apply only
    ''' outside OpenBalance mode.
    ''' </summary>
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Try
            Update_Total()

            ' Check description
            If String.IsNullOrWhiteSpace(txt_description.Text) Then
                Code.MsgBox("Please, enter description!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_description.Focus()
                Return
            End If

            ' Check balanced
            Dim total_dr As Decimal = CDec(mycon.IsNull(txt_debit.Text, 0D))
            ' Both totals are parsed back from the two-decimal text Update_Total wrote, so the
            ' check compares rounded sums; a debit of 100.004 against a credit of 100.001 shows
            ' 100.00 on both sides and passes.
            Dim total_cr As Decimal = CDec(mycon.IsNull(txt_credit.Text, 0D))

            ' Requiring both sides above zero rejects an empty entry, where both totals are 0 and
            ' would otherwise count as balanced.
            If total_dr <> total_cr OrElse total_cr <= 0 OrElse total_dr <= 0 Then
                Code.MsgBox("Wrong double entry, please check your entry amounts!", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return
            End If

            If ScreenMode = Transactions.EnteryMode.OpenBalance Then
                SaveOpenBalance()
            Else
                Dim selectedMode As RepeatMode = RepeatMode.None
                ' Maps by position, which matches the mode only because LoadRepeatCombo adds the
                ' items in enum order; index 0 or -1 falls through to None.
                Select Case cmbRepeatType.SelectedIndex
                    Case 1 : selectedMode = RepeatMode.EveryXDays
                    Case 2 : selectedMode = RepeatMode.Weekly
                    Case 3 : selectedMode = RepeatMode.Monthly
                End Select
                ' Both inputs are floored at 1; with None selected BuildRepeatDates returns one
                ' date whatever the count control holds.
                Dim repeatCount As Integer = Math.Max(1, Convert.ToInt32(numRepeatCount.Value))
                Dim everyXDays As Integer = Math.Max(1, Convert.ToInt32(numEveryXDays.Value))
                Dim dates As List(Of Date) = BuildRepeatDates(DateTimePicker1.Value, selectedMode, repeatCount, everyXDays)

                ' Each date is saved by its own call with the same tran_ref and lines; a failed
                ' date ends the handler there, so the success message and OK result appear only
                ' after every date has saved.
                For Each tranDate In dates
                    If Not SaveSingleDoubleEntry(tranDate) Then
                        Return
                    End If
                Next

                Code.MsgBox("Saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            Code.MsgBox("Failed to save double entry: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a DoubleEntery for one date from the header fields and the grid rows, then saves it
    ''' through Update_Tran in Edit mode and returns that result. Rows without an account or with
    ''' both amounts 0 are skipped, and each kept row becomes one entry whose amt is the debit when
    ''' positive, otherwise the negated credit: debit 80 gives 80, credit 30 gives -30. Returns
    ''' False without a message when no row qualifies.
    ''' </summary>
    Private Function SaveSingleDoubleEntry(tranDate As Date) As Boolean
        Try
            Dim tmp_tran As New DoubleEntery With {
                .tran_ref = Me.tran_ref,
                .tran_date = tranDate,
                .Description = txt_description.Text,
                .from_doc_ref = Me.from_doc_ref,
                .from_doc_type = Me.from_doc_type,
                .sub_code = Me.sub_code,
                .sub_name = Me.sub_name,
                .Enteries = New List(Of AccountEntery)
            }

            For Each row As DataGridViewRow In DataGridView1.Rows
                Dim acc_ref As String = mycon.IsNull(row.Cells("acc_ref").Value, "").ToString()
                ' tran_id carries a loaded line's id into the save; rows added in the grid or by
                ' the bulk import have none and send 0.
                Dim tran_id As Integer = CInt(mycon.IsNull(row.Cells("tran_id").Value, 0))

                If acc_ref = "" Then Continue For

                Dim dr As Decimal = CDec(mycon.IsNull(row.Cells("debit").Value, 0))
                Dim cr As Decimal = CDec(mycon.IsNull(row.Cells("credit").Value, 0))

                If dr = 0 AndAlso cr = 0 Then Continue For

                tmp_tran.Enteries.Add(New AccountEntery With {
                    .tran_ref = Me.tran_ref,
                    .acc_ref = acc_ref,
                    .amt = If(dr > 0, dr, -cr),
                    .curr_code = Code.Default_Currency_Code,
                    .rate = 1,
                    .tran_id = tran_id,
                    .user_id = Code.usr_id,
                    .descr = mycon.IsNull(row.Cells("tran_desc").Value, "").ToString()
                })
            Next

            If tmp_tran.Enteries.Count = 0 Then Return False

            ' Uses the Update_Tran overload without a transaction object, unlike SaveOpenBalance.
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return False
                Return Transactions.Update_Tran(tmp_tran, cn, Code.usr_id, Code.Default_Currency_Code, Transactions.EnteryMode.Edit)
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to save: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the grid as the opening-balance transaction for the picker's year: a header dated on
    ''' the first day of that year, typed OPEN and referenced OPEN- plus the year, with one entry
    ''' per non-empty row and tran_id 0 on every line. The update and its commit or rollback run
    ''' inside one SqlTransaction, and a successful save reloads the form through Load_tran instead
    ''' of closing it.
    ''' </summary>
    Private Sub SaveOpenBalance()
        Try
            ' Create a DoubleEntery object for open balance
            Dim ledger As New DoubleEntery()
            ledger.tran_ref = 0 ' The lookup below supplies the year's existing tran_ref if any
            ledger.tran_date = New Date(DateTimePicker1.Value.Year, 1, 1) ' First day of the year
            ledger.Description = mycon.IsNull(txt_description.Text, String.Empty).ToString()
            ledger.from_doc_ref = "OPEN-" & DateTimePicker1.Value.Year.ToString() ' Special reference for open balance
            ledger.from_doc_type = "OPEN" ' Important: This is how we identify open balance transactions
            ledger.sub_code = String.Empty
            ledger.sub_name = String.Empty
            ledger.Enteries = New List(Of AccountEntery)

            For Each row As DataGridViewRow In DataGridView1.Rows
                Dim acc_ref As String = mycon.IsNull(row.Cells("acc_ref").Value, String.Empty).ToString()
                If String.IsNullOrWhiteSpace(acc_ref) Then Continue For

                ' Get debit and credit values
                Dim drAmt As Decimal = CDec(mycon.IsNull(row.Cells("debit").Value, 0D))
                Dim crAmt As Decimal = CDec(mycon.IsNull(row.Cells("credit").Value, 0D))

                ' Skip if both are zero, but keep the line if it has any value
                If drAmt = 0 AndAlso crAmt = 0 Then Continue For

                ' Calculate net amount: positive for debit, negative for credit
                Dim amountSign As Decimal = If(drAmt > 0, drAmt, -crAmt)

                ledger.Enteries.Add(New AccountEntery With {
                .acc_ref = acc_ref,
                .amt = amountSign,
                .curr_code = Code.Default_Currency_Code,
                .rate = 1,
                .tran_id = 0,
                .user_id = Code.usr_id,
                .descr = mycon.IsNull(row.Cells("tran_desc").Value, String.Empty).ToString()
            })
            Next

            ' An empty list stops here with a message, so no header is written without lines.
            If ledger.Enteries Is Nothing OrElse ledger.Enteries.Count = 0 Then
                Code.MsgBox("No opening balance lines to save.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return

                ' First, try to find existing OPEN transaction for this year
                Using tmpComm As New SqlClient.SqlCommand("SELECT TOP 1 tran_ref FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type, ''))='OPEN' AND YEAR(tran_date)=@yr ORDER BY tran_ref;", cn)
                    ' An existing OPEN header for the year supplies the tran_ref, so each year
                    ' keeps one opening-balance header instead of gaining a new one.
                    tmpComm.CommandType = CommandType.Text
                    tmpComm.Parameters.AddWithValue("@yr", CInt(DateTimePicker1.Value.Year))
                    Dim scalar = tmpComm.ExecuteScalar()

                    ' ExecuteScalar returns Nothing when no header matches, and tran_ref then
                    ' stays at the 0 set above.
                    If scalar IsNot Nothing AndAlso Not IsDBNull(scalar) Then
                        ledger.tran_ref = Convert.ToInt32(scalar)
                    End If
                End Using

                ' Use transaction wrapper for safety
                Using sqlTran As SqlClient.SqlTransaction = cn.BeginTransaction()
                    ' ok records whether the commit happened; the Finally disposes the transaction
                    ' only in that case, and the Using block disposes it on every path.
                    Dim ok As Boolean = False
                    Try
                        ok = Transactions.Update_Tran(ledger, cn, sqlTran, Code.usr_id, Code.Default_Currency_Code, Transactions.EnteryMode.OpenBalance)
                        If ok Then
                            sqlTran.Commit()
                            Code.MsgBox("Opening balance updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                            ' Reloading after the commit makes the grid show the lines as stored.
                            Load_tran() ' Reload to refresh grid
                        Else
                            sqlTran.Rollback()
                            Code.MsgBox("Failed to update opening balance.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        End If
                    Catch ex As Exception
                        Try
                            ' The rollback is wrapped because it can itself throw once the
                            ' transaction is no longer usable; the original error message is still
                            ' shown.
                            sqlTran.Rollback()
                        Catch
                        End Try
                        Code.MsgBox("Failed to update opening balance " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Finally
                        Try
                            If ok Then sqlTran.Dispose()
                        Catch
                        End Try
                    End Try
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("An unexpected error occurred while saving opening balance: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Set by the Load handler just before the first Load_tran; the grid and editor handlers do
    ''' nothing while it is False, so values set before loading open no picker and trigger no
    ''' recalculation.
    ''' </summary>
    Dim _IsLoaded As Boolean = False
    Public Property IsLoaded As Boolean
        Get
            Return _IsLoaded
        End Get
        Set(value As Boolean)
            _IsLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the account list and the repeat combo, switches the date picker to a year-only spinner
    ''' in OpenBalance mode, and shows the delete button only when Code.GetRights grants the delete
    ''' right and tran_ref is already above 0. IsLoaded is set before Load_tran so the grid handlers
    ''' are active while RefreshGrid writes debit and credit.
    ''' </summary>
    Private Sub frm_double_entery_tran_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Load_account_master()
            LoadRepeatCombo()
            Select Case ScreenMode
                Case Transactions.EnteryMode.OpenBalance
                    ' Open balance mode

                    Me.Text = "Open Balance"
                    ' Only the display changes: the picker still holds a full date, and the
                    ' OpenBalance code reads just its Year.
                    DateTimePicker1.CustomFormat = "yyyy"
                    DateTimePicker1.Format = DateTimePickerFormat.Custom
                    DateTimePicker1.ShowUpDown = True

            End Select


            If Code.GetRights("delete_double_entery_manual", True) AndAlso tran_ref > 0 Then
                btnDelete.Visible = True
            End If
            IsLoaded = True
            Load_tran()
        Catch ex As Exception
            Code.MsgBox("Failed to load double entry form: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every acc_master row into a new table named acc_master, which CallFilter uses as the
    ''' picker's source; the property is assigned only after Fill succeeds, so a failed read keeps
    ''' the previous list.
    ''' </summary>
    Public Sub Load_account_master()
        Try
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub
                Using sqlComm As New SqlClient.SqlCommand("SELECT * FROM acc_master;", cn)

                    sqlComm.CommandType = CommandType.Text
                    sqlComm.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(sqlComm)
                        Dim tempdst As New DataSet
                        da.Fill(tempdst, "acc_master")
                        dst_account_master = tempdst

                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to load account master: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private _dst_account_master As DataSet
    Public Property dst_account_master() As DataSet
        Set(ByVal value As DataSet)
            Me._dst_account_master = value

        End Set
        Get
            Return Me._dst_account_master
        End Get
    End Property

    ''' <summary>
    ''' The picker form is recreated on each CallFilter call; m_EditingControl is the grid's text
    ''' editor while an account column is being edited, and ctl keeps that editor for CallFilter.
    ''' </summary>
    Private WithEvents Filter As New frm_choose_acc_ref
    Private WithEvents m_EditingControl As DataGridViewTextBoxEditingControl
    Private ctl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' Shows the account picker as a modal dialog over the current cell, seeded with the text typed
    ''' so far. On OK with a row chosen, that row's acc_ref and acc_name go into the current grid
    ''' row, debit and credit reset to 0, and Enter is sent to commit the edit; on OK with no row
    ''' the editor takes the picker's text, and on any other result Esc is sent to cancel the edit.
    ''' </summary>
    Sub CallFilter()
        If IsLoaded Then


            ' Each call disposes the previous picker and builds a fresh one, so no earlier
            ' selection carries over.
            If Filter IsNot Nothing Then Filter.Dispose()
            Filter = New frm_choose_acc_ref
            Filter.Width = DataGridView1.Width
            Filter.Grid.DataSource = dst_account_master.Tables("acc_master").DefaultView
            ' Set height
            Filter.Height = 300
            Filter.Selected_cell = DataGridView1.Item(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex)


            ' Get the location of selected_cell on the screen
            Dim cellLocation As Point = DataGridView1.GetCellDisplayRectangle(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex, False).Location
            ' The cell rectangle is relative to the grid, so adding the grid's Left and Top gives
            ' a point in the form's client area, which PointToScreen then converts; this puts the
            ' picker's top-left corner on the cell.
            Dim formPosition As Point = New Point(cellLocation.X + DataGridView1.Left, cellLocation.Y + DataGridView1.Top)

            ' Convert the client (form) coordinates to screen coordinates
            Dim screenPosition As Point = Me.PointToScreen(formPosition)

            ' Set the form's position and dimensions in screen coordinates
            Filter.SetBounds(screenPosition.X, screenPosition.Y, Filter.Width, Filter.Height)

            Filter.TextBox1.Text = ctl.Text
            Filter.TextBox1.SelectionStart = Filter.TextBox1.Text.Length  ' Move cursor to end of the text
            If Filter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Not IsNothing(Filter.Grid.CurrentRow) Then
                    DataGridView1.Item("acc_ref", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("acc_ref").Value
                    DataGridView1.Item("acc_name", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("acc_name").Value
                    ' Zeroing the amounts raises CellValueChanged, which resets amt and the totals
                    ' for the row.
                    DataGridView1.Item("debit", DataGridView1.CurrentCell.RowIndex).Value = 0
                    DataGridView1.Item("credit", DataGridView1.CurrentCell.RowIndex).Value = 0

                    ' ctl still holds the editor here because it was stored before the dialog took
                    ' focus, while m_EditingControl is cleared by the LostFocus handler once the
                    ' picker is active.
                    ctl.Text = Filter.Grid.CurrentRow.Cells("acc_ref").Value
                Else
                    ctl.Text = Filter.TextBox1.Text
                End If
                ctl = Nothing
                ' With wait set to True, SendKeys returns only after Enter has been processed,
                ' which commits the value in the grid's editor.
                My.Computer.Keyboard.SendKeys("{ENTER}", True)
            Else
                My.Computer.Keyboard.SendKeys("{ESC}", True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Watches the editor only for the acc_ref and acc_name columns; assigning the WithEvents field
    ''' attaches its TextChanged and LostFocus handlers, so typing in other columns never opens the
    ''' picker.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If IsLoaded Then


            Dim _ColIndex As Integer = Me.DataGridView1.CurrentCell.ColumnIndex
            If _ColIndex = DataGridView1.Columns("acc_ref").Index OrElse _ColIndex = DataGridView1.Columns("acc_name").Index Then
                m_EditingControl = e.Control
            End If
        End If
    End Sub
    Private Sub m_EditingControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_EditingControl.LostFocus
        ' Clearing the field detaches both handlers until EditingControlShowing assigns an
        ' account-column editor again.
        m_EditingControl = Nothing
    End Sub

    Private Sub m_EditingControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_EditingControl.TextChanged
        If IsLoaded Then

            ' Every text change, including the first typed character, opens the picker; the typed
            ' text passes through ctl and continues in the picker's own box.
            ctl = CType(sender, DataGridViewTextBoxEditingControl)
            CallFilter()
        End If
    End Sub

    ''' <summary>
    ''' Keeps each row's signed amt equal to debit minus credit and keeps the totals current. A
    ''' positive debit zeroes the credit and the reverse, so a row holds one side only: entering
    ''' debit 80 on a row with credit 30 sets credit 0 and amt 80. Header-row events, with index -1,
    ''' are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If IsLoaded Then


            Dim _CurrentRow As Integer = e.RowIndex
            If _CurrentRow < 0 Then Exit Sub

            Select Case DataGridView1.Columns(e.ColumnIndex).Name
                Case "debit"
                    ' Zeroing the other side raises this handler again for that column; the nested
                    ' call sees 0, changes nothing further and recomputes amt, and the outer call
                    ' then recomputes it with the same result.
                    If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("debit").Value, 0) > 0 Then
                        ' If Debit entered then set 0 for Credit
                        DataGridView1.Rows(e.RowIndex).Cells("credit").Value = 0
                    End If
                    DataGridView1.Rows(e.RowIndex).Cells("amt").Value = CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("debit").Value, 0D)) - CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("credit").Value, 0D))
                Case "credit"
                    If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("credit").Value, 0) > 0 Then
                        ' If Credit entered then set 0 for Debit
                        DataGridView1.Rows(e.RowIndex).Cells("debit").Value = 0
                    End If
                    DataGridView1.Rows(e.RowIndex).Cells("amt").Value = CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("debit").Value, 0D)) - CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("credit").Value, 0D))
            End Select
            Update_Total()
        End If
    End Sub
    ''' <summary>
    ''' Enter opens the bulk line import, and Esc closes the form, asking for confirmation when the
    ''' grid has more than one row.
    ''' </summary>
    Private Sub frm_double_entery_tran_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button1_Click(sender, New System.EventArgs)

            Case Keys.Escape
                If DataGridView1.Rows.Count > 1 Then
                    If Code.MsgBox("are you sure want to close !?", "Confirm", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        Me.Close()
                    End If
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Turns a debit or credit entry that is not numeric or is negative into 0; a Decimal declared
    ''' as Nothing holds 0, so typing abc or -5 stores 0. ParsingApplied is set for every column
    ''' while loaded, so the grid takes e.Value as already parsed instead of converting the text
    ''' itself.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If IsLoaded Then
            If e.RowIndex = -1 Then Exit Sub

            Select Case DataGridView1.Columns(e.ColumnIndex).Name
                Case "debit"
                    If Not IsNumeric(e.Value) Then
                        Dim v As Decimal = Nothing
                        e.Value = v
                    End If
                    ' Don't allow negative values
                    If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                        Dim v As Decimal = Nothing
                        e.Value = v
                    End If
                Case "credit"
                    If Not IsNumeric(e.Value) Then
                        Dim v As Decimal = Nothing
                        e.Value = v
                    End If
                    ' Don't allow negative values
                    If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                        Dim v As Decimal = Nothing
                        e.Value = v
                    End If
            End Select
            e.ParsingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Imports lines pasted into a dialog, one per line, with tab-separated code, name, debit and
    ''' credit; lines with fewer than four fields, unparsable amounts or both amounts 0 are skipped,
    ''' and extra fields are ignored. Each code missing from acc_master is inserted with the given
    ''' name and the default currency, and each kept line is appended to the entery table. The
    ''' account list is then reloaded so the picker sees new accounts, and the grid is refreshed
    ''' once.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' 1. Open the bulk promotion dialog for line input
            Dim dlg As New frm_bulk_promotion
            dlg.lbl_format.Text = "Code     AccountName    Debit + مدين           Credit - دائن"

            If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            ' 2. Open one SQL connection before loop (do NOT open/close per line)
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Return
                End If

                ' 3. Process each input line
                For Each line As String In dlg.RichTextBox1.Lines
                    Try
                        ' 3.1 Ignore empty lines
                        If String.IsNullOrWhiteSpace(line) Then Continue For

                        Dim parts As String() = line.Split(vbTab)

                        ' Need at least Code + Name + Debit + Credit
                        If parts.Length < 4 Then
                            ' Invalid line format → skip silently
                            Continue For
                        End If

                        Dim acc_ref As String = parts(0).Trim()
                        Dim acc_name_input As String = parts(1).Trim()

                        Dim debit As Decimal
                        ' Decimal.TryParse reads the text in the current culture, so the
                        ' separators in pasted amounts must follow it.
                        If Not Decimal.TryParse(parts(2).Trim(), debit) Then
                            ' Invalid debit value → skip line
                            Continue For
                        End If

                        Dim credit As Decimal
                        If Not Decimal.TryParse(parts(3).Trim(), credit) Then
                            ' Invalid credit value → skip line
                            Continue For
                        End If

                        ' Skip empty rows (zero debit & zero credit)
                        If debit = 0 AndAlso credit = 0 Then
                            Continue For
                        End If

                        ' 4. Check if the account exists in acc_master; if not, add it

                        ' 4.1 check existing acc_ref in acc_master
                        Dim query_selectAccount As String =
                        "SELECT acc_name FROM acc_master WHERE acc_ref = @acc_ref;"
                        Dim acc_name As String = Nothing
                        Using cmd_selectAccount As SqlClient.SqlCommand = New SqlClient.SqlCommand(query_selectAccount, cn)
                            cmd_selectAccount.CommandType = CommandType.Text
                            cmd_selectAccount.Parameters.AddWithValue("@acc_ref", acc_ref)
                            Dim val = cmd_selectAccount.ExecuteScalar()
                            If val IsNot Nothing AndAlso Not IsDBNull(val) Then
                                acc_name = val.ToString()
                            End If
                        End Using
                        ' A code that is not found is inserted before its line is added to the
                        ' grid, so the account exists before the entry is saved.
                        If acc_name Is Nothing Then
                            ' 4.2 Not exists → create new account in acc_master
                            ' (Only code, name & currency; no group/subgroup)
                            Dim query_insertAccount As String =
                            "INSERT INTO acc_master (acc_ref, acc_name, curr_code) 
                             VALUES (@ref, @name, @curr);"
                            Using cmd_insertAccount As SqlClient.SqlCommand =
                              New SqlClient.SqlCommand(query_insertAccount, cn)
                                cmd_insertAccount.CommandType = CommandType.Text
                                cmd_insertAccount.Parameters.AddWithValue("@ref", acc_ref)
                                cmd_insertAccount.Parameters.AddWithValue("@name", acc_name_input) ' use name from text file
                                cmd_insertAccount.Parameters.AddWithValue("@curr", Code.Default_Currency_Code)
                                cmd_insertAccount.ExecuteNonQuery()
                            End Using

                        Else
                            ' Use name from database
                            acc_name_input = acc_name
                        End If

                        ' 5. Add row into the grid dataset
                        Dim newRow As DataRow = dst_entery.Tables("entery").NewRow()
                        newRow("acc_ref") = acc_ref
                        newRow("acc_name") = acc_name_input
                        newRow("debit") = debit
                        newRow("credit") = credit
                        ' amt takes the debit when positive, otherwise the negated credit; when
                        ' both are given, RefreshGrid later rewrites the row from amt, so debit
                        ' 300 with credit 100 becomes debit 300 and credit 0.
                        newRow("amt") = If(debit > 0, debit, -credit)

                        ' This needs the entery table from an earlier Load_tran; without it the
                        ' access throws inside the per-line Try and every line reports an error.
                        dst_entery.Tables("entery").Rows.Add(newRow)

                    Catch exLine As Exception
                        ' Report error for this line and continue with next lines
                        Code.MsgBox("Error processing line: " & line & vbCrLf & exLine.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                Next
            End Using

            ' 6. After processing all lines, reload accounts and refresh grid once
            Load_account_master()
            RefreshGrid()

        Catch ex As Exception
            Code.MsgBox("Unexpected error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Only OpenBalance mode reloads on a date change, since there the year selects which
    ''' opening-balance header is shown; in other modes Load_tran sets the picker itself and the
    ''' change is ignored.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        If ScreenMode = Transactions.EnteryMode.OpenBalance Then

            Load_tran()
        End If
    End Sub

    ''' <summary>
    ''' Shows the interval input only for EveryXDays and the count input for any repeating mode; the
    ''' mode comes from the selected RepeatItem, and anything else counts as None.
    ''' </summary>
    Private Sub cmbRepeatType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRepeatType.SelectedIndexChanged
        Dim mode As RepeatMode = RepeatMode.None
        Dim selectedObj = cmbRepeatType.SelectedItem
        If selectedObj IsNot Nothing AndAlso TypeOf selectedObj Is RepeatItem Then
            mode = DirectCast(selectedObj, RepeatItem).Value
        End If

        numEveryXDays.Visible = (mode = RepeatMode.EveryXDays)
        lblEveryXDays.Visible = (mode = RepeatMode.EveryXDays)

        lblRepeatCount.Visible = (mode <> RepeatMode.None)
        numRepeatCount.Visible = (mode <> RepeatMode.None)
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then passes the current tran_ref as a one-element set to
    ''' Transactions.DeleteManualDoubleEntries, together with the user and application details. A
    ''' true result closes the form with OK, and a false one leaves it open with a message.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs)
        Try
            If tran_ref <= 0 Then Return

            If Code.MsgBox("Are you sure you want to delete this manual entry?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

            Dim refs As New HashSet(Of String)
            refs.Add(tran_ref.ToString())

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return

                Dim deleted = Transactions.DeleteManualDoubleEntries(cn, refs, String.Empty, Code.usr_id, Code.user_name, Code.pos_id, Application.ProductVersion, Nothing)
                If deleted Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Code.MsgBox("Nothing was deleted.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Delete failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
