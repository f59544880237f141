''' <summary>
''' Shows the stock batches of one item and lets the user set how much to take from each, by typing
''' in the grid, clicking a cell for an entry form, or scanning a batch code. load_batches fills the
''' "batches" table of dst_batches from the batch transaction table and binds it to the grid. Scans
''' pass through FindBatchRow and IncrementBatchQty, and grid edits pass through CellParsing and
''' CellValueChanged. Both paths end in SetBatchQty, which raises _updatingQty so its own writes do
''' not re-enter the handler. item_code must be set before the form is shown, because Shown builds
''' the scan controls and then loads the batches. OK closes the dialog only when the total quantity
''' is positive and the chosen batches pass the date check.
''' </summary>
Public Class pop_choose_batch_ref

    Public doc_type As String

    Public Property SingleBatch As Boolean
    Public Property barcode As String
    Public Property item_code As String

    ''' <summary>
    ''' Replaced with a new DataSet on every load, and its "batches" table is the grid's data
    ''' source, so the quantity and date checks read from it rather than from the grid.
    ''' </summary>
    Public dst_batches As New DataSet

    ' Gets the batches from the database
    Public Sub load_batches()
        Try
            dst_batches = New DataSet
            Dim sql As String

            ' Using StringBuilder to construct the SQL query
            Dim sqlBuilder As New Text.StringBuilder()
            ' on_hand adds GRN, PC, ST and PINV quantities and subtracts PN and PR, so GRN 10 and
            ' PN 3 give 7. expired is the number of days from today to expiry, and a null expiry
            ' counts as today, giving 0. Qty starts at 0 and is the only column the user fills in.
            sqlBuilder.AppendLine("
    SELECT 
        batch_ref,
        DATEDIFF(DAY, GETDATE(), ISNULL(expire_date, GETDATE())) AS expired,
        expire_date,
        1 AS factor,
        CONVERT(DECIMAL(18,3), 0.0) AS Qty,
        product_date AS production_date,
        SUM(CASE 
                WHEN doc_type = 'GRN' THEN qty
                WHEN doc_type = 'PN' THEN -qty
                WHEN doc_type = 'PR' THEN -qty
                WHEN doc_type = 'PC' THEN qty
                WHEN doc_type = 'ST' THEN qty
                WHEN doc_type = 'PINV' THEN qty
            END) AS on_hand
    FROM sc_batch_item_trans
    WHERE item_code = @ITEM_CODE")

            ' Limits rows to the types the CASE handles, so every summed row adds a signed value
            ' instead of a NULL.
            sqlBuilder.AppendLine("AND doc_type IN ('PR', 'GRN', 'PN', 'PC' ,'ST', 'PINV')")

            ' Grouping on both dates as well means one batch_ref with two different date pairs
            ' appears as two rows.
            sqlBuilder.AppendLine("GROUP BY batch_ref, expire_date, product_date")
            sqlBuilder.AppendLine("ORDER BY on_hand DESC")

            ' Set the sql variable to the built string
            sql = sqlBuilder.ToString()
            Using con As SqlClient.SqlConnection = GetConnection(60)
                Using MyCmd As New SqlClient.SqlCommand(sql, con)
                    MyCmd.Parameters.AddWithValue("@ITEM_CODE", Me.item_code)
                    If Not String.IsNullOrWhiteSpace(barcode) Then MyCmd.Parameters.AddWithValue("@BARCODE", Me.barcode)
                    Using MyAdp As New SqlClient.SqlDataAdapter(MyCmd)
                        MyAdp.Fill(Me.dst_batches, "batches")
                    End Using
                End Using
            End Using

            ' Binding through DataMember makes each grid row one row of the "batches" table, so
            ' row indexes match between the two.
            With Me.DataGridView1
                .DataSource = Me.dst_batches
                .DataMember = "batches"

                ' FormatColumn
                For Each cl As DataGridViewColumn In .Columns
                    cl.ReadOnly = True
                    cl.DefaultCellStyle.BackColor = Color.LightGray
                Next

                For Each row As DataGridViewRow In .Rows
                    ' Marks batches that expire today or earlier, or that have no expiry date. For
                    ' example, expiry tomorrow gives 1 and stays uncoloured, while yesterday gives
                    ' -1 and turns red.
                    If Val(row.Cells("expired").Value) <= 0 Then row.DefaultCellStyle.BackColor = Color.Red
                Next
                .Columns("factor").Visible = False
                .Columns("expired").Visible = False

                .Columns("Qty").ReadOnly = False
                .Columns("Qty").DefaultCellStyle.BackColor = Color.White

                .Columns("expire_date").DefaultCellStyle.Format = GlobalDatedFromat
                .Columns("production_date").DefaultCellStyle.Format = GlobalDatedFromat

            End With
            ' Shows the on-hand total over all batches. Compute is only called when rows exist, so
            ' an empty result shows 0.
            TextBox2.Text = (If(Me.dst_batches.Tables("batches").Rows.Count > 0, Convert.ToDouble(Me.dst_batches.Tables("batches").Compute("SUM(on_hand)", "")), 0)).ToString

            ' With exactly one batch it is preselected with quantity 1. This write is not guarded
            ' by _updatingQty, so CellValueChanged still clamps it to a positive on_hand below 1.
            If DataGridView1.Rows.Count = 1 AndAlso Not DataGridView1.Rows(0).IsNewRow Then
                DataGridView1.Rows(0).Cells("Qty").Value = 1
                DataGridView1.EndEdit()
                CType(DataGridView1.DataSource, DataSet).Tables("batches").AcceptChanges()

            End If
        Catch ex As Exception
            ' A failure in the query or in grid formatting is only reported, and the grid keeps
            ' whatever state it had reached.
            Code.MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Load Batches", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The scan label and text box are built in code by EnsureScanControls, and stay Nothing until
    ''' the form is first shown.
    ''' </summary>
    Private _scanLabel As Label
    Private _scanTextBox As TextBox

    ' Form initialization
    Private Sub pop_choose_batch_ref_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The controls are added before loading so the grid has already moved down. Focusing the
        ' scan box sends scanner input there.
        EnsureScanControls()
        load_batches()
        If _scanTextBox IsNot Nothing Then _scanTextBox.Focus()
    End Sub
    ' Creates the scan controls and repositions grid
    Private Sub EnsureScanControls()
        ' Stops a second Shown event from adding duplicate controls or moving the grid again.
        If _scanTextBox IsNot Nothing Then Exit Sub

        _scanLabel = New Label() With {
            .AutoSize = True,
            .Location = New Point(245, 48),
            .Name = "lblScanBatch",
            .Text = "Scan / Batch"
        }

        _scanTextBox = New TextBox() With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right,
            .Location = New Point(335, 44),
            .Name = "txtScanBatch",
            .Size = New Size(Math.Max(90, Me.ClientSize.Width - 345 - 14), 20),
            .TabIndex = 4
        }
        AddHandler _scanTextBox.KeyDown, AddressOf ScanBatchTextBox_KeyDown

        Me.Controls.Add(_scanLabel)
        Me.Controls.Add(_scanTextBox)

        ' Moves the grid down 26 pixels, and shrinks it by the same amount down to a minimum of
        ' 80, only when its top would overlap the scan row at y 44.
        If DataGridView1.Top < 96 Then
            Dim offset = 26
            DataGridView1.Top += offset
            DataGridView1.Height = Math.Max(80, DataGridView1.Height - offset)
        End If
    End Sub
    ' Handles scan input in batch field
    Private Sub ScanBatchTextBox_KeyDown(sender As Object, e As KeyEventArgs)
        ' Enter ends a scan. Suppressing the key press stops the text box from handling it
        ' further.
        If e.KeyCode <> Keys.Enter Then Exit Sub

        e.SuppressKeyPress = True
        Dim scannedBatch = _scanTextBox.Text.Trim()
        If scannedBatch.Length = 0 Then Exit Sub

        ' When no batch matches, the text stays selected so the next scan overwrites it.
        Dim rowIndex = FindBatchRow(scannedBatch)
        If rowIndex < 0 Then
            Label3.Text = "Batch not found: " & scannedBatch
            Label3.ForeColor = Color.Red
            _scanTextBox.SelectAll()
            Exit Sub
        End If

        ' Each scan adds one unit to the row, capped by IncrementBatchQty. The Qty cell is then
        ' selected so the user can see which row changed.
        IncrementBatchQty(rowIndex, 1D)
        DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex).Cells("Qty")
        DataGridView1.Rows(rowIndex).Selected = True
        Label3.Text = "Selected batch: " & Convert.ToString(DataGridView1.Rows(rowIndex).Cells("batch_ref").Value)
        Label3.ForeColor = Color.DarkGreen
        _scanTextBox.Clear()
    End Sub
    ' Finds matching batch row by scanned value
    Private Function FindBatchRow(ByVal scannedBatch As String) As Integer
        ' An exact case-insensitive match wins at once. Otherwise the first row whose batch_ref
        ' appears inside the scanned text is used, so a scan of "X-A123-9" matches batch "A123".
        ' Returns -1 when neither is found.
        Dim exactRow = -1
        Dim partialRow = -1

        For rowIndex As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim row = DataGridView1.Rows(rowIndex)
            If row.IsNewRow Then Continue For

            Dim batchRef = Convert.ToString(row.Cells("batch_ref").Value).Trim()
            ' Blank refs are skipped because IndexOf with an empty string returns 0, which would
            ' match every scan.
            If batchRef.Length = 0 Then Continue For

            If String.Equals(batchRef, scannedBatch, StringComparison.OrdinalIgnoreCase) Then
                exactRow = rowIndex
                Exit For
            End If

            If partialRow < 0 AndAlso scannedBatch.IndexOf(batchRef, StringComparison.OrdinalIgnoreCase) >= 0 Then
                partialRow = rowIndex
            End If
        Next

        Return If(exactRow >= 0, exactRow, partialRow)
    End Function
    ' Increments qty for scanned batch row
    Private Sub IncrementBatchQty(ByVal rowIndex As Integer, ByVal qtyToAdd As Decimal)
        ' Guards against the -1 that FindBatchRow returns for a miss.
        If rowIndex < 0 OrElse rowIndex >= DataGridView1.Rows.Count Then Exit Sub

        Dim currentQty = DecimalValue(DataGridView1.Rows(rowIndex).Cells("Qty").Value)
        Dim batchOnHand = DecimalValue(DataGridView1.Rows(rowIndex).Cells("on_hand").Value)
        Dim nextQty = currentQty + qtyToAdd

        ' Caps the quantity only when stock is positive. With Qty 4 and on_hand 4.5, adding 1
        ' gives 4.5, while zero or negative stock sets no cap.
        If batchOnHand > 0 AndAlso nextQty > batchOnHand Then nextQty = batchOnHand
        SetBatchQty(rowIndex, nextQty)
        ' In SingleBatch mode, giving this row a quantity zeroes all other rows.
        If SingleBatch AndAlso nextQty > 0 Then ClearOtherBatchQuantities(rowIndex)
    End Sub


    'Open frm num batch
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Clicks on the column header row are ignored.
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex
            ' The number entered in frm_num_bad is written to the cell, and CellValueChanged then
            ' clamps it and applies SingleBatch.
            Case DataGridView1.Columns("Qty").Index
                Dim frm As New frm_num_bad
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    DataGridView1.Rows(e.RowIndex).Cells("qty").Value = frm.TextBox1.Text
                    DataGridView1.EndEdit()
                    dst_batches.AcceptChanges()
                End If
            ' Saves the picked expiry date for this batch and reloads. The reload builds a new
            ' DataSet with Qty at 0, so quantities already entered are reset.
            Case DataGridView1.Columns("expire_date").Index
                Dim frm As New frm_adjust_batch_items
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Update_batch_info(DataGridView1.Rows(e.RowIndex).Cells("batch_ref").Value, Format(frm.DateTimePicker1.Value, GlobalDatedFromat), Me.item_code)
                    load_batches()
                End If
            ' Changes on_hand only in the grid and not in the database. The new value sets this
            ' row's cap until the next load.
            Case DataGridView1.Columns("on_hand").Index
                Dim frm As New frm_num_bad
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    DataGridView1.Rows(e.RowIndex).Cells("on_hand").Value = frm.TextBox1.Text
                    DataGridView1.EndEdit()
                    dst_batches.AcceptChanges()
                End If
            Case Else
                ' Any other column clears the Qty cell reference that write checks.
                cl = Nothing
        End Select
    End Sub
    ''' <summary>
    ''' Takes the date as text and parses it back. A date that fails to parse stops the method with
    ''' a message, and nothing is updated. One command runs both UPDATEs, on the transaction rows
    ''' and on the master row for the same batch and item, and stores only the date part.
    ''' </summary>
    Public Sub Update_batch_info(ByVal batch_ref As String, ByVal expire_date As String, ByVal item_code As String)
        Try
            Dim parsedExpireDate As DateTime
            If Not Date.TryParse(expire_date, parsedExpireDate) Then
                Code.MsgBox("Invalid expiry date.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using db As SqlClient.SqlConnection = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand("
UPDATE sc_batch_item_trans
SET expire_date = @expire_date
WHERE batch_ref = @batch_ref
  AND item_code = @item_code;

UPDATE sc_batch_item_master
SET expire_date = @expire_date
WHERE batch_ref = @batch_ref
  AND item_code = @item_code;", db)
                    cmd.Parameters.Add("@expire_date", SqlDbType.Date).Value = parsedExpireDate.Date
                    cmd.Parameters.Add("@batch_ref", SqlDbType.VarChar, 50).Value = batch_ref
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = item_code
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Holds the Qty cell last entered, or Nothing. write sends keys only when it is set.
    ''' </summary>
    Dim cl As DataGridViewCell

    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Qty").Index
                cl = DataGridView1.Rows(e.RowIndex).Cells("QTY")
            Case Else
                cl = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' In Qty, text that is not numeric and negative numbers both become decimal 0, so "abc" and
    ''' "-2" each parse to 0. ParsingApplied is set for every column, so the grid uses e.Value as
    ''' left here.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Qty").Index
                If Not IsNumeric(e.Value) Then
                    Dim num As Decimal = 0
                    e.Value = num
                End If

                If IsNumeric(e.Value) Then
                    If e.Value < 0 Then
                        Dim num As Decimal = 0
                        e.Value = num
                    End If
                End If
        End Select

        e.ParsingApplied = True
    End Sub
    ''' <summary>
    ''' Types the value as keystrokes into the focused control, but only when a Qty cell was last
    ''' entered. Any error from sending keys is ignored.
    ''' </summary>
    Sub write(ByVal value As Object)
        On Error Resume Next
        If Not IsNothing(cl) Then
            My.Computer.Keyboard.SendKeys(value.ToString())
        End If
    End Sub
    ' Handles qty edits and SingleBatch behavior
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' SetBatchQty and ClearOtherBatchQuantities set this flag, so their own writes end here
        ' instead of looping.
        If _updatingQty Then Exit Sub
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Qty").Index
                Dim qty As Decimal = DecimalValue(DataGridView1.Rows(e.RowIndex).Cells("Qty").Value)
                Dim batchOnHand As Decimal = DecimalValue(DataGridView1.Rows(e.RowIndex).Cells("On_hand").Value)

                ' Clamps the edited value into range. Qty 12 with on_hand 8 becomes 8, and -1
                ' becomes 0. The value is then written back through SetBatchQty.
                If batchOnHand > 0 AndAlso qty > batchOnHand Then qty = batchOnHand
                If qty < 0 Then qty = 0

                SetBatchQty(e.RowIndex, qty)
                If SingleBatch AndAlso qty > 0 Then ClearOtherBatchQuantities(e.RowIndex)
        End Select
    End Sub
    ' Handles OK button click
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' The dialog stays open with a prompt unless batches are loaded and the total of all Qty
        ' values is above 0.
        If dst_batches.Tables.Contains("batches") AndAlso dst_batches.Tables("batches").Rows.Count > 0 Then
            If SelectedBatchQty() > 0 Then
                Dim validationMessage = String.Empty
                If Not SelectedBatchDatesMatch(validationMessage) Then
                    Code.MsgBox(validationMessage, MsgBoxStyle.Exclamation, "Batch Dates", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                ' Setting DialogResult on a modal form closes it and returns OK to the caller.
                Me.DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If

        Code.MsgBox("Enter batch quantity or scan a batch.", MsgBoxStyle.Exclamation, "Batch Selection", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
    Private _updatingQty As Boolean = False
    ' Sets one batch qty without triggering CellValueChanged feedback
    Private Sub SetBatchQty(ByVal rowIndex As Integer, ByVal qty As Decimal)
        If rowIndex < 0 OrElse rowIndex >= DataGridView1.Rows.Count Then Exit Sub
        Try
            _updatingQty = True
            DataGridView1.Rows(rowIndex).Cells("Qty").Value = qty
            DataGridView1.EndEdit()
            If dst_batches IsNot Nothing Then dst_batches.AcceptChanges()
        Finally
            _updatingQty = False
        End Try
    End Sub
    ' SingleBatch mode clears manual qty from the other batches
    Private Sub ClearOtherBatchQuantities(ByVal selectedRowIndex As Integer)
        Try
            _updatingQty = True
            ' Skips the chosen row and the grid's new-row placeholder.
            For rowIndex As Integer = 0 To DataGridView1.Rows.Count - 1
                If rowIndex = selectedRowIndex OrElse DataGridView1.Rows(rowIndex).IsNewRow Then Continue For
                DataGridView1.Rows(rowIndex).Cells("Qty").Value = 0D
            Next
            DataGridView1.EndEdit()
            If dst_batches IsNot Nothing Then dst_batches.AcceptChanges()
        Finally
            _updatingQty = False
        End Try
    End Sub
    ' Returns total selected batch qty
    Private Function SelectedBatchQty() As Decimal
        ' Sums Qty over every row, and DecimalValue turns null values into 0, so an empty or
        ' unloaded table gives 0.
        If dst_batches Is Nothing OrElse Not dst_batches.Tables.Contains("batches") Then Return 0
        Dim qty As Decimal = 0
        For Each row As DataRow In dst_batches.Tables("batches").Rows
            qty += DecimalValue(row("Qty"))
        Next
        Return qty
    End Function
    ' Validates selected batches use the same expiry/production dates
    Private Function SelectedBatchDatesMatch(ByRef message As String) As Boolean
        ' Passes without checking when the table is missing or when the blocker reports it is
        ' disabled. Only rows with Qty above 0 are checked: each needs both dates, expiry must not
        ' fall before production, and every row must match the first checked row's dates. If batch
        ' B's expiry differs from batch A's, the message names B and A.
        If dst_batches Is Nothing OrElse Not dst_batches.Tables.Contains("batches") Then Return True
        If Not LanriDex.BatchExpiryDocumentValidator.IsValidationBlockerEnabled() Then Return True

        Dim selectedExpireDate As Date? = Nothing
        Dim selectedProductionDate As Date? = Nothing
        Dim selectedBatchRef As String = String.Empty

        For Each row As DataRow In dst_batches.Tables("batches").Rows
            If DecimalValue(row("Qty")) <= 0 Then Continue For

            Dim batchRef As String = Convert.ToString(row("batch_ref")).Trim()
            Dim expireDate = DateValue(row("expire_date"))
            Dim productionDate = DateValue(row("production_date"))

            If Not expireDate.HasValue OrElse Not productionDate.HasValue Then
                message = "Selected batch " & batchRef & " requires expiry date and production date."
                Return False
            End If

            If expireDate.Value.Date < productionDate.Value.Date Then
                message = "Selected batch " & batchRef & " has expiry date before production date."
                Return False
            End If

            If Not selectedExpireDate.HasValue Then
                selectedExpireDate = expireDate.Value.Date
                selectedProductionDate = productionDate.Value.Date
                selectedBatchRef = batchRef
            ElseIf selectedExpireDate.Value.Date <> expireDate.Value.Date OrElse selectedProductionDate.Value.Date <> productionDate.Value.Date Then
                message = "Selected batches must have the same expiry date and production date. Batch " & batchRef & " differs from batch " & selectedBatchRef & "."
                Return False
            End If
        Next

        Return True
    End Function
    ' Converts DB values to decimal
    Private Function DecimalValue(ByVal value As Object) As Decimal
        ' Null and DBNull give 0. Direct conversion is tried first, then a text parse, and
        ' anything else, such as "abc", gives 0.
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0
        Try
            Return Convert.ToDecimal(value)
        Catch
            Dim parsedValue As Decimal
            If Decimal.TryParse(Convert.ToString(value), parsedValue) Then Return parsedValue
        End Try
        Return 0
    End Function
    ' Converts DB values to date
    Private Function DateValue(ByVal value As Object) As Date?
        ' Null gives Nothing, a Date is returned as its date part, and text is parsed. Text that
        ' fails to parse gives Nothing, which the date check reports as a missing date.
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        If TypeOf value Is Date Then Return CDate(value).Date

        Dim parsedValue As Date
        If Date.TryParse(Convert.ToString(value), parsedValue) Then Return parsedValue.Date
        Return Nothing
    End Function

End Class
