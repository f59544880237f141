' Maintains the sc_inv_calender table of inventory periods from a Windows form. A grid lists every
' row, selecting a row copies it into the editing controls, and buttons save or delete the edited
' period. Each period is stored as whole months, from the first day of the from-month to the last
' day of the to-month, and its period number and year are taken from the from-date. Saving and
' deleting both run a batch that afterwards marks every period closed except the latest one by
' year, period and id, so one period stays open while the table has rows. After a successful save
' or delete the form is cleared and the grid is reloaded.
Imports System.Data.SqlClient
Imports LanriDex
Public Class frm_inv_calender

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click

        Me.Close()

    End Sub


    Private Sub Button18_Click(sender As Object, e As EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Opening the form shows the current periods straight away.
    ''' </summary>
    Private Sub frm_inv_calender_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call fillgrid()

    End Sub

    ''' <summary>
    ''' Resets the editor and the status label, then reloads the grid from the database.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ClearForm()
        Label13.Text = ""
        fillgrid()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' If no connection is returned, the save ends here without any message.
        Using conn As SqlConnection = Code.GetConnection(60)
            If conn Is Nothing Then
                Return
            End If

            Try
                ' One batch chooses between insert and update by whether a row with @id exists. An
                ' empty code (Val gives 0) or an id not in the table both insert a new row with
                ' closed = 0. The closing pass runs whether or not this row is the newest, and
                ' because it orders by yer, prd and then id, two rows with the same month and year
                ' leave the higher id open.
                Using cmd As New SqlCommand("
DECLARE @counter INT;

SELECT @counter = COUNT(id)
FROM sc_inv_calender
WHERE id = @id;

IF @counter = 0
BEGIN
    INSERT INTO sc_inv_calender
    (from_date, to_date, note, prd, yer, cost_process_id, closed)
    VALUES
    (@from_date, @to_date, @note, @prd, @yer, @cost_process_id, 0);

    SET @id = SCOPE_IDENTITY();
END
ELSE
BEGIN
    UPDATE sc_inv_calender
    SET from_date = @from_date,
        to_date = @to_date,
        note = @note,
        prd = @prd,
        yer = @yer,
        cost_process_id = @cost_process_id
    WHERE id = @id;
END

-- get last (latest) period by year/month
DECLARE @lastId INT;

SELECT TOP (1) @lastId = id
FROM sc_inv_calender
ORDER BY yer DESC, prd DESC, id DESC;

IF @lastId IS NOT NULL
BEGIN
    -- close all
    UPDATE sc_inv_calender
    SET closed = 1;

    -- open last
    UPDATE sc_inv_calender
    SET closed = 0
    WHERE id = @lastId;
END
", conn)
                    cmd.CommandType = CommandType.Text
                    ' Zero removes the command timeout, so the batch waits as long as the server
                    ' takes.
                    cmd.CommandTimeout = 0

                    ' Dates are snapped to whole months here as well as in the Validated handlers,
                    ' so a value that has not been validated is still saved correctly. For
                    ' example, a to-date in February of a leap year gives DaysInMonth 29 and so is
                    ' stored as the 29th.
                    Dim fromDate As New Date(dt_from.Value.Year, dt_from.Value.Month, 1)
                    Dim endDay As Integer = DateTime.DaysInMonth(dt_to.Value.Year, dt_to.Value.Month)
                    Dim toDate As New Date(dt_to.Value.Year, dt_to.Value.Month, endDay)

                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = Val(txt_code.Text)
                    cmd.Parameters.Add("@from_date", SqlDbType.Date).Value = fromDate
                    cmd.Parameters.Add("@to_date", SqlDbType.Date).Value = toDate
                    cmd.Parameters.Add("@note", SqlDbType.VarChar).Value = txt_descr.Text.Trim
                    ' prd and yer come from the from-date only, so a range that spans several
                    ' months is filed under its first month.
                    cmd.Parameters.Add("@prd", SqlDbType.Int).Value = fromDate.Month
                    cmd.Parameters.Add("@yer", SqlDbType.Int).Value = fromDate.Year
                    ' With nothing selected in the combo, the cost process falls back to 1, the
                    ' same default the selection handler uses for a null cell.
                    cmd.Parameters.Add("@cost_process_id", SqlDbType.Int).Value = If(cmb_cost_process.SelectedValue Is Nothing, 1, Convert.ToInt32(cmb_cost_process.SelectedValue))

                    cmd.ExecuteNonQuery()
                End Using
                Code.MsgBox("One record saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                ' Clearing before reloading empties the code, so the next save inserts a new row
                ' unless a grid row is selected first.
                ClearForm()
                fillgrid()
            Catch ex As Exception
                Code.MsgBox("Failed to save inventory calendar : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End Using
    End Sub


    ''' <summary>
    ''' Deletes one period and then reruns the same closing pass, so if the open period is deleted,
    ''' the next latest one becomes open. If the table ends up empty, nothing is updated. Returns
    ''' True only when the batch ran without an exception; a missing connection returns False
    ''' without a message.
    ''' </summary>
    Private Function DeleteCalendar(id As Integer) As Boolean
        Using conn As SqlConnection = Code.GetConnection(60)
            If conn Is Nothing Then
                Return False
            End If

            Try
                Using cmd As New SqlCommand("

-- delete requested record
DELETE FROM sc_inv_calender
WHERE id = @id;

-- get last (latest) period by year/month
DECLARE @lastId INT;

SELECT TOP (1) @lastId = id
FROM sc_inv_calender
ORDER BY yer DESC, prd DESC, id DESC;

IF @lastId IS NOT NULL
BEGIN
    -- close all
    UPDATE sc_inv_calender
    SET closed = 1;

    -- open last
    UPDATE sc_inv_calender
    SET closed = 0
    WHERE id = @lastId;
END
", conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = id
                    cmd.ExecuteNonQuery()
                End Using
                Code.MsgBox("Record deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return True
            Catch ex As Exception
                Code.MsgBox("Delete failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Leaves the code empty, so Save treats the next entry as a new period.
    ''' </summary>
    Private Sub ClearForm()
        txt_code.Text = ""
        txt_descr.Text = ""
        cmb_cost_process.SelectedIndex = -1
        dt_from.Value = Date.Today
        dt_to.Value = Date.Today
    End Sub

    Private Sub fillgrid()

        Using conn As SqlConnection = Code.GetConnection(60)
            If conn Is Nothing Then
                Return
            End If

            Try
                Using cmd As New SqlCommand("
SELECT *
FROM sc_inv_calender
ORDER BY id DESC
", conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Dim dt As New DataTable
                    Using reader As SqlDataReader = cmd.ExecuteReader
                        dt.Load(reader)
                    End Using

                    DataGridView1.AutoGenerateColumns = True
                    DataGridView1.DataSource = dt
                End Using

            Catch ex As Exception
                Code.MsgBox("fillgrid failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Copies the current grid row into the editor. Null cells fall back to empty text, cost
    ''' process 1 or today's date. A missing column throws, and the error is shown in a message.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.CurrentRow Is Nothing Then
            ClearForm()
            Return
        End If

        Try
            Dim row As DataGridViewRow = DataGridView1.CurrentRow

            txt_code.Text = If(IsDBNull(row.Cells("id").Value), "", row.Cells("id").Value.ToString())
            txt_descr.Text = If(IsDBNull(row.Cells("note").Value), "", row.Cells("note").Value.ToString())
            cmb_cost_process.SelectedValue = If(IsDBNull(row.Cells("cost_process_id").Value), 1, Convert.ToInt32(row.Cells("cost_process_id").Value))
            dt_from.Value = If(IsDBNull(row.Cells("from_date").Value), Date.Today, Convert.ToDateTime(row.Cells("from_date").Value))
            dt_to.Value = If(IsDBNull(row.Cells("to_date").Value), Date.Today, Convert.ToDateTime(row.Cells("to_date").Value))

        Catch ex As Exception
            Code.MsgBox("Failed to load selected row : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dt_from_Validated(sender As Object, e As EventArgs) Handles dt_from.Validated
        Try
            ' Moves the chosen day to the first of its month, so the 15th becomes the 1st.
            dt_from.Value = New Date(dt_from.Value.Year, dt_from.Value.Month, 1)
        Catch ex As Exception
            Code.MsgBox("Invalid from date : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dt_to_Validated(sender As Object, e As EventArgs) Handles dt_to.Validated
        Try
            Dim y As Integer = dt_to.Value.Year
            Dim m As Integer = dt_to.Value.Month
            ' Moves the chosen day to the last of its month; DaysInMonth accounts for month length
            ' and leap years.
            dt_to.Value = New Date(y, m, DateTime.DaysInMonth(y, m))
        Catch ex As Exception
            Code.MsgBox("Invalid to date : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnDelete_Click_1(sender As Object, e As EventArgs) Handles btnDelete.Click

        ' Nothing is deleted unless a code is in the editor, which happens when a grid row is
        ' selected.
        If String.IsNullOrWhiteSpace(txt_code.Text) Then
            Return
        End If

        If Code.MsgBox("Are you sure you want to delete this calendar period?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
            Return
        End If

        ' The form is cleared and reloaded only when the delete succeeds; on failure the edited
        ' values stay in place for another attempt.
        If DeleteCalendar(LanriDex.ValueParse.ToInt(txt_code.Text, 0)) Then
            ClearForm()
            Call fillgrid()
        End If

    End Sub

End Class
