' Adds document lines in bulk from tab-separated text pasted into a dialog. Each barcode is looked
' up in the database, and items that are found go straight to AddItem. Barcodes that are not found
' are collected and offered in a second dialog, where they can be created as new stock items and
' then added too. add_new_Item writes the item's master, barcode, price and supplier rows in one
' transaction, and add_publisher links an item to a supplier only if that link is not there yet.
' Update_DatagridView_Row fills one grid row and derives its price and totals according to
' CurrentDocumentMode.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex
Imports GreenTechTaxManager

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl


    Private Sub AddFromTextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddFromTextToolStripMenuItem.Click
        Try
            Dim frm As New frm_bulk_promotion
            ' The label shows the expected column order, but the columns in each line must be
            ' separated by tabs, because the split below uses vbTab.
            frm.lbl_format.Text = "BarCode           Qty     ItemName"
            ' Cancelling the dialog leaves the document unchanged.
            If frm.ShowDialog <> DialogResult.OK Then Exit Sub
            ' Barcodes with no database match are kept here and offered for creation only after
            ' every line has been processed.
            Dim addnewItems As New List(Of NonItems)

            ' One connection and one command serve all lines; only the command text and parameters
            ' change on each pass.
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Exit Sub
                Using cmd As New SqlCommand("", conn)

                    Dim tbl As New DataTable
                    For Each line In frm.RichTextBox1.Lines
                        If String.IsNullOrWhiteSpace(line) Then Continue For

                        ' For example, "123<Tab>5<Tab>Pen" gives barcode "123", qty 5 and name
                        ' "Pen". A line separated by spaces instead stays whole as the barcode,
                        ' with qty 0.
                        Dim parts() As String = line.Split(vbTab)
                        Dim barcode As String = parts(0).Trim()
                        ' Val reads the leading number and gives 0 for text that is not numeric,
                        ' so "5x" becomes 5 and a missing column becomes 0.
                        Dim qty As Double = If(parts.Length > 1, Val(IsNull(parts(1), 0)), 0) ' Make sure parts has at least 2 items
                        Dim item_Name As String = If(parts.Length > 2, IsNull(parts(2), ""), "")

                        If String.IsNullOrEmpty(barcode) Then Continue For

                        ' The same parameter names are added on every pass, so clearing first
                        ' avoids declaring them twice on the reused command.
                        cmd.Parameters.Clear()

                        ' Define the command text for reading the table
                        cmd.CommandText = "SELECT DISTINCT TOP 1 
                            SC_MAST.taxHeaderID,
                            SC_MAST.code, 
                            SC_MAST.NAME,
                            SC_MAST.ar_descr, 
                            (SELECT qty FROM sc_qty WHERE locn = @inv_code AND item_code = SC_MAST.code) AS ON_HAND, 
                            SO_SALES_DETAIL.unit, 
                            SO_SALES_DETAIL.CUR_PRICE AS [Sell Price], 
                            SO_SALES_DETAIL.Factor,
                            SC_MAST.Stock_type,  
                            SO_SALES_DETAIL.buy_price, 
                            ISNULL(SC_MAST.AVG_COST, 0) AS avg_cost, 
                            SO_SALES_DETAIL.last_buy_price, 
                            ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref, 
                            SO_SALES_DETAIL.barcode AS bar_code 
                        FROM SC_MAST 
                        LEFT JOIN SO_SALES_DETAIL ON SC_MAST.code = SO_SALES_DETAIL.item_code 
                        LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE  
                        WHERE SO_SALES_DETAIL.barcode = @barcode"


                        cmd.Parameters.AddWithValue("@barcode", barcode)
                        ' The selected store limits the ON_HAND subquery to the quantity held at
                        ' that location.
                        cmd.Parameters.AddWithValue("@inv_code", cmb_store.ComboBox.SelectedValue)

                        ' The table is reused, so it is cleared to keep the previous barcode's row
                        ' from being read as this one's match.
                        tbl.Clear()
                        Using DR2 As SqlDataReader = cmd.ExecuteReader
                            tbl.Load(DR2)
                        End Using
                        ' Keeps the form responsive while a long pasted list is processed.
                        Application.DoEvents()
                        If tbl.Rows.Count > 0 Then
                            Dim dr As DataRow = tbl.Rows(0)

                            ' TOP 1 means only the first matching price row is used. NULL costs,
                            ' tax header and batch flag become 0, and the line is added with type
                            ' "S".
                            AddItem(qty, dr("bar_code"), dr("code"), dr("name"), dr("Unit"), dr("Factor"), dr("Sell Price"), IsNull(dr("avg_cost"), 0), IsNull(dr("buy_price"), 0), IsNull(dr("Last_Buy_Price"), 0), dr("stock_type"), IsNull(dr("taxHeaderID"), 0), IsNull(dr("force_batch_ref"), 0), "S", Nothing, Nothing)

                        Else
                            ' The barcode, the quantity and the typed name are carried over so the
                            ' new-item dialog can show them.
                            addnewItems.Add(New NonItems(IsNull(barcode, ""), qty, "", item_Name, Nothing, Nothing, 0))

                        End If
                    Next


                End Using
            End Using
            dst_data.AcceptChanges()


            ' Rebinds the grid to the document's items table so the rows added above are
            ' displayed.
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"
            If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.IsNewRow Then
                ' When the grid's current row is the empty new-row placeholder, an Enter keystroke
                ' is sent to the focused control.
                SendKeys.Send("{Enter}")
            End If
            If addnewItems.Count > 0 Then


                Dim frm2 As New frm_fast_new_items
                frm2.DataGridView1.DataSource = addnewItems
                ' Code and quantity come from the pasted text and cannot be edited; the user fills
                ' in the remaining columns such as name, price and supplier.
                frm2.DataGridView1.Columns("itemcode").ReadOnly = True
                frm2.DataGridView1.Columns("qty").ReadOnly = True
                If frm2.ShowDialog = DialogResult.OK Then
                    ' Every item created in this pass gets the same default group.
                    Dim def_group As String = get_system_parameter_value("DEF_group")
                    For Each r As DataGridViewRow In frm2.DataGridView1.Rows
                        ' The barcode serves as both the item code and the barcode. New items are
                        ' always "Stocking", unit "PCS", with a buy price of 0.
                        If add_new_Item(r.Cells("ItemCode").Value, r.Cells("item_name").Value, "Stocking", "PCS", r.Cells("ItemCode").Value, r.Cells("selling_price").Value, 0, def_group, r.Cells("supp_code").Value) Then

                            ' A line is added only when the database insert succeeded, using
                            ' factor 1 and zero costs.
                            AddItem(r.Cells("qty").Value, r.Cells("ItemCode").Value, r.Cells("ItemCode").Value, r.Cells("item_name").Value, "PCS", 1, r.Cells("selling_price").Value, 0, 0, 0, "Stocking", r.Cells("taxHeaderID").Value, False, "S", Nothing, Nothing)

                        End If

                    Next

                End If

            End If
            ' Runs once after all additions, whether or not any new items were created.
            Update_amt()
        Catch ex As Exception
            ' Lines already added before an exception stay in the document.
            MsgBox("AddFromTextToolStripMenuItem_Click: " & ex.Message, MsgBoxStyle.Critical, "AddFromTextToolStripMenuItem_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Returns True both when the link is inserted and when it already exists. Returns False when
    ''' no connection is available or the statement fails.
    ''' </summary>
    Function add_publisher(itemCode As String, supp_code As String) As Boolean
        Try

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Return False
                ' The IF NOT EXISTS guard keeps repeated calls from inserting the same item and
                ' supplier pair twice.
                Dim sql As String = "IF NOT EXISTS (SELECT 1 FROM PO_SUPP_ITEM WHERE item_code=@code AND supp_code=@supp_code) BEGIN INSERT INTO PO_SUPP_ITEM (supp_code, item_code) VALUES (@supp_code, @code) END"
                Using cmd As New SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@code", itemCode)
                    cmd.Parameters.AddWithValue("@supp_code", supp_code)

                    cmd.ExecuteNonQuery()
                End Using
                Return True
            End Using

        Catch ex As Exception
            MsgBox("add_publisher: " & ex.Message, MsgBoxStyle.Critical, "add_publisher", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Four inserts run as one batch in one transaction, so a failure in any of them leaves none of
    ''' the item, barcode, price or supplier rows behind. The name also fills ar_descr, and the unit
    ''' fills both s_unit and b_unit.
    ''' </summary>
    Function add_new_Item(itemCode As String, name As String, type As String, unit As String, barcode As String, selling_price As Double, buy_price As Double, group As String, supp_code As String) As Boolean
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Return False

                Using trn As SqlTransaction = conn.BeginTransaction

                    Try
                        Dim sql As String = "INSERT INTO sc_mast (code, name, stock_type, s_unit, b_unit, saleable, group_a, ar_descr) VALUES (@code, @name, @stock_type, @s_unit, @b_unit, 1, @group_a, @name);INSERT INTO sc_bar_code (item_code, Bar_code, bar_code_type, uom, factor) VALUES (@code, @barcode, 'In-House', @s_unit, 1);INSERT INTO so_sales_detail (price_code, unit, cur_price, factor, pro_price, item_code, bro_code, barcode, buy_price) VALUES (@price_list, @s_unit, @cur_price, 1, 0, @code, @barcode, @barcode, @buy_price);INSERT INTO PO_SUPP_ITEM (supp_code, item_code) VALUES (@supp_code, @code);"
                        Using cmd As New SqlCommand(sql, conn, trn)
                            cmd.Parameters.AddWithValue("@code", itemCode)
                            cmd.Parameters.AddWithValue("@name", name)
                            cmd.Parameters.AddWithValue("@stock_type", type)
                            cmd.Parameters.AddWithValue("@s_unit", unit)
                            cmd.Parameters.AddWithValue("@b_unit", unit)
                            cmd.Parameters.AddWithValue("@barcode", barcode)
                            cmd.Parameters.AddWithValue("@cur_price", selling_price)
                            cmd.Parameters.AddWithValue("@buy_price", buy_price)
                            cmd.Parameters.AddWithValue("@group_a", group)
                            ' The price row is written under the default price list code, not a
                            ' list chosen by the caller.
                            cmd.Parameters.AddWithValue("@price_list", Default_Price_List_code)
                            cmd.Parameters.AddWithValue("@supp_code", supp_code)


                            cmd.ExecuteNonQuery()
                        End Using
                        trn.Commit()
                        Return True
                    Catch ex As Exception
                        ' Undoes any inserts already executed in the batch before the error is
                        ' reported.
                        trn.Rollback()
                        MsgBox("add_new_Item: " & ex.Message, MsgBoxStyle.Critical, "add_new_Item", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                        Return False
                    End Try

                End Using

            End Using

        Catch ex As Exception
            ' Catches failures before the transaction starts, such as opening the connection or
            ' beginning the transaction.
            MsgBox("add_new_Item: " & ex.Message, MsgBoxStyle.Critical, "add_new_Item", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return False
        End Try
    End Function

    Sub Update_DatagridView_Row(item As itemDetails, dr As DataGridViewRow, qty As Double, barcode As String, code As String, name As String, unit As String,
                                factor As Integer, sell_price As Double, avg_cost As Double, buy_price As Double, Last_Buy_Price As Double, stock_type As String, taxHeaderID As Integer,
                                force_batch_ref As Boolean, LINE_TYPE As String, Optional Batch_ref As String = Nothing,
                                Optional ExpireDate As String = Nothing)
        ' The tax header supplies the VAT-inclusive flag and the percentage used to strip VAT from
        ' the price.
        Dim tx As SysTaxHeader = GetTaxHeader(taxHeaderID)
        ' A quantity of zero or less becomes 1. The stock type can then override it: an ExpiryItem
        ' with no expiry date gets 1, and a "Specific id" item always gets 0.
        If qty <= 0 Then qty = 1
        Select Case stock_type
            Case "ExpiryItem"
                If IsNothing(ExpireDate) Then
                    qty = 1
                End If
            Case "Specific id"
                qty = 0

        End Select

        ' Only rows without a positive transaction id get a new one and are flagged as new, so
        ' rows being re-edited keep their id.
        If IsNull(dr.Cells("trn").Value, 0) <= 0 Then
            dr.Cells("trn").Value = GenerateTranID()
            dr.Cells("isnew").Value = 1
        End If
        dr.Cells("Stock_type").Value = stock_type
        dr.Cells("Stock_type").Value = stock_type

        dr.Cells("taxHeaderID").Value = taxHeaderID

        ' The row's tax columns come from the item. Price extraction below uses the tax header's
        ' percentage, so the two can differ.
        dr.Cells("taxPercentage").Value = item.taxPercentage
        dr.Cells("taxList").Value = item.taxList
        dr.Cells("taxValues").Value = item.taxValues
        dr.Cells("vatCategory").Value = item.vatCategory
        dr.Cells("barcode").Value = barcode
        dr.Cells("ITEM_CODE").Value = code
        dr.Cells("Name").Value = name
        dr.Cells("QTY").Value = qty
        dr.Cells("Unit").Value = unit
        dr.Cells("Factor").Value = factor
        dr.Cells("Discount").Value = 0
        If dr.DataGridView.Columns.Contains("item_cost") Then

            dr.Cells("item_cost").Value = avg_cost
        End If

        dr.Cells("price").Value = sell_price
        Dim price As Double = sell_price
        Dim tax_amt As Double = price * qty * (item.taxPercentage / 100)
        Dim net_price As Double = qty * price
        Select Case CurrentDocumentMode
            Case DocumentType.Sales

                ' For example, with a price of 115 including 15% VAT, 115 / 1.15 gives a net price
                ' of 100, rounded to Default_Currency_Decimal. Total first gets the gross price,
                ' and UpdateRowValues then recalculates the row as if its quantity had changed.
                If tx.VatIncludePrice = 1 Then
                    ' The entered price includes VAT — extract net price

                    price = CDbl(Math.Round(CDec(sell_price / (1 + (tx.TaxPercentage / 100))), Default_Currency_Decimal))
                Else
                    price = sell_price
                End If

                dr.Cells("price").Value = price
                dr.Cells("Total").Value = sell_price
                ' update the total
                UpdateRowValues(dr, Cash_Main.FeildName.Qty)



            Case DocumentType.Purchase


                ' For example, with a buy price of 230 including 15% VAT and qty 3, the net price
                ' is 200 and net_price is 600. If the item's percentage is also 15, VAT is 90 and
                ' the total is 690.
                If tx.VatIncludePrice = 1 Then
                    price = CDbl(Math.Round(CDec(buy_price / (1 + (tx.TaxPercentage / 100))), Default_Currency_Decimal))
                Else

                    price = buy_price
                End If
                tax_amt = price * qty * (item.taxPercentage / 100)
                net_price = qty * price
                dr.Cells("price").Value = price
                dr.Cells("vat_amt").Value = tax_amt

                dr.Cells("net_price").Value = net_price
                dr.Cells("Total").Value = dr.Cells("net_price").Value + tax_amt

        End Select


        ' The local price is the row price divided by Currency_Rate, so a price of 100 at rate 4
        ' gives 25.
        If dst_doc.Tables("items").Columns.Contains("local_price") Then
            dr.Cells("local_price").Value = IsNull(dr.Cells("price").Value, 0) / Currency_Rate
        End If
        If dst_doc.Tables("items").Columns.Contains("batch_ref") Then

            dr.Cells("batch_ref").Value = IsNull(Batch_ref, "")
        End If
        If dst_doc.Tables("items").Columns.Contains("expire_date") Then

            dr.Cells("expire_date").Value = IsNull(ExpireDate, DBNull.Value)
        End If
        ' Marks the row edits as unchanged in the underlying table.
        dst_doc.Tables("items").AcceptChanges()
        ' Removes at most one row with no barcode, the first one the Select returns.
        Dim dr2() As DataRow = dst_doc.Tables("items").Select("barcode is null")
        If dr2.Length > 0 Then
            dst_doc.Tables("items").Rows.Remove(dr2(0))
        End If
    End Sub

End Class
