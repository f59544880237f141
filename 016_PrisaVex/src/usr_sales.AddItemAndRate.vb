' Builds and maintains the item lines of a document shown in DataGridView1. AddItem cleans the
' input values, strips VAT from tax-inclusive prices and rounds them. It then adds a row to the
' "items" table of dst_doc, stamps it with a new TRN and hands it to Update_DataRow.
' Update_DataRow fills only the columns the table has, picks Price by doc_type and derives
' local_price from Currency_Rate. It then drives the grid's recalculation for that TRN. The button
' handlers fill stock levels from sc_qty and spread a discount or VAT percentage over rows before
' calling Update_amt. The Rate_Changed handler rebuilds each Price from local_price and the
' current rate while keeping each discount's share of the price.
Imports System.Data.SqlClient
Imports GreenTechConnections
Imports LanriDex
Imports GreenTechTaxManager
Imports maxmail.MessagingHelper
Imports System.Windows.Forms.ComponentModel.Com2Interop

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills an existing row in place and returns that same row. A null row returns Nothing, and a
    ''' row with no table comes back unchanged. Blank or whitespace strings are stored as DBNull
    ''' rather than empty text.
    ''' </summary>
    Public Function Update_DataRow(dr As DataRow, qty As Double, barcode As String, item_code As String, name As String, unit As String, factor As Integer, sell_price As Double, avg_cost As Double,
                                   buy_price As Double, Last_Buy_Price As Double, stock_type As String, taxHeader As SysTaxHeader, force_batch_ref As Boolean, LINE_TYPE As String,
                                   Optional ByVal Batch_ref As String = Nothing, Optional ByVal ExpireDate As String = Nothing) As DataRow
        Try
            If dr Is Nothing Then
                Return Nothing
            End If
            Dim dt As DataTable = dr.Table
            If dt Is Nothing Then
                Return dr
            End If
            ' Every write below goes through this check, so the method works for item tables that
            ' lack some of these columns; absent columns are skipped without error.
            Dim Has_Column As Func(Of String, Boolean) = Function(colName As String) dt.Columns.Contains(colName)
            If Has_Column("barcode") Then dr("barcode") = If(String.IsNullOrWhiteSpace(barcode), CType(DBNull.Value, Object), barcode)
            If Has_Column("ITEM_CODE") Then dr("ITEM_CODE") = If(String.IsNullOrWhiteSpace(item_code), CType(DBNull.Value, Object), item_code)
            If Has_Column("Name") Then dr("Name") = If(String.IsNullOrWhiteSpace(name), CType(DBNull.Value, Object), name)
            If Has_Column("Unit") Then dr("Unit") = If(String.IsNullOrWhiteSpace(unit), CType(DBNull.Value, Object), unit)
            If Has_Column("Factor") Then dr("Factor") = factor

            ' Sales and purchase prices are multiplied by this rate, and local_price divides it
            ' back out. For example, sell_price 10 at rate 3.75 gives Price 37.5 and local_price
            ' 10.
            Dim Usd_Currency_Rate As Decimal = CDec(Me.Currency_Rate)
            Dim Price_Set As Boolean = False
            ' A doc_type outside all three lists leaves Price untouched and Price_Set False, so
            ' local_price is written as 0.
            Select Case doc_type
                Case "IN", "SR", "QU", "SO", "DT", "CN", "DN"
                    If Has_Column("Price") Then
                        dr("Price") = CDec(sell_price) * Usd_Currency_Rate
                        Price_Set = True
                    End If
                    If Has_Column("item_cost") Then
                        ' Only the Buy_Price method stores buy_price; the other listed methods all
                        ' store avg_cost. A Cost_Method not listed leaves item_cost as it was.
                        Select Case Cost_Method
                            Case CostMethod.Average_Cost
                                dr("item_cost") = CDec(avg_cost)
                            Case CostMethod.Buy_Price
                                dr("item_cost") = CDec(buy_price)
                            Case CostMethod.FIFO
                                dr("item_cost") = CDec(avg_cost)
                            Case CostMethod.Moving_Average
                                dr("item_cost") = CDec(avg_cost)
                            Case CostMethod.Batch_Cost_FEFO 'avg_cost batch based
                                dr("item_cost") = CDec(avg_cost)
                        End Select
                    End If
                Case "GRN", "PO", "PINV", "DI", "LT", "PSR", "PI", "SQ"
                    If Has_Column("Price") Then
                        dr("Price") = CDec(buy_price) * Usd_Currency_Rate
                        Price_Set = True
                    End If
                    If Has_Column("Last_Buy_Price") Then dr("Last_Buy_Price") = CDec(Last_Buy_Price)
                ' For "PR" the average cost is stored without the rate multiplier, so local_price
                ' ends up as avg_cost divided by the rate. For example, avg_cost 20 at rate 2
                ' gives Price 20 and local_price 10.
                Case "PR"
                    If Has_Column("Price") Then
                        dr("Price") = CDec(avg_cost)
                        Price_Set = True
                    End If
                    If Has_Column("Last_Buy_Price") Then dr("Last_Buy_Price") = CDec(Last_Buy_Price)
            End Select

            'Update local_price based on set price.
            If Has_Column("local_price") AndAlso Has_Column("Price") Then
                ' Reads back the Price just written; when no branch set it, local_price is based
                ' on 0.
                Dim Local_Price As Decimal = If(Price_Set, dr("Price"), 0)
                ' A zero rate would divide by zero, so local_price is forced to 0 in that case.
                dr("local_price") = If(Usd_Currency_Rate = 0, 0, Local_Price / Usd_Currency_Rate)
            End If


            If Has_Column("batch_ref") Then dr("batch_ref") = If(String.IsNullOrWhiteSpace(Batch_ref), CType(DBNull.Value, Object), Batch_ref)
            If Has_Column("expire_date") Then
                If String.IsNullOrWhiteSpace(ExpireDate) Then
                    dr("expire_date") = CType(DBNull.Value, Object)
                Else dr("expire_date") = ExpireDate
                End If
            End If
            ' Amount fields are reset to zero so the grid recalculation triggered below starts
            ' from the fresh price and quantity.
            If Has_Column("Discount") Then dr("Discount") = 0D
            If Has_Column("vat_amt") Then dr("vat_amt") = 0D
            If Has_Column("Net_Price") Then dr("Net_Price") = 0D
            If Has_Column("isnew") Then dr("isnew") = 1
            If Has_Column("Total") Then dr("Total") = 0D
            If Has_Column("Stock_type") Then dr("Stock_type") = If(String.IsNullOrWhiteSpace(stock_type), CType(DBNull.Value, Object), stock_type)
            If Has_Column("force_batch_ref") Then dr("force_batch_ref") = force_batch_ref
            If Has_Column("LINE_TYPE") Then dr("LINE_TYPE") = If(String.IsNullOrWhiteSpace(LINE_TYPE), CType(DBNull.Value, Object), LINE_TYPE)

            ' With no tax header only taxHeaderID is cleared; taxPercentage, taxList, taxValues
            ' and vatCategory keep whatever the row already held.
            If taxHeader IsNot Nothing Then
                If Has_Column("taxHeaderID") Then dr("taxHeaderID") = taxHeader.Id
                If Has_Column("taxPercentage") Then dr("taxPercentage") = taxHeader.TaxPercentage
                If Has_Column("taxList") Then dr("taxList") = taxHeader.TaxList
                If Has_Column("taxValues") Then dr("taxValues") = taxHeader.TaxValues
                If Has_Column("vatCategory") Then dr("vatCategory") = taxHeader.VatCategory
            Else
                If Has_Column("taxHeaderID") Then dr("taxHeaderID") = DBNull.Value
            End If

            ' The final isnew value is set here and replaces the 1 written above, because every
            ' branch of the Select below calls this.
            Dim isnew As Action(Of Decimal) = Sub(val As Decimal)
                                                  If Has_Column("isnew") Then dr("isnew") = val
                                              End Sub
            ' isnew receives the quantity, except that an ExpiryItem with no expiry date gets 0.
            ' For example, qty 5 with a date gives 5, and qty 5 without a date gives 0.
            Select Case stock_type
                Case "ExpiryItem"
                    If String.IsNullOrWhiteSpace(ExpireDate) Then
                        isnew(0)
                    Else
                        isnew(qty)
                    End If
                Case "Specific id" : isnew(qty) 'serialItem
                Case Else : isnew(qty)
            End Select

            ' Removes every items row whose barcode is null. This includes the row being filled
            ' when its barcode was blank, since a blank barcode was stored as DBNull above.
            If dst_doc IsNot Nothing Then
                If dst_doc.Tables.Contains("items") AndAlso dst_doc.Tables("items") IsNot Nothing Then
                    Dim to_be_deleted = dst_doc.Tables("items").Select("barcode IS NULL")
                    Dim itemsTable = dst_doc.Tables("items")
                    For Each row In to_be_deleted
                        itemsTable.Rows.Remove(row)
                    Next
                End If
            End If
            ' The grid sync runs in its own Try, so a failure there is reported but the filled row
            ' is still returned.
            Try
                If Has_Column("TRN") Then
                    If DataGridView1 IsNot Nothing Then
                        Dim Trn As Integer = Convert.ToInt32(dr("TRN"))
                        ' Matches the grid row by TRN, so the row must already carry its TRN;
                        ' AddItem sets it before calling this method.
                        Dim DataGridView_ROW = DataGridView1.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CInt(r.Cells("TRN").Value) = Trn)
                        If DataGridView_ROW IsNot Nothing AndAlso DataGridView1.Columns.Contains("QTY") Then
                            ' Refreshes the row by TRN, then raises the grid's own QTY
                            ' cell-changed handler so the quantity-driven totals are recomputed as
                            ' if the user had edited QTY.
                            Update_Row_TRN(Trn)
                            Dim e As New DataGridViewCellEventArgs(DataGridView1.Columns("QTY").Index, DataGridView_ROW.Index)
                            DataGridView1_CellValueChanged(DataGridView1, e)
                        End If
                    End If
                End If

            Catch ex As Exception
                Code.MsgBox("Update_DataRow: " & ex.Message, MsgBoxStyle.Critical, "Update_DataRow", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
            Return dr
        Catch ex As Exception
            ' Any failure before the grid sync is reported, and the row is returned with whatever
            ' fields were already written.
            Code.MsgBox("Update_DataRow: " & ex.Message, MsgBoxStyle.Critical, "Update_DataRow", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return dr
        End Try

    End Function
    ''' <summary>
    ''' Out-of-range indices do nothing; an empty grid passed Rows.Count - 1 = -1 is simply ignored.
    ''' Setting CurrentCell moves the grid's focus there, and Selected highlights it after the old
    ''' selection is cleared.
    ''' </summary>
    Public Sub SetSeelctedCell(rowIndex As Integer, columnIndex As Integer)
        If rowIndex >= 0 AndAlso rowIndex < DataGridView1.Rows.Count AndAlso columnIndex >= 0 AndAlso columnIndex < DataGridView1.Columns.Count Then

            DataGridView1.ClearSelection()
            DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex).Cells(columnIndex)

            DataGridView1.Rows(rowIndex).Cells(columnIndex).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Requires dst_doc to hold an "items" table. Any failure, including a missing table or a null
    ''' dst_doc, shows a message and returns Nothing.
    ''' </summary>
    Public Function AddItem(qty As Double, barcode As String, item_code As String, name As String, unit As String, factor As Integer, sell_price As Decimal, avg_cost As Decimal,
                            buy_price As Decimal, last_buy_price As Decimal, stock_type As String, taxHeaderID As Integer, force_batch_ref As Boolean, line_type As String,
                            Optional ByVal batch_ref As String = Nothing, Optional ByVal expireDate As String = Nothing) As DataRow
        Try
            Dim dt As DataTable = dst_doc.Tables("items")
            If dt Is Nothing Then Throw New ApplicationException("items table not found")
            Dim taxHeader = LanriDex.LanriDex.GetTaxHeader(taxHeaderID)
            ' An unknown tax header id falls back to a zero-percent header that is not
            ' tax-inclusive, so prices pass through with rounding only.
            If taxHeader Is Nothing Then
                taxHeader = New SysTaxHeader() With {.TaxPercentage = 0, .VatIncludePrice = 0}
            End If

            ' A negative percentage is treated as 0, so the divisor is always at least 1. For
            ' example, 15% gives a divisor of 1.15.
            Dim vatPercent As Decimal = If(taxHeader.TaxPercentage < 0D, 0D, taxHeader.TaxPercentage)
            Dim divisor As Decimal = 1D + (vatPercent / 100D)
            If divisor <= 0D Then divisor = 1D

            ' A negative quantity becomes 0, a factor of zero or less becomes 1, and an empty line
            ' type defaults to "S".
            qty = If(qty < 0D, 0D, qty)
            factor = If(factor <= 0, 1, factor)
            line_type = If(String.IsNullOrEmpty(line_type), "S", line_type)
            ' Sales prices lose VAT only when the header marks them as tax-inclusive; purchase buy
            ' prices are always divided by the divisor. At 15%, an inclusive sell price of 115
            ' becomes 100, and a buy price of 230 becomes 200. Rounding uses
            ' Code.Default_Currency_Decimal places with midpoints away from zero, so 2.345 at two
            ' places gives 2.35.
            Select Case GetDocumentType()
                Case DocumentType.Sales
                    If taxHeader.VatIncludePrice = 1 Then
                        sell_price = Math.Round(sell_price / divisor, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)
                    Else
                        sell_price = Math.Round(sell_price, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)
                    End If
                Case DocumentType.Purchase
                    buy_price = Math.Round(buy_price / divisor, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)
                    last_buy_price = Math.Round(last_buy_price, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)
                Case Else
                    sell_price = Math.Round(sell_price, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)
            End Select

            avg_cost = Math.Round(avg_cost, Code.Default_Currency_Decimal, MidpointRounding.AwayFromZero)

            ' The row joins the table with default values first, and TRN is assigned before
            ' Update_DataRow because its grid sync looks the row up by TRN.
            Dim newRow As DataRow = dt.Rows.Add()
            newRow("TRN") = GenerateTranID()
            ' Null strings become empty here, and Update_DataRow then stores them as DBNull.
            Dim NewRow_item = Update_DataRow(newRow, qty, If(barcode, String.Empty), If(item_code, String.Empty), If(name, String.Empty),
                                 If(unit, String.Empty), factor, sell_price, avg_cost, buy_price, last_buy_price, If(stock_type, String.Empty), taxHeader,
                                             force_batch_ref, line_type, batch_ref, expireDate)

            ' Moves the focus to the barcode cell of the grid's last row.
            SetSeelctedCell(DataGridView1.Rows.Count - 1, DataGridView1.Columns("barcode").Index)

            Return NewRow_item
        Catch ex As Exception
            Code.MsgBox("AddItem: " & ex.Message, MsgBoxStyle.Critical, "AddItem", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the quantity on hand for the item at the given location. It returns 0 when no
    ''' connection is obtained, no row matches, the value is null, or any error occurs. If several
    ''' rows match, ExecuteScalar returns the first row's value.
    ''' </summary>
    Public Function GetAvailableStock(item_code As String, inv_code As String) As Double
        'return availble qty in store
        Try

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return 0

                ' ISNULL turns a null qty into 0, while a missing row still comes back as Nothing
                ' from ExecuteScalar.
                Using cmd As New SqlCommand("SELECT ISNULL(qty,0) 
                                    FROM sc_qty 
                                    WHERE item_code = @item_code 
                                      AND locn = @inv_code;", con)
                    cmd.Parameters.AddWithValue("@item_code", item_code)
                    cmd.Parameters.AddWithValue("@inv_code", inv_code)

                    Dim result = cmd.ExecuteScalar()

                    If result IsNot Nothing AndAlso Not IsDBNull(result) Then
                        Return CDbl(result)
                    End If
                End Using
            End Using

            Return 0
        Catch ex As Exception
            Code.MsgBox("GetAvailableStock: " & ex.Message, MsgBoxStyle.Critical, "GetAvailableStock", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The button is disabled while stock is looked up and re-enabled on both the success and the
    ''' error path.
    ''' </summary>
    Private Sub btn_check_stock_Click(sender As Object, e As EventArgs) Handles btn_check_stock.Click
        Try
            btn_check_stock.Enabled = False
            ' This filter keeps every row whose barcode is not null, including rows with an empty
            ' barcode. It uses the first table of dstdoc and the store chosen in cmb_store as the
            ' location.
            For Each row As DataRow In dstdoc.Tables(0).Select("barcode <> '' or barcode is not null", "")
                row("AvailableQty") = GetAvailableStock(row("item_code"), cmb_store.ComboBox.SelectedValue)
            Next
            btn_check_stock.Enabled = True
        Catch ex As Exception
            btn_check_stock.Enabled = True
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The action depends on the column of the current cell. Without a current cell nothing
    ''' happens.
    ''' </summary>
    Private Sub btn_apply_to_all_Click(sender As Object, e As EventArgs) Handles btn_apply_to_all.Click
        Try
            If IsNothing(DataGridView1.CurrentCell) Then Exit Sub
            Dim columnName As String = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name
            Select Case columnName
                Case "Discount"
                    Using f As New frm_usr_apply_discount_to_all
                        If f.ShowDialog = DialogResult.OK Then
                            Dim result As Decimal = f.NumericUpDown1.Value
                            If f.rd_all_items.Checked = True Then
                                For Each row As DataGridViewRow In DataGridView1.Rows
                                    If mycon.IsNull(row.Cells("Qty").Value, 0) > 0 Then
                                        ' The discount is the entered percentage of Price times
                                        ' Qty, and only for rows with a positive quantity. For
                                        ' example, Price 50, Qty 2 and 10% give a discount of 10.
                                        row.Cells("Discount").Value = (mycon.IsNull(row.Cells("Price").Value, 0) * mycon.IsNull(row.Cells("Qty").Value, 0) * result) / 100
                                    End If

                                Next
                            Else
                                ' Only the selected cells' rows are changed, and each one is
                                ' recalculated at once; the all-items branch above leaves the
                                ' per-row recalculation out and relies on Update_amt alone.
                                For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                                    Dim row As DataGridViewRow = DataGridView1.Rows(cell.RowIndex)
                                    If mycon.IsNull(row.Cells("Qty").Value, 0) > 0 Then
                                        row.Cells("Discount").Value = (mycon.IsNull(row.Cells("Price").Value, 0) * mycon.IsNull(row.Cells("Qty").Value, 0) * result) / 100
                                        Update_Row_QTY(row.Index)
                                    End If
                                Next
                            End If

                            Update_amt()
                        End If
                    End Using
                Case "vat_amt"
                    Using f As New frm_usr_apply_discount_to_all
                        f.Label1.Text = "VAT %"
                        f.Text = "Apply To All VAT"
                        If f.ShowDialog = DialogResult.OK Then
                            Dim result As Decimal = f.NumericUpDown1.Value
                            If f.rd_all_items.Checked = True Then
                                For Each row As DataGridViewRow In DataGridView1.Rows

                                    ' VAT is the entered percentage of Net_Price, with no quantity
                                    ' check. For example, Net_Price 200 at 5% gives 10.
                                    row.Cells("vat_amt").Value = (mycon.IsNull(row.Cells("Net_Price").Value, 0) * result) / 100

                                Next
                            Else
                                For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                                    Dim row As DataGridViewRow = DataGridView1.Rows(cell.RowIndex)
                                    row.Cells("vat_amt").Value = (mycon.IsNull(row.Cells("Net_Price").Value, 0) * result) / 100
                                Next
                            End If

                            Update_amt()
                        End If
                    End Using
                Case "ReserveQty"
                    Using f As New frm_usr_apply_reserved_to_all
                        If f.ShowDialog = DialogResult.OK Then
                        End If
                    End Using
                Case "SalesMan"
            End Select
        Catch ex As Exception
            Code.MsgBox("btn_apply_to_all_Click: " & ex.Message, MsgBoxStyle.Critical, "btn_apply_to_all_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
#Region "rate "
    ''' <summary>
    ''' Runs only while isLoading is set and never in the designer. local_price is hidden when rate
    ''' is 1 and shown otherwise.
    ''' </summary>
    Private Sub usr_sales_Rate_Changed() Handles Me.Rate_Changed
        If isLoading Then
            If Me.DesignMode Then Exit Sub
            If DataGridView1.Columns.Count > 0 Then
                If DataGridView1.Columns.Contains("local_price") Then
                    Dim discountFraction As Double
                    If rate = 1 Then
                        DataGridView1.Columns("local_price").Visible = False
                    Else : DataGridView1.Columns("local_price").Visible = True
                    End If
                    For Each row As DataGridViewRow In DataGridView1.Rows
                        discountFraction = 0
                        ' Stores the discount as a share of the current price, so it scales with
                        ' the new price. A row with no discount or no positive price gets a share
                        ' of 0.
                        If mycon.IsNull(row.Cells("Discount").Value, 0) > 0 AndAlso mycon.IsNull(row.Cells("Price").Value, 0) > 0 Then
                            discountFraction = mycon.IsNull(row.Cells("Discount").Value, 0) / row.Cells("Price").Value


                        End If
                        Select Case Currency_Rate
                            Case 1
                                row.Cells("Price").Value = mycon.IsNull(row.Cells("local_price").Value, 0)
                            Case Else
                                row.Cells("Price").Value = mycon.IsNull(row.Cells("local_price").Value, 0) * Currency_Rate

                        End Select


                        ' For example, with local_price 10, Price 10 and Discount 1, the share is
                        ' 0.1. At rate 3.75 the new Price is 37.5 and the Discount becomes 3.75.
                        ' Each row is then recalculated, and totals are refreshed once after the
                        ' loop.
                        row.Cells("Discount").Value = row.Cells("Price").Value * discountFraction
                        Update_Row_QTY(row.Index)
                    Next
                    Update_amt()
                End If
            End If

        End If

    End Sub

#End Region
End Class
