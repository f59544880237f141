' Handles the toolbar and field events of a sales document control: picking items from a lookup
' dialog, copying an earlier document's lines as a return, adding an item from a specification
' dialog, bulk-importing pasted lines with batch and expiry data, applying a percentage discount,
' tidying and sorting lines, and collapsing a side panel. Every new line goes through AddItem into
' the "items" table of dst_doc, which DataGridView1 shows. Handlers that add lines call Update_amt
' afterwards so the totals include them. Item lookups take their price list from cmb_price_list
' and their store from cmb_store. The RefreshGrid and NetAmountChanged events tell the hosting
' container about changes.
Imports System.Data.SqlClient
Imports GreenTechConnections.mycon
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports GreenTechConnections
Imports System.Xml.Serialization
Imports GreenTechDatabaseManager.DB
Imports System.Net.Mail
Imports GreenTechReports
Imports GreenTechMessaging
Imports GreenTechOperations
Imports ZXing.Common

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Its SelectedValue is the price list code passed to item lookups and to the help dialog, so
    ''' changing it changes the prices of lines added later.
    ''' </summary>
    Friend WithEvents cmb_price_list As System.Windows.Forms.ToolStripComboBox

    ''' <summary>
    ''' Opens the barcode help dialog, configured from doc_type, and on OK adds the highlighted item
    ''' as one new line priced from the selected price list and store.
    ''' </summary>
    Private Sub ToolStripButton2_Click_2(sender As Object, e As EventArgs) Handles btn_add_item.Click
        Dim hp As New Items_HelpBarcode(False)
        hp.Doc_type = doc_type
        hp.POSMode = POSMode ' set the help items POS mode
        ' Only the listed document types mark the dialog as Salesable; every other type keeps the
        ' dialog's default.
        Select Case doc_type
            Case "IN", "SR", "QU", "SO", "DT", "SQ", "CN", "DN"
                hp.Salesable = True
        End Select
        Select Case doc_type
            ' For these document types the "Service" and "Package Item" substrings are removed
            ' from the filter text, leaving the other item types in the filter.
            Case "PO", "GRN", "PINV", "PR", "DI", "LT", "ST", "SA", "PSR", "PI", "BS" ' remove the package and service filter
                hp.Filter_Item_Types = hp.Filter_Item_Types.Replace("Service", "")
                hp.Filter_Item_Types = hp.Filter_Item_Types.Replace("Package Item", "")
        End Select
        ' A null selection becomes an empty code, so the dialog gets a string rather than Nothing.
        hp.Default_Price_List_code = mycon.IsNull(cmb_price_list.ComboBox.SelectedValue, "").ToString
        hp.Selected_Price = mycon.IsNull(cmb_price_list.ComboBox.SelectedValue, "").ToString
        hp.Find_Item_Master = False
        hp.TXTFIND.Text = ""
        hp.BringToFront()
        hp.TXTFIND.Focus()
        Try
            If hp.ShowDialog() = DialogResult.OK Then
                Dim selectedRow As DataGridViewRow = hp.DataGridView1.CurrentRow
                ' Nothing is added when the dialog closes with OK but no row is current.
                If selectedRow Is Nothing Then Exit Sub
                Dim barcode As String = CStr(selectedRow.Cells("bar_code").Value)
                Dim Item_code As String = CStr(selectedRow.Cells("code").Value)
                Dim Item_Name As String = CStr(selectedRow.Cells("name").Value)
                Dim unit As String = CStr(selectedRow.Cells("unit").Value)
                ' A non-numeric factor cell throws here, and the Catch below reports it.
                Dim Factor = CType(selectedRow.Cells("factor").Value, Integer)
                Dim selected_price_list_code = CStr(cmb_price_list.ComboBox.SelectedValue)
                Dim store As Object = cmb_store.SelectedItem
                Dim selected_store_code As String
                ' When no store is selected, Default_Location_Code is used for the stock and price
                ' lookup.
                If Not IsNothing(store) Then
                    selected_store_code = store("code").ToString
                Else
                    selected_store_code = Default_Location_Code
                End If
                Dim current_item_dtls = Code.Get_Item_Details(Item_code, barcode, unit, selected_price_list_code, selected_store_code)
                ' A picked item always starts with quantity 1 and stock code "S"; users change the
                ' quantity in the grid.
                Dim qty As Decimal = 1
                Dim stock_code = "S"
                AddItem(qty, barcode, Item_code, Item_Name, unit, Factor, CDec(current_item_dtls.sales_price), _
                    CDec(current_item_dtls.avg_cost), CDec(current_item_dtls.Buy_Price), CDec(current_item_dtls.Last_Buy_Price), current_item_dtls.stock_type, _
                        current_item_dtls.taxHeaderID, current_item_dtls.force_batch_ref, stock_code)
                ' Totals are recomputed after AddItem so the new line is counted.
                Update_amt()
                DataGridView1.Refresh()
                DataGridView1.SuspendLayout()
                DataGridView1.EndEdit()
            End If
        Catch ex As Exception
            ' Errors from the lookup or from AddItem are shown in a message box and not propagated
            ' to the caller.
            MsgBox("btn_add_item_Click: " & ex.Message, MsgBoxStyle.Critical, "btn_add_item_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Only a numeric value above zero triggers a discount. Both discount boxes are reset to 0
    ''' before the stored percentage is applied. For example, entering 10 shows 0 again and calls
    ''' Apply_Discount(10) once. Zero, negative or non-numeric text leaves the boxes unchanged and
    ''' applies nothing.
    ''' </summary>
    Private Sub txt_disc_perc_Validated(sender As Object, e As EventArgs) Handles txt_disc_perc.Validated
        If IsNumeric(txt_disc_perc.Text) Then
            If CDbl(txt_disc_perc.Text) > 0 Then
                Dim perc = CDbl(txt_disc_perc.Text)
                txt_disc_perc.Text = CStr(0)
                txt_disc_amt.Text = CStr(0)
                Apply_Discount(perc)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops lines that have no item code, commits pending edits, sorts the lines by trn and then
    ''' raises RefreshGrid.
    ''' </summary>
    Private Sub tl_refresh_Click(sender As Object, e As EventArgs) Handles tl_refresh.Click
        ' Select returns a separate array of rows, so removing rows inside this loop does not
        ' disturb the enumeration.
        For Each rown In dst_doc.Tables("items").Select("item_code='' or item_code is null")
            dst_doc.Tables("items").Rows.Remove(rown)
        Next
        ' Marks every remaining row as unchanged, so change tracking starts again from the cleaned
        ' table.
        dst_doc.AcceptChanges()
        dst_doc.Tables("items").AcceptChanges()

        For Each grid_row As DataGridViewRow In DataGridView1.Rows
            ' The placeholder row for new entries is skipped, and each other row ends any pending
            ' cell edit on the grid.
            If grid_row.IsNewRow Then
            Else
                grid_row.DataGridView.EndEdit()
            End If
        Next
        DataGridView1.EndEdit()
        ' An ascending sort on trn puts the lines back in trn order after edits and removals.
        DataGridView1.Sort(DataGridView1.Columns("trn"), System.ComponentModel.ListSortDirection.Ascending)
        RaiseEvent RefreshGrid()
    End Sub

    ''' <summary>
    ''' Lets the user pick an earlier "IN" document and copies the chosen lines into this document
    ''' through Copy_From with mode "R". Lines without a unit are then removed and the totals
    ''' recomputed.
    ''' </summary>
    Private Sub ToolStripButton2_Click_3(sender As Object, e As EventArgs) Handles btn_sales_return.Click
        Try
            Using frm = New Po_Copy_List()
                Dim Doc_Types = "IN"
                frm.doc_type_list = Doc_Types
                ' AndAlso stops SelectedRows(0) from being read when the user confirmed without
                ' selecting a row.
                If frm.ShowDialog() = DialogResult.OK AndAlso Not frm.DataGridView1.SelectedRows.Count = 0 Then
                    Copy_From(mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("Doc_Ref").Value, ""), Doc_Types, frm.Selected_Trn, "R")
                    Dim tobe_deleted As New List(Of DataRow)
                    ' Lines that come back without a unit are collected first and removed in the
                    ' second loop.
                    For Each DT In dst_doc.Tables("items").Select("unit IS NULL")
                        tobe_deleted.Add(DT)
                    Next
                    For Each row In tobe_deleted
                        dst_doc.Tables("items").Rows.Remove(row)
                    Next
                    ' The removals are committed before Update_amt so the totals reflect only the
                    ' remaining lines.
                    dst_doc.AcceptChanges()
                    Update_amt()
                End If
            End Using
        Catch ex As Exception
            MsgBox("ToolStripButton2_Click_3: " & ex.Message, MsgBoxStyle.Critical, "ToolStripButton2_Click_3", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the specification dialog in purchase mode and adds the entered product number as one
    ''' line. The number serves as both code and barcode, with unit "PCS", factor 1 and stock code
    ''' "P".
    ''' </summary>
    Private Sub ToolStripButton2_Click_4(sender As Object, e As EventArgs) Handles btn_purchase.Click
        Try
            Using frmJewel As New pop_jewelery_specifications_ver2()
                frmJewel.From_Purchase = True
                If frmJewel.ShowDialog = DialogResult.OK Then
                    Dim Item_code As String = frmJewel.txt_product_no.Text
                    ' A blank product number adds nothing.
                    If String.IsNullOrWhiteSpace(Item_code) Then Exit Sub
                    Dim store_code As Object = Nothing
                    ' The store code is read only when the selected item is a DataRowView;
                    ' otherwise it stays Nothing.
                    If Me.cmb_store.SelectedItem IsNot Nothing AndAlso TypeOf Me.cmb_store.SelectedItem Is DataRowView Then
                        store_code = CType(Me.cmb_store.SelectedItem, DataRowView)("code")
                    End If
                    Dim details = Code.Get_Item_Details(Item_code, Item_code, "PCS", CStr(cmb_price_list.ComboBox.SelectedValue), CStr(store_code))
                    AddItem(1, Item_code, Item_code, details.Item_Name, "PCS", 1, details.sales_price,
                            details.avg_cost, details.Buy_Price, details.Last_Buy_Price, details.stock_type,
                            details.taxHeaderID, details.force_batch_ref, "P")
                    ' Re-runs the QTY change handler on up to the last four grid rows, at indices
                    ' Count-1 down to Count-4, skipping negative indices. For example, with two
                    ' rows only indices 1 and 0 are processed.
                    For i As Integer = 0 To 3
                        Dim rowIndex As Integer = DataGridView1.Rows.Count - 1 - i
                        If rowIndex >= 0 Then
                            Try
                                ' Each row is handled in its own Try, so an error on one row is
                                ' reported and the loop continues with the next.
                                DataGridView1_CellValueChanged(DataGridView1, New DataGridViewCellEventArgs(DataGridView1.Columns("QTY").Index, rowIndex))
                            Catch ex As Exception
                                MsgBox("ToolStripButton2_Click_4 (Row Update Loop): " & ex.Message, MsgBoxStyle.Critical, "ToolStripButton2_Click_4", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            End Try
                        End If
                    Next
                    Update_amt()
                End If
            End Using
        Catch ex As Exception
            MsgBox("ToolStripButton2_Click_4: " & ex.Message, MsgBoxStyle.Critical, "ToolStripButton2_Click_4", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Imports tab-separated lines pasted into the dialog. A known barcode is added straight away;
    ''' an unknown one is collected and offered for creation. Quantities and totals are then
    ''' recomputed for every line.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles btn_import_expiry_items.Click
        Try
            Dim frm As New frm_bulk_promotion
            frm.lbl_format.Text = "Barcode  Name    Qty     BuyPrice    BatchNo.    ExpireDate"
            If frm.ShowDialog <> DialogResult.OK Then Exit Sub
            Dim Non_Registered_items As New List(Of NonItems)
            Dim stock_type As String = "Stocking"

            ' Without a connection the import stops silently, after the dialog and before any line
            ' is read.
            Using conV = GetConnection(60)
                If conV Is Nothing Then Exit Sub
                ' One command is reused for every line; its parameters are cleared on each pass so
                ' @barcode and @inv_code are not added twice.
                Using cmd As New SqlClient.SqlCommand("", conV)
                    For Each line In frm.RichTextBox1.Lines
                        If String.IsNullOrWhiteSpace(line) Then Continue For

                        ' For example, "123<tab>Soap<tab>5" gives barcode 123, name Soap and qty
                        ' 5. Buy price falls back to 0, and batch and expiry stay empty.
                        Dim itemDetails = line.Split(vbTab)
                        ' A line with fewer than two fields is skipped.
                        If itemDetails.Length < 2 Then Continue For ' at least barcode and name (qty buy_price batch_no expiry_date)
                        Dim barcode As String = IsNull(itemDetails(0), "").Trim
                        Dim Item_Name As String = IsNull(itemDetails(1), "")
                        ' Val reads the leading number, so text that is not numeric gives 0.
                        Dim qty As Double = If(itemDetails.Length > 2, Val(IsNull(itemDetails(2), 0)), 0)
                        Dim buy_price As Double = If(itemDetails.Length > 3, Val(IsNull(itemDetails(3), 0)), 0)
                        Dim batchNo As String = If(itemDetails.Length > 4, IsNull(itemDetails(4), ""), "")
                        Dim expiryDate As String = If(itemDetails.Length > 5, IsNull(itemDetails(5), ""), "")

                        If String.IsNullOrWhiteSpace(barcode) Then Continue For
                        ' check if expiryDate is valid date if not empty
                        If Not String.IsNullOrWhiteSpace(expiryDate) AndAlso Not IsDate(expiryDate) Then
                            MsgBox("Expire Date Format is Wrong!!!",
                                MsgBoxStyle.Critical, "Import Expiry Items", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If

                        cmd.Parameters.Clear()
                        ' Finds the item by barcode through its sales detail row and returns the
                        ' first match. ON_HAND is that item's quantity at the selected store.
                        cmd.CommandText = "SELECT DISTINCT TOP(1) SC_MAST.taxHeaderID, SC_MAST.code, SC_MAST.name, SC_MAST.ar_descr, " &
                                " (SELECT qty FROM sc_qty WHERE locn = @inv_code AND item_code = SC_MAST.code) AS ON_HAND, " &
                                " SO_sALES_DETAIL.unit, SO_sALES_DETAIL.CUR_PRICE AS [Sell Price], SO_sALES_DETAIL.Factor, " &
                                " SC_MAST.stock_type, SO_sALES_DETAIL.buy_price, ISNULL(SC_MAST.avg_cost, 0) AS avg_cost, " &
                                " SO_sALES_DETAIL.last_buy_price, ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref, " &
                                " SO_sALES_DETAIL.barcode AS bar_code " &
                                " FROM SC_MAST " &
                                " LEFT JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code " &
                                " LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.item_code " &
                                " WHERE SO_sALES_DETAIL.barcode = @barcode"

                        ' The store is checked inside the loop, so with no store selected the
                        ' import stops at the first line that has a barcode and a valid date.
                        If cmb_store.ComboBox.SelectedValue Is Nothing Then
                            MsgBox("Store not selected!!!",
                                    MsgBoxStyle.Critical, "Import Expiry Items", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        Else
                            cmd.Parameters.AddWithValue("@barcode", SqlDbType.VarChar).Value = barcode
                            cmd.Parameters.AddWithValue("@inv_code", SqlDbType.VarChar).Value = cmb_store.ComboBox.SelectedValue
                        End If

                        Dim dtItems As New DataTable
                        dtItems.Load(cmd.ExecuteReader)

                        If dtItems.Rows.Count > 0 Then
                            Dim row = dtItems.Rows(0)
                            ' A non-empty batch number forces the "ExpiryItem" stock type;
                            ' otherwise the item's stored stock type is used.
                            stock_type = If(batchNo.Length > 0, "ExpiryItem", row("stock_type"))
                            ' A buy price of 0 from the line, whether missing, non-numeric or
                            ' literally zero, is replaced by the stored buy_price.
                            If buy_price = 0 Then
                                buy_price = CDbl(mycon.IsNull(row("buy_price"), 0))
                            End If
                            AddItem(qty, row("bar_code"), row("code"), row("name"), row("Unit"), CInt(row("Factor")),
                            CDec(row("Sell Price")), CDec(mycon.IsNull(row("avg_cost"), 0)), buy_price,
                            CDec(mycon.IsNull(row("Last_Buy_Price"), 0)), stock_type, CInt(mycon.IsNull(row("taxHeaderID"), 0)),
                            CBool(mycon.IsNull(row("force_batch_ref"), 0)), "S", batchNo, expiryDate)
                        Else
                            ' Unknown barcodes keep their pasted name, qty, batch, expiry and buy
                            ' price for the creation dialog.
                            Non_Registered_items.Add(New NonItems(barcode, qty, "", Item_Name, batchNo, expiryDate, buy_price))
                        End If
                    Next
                End Using
            End Using

            dst_data.AcceptChanges()
            ' Rebinds the grid to the "items" table of dst_doc after the bulk additions.
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"
            If Not DataGridView1.CurrentRow Is Nothing AndAlso DataGridView1.CurrentRow.IsNewRow Then SendKeys.Send("{Enter}")

            If Non_Registered_items.Count > 0 Then
                ' add new item to db
                Dim new_Items As New frm_fast_new_items
                ' The item code and qty columns are read-only, so the user can adjust only the
                ' other fields of the new items.
                new_Items.DataGridView1.DataSource = Non_Registered_items
                new_Items.DataGridView1.Columns("itemcode").ReadOnly = True
                new_Items.DataGridView1.Columns("qty").ReadOnly = True
                If new_Items.ShowDialog = DialogResult.OK Then
                    ' Every created item is placed in the group read from the DEF_group system
                    ' parameter.
                    Dim def_grp As String = CStr(get_system_parameter_value("DEF_group"))

                    For Each selectedRow As DataGridViewRow In new_Items.DataGridView1.Rows
                        Dim batch_ref As String = CStr(IsNull(selectedRow.Cells("Batch_Ref").Value, ""))
                        Dim expiryDate As String = CStr(IsNull(selectedRow.Cells("ExpireDate").Value, DBNull.Value))
                        Dim buy_price As Double = CDbl(IsNull(selectedRow.Cells("BuyPrice").Value, 0))

                        ' The stock type is chosen per new item in the same way as for known
                        ' items: a batch reference means "ExpiryItem", otherwise "Stocking".
                        stock_type = If(batch_ref.Length > 0, "ExpiryItem", "Stocking")
                        ' A line is added only when add_new_Item returns True. The item code
                        ' serves as both barcode and code, with unit "PCS" and factor 1, and the
                        ' buy price fills the cost fields.
                        If add_new_Item(selectedRow.Cells("ItemCode").Value,' bar_code
                                        selectedRow.Cells("item_name").Value, stock_type,' stock_Type
                                        "PCS", selectedRow.Cells("ItemCode").Value,' code
                                        selectedRow.Cells("selling_price").Value, buy_price, def_grp, selectedRow.Cells("supp_code").Value) Then
                            AddItem(selectedRow.Cells("qty").Value, selectedRow.Cells("ItemCode").Value,' barcode
                            selectedRow.Cells("ItemCode").Value,' code
                                        selectedRow.Cells("item_name").Value, "PCS", 1,' factor
                                        selectedRow.Cells("selling_price").Value, buy_price,' avg_cost
                                        buy_price, buy_price,' last_buy_price
                                        stock_type, selectedRow.Cells("taxHeaderID").Value,' taxHeaderID
                            False, "S", batch_ref, expiryDate)' force_batch_ref
                        End If
                    Next
                End If
            End If
            ' recalculate the qty in DataGridView1
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' Runs the QTY change handler for each grid row so the per-line amounts are
                ' recomputed after the import.
                DataGridView1_CellValueChanged(DataGridView1, New DataGridViewCellEventArgs(DataGridView1.Columns("QTY").Index, row.Index))
            Next
            Update_amt()
        Catch ex As Exception
            MsgBox("ToolStripMenuItem3_Click: " & ex.Message, MsgBoxStyle.Critical, "ToolStripMenuItem3_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_net_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_net_amt.TextChanged
        ' Passes the net amount text to listeners on every change, including changes made by the
        ' code.
        RaiseEvent NetAmountChanged(txt_net_amt.Text)
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles btnColapse.Click
        ' ClosedStatus True means the side column is hidden (width 0, button "<"). Clicking
        ' switches between that state and a 220-wide column with the button showing ">".
        If ClosedStatus Then
            ClosedStatus = False
            btnColapse.Text = ">"
            With TableLayoutPanel1.ColumnStyles(2)
                .SizeType = SizeType.Absolute
                .Width = 220
            End With
        Else
            ClosedStatus = True
            btnColapse.Text = "<"
            With TableLayoutPanel1.ColumnStyles(2)
                .SizeType = SizeType.Absolute
                .Width = 0
            End With
        End If
    End Sub

End Class
