' Closes the current inventory period and opens the next one, and also imports opening stock from
' pasted text. On load, the newest unclosed row of sc_inv_calender fills the two current-period
' pickers. A chain of date handlers then runs: the current end date fixes the earliest new start,
' the new start sets the new end to 31 December of its year, and the new end is snapped to its
' month's last day. Checking either radio button enables Start, which runs
' close_current_stock_process with the new period and then starts frmfirst's background worker if
' it is idle. The import button sends each tab-separated line to upload_open_stock under one
' shared batch id.
Imports System.Data.SqlClient
Public Class frm_close_inventory

    ''' <summary>
    ''' The isnull makes a null closed flag count as open. If no row comes back, the pickers keep
    ''' their designer values. Errors are swallowed, so SetNewPeriodDates still runs with whatever
    ''' DateTimePicker2 holds.
    ''' </summary>
    Private Sub frm_close_inventory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim conn As SqlConnection = Nothing
        Try

            Dim sql As String = "select top(1) * from  sc_inv_calender where  isnull(closed,0)=0 order by id desc"
            conn = GetConnection(60)
            Dim cmd As New SqlCommand(sql, conn)
            Dim x As New DataTable
            x.Load(cmd.ExecuteReader)
            conn.Close()
            conn.Dispose()
            cmd.Dispose()
            If x.Rows.Count > 0 Then
                DateTimePicker1.Value = x.Rows(0).Item("from_date")
                DateTimePicker2.Value = x.Rows(0).Item("to_date")
            End If
            x.Dispose()
        Catch ex As Exception

        Finally
            ' Disposing again here releases the connection when the query throws before the
            ' explicit cleanup above.
            If conn IsNot Nothing Then conn.Dispose()
        End Try
        ' Setting DateTimePicker2 already fires its handler when the value changes; this call
        ' covers the case where the value did not change.
        SetNewPeriodDates()

    End Sub
    ''' <summary>
    ''' The new period starts the day after the current one ends, e.g. end 31 Mar 2024 gives MinDate
    ''' and value 1 Apr 2024. A changed value fires new_dt_from_ValueChanged, which sets new_dt_to.
    ''' </summary>
    Public Sub SetNewPeriodDates()

        Dim currentPeriodEnd As DateTime = DateTimePicker2.Value
        new_dt_from.MinDate = currentPeriodEnd.AddDays(1)
        new_dt_from.Value = new_dt_from.MinDate

    End Sub
    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        SetNewPeriodDates()
    End Sub

    Private Sub rd_shift_CheckedChanged(sender As Object, e As EventArgs) Handles rd_shift.CheckedChanged
        btn_start.Enabled = True
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Close()
    End Sub

    Private Sub rd_zero_CheckedChanged(sender As Object, e As EventArgs) Handles rd_zero.CheckedChanged
        btn_start.Enabled = True
    End Sub

    Private Sub btn_start_Click(sender As Object, e As EventArgs) Handles btn_start.Click
        Try
            ' The BackUp form is shown before the procedure runs, and frmfirst and this form are
            ' raised above it.
            Dim backupForm As New BackUp()
            backupForm.Show()
            frmfirst.BringToFront()
            Me.BringToFront()

            frmfirst.BringToFront()

            ' Step 1: Define the parameters for the procedure
            Dim newYear As String = Format(new_dt_from.Value.Year, "0000")
            ' Zero-padded parts of the new start date, e.g. 2024-04-01 gives "2024" and "04".
            Dim newMonth As String = Format(new_dt_from.Value.Month, "00")

            ' Dates go to the procedure as strings in GlobalDatedFromat, not as date parameters.
            Dim fromDate As String = Format(new_dt_from.Value, GlobalDatedFromat)
            Dim toDate As String = Format(new_dt_to.Value, GlobalDatedFromat)

            ' Step 2: Execute the stored procedure
            Using conn = GetConnection(60)
                Using cmd As New SqlCommand("close_current_stock_process", conn)

                    cmd.CommandType = CommandType.StoredProcedure


                    ' Pass parameters to the procedure
                    cmd.Parameters.AddWithValue("@process_type", If(rd_shift.Checked, "shift", "zero"))
                    cmd.Parameters.AddWithValue("@new_year", newYear)
                    cmd.Parameters.AddWithValue("@new_month", newMonth)
                    cmd.Parameters.AddWithValue("@fromdate", fromDate)
                    cmd.Parameters.AddWithValue("@todate", toDate)

                    cmd.ExecuteNonQuery()

                End Using
            End Using
            ' Display a success message
            MsgBox("Process Completed")
            Me.Close()
            ' RunWorkerAsync throws on a busy worker, so it is only started when idle.
            If frmfirst.BackgroundWorker1.IsBusy <> True Then
                ' Start the AsyncOperation on a new thread.
                frmfirst.BackgroundWorker1.RunWorkerAsync()
            End If
        Catch ex As Exception
            ' Handle any errors that occurred during execution
            MsgBox("An error occurred: " & ex.Message, "Error", vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' The dialog's label shows the expected column order of the pasted text.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Dim fr As New frm_import_close_stock

        ProgressBar1.Value = 0
        fr.lbl_format.Text = "Item Code   QTY  AvgCost"
        If fr.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim xitem_code As String
            Dim xqty, xcost As Double
            Dim created_at_int As Integer
            Dim loc_code As String = ""

            ' VALIDATE selected location before proceeding
            If fr.cmb_inv.SelectedValue Is Nothing OrElse TypeOf fr.cmb_inv.SelectedValue Is DataRowView Then
                MsgBox("Please select a valid location.", vbExclamation)
                Exit Sub
            End If

            loc_code = fr.cmb_inv.SelectedValue.ToString.Trim
            If loc_code.Length = 0 Then
                MsgBox("Please select a valid location.", vbExclamation)
                Exit Sub
            End If

            Dim _conn As SqlConnection = GetConnection(60)

            Dim _cmd As New SqlClient.SqlCommand("upload_open_stock", _conn)
            Dim xstdate = Date.Now
            ' 2. Get the total seconds between the epoch start and the current time
            Dim secondsFromEpoch As Double = (xstdate - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Local)).TotalSeconds

            ' 3. Convert the total seconds to an integer
            Dim secondsFromEpochInt As Integer = Convert.ToInt32(secondsFromEpoch)

            created_at_int = secondsFromEpochInt

            ' Period and year come from the selected period's from_date, e.g. 2024-04-15 gives
            ' "04" and "2024". The document date is the first of that month, 2024-04-01.
            Dim _prd As String = Format(CInt(Format(fr.cmb_period.SelectedItem("from_date"), "MM")), "00")
            Dim _year As String = Format(CInt(Format(fr.cmb_period.SelectedItem("from_date"), "yyyy")), "0000")


            Dim t As Date = fr.cmb_period.SelectedItem("from_date")
            Dim mydate As New Date(t.Year, t.Month, 1)

            ' Blank lines count toward the maximum too, since every line advances the bar by one.
            ProgressBar1.Maximum = fr.RichTextBox1.Lines.Length
            For Each line In fr.RichTextBox1.Lines
                Application.DoEvents()
                ProgressBar1.Value += 1
                If line.Length > 0 Then
                    xitem_code = ""
                    xqty = 0
                    xcost = 0

                    Using _conn
                        _conn = GetConnection(60)

                        Using _cmd

                            Try
                                ' Columns are item code, quantity and average cost, separated by
                                ' tabs. A line with fewer than three columns raises an error,
                                ' which the Catch below turns into the end of the import.
                                Dim parts As String() = line.Split(vbTab)
                                xitem_code = IsNull(parts(0), "")
                                xqty = CDbl(IsNull(parts(1), 0))
                                xcost = CDbl(IsNull(parts(2), 0))
                                ' Rows with no item code or a zero quantity are skipped without a
                                ' call.
                                If xitem_code.Length <= 0 Then
                                    Continue For
                                End If
                                If xqty = 0 Then

                                    Continue For
                                End If
                                _cmd.Connection = _conn
                                ' The same command object is reused for every row, so the previous
                                ' row's parameters are cleared first.
                                _cmd.Parameters.Clear()
                                _cmd.CommandType = CommandType.StoredProcedure
                                _cmd.CommandText = "upload_open_stock"
                                _cmd.Parameters.AddWithValue("@batch_id", created_at_int)
                                _cmd.Parameters.AddWithValue("@loc_code", loc_code)
                                _cmd.Parameters.AddWithValue("@_year", _year)
                                _cmd.Parameters.AddWithValue("@_prd", _prd)
                                _cmd.Parameters.AddWithValue("@item_code", xitem_code)
                                _cmd.Parameters.AddWithValue("@new_qty", xqty)
                                _cmd.Parameters.AddWithValue("@new_avg_cost", xcost)
                                _cmd.Parameters.AddWithValue("@user_id", usr_id)
                                _cmd.Parameters.AddWithValue("@doc_date", Format(mydate, GlobalDatedFromat))

                                _cmd.ExecuteNonQuery()
                                Application.DoEvents()
                            Catch ex As Exception
                                ' The first failing row reports its item and location and ends the
                                ' import. Rows already executed are not undone here.
                                MsgBox("Import failed for item '" & xitem_code & "' at location '" & loc_code & "'. " & ex.Message, vbCritical, , vbExclamation)
                                _conn.Close()
                                Exit Sub
                            End Try
                        End Using
                    End Using

                End If
            Next line
            _conn.Close()
            _conn.Dispose()
            _cmd.Dispose()

            MsgBox("Item Imported Successfully")
            ProgressBar1.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps the end on or after the start, then snaps it to the month's last day, e.g. 10 Jun 2024
    ''' becomes 30 Jun 2024. The assignment fires this handler again, which then leaves the value
    ''' unchanged.
    ''' </summary>
    Private Sub new_dt_to_ValueChanged(sender As Object, e As EventArgs) Handles new_dt_to.ValueChanged
        Try
            ' Ensure new_dt_to is on or after new_dt_from
            If new_dt_to.Value < new_dt_from.Value Then
                new_dt_to.Value = new_dt_from.Value
            End If

            ' Extract month and year from new_dt_to
            Dim selectedMonth As Integer = new_dt_to.Value.Month
            Dim selectedYear As Integer = new_dt_to.Value.Year

            ' Calculate the last day of the selected month
            Dim lastDayOfMonth As Integer = DateTime.DaysInMonth(selectedYear, selectedMonth)

            ' Update new_dt_to to reflect the last day of the selected month
            new_dt_to.Value = New DateTime(selectedYear, selectedMonth, lastDayOfMonth)

        Catch ex As Exception
            ' Handle any unexpected errors
            MessageBox.Show("An error occurred while adjusting the date: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The new end may not precede the new start, and it defaults to 31 December of the start year,
    ''' e.g. start 1 Apr 2024 gives end 31 Dec 2024.
    ''' </summary>
    Private Sub new_dt_from_ValueChanged(sender As Object, e As EventArgs) Handles new_dt_from.ValueChanged
        Try
            ' Update the minimum date for new_dt_to
            new_dt_to.MinDate = new_dt_from.Value

            ' Set the initial value of new_dt_to to the last day of the year for new_dt_from
            new_dt_to.Value = New DateTime(new_dt_from.Value.Year, 12, 31)

        Catch ex As Exception
            ' Handle any unexpected errors
            MessageBox.Show("An error occurred while setting the new period: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
