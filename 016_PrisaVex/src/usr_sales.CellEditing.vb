' Handles cell editing for the sales line grid. CellBeginEdit decides which cells may open for
' editing, and swaps the cell types on a barcode edit. CellParsing turns typed text into numbers
' before the value is stored. CellValueChanged reacts to stored values by recomputing the row
' through UpdateRowValues, loading batch dates or resolving a barcode into a full item line, and
' it always finishes with Update_amt. Rows whose LINE_TYPE is "R" only allow Qty edits and ignore
' double-clicks, and oldQty is captured whenever a Qty edit begins. Each database lookup opens its
' own connection from Code.GetConnection and returns DBNull.Value or Nothing when nothing is
' found.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Vml
Imports GreenTechTaxManager
Imports PrisaVex.Cash_Main


Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Setting e.Cancel here stops the editing control from opening at all, so every lock in this
    ''' handler takes effect before any text can be typed or parsed.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        Try
            ' Header cells report -1 indexes, and Columns(-1) would throw, so they are filtered
            ' out first.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            ' set oldQty early for the Qty column
            Dim isQty As Boolean = DataGridView1.Columns(e.ColumnIndex).Name.Equals("QTY", StringComparison.OrdinalIgnoreCase)
            If isQty Then
                ' store existing value so CellValueChanged can compare later
                oldQty = Val(DataGridView1.Rows(e.RowIndex).Cells("QTY").Value)
            End If

            ' A null LINE_TYPE counts as "S", so unmarked rows stay editable. The Qty test comes
            ' first, so the Qty cell of an "R" row still reaches the Select Case below.
            If Not isQty AndAlso mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("LINE_TYPE").Value, "S").ToString() = "R" Then
                e.Cancel = True
                Exit Sub
            End If

            Select Case e.ColumnIndex
                Case DataGridView1.Columns("qty").Index
                    ' A null stock_type becomes "", which falls to Case Else and makes the Qty
                    ' cell writable again.
                    Dim _stock_type = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("stock_type").Value, "").ToString()
                    Select Case _stock_type
                        Case "Specific id"
                            ' Setting ReadOnly as well as cancelling keeps the cell locked on
                            ' later attempts. Only the Case Else branch, or the flag being off,
                            ' makes it writable again.
                            If Block_Serial_Item_Qty Then
                                DataGridView1(e.ColumnIndex, e.RowIndex).ReadOnly = True
                                e.Cancel = True
                            Else
                                DataGridView1(e.ColumnIndex, e.RowIndex).ReadOnly = False
                            End If
                        Case "ExpiryItem"
                            ' Expiry items lock Qty only for the IN, CN and DN document types. Any
                            ' other type leaves the cell's ReadOnly state as it was.
                            Select Case doc_type
                                Case "IN", "CN", "DN"
                                    DataGridView1(e.ColumnIndex, e.RowIndex).ReadOnly = True
                                    e.Cancel = True
                            End Select
                        Case Else
                            DataGridView1(e.ColumnIndex, e.RowIndex).ReadOnly = False

                    End Select
                Case DataGridView1.Columns("barcode").Index
                    ' Without the items table in dst_find there is nothing to bind the combo to,
                    ' so the barcode edit goes ahead with no cell swap.
                    If dst_find Is Nothing OrElse Not dst_find.Tables.Contains("items") Then Exit Sub

                    Dim comboCell As DataGridViewComboBoxCell
                    Dim textCell As DataGridViewTextBoxCell
                    ' The row's pay_source cell is replaced by a flat combo that shows cash_name
                    ' and stores cash_ref. cheque_Date becomes a plain text cell, and both values
                    ' are cleared so that nothing from the old cells carries over.
                    comboCell = New DataGridViewComboBoxCell With {
                        .FlatStyle = FlatStyle.Flat,
                        .DataSource = dst_find.Tables("items"),
                        .DisplayMember = "cash_name",
                        .ValueMember = "cash_ref",
                        .DropDownWidth = 150,
                        .DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                    }
                    DataGridView1("pay_source", e.RowIndex) = comboCell
                    DataGridView1("pay_source", e.RowIndex).Value = Nothing
                    textCell = New DataGridViewTextBoxCell()
                    DataGridView1("cheque_Date", e.RowIndex) = textCell
                    DataGridView1("cheque_Date", e.RowIndex).Value = Nothing

                Case Else

            End Select

        Catch ex As Exception
            ' The error is shown and swallowed, so an exception here does not cancel the edit
            ' unless e.Cancel was already set.
            MsgBox("DataGridView1_CellBeginEdit: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellBeginEdit")
        End Try


    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = -1 Then Exit Sub
            ' Double-clicks on "R" rows are ignored. Every other row, including rows with no
            ' LINE_TYPE, is passed to Cell_Action.
            If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("LINE_TYPE").Value, "S") <> "R" Then
                Cell_Action(e)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a dialog chosen by the column name. Only callers check the row index, and the SalesMan
    ''' and barcode columns deliberately do nothing.
    ''' </summary>
    Public Sub Cell_Action(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        If e.ColumnIndex = -1 Then Exit Sub
        Select Case DataGridView1.Columns(e.ColumnIndex).Name

            Case "batch_ref"
                ' The batch picker is offered only when the line has no stock_type.
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("stock_type").Value, "") = "" Then
                    Dim frm_pop As New pop_choose_batch_ref
                    frm_pop.item_code = DataGridView1.Rows(e.RowIndex).Cells("item_code").Value

                    frm_pop.doc_type = doc_type
                    If frm_pop.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The chosen batch is taken to be the first row of the dialog's batch
                        ' table whose qty is non-zero.
                        Dim dr() As DataRow = frm_pop.dst_batches.Tables(0).Select("qty <> 0")
                        ' When batch_ref is also the current cell's column, this assignment makes
                        ' CellValueChanged fetch the expiry and production dates for the new
                        ' batch.
                        DataGridView1.Rows(e.RowIndex).Cells("batch_ref").Value = dr(0)("batch_ref")
                    End If
                End If
            Case "comment"

                ' The comment is edited in a rich text dialog. Cancelling the dialog leaves the
                ' cell unchanged.
                Dim frm As New frm_tran_comment
                frm.RichTextBox1.Text = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("comment").Value, "")
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    DataGridView1.Rows(e.RowIndex).Cells("comment").Value = frm.RichTextBox1.Text

                End If
            Case "SalesMan"
            Case "barcode"
        End Select


    End Sub

    ''' <summary>
    ''' Runs when typed text is committed, before it reaches the cell. Whatever e.Value holds at the
    ''' end of this handler becomes the value handed to the grid.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing

        If e.RowIndex = -1 Then Exit Sub

        ' -------------------------------
        ' Get Column Name & Current Row
        ' -------------------------------

        Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name
        Dim currentRow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)

        ' ===========================================================
        ' CASE 1: Discount Column Handling
        ' - Handles both "%" and numeric inputs.
        ' - Converts percentage into currency-based discount.
        ' - Defaults invalid or empty values to 0.
        ' ===========================================================
        Select Case columnName

            Case "Discount"
                System.Console.WriteLine("Start Parsed Discount: " & e.Value)

                ' Extract and normalize input safely (trim spaces, handle nulls).
                Dim rawInput As String = mycon.IsNull(e.Value, "0").ToString().Trim()

                ' Parse out any numbers from strings like "20% OFF" or "10%" using Regex.
                Dim numberOnly As Decimal
                ' Takes the first run of digits and dots, so "20% OFF" gives "20". Val then stops
                ' at a second dot, so "1.5.2" gives 1.5. A leading minus is not captured: "-5"
                ' passes IsNumeric and is stored as 5.
                Dim match = System.Text.RegularExpressions.Regex.Match(rawInput, "([\d.]+)")

                ' If match is successful, convert to decimal; else set as 0.
                numberOnly = If(match.Success, Val(match.Value), 0)

                ' Get row quantity and price values (handle potential nulls/blanks).
                Dim quantity As Double = Val(mycon.IsNull(currentRow.Cells("Qty").Value, 0))
                ' Qty and Price come from the row's already stored cells, not from this edit.
                Dim unitPrice As Double = Val(mycon.IsNull(currentRow.Cells("Price").Value, 0))

                ' Handle percentage-based discount.
                If rawInput.Contains("%") Then
                    ' Compute percentage discount based on total (Qty x Price).
                    e.Value = Convert.ToDecimal(Code.Currency(quantity * unitPrice * Convert.ToDouble(numberOnly) / 100, False))
                    e.ParsingApplied = True
                    ' If numeric value is provided (e.g., "15" or "15.5").
                ElseIf IsNumeric(rawInput) Then
                    ' Assign plain numeric value directly.
                    e.Value = numberOnly
                    e.ParsingApplied = True
                Else
                    ' Default fallback: no valid numeric input.
                    e.Value = 0
                    e.ParsingApplied = True
                End If

                ' Debug log for verification.
                System.Console.WriteLine("Parsed Discount: " & e.Value)

                ' ===========================================================
                ' CASE 2: Factor Handling
                ' - Always resets to 1 if non-numeric or missing.
                ' - Prevents zero or negative factors.
                ' ===========================================================
            Case "Factor"
                ' With e.Value still a string, the "<= 0" test relies on late-bound conversion.
                ' Factor values such as "0", "-2" or "abc" all become 1.
                If Not IsNumeric(e.Value) Then e.Value = CDec(1)
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then e.Value = CDec(1)

                ' ===========================================================
                ' CASE 3: Quantity Validation
                ' - Ensures never negative; resets to 1 if invalid.
                ' ===========================================================
            Case "QTY"
                ' Unlike Factor, a Qty of zero is kept. Only negative or non-numeric input is
                ' replaced by 1.
                If Not IsNumeric(e.Value) Then e.Value = CDec(1)
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then e.Value = CDec(1)

                ' ===========================================================
                ' CASE 4: ReserveQty (Reserve Quantity) Validation
                ' - Must be numeric and not negative, else set to 0.
                ' ===========================================================
            Case "ReserveQty"
                ' Reserve quantity falls back to 0 rather than 1.
                If Not IsNumeric(e.Value) Then e.Value = CDec(0)
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then e.Value = CDec(0)

                ' ===========================================================
                ' CASES 5 & 6: Net_Price & Vat_Amt
                ' - Share identical validation logic.
                ' ===========================================================
            Case "Net_Price", "Vat_Amt"
                ' Price-type input only counts when the row's stored qty is positive. With qty 0
                ' or empty, any entry is forced to 0.
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("qty").Value, 0) > 0 Then
                    If Not IsNumeric(e.Value) Then e.Value = CDec(1)
                    If IsNumeric(e.Value) AndAlso e.Value < 0 Then e.Value = CDec(1)
                Else
                    ' Reset to 0 if quantity is 0 or negative.
                    e.Value = CDec(0)
                    e.ParsingApplied = True
                End If

                ' ===========================================================
                ' CASE 7: Price Cell
                ' - Same validation logic as Net_Price/Vat_Amt.
                ' ===========================================================
            Case "Price"
                ' Same rule as Net_Price and Vat_Amt: a row without a positive qty always gets a
                ' price of 0.
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("qty").Value, 0) > 0 Then
                    If Not IsNumeric(e.Value) Then e.Value = CDec(1)
                    If IsNumeric(e.Value) AndAlso e.Value < 0 Then e.Value = CDec(1)
                Else
                    e.Value = CDec(0)
                    e.ParsingApplied = True
                End If
        End Select

        ' ParsingApplied is set for every column, including columns not listed above, so the grid
        ' never runs its own conversion after this handler.
        e.ParsingApplied = True
    End Sub


    ''' <summary>
    ''' Handling this event stops the grid's default error dialog. Cancel is set so the failing
    ''' operation is not applied.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Suppress the automatic error dialog
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Looks up the expiry date for one batch and item pair. It returns DBNull.Value when there is
    ''' no connection, no matching row, a null date, or an error (after a message box).
    ''' </summary>
    Public Function Get_Expire_date(batch_ref As String,
                  item_code As String) As Object
        Try
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return DBNull.Value

                Const sql As String =
            "SELECT expire_date, production_date 
                                 FROM sc_batch_item_master 
                                 WHERE batch_ref = @batch_ref 
                                   AND item_code = @item_code;"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.Parameters.AddWithValue("@batch_ref", batch_ref)
                    cmd.Parameters.AddWithValue("@item_code", item_code)

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rd.Read() Then
                            ' The return type is Object, so the result can be assigned straight
                            ' into a grid cell, with DBNull clearing it.
                            Return If(rd.IsDBNull(rd.GetOrdinal("expire_date")),
                            DBNull.Value, rd("expire_date"))
                        End If
                    End Using
                End Using
            End Using
            Return DBNull.Value
        Catch ex As Exception
            MsgBox("Get_Expire_date: " & ex.Message, vbCritical, "Get_Expire_date")
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Same lookup pattern as Get_Expire_date, reading only production_date, with the same
    ''' DBNull.Value results.
    ''' </summary>
    Public Function Get_production_date(batch_ref As String,
                  item_code As String) As Object
        Try
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return DBNull.Value

                Const sql As String =
            "SELECT production_date 
                                 FROM sc_batch_item_master 
                                 WHERE batch_ref = @batch_ref 
                                   AND item_code = @item_code;"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.Parameters.AddWithValue("@batch_ref", batch_ref)
                    cmd.Parameters.AddWithValue("@item_code", item_code)

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rd.Read() Then
                            Return If(rd.IsDBNull(rd.GetOrdinal("production_date")),
                            DBNull.Value, rd("production_date"))
                        End If
                    End Using
                End Using
            End Using
            Return DBNull.Value
        Catch ex As Exception
            MsgBox("Get_production_date: " & ex.Message, vbCritical, "Get_production_date")
            Return DBNull.Value
        End Try
    End Function

    Private Function CurrencyDecimals() As Integer
        ' A negative configured setting is clamped to 0, because Math.Round on Decimal throws for
        ' negative decimal counts.
        Return Math.Max(0, Code.Default_Currency_Decimal)
    End Function

    Private Function RoundCurrencyAmount(value As Decimal) As Decimal
        ' AwayFromZero rounds 2.345 at 2 decimals to 2.35, where banker's rounding would give
        ' 2.34.
        Return Math.Round(value, CurrencyDecimals(), MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Removes tax from a tax-inclusive total. For example, 115 at 15% gives a divisor of 1.15 and
    ''' 100.00. A zero or negative tax rate returns the total rounded but otherwise unchanged.
    ''' </summary>
    Private Function CalculateGrossFromEnteredTotal(total As Decimal, taxPercentage As Decimal) As Decimal
        If taxPercentage <= 0D Then Return RoundCurrencyAmount(total)

        Dim divisor = (1D + (taxPercentage / 100D))
        If divisor <= 0D Then Return RoundCurrencyAmount(total)

        Return RoundCurrencyAmount(total / divisor)
    End Function

    ''' <summary>
    ''' Adds the discount back before dividing by qty, so gross 90, discount 10 and qty 4 give
    ''' 25.00. A qty of zero or less returns 0 instead of dividing.
    ''' </summary>
    Private Function CalculateUnitPriceFromRoundedGross(gross As Decimal, qty As Decimal, discount As Decimal) As Decimal
        If qty <= 0D Then Return 0D
        Return RoundCurrencyAmount((gross + discount) / qty)
    End Function

    ''' <summary>
    ''' Rows that are not in a grid, and grids without a lineRounding column, are skipped silently.
    ''' </summary>
    Private Sub SetLineRoundingValue(row As DataGridViewRow, value As Decimal)
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Exit Sub
        If row.DataGridView.Columns.Contains("lineRounding") Then
            row.Cells("lineRounding").Value = RoundCurrencyAmount(value)
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Try
            If e.RowIndex = -1 Then Exit Sub
            If IsNothing(DataGridView1.CurrentCell) Then Exit Sub
            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name
            ' Only edits to the current cell's column are handled. Values this handler writes into
            ' other columns, such as expire_date, raise the event again but stop here, which
            ' prevents recursion.
            If e.ColumnIndex = DataGridView1.CurrentCell.ColumnIndex Then

                Select Case columnName
                    Case "Total" 'when change tot then change net_price 
                        Dim totalRow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
                        ' A zero qty skips the net price recalculation, though Update_amt in
                        ' Finally still runs.
                        If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Qty").Value, 0) = 0 Then Exit Sub
                        UpdateRowValues(e.RowIndex, Cash_Main.FeildName.NetPrice)
                    Case "ReserveQty"
                        ' Caps the reservation at the available stock, so Available 5 with Reserve
                        ' 8 sets 5. Writing ReserveQty re-enters this handler, where the cap then
                        ' changes nothing.
                        If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("AvailableQty").Value, 0) < mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("ReserveQty").Value, 0) Then
                            DataGridView1.Rows(e.RowIndex).Cells("ReserveQty").Value = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("AvailableQty").Value, 0)
                        End If
                    Case "batch_ref"

                        ' Each date lookup opens its own connection. A batch or item with no match
                        ' yields DBNull, which empties the date cells.
                        DataGridView1.Rows(e.RowIndex).Cells("expire_date").Value = Get_Expire_date(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("batch_ref").Value, ""), mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("item_code").Value, ""))
                        DataGridView1.Rows(e.RowIndex).Cells("production_date").Value = Get_production_date(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("batch_ref").Value, ""), mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("item_code").Value, ""))

                    Case "QTY"
                        UpdateRowValues(e.RowIndex, FeildName.Qty)
                    Case "Price"
                        UpdateRowValues(e.RowIndex, FeildName.UnitPrice)

                    Case "Discount"
                        UpdateRowValues(e.RowIndex, FeildName.Discount)
                    Case "barcode"
                        Dim IsNew As Boolean = False
                        Dim _row As DataRow
                        ' trn links the grid line to dst_doc's items table. A value of 0 or null
                        ' marks a new line, which is flagged isnew and given an ID from
                        ' GenerateTranID.
                        Dim trn As Integer = mycon.IsNull(DataGridView1.CurrentRow.Cells("trn").Value, 0)
                        Dim _barcode As String = mycon.IsNull(DataGridView1.CurrentRow.Cells("barcode").Value, "")

