' Lists the stock batches of one item in a modal picker, so the user can choose a batch and enter
' a quantity for it. The caller sets item_code, shows the form, and after an OK result reads the
' selected grid row and the batches table in dst_batches. Loading runs on Shown: it fills the grid
' and shows the total on hand. Qty cells are edited through a number dialog or on-screen keys,
' parsed to a non-negative value and capped at the row's on_hand. The cl field links the grid's
' current cell to the keypad handlers.
Imports System.Data.SqlClient
Public Class pop_choose_batch_ref
    Public doc_type As String
    Public item_code As String
    ''' <summary>
    ''' Holds the "batches" table that the grid binds to, and the caller can still read it after the
    ''' dialog closes. Fill adds rows to an existing table, so each call to load_batches appends to
    ''' it.
    ''' </summary>
    Public dst_batches As New DataSet
    Public Sub load_batches()
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim da As SqlDataAdapter = Nothing
        Try

            Dim sSql As String
            ' Qty is a zero decimal(18,3) column added to every row for the user's entry. Sorting
            ' by expire_date and then on_hand puts the earliest-expiring, smallest batches first.
            sSql = "SELECT  expire_date,batch_ref , on_hand ,convert(decimal(18,3),0.0) as Qty FROM   sc_batch_item_master "
            sSql = sSql & " WHERE sc_batch_item_master.item_code=@ITEM_CODE  "
            sSql = sSql & " order by sc_batch_item_master.expire_date,on_hand  "
            cn = GetConnection()
            cm = New SqlCommand(sSql, cn)
            cm.Parameters.Add("@ITEM_CODE", item_code)
            da = New SqlDataAdapter(cm)
            da.Fill(dst_batches, "batches")
            DataGridView1.DataSource = dst_batches
            DataGridView1.DataMember = "batches"
            ' Every column is first locked and greyed. Grid name lookups ignore case, so "qty" and
            ' "Qty" below refer to the same column.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.ReadOnly = True
                col.DefaultCellStyle.BackColor = Color.LightGray
            Next
            DataGridView1.Columns("qty").Visible = False
            DataGridView1.Columns("Qty").DefaultCellStyle.BackColor = Color.White
            DataGridView1.Columns("expire_date").DefaultCellStyle.Format = GlobalDatedFromat

            If dst_batches.Tables("batches").Rows.Count > 0 Then
                TextBox2.Text = CStr(Convert.ToDouble(dst_batches.Tables("batches").Compute("sum(on_hand)", "")))
            Else
                TextBox2.Text = CStr(0)
            End If
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cm.Dispose()
        Catch ex As Exception
            MsgBox(ex)
        Finally
            If da IsNot Nothing Then da.Dispose()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub
    Private Sub pop_choose_batch_ref_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub pop_choose_batch_ref_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Runs the load once the form is first displayed, when item_code has already been set.
        Call load_batches()
    End Sub
    Private cl As DataGridViewCell

    ''' <summary>
    ''' Clicking a Qty cell opens the number dialog. On OK its text becomes the cell value, which
    ''' raises CellValueChanged and is therefore capped at on_hand. EndEdit and AcceptChanges then
    ''' commit the edit and mark the rows unchanged.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex = -1 Then Exit Sub
        Dim col As Integer = e.ColumnIndex
        Select Case col
            Case DataGridView1.Columns("Qty").Index
                Dim frm_bad As New frm_num_bad
                If frm_bad.ShowDialog = Windows.Forms.DialogResult.OK Then
                    DataGridView1.Rows(e.RowIndex).Cells("qty").Value = frm_bad.TextBox1.Text
                    DataGridView1.EndEdit()
                    dst_batches.AcceptChanges()
                End If
            Case Else
                cl = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Stores the entered Qty cell in cl, so write only types while a Qty cell is current. Entering
    ''' any other column clears it.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If e.RowIndex = -1 Then Exit Sub
        Dim col As Integer = e.ColumnIndex
        Select Case col
            Case DataGridView1.Columns("Qty").Index
                cl = DataGridView1.Rows(e.RowIndex).Cells("QTY")
            Case Else
                cl = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Non-numeric or negative Qty text becomes 0, so "abc" and "-2" both store 0. ParsingApplied
    ''' makes the grid take e.Value without running its own conversion.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Dim col As Integer = e.ColumnIndex
        Select Case col
            Case DataGridView1.Columns("Qty").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = CDec(0)
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    e.Value = CDec(0)
                End If
        End Select
        e.ParsingApplied = True
    End Sub
    ''' <summary>
    ''' Sends the value as keystrokes to whichever control has focus. On Error Resume Next silently
    ''' drops any SendKeys failure.
    ''' </summary>
    Sub write(value As Object)
        On Error Resume Next
        If Not IsNothing(cl) Then
            My.Computer.Keyboard.SendKeys(value.ToString)
        End If
    End Sub
    Private Sub b0_Click(sender As Object, e As EventArgs)
        write(0)
    End Sub

    Private Sub b1_Click(sender As Object, e As EventArgs)
        write(1)
    End Sub

    Private Sub b2_Click(sender As Object, e As EventArgs)
        write(2)
    End Sub

    Private Sub b3_Click(sender As Object, e As EventArgs)
        write(3)
    End Sub

    Private Sub b4_Click(sender As Object, e As EventArgs)
        write(4)
    End Sub

    Private Sub b5_Click(sender As Object, e As EventArgs)
        write(5)
    End Sub

    Private Sub b6_Click(sender As Object, e As EventArgs)
        write(6)
    End Sub

    Private Sub b7_Click(sender As Object, e As EventArgs)
        write(7)
    End Sub

    Private Sub b8_Click(sender As Object, e As EventArgs)
        write(8)
    End Sub

    Private Sub b9_Click(sender As Object, e As EventArgs)
        write(9)
    End Sub

    Private Sub bd_Click(sender As Object, e As EventArgs)
        ' Unlike the digit keys, backspace is sent even when cl is Nothing.
        On Error Resume Next
        My.Computer.Keyboard.SendKeys("{BACKSPACE}")
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Caps Qty at the row's on_hand, so entering 12 against 10 on hand stores 10. That
        ' assignment fires this handler again, where 10 > 10 is false, so the recursion stops.
        If e.RowIndex = -1 Then Exit Sub
        Dim col As Integer = e.ColumnIndex
        Select Case col
            Case DataGridView1.Columns("Qty").Index
                If DataGridView1.Rows(e.RowIndex).Cells("Qty").Value > DataGridView1.Rows(e.RowIndex).Cells("On_hand").Value Then
                    DataGridView1.Rows(e.RowIndex).Cells("Qty").Value = DataGridView1.Rows(e.RowIndex).Cells("On_hand").Value
                End If
        End Select

    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' Returns OK only when batches exist and a row is selected; setting DialogResult closes
        ' the modal form. Otherwise the click does nothing and the form stays open.
        If dst_batches.Tables("batches").Rows.Count > 0 Then
            If DataGridView1.SelectedRows.Count > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