2:
                        If trn > 0 Then
                            Dim drs() As DataRow = dst_doc.Tables("items").Select("trn=" & trn)
                            If drs.Length > 0 Then _row = drs(0)
                        Else
                            IsNew = True
                            DataGridView1.CurrentRow.Cells("isnew").Value = 1
                            DataGridView1.CurrentRow.Cells("trn").Value = GenerateTranID()
                        End If
                        ' Uses a two-step lookup. find_item_info maps the barcode and price list
                        ' to item code and unit from past sales lines, and Code.Get_Item_Details
                        ' then loads full details for the selected store.
                        Dim _itemdetails As itemDetails = find_item_info(_barcode, cmb_price_list.ComboBox.SelectedValue)
                        If Not IsNothing(_itemdetails) Then
                            Dim item_details As itemDetails = Code.Get_Item_Details(_itemdetails.Item_code, _itemdetails.Barcode, _itemdetails.Unit, cmb_price_list.ComboBox.SelectedValue, cmb_store.SelectedItem("code"))
                            Update_DatagridView_Row(item_details, DataGridView1.CurrentRow, 0, _barcode, item_details.Item_code, item_details.Item_Name, _itemdetails.Unit, item_details.Factor, item_details.sales_price, item_details.avg_cost, item_details.Buy_Price, item_details.Last_Buy_Price, item_details.stock_type, item_details.taxHeaderID, item_details.force_batch_ref, "s", Nothing, Nothing)
                            Update_amt()
                            ' After the row is filled, items rows with an empty or null item_code
                            ' are removed. AcceptChanges then marks all remaining rows as
                            ' unchanged in the DataSet.
                            Dim dr() As DataRow = dst_doc.Tables("items").Select("item_code='' or item_code is null")
                            For Each r As DataRow In dr
                                dst_doc.Tables("items").Rows.Remove(r)
                            Next
                            dst_doc.Tables("items").AcceptChanges()

                            If IsNew Then
                                ' A new line moves the selection to the barcode column of the
                                ' grid's last row, ready for the next scan.
                                SetSeelctedCell(DataGridView1.Rows.Count - 1, DataGridView1.Columns("barcode").Index)
                            End If

                        Else
                            ' An unknown barcode opens the item master stock form non-modally. The
                            ' typed barcode stays in the row.
                            Dim frm_stock As New frmItemMasterStockItems(String.Empty, Nothing, Nothing)
                            frm_stock.Show()
                            frm_stock.BringToFront()

                        End If


                End Select
            End If


        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        Finally
            ' Totals are recalculated after every value change, including ignored columns and
            ' errors. On the barcode path this means Update_amt runs twice.
            Update_amt()
        End Try

    End Sub

    ''' <summary>
    ''' Returns only item_code, unit and barcode. TOP (1) has no ORDER BY, so the row chosen when
    ''' several match is not fixed, and Nothing is returned on no match or on error.
    ''' </summary>
    Public Function find_item_info(barcode As String, price_list As String) As itemDetails
        Try
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return Nothing

                Using cmd As New SqlClient.SqlCommand("
                SELECT TOP (1) item_code, unit, barcode
                FROM so_sales_detail 
                WHERE barcode = @barcode AND price_code = @price_list;", cn)

                    ' Use parameters to avoid SQL injection
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    cmd.Parameters.AddWithValue("@price_list", price_list)
                    ' A CommandTimeout of 0 makes the query wait without any time limit.
                    cmd.CommandTimeout = 0

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rd.Read() Then
                            ' Create and fill the class instance directly
                            Dim item As New itemDetails()
                            item.Item_code = rd("item_code").ToString()
                            item.Unit = rd("unit").ToString()
                            item.Barcode = rd("barcode").ToString()

                            Return item
                        End If
                    End Using

                End Using

            End Using
            Return Nothing ' no match
        Catch ex As Exception
            MsgBox("find_item_info: " & ex.Message, vbCritical, "find_item_info")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the row index is in range, then hands the row to the DataGridViewRow overload of
    ''' UpdateRowValues.
    ''' </summary>
    Private Sub UpdateRowValues(ByVal RowIndex As Integer, ByVal fieldName As FeildName)
        If RowIndex < 0 OrElse RowIndex >= DataGridView1.Rows.Count Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.Rows(RowIndex)
        If row Is Nothing Then Exit Sub
        UpdateRowValues(row, fieldName)
    End Sub


End Class
