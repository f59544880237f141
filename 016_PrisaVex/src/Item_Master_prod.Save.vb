' Saves one item master record and all its dependent rows inside a single SQL transaction, driven
' by the form's controls and bound tables. Button10_Click validates with Check_Before_Save and
' then calls Save_Item_Master. That method inserts or updates sc_mast, then rebuilds barcodes,
' price lines, supplier codes, package lines, printer links and opening stock by deleting the
' item's existing rows and inserting fresh ones. The helpers shown here reuse the same SqlCommand
' and transaction and clear its parameters, so each step must set its own CommandText and
' parameters. An exception anywhere leaves the transaction uncommitted, and Button9_Click loads an
' existing item through a search dialog.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports GreenTechDatabaseManager
Imports LanriDex
Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns True only after the commit. On an exception it reports the error in a message box
    ''' and returns False, so callers normally see a Boolean rather than an exception.
    ''' </summary>
    Public Function Save_Item_Master() As Boolean

        Dim OLD_BARCODE, _item_code As String
        _item_code = txt_item_code.Text
        Dim l_barcode As String
        Dim cnsave As SqlConnection
        cnsave = GetConnection(60)
        Dim cmsave As SqlCommand
        cmsave = cnsave.CreateCommand
        Try
            ' The transaction is kept in the form-level Items_Transactions and is also passed to
            ' SaveItemPrinters. Every command on this connection must carry it, because SqlClient
            ' refuses commands on a connection with a pending local transaction unless they are
            ' enlisted in it.
            Items_Transactions = cnsave.BeginTransaction
            cmsave.Connection = cnsave
            cmsave = cnsave.CreateCommand
            cmsave.Transaction = Items_Transactions
            With cmsave
                Dim sql As String
                ' One batch covers both new and existing items by counting rows with this code. A
                ' count of 0 inserts the row and sets avg_cost on sc_qty at the default location.
                ' A count above 0 updates the row and stamps modifiy_date, but leaves CN_QTY and
                ' sc_qty untouched.
                sql = "declare @counter int ;set @counter =(Select count(*) from sc_mast where code=@code) ;"
                sql = sql & "if @counter = 0 begin "
                sql = sql & "insert into sc_mast (CN_QTY,open_price,ar_descr,code,name,descr,group_a,unit,s_unit,b_unit,gross_wght, " &
                      "supp_code,min_level,max_level,re_ord_level,lead_time,TYPE,LEVEL,active ,USR,ROLE,stock_type,saleable,force_batch_ref,leasing,sales_less_stock,sales_less_cost,product_type_en,ar_long_descr,taxHeaderID,modifire_group_id)"
                sql = sql & " values (@CN_QTY,@open_price,@ar_descr,@code,@name,@descr,@group_a,@unit,@s_unit,@b_unit,@gross_wght," & _
                      " @supp_code,@min_level,@max_level,@re_ord_level,@lead_time,@TYPE,@LEVEL ,@active,@USR,@ROLE,@stock_type,@saleable,@force_batch_ref,@leasing,@sales_less_stock,@sales_less_cost,@product_type_en,@ar_long_descr,@taxHeaderID,@modifire_group_id)"
                sql = sql & "update sc_qty set avg_cost =@init_avg_cost where item_code=@code and locn=@init_locn;"
                sql = sql & "end ;"
                sql = sql & "if @counter > 0 begin "
                sql = sql & "update  sc_mast set modifiy_date=(select getdate()),open_price=@open_price,ar_descr=@ar_descr,name=@name,descr=@descr,group_a=@group_a, " & _
                      "unit=@unit,s_unit=@s_unit,b_unit=@b_unit,gross_wght=@gross_wght, " & _
                      "supp_code=@supp_code,min_level=@min_level,max_level=@max_level," & _
                      "re_ord_level=@re_ord_level ,lead_time=@lead_time,TYPE=@TYPE ,LEVEL=@LEVEL," & _
                      "active=@active,ROLE=@ROLE,USR=@USR,stock_type=@stock_type ,saleable=@saleable," & _
                      "force_batch_ref=@force_batch_ref,leasing=@leasing," & _
                      "sales_less_stock=@sales_less_stock,sales_less_cost=@sales_less_cost,product_type_en=@product_type_en ," & _
                      "ar_long_descr=@ar_long_descr,taxHeaderID=@taxHeaderID,modifire_group_id=@modifire_group_id  where code=@code"
                sql = sql & " end;"
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@CN_QTY", txt_on_hand.Text) '@cn_qty
                .Parameters.AddWithValue("@code", txt_item_code.Text) '@code
                .Parameters.AddWithValue("@name", txt_en_name.Text) '@name
                .Parameters.AddWithValue("@descr", txt_en_description.Text) '@descr
                .Parameters.AddWithValue("@group_a", mycon.IsNull(txt_group_code.Text, Default_Group_Code)) '@group_a
                .Parameters.AddWithValue("@unit", "") '@unit
                .Parameters.AddWithValue("@s_unit", "") '@s_unit
                .Parameters.AddWithValue("@b_unit", "") '@b_unit
                .Parameters.AddWithValue("@GROSS_WGHT", mycon.IsNull(txt_stock_price.Text, 0)) '@GROSS_WGHT
                .Parameters.AddWithValue("@SUPP_CODE", "") '@SUPP_CODE
                .Parameters.AddWithValue("@MIN_LEVEL", 0) '@MIN_LEVEL
                .Parameters.AddWithValue("@max_level", 0)
                .Parameters.AddWithValue("@re_ord_level", mycon.IsNull(TextBox15.Text, 0)) '@re_ord_level

                .Parameters.AddWithValue("@lead_time", "") '@lead_time 
                .Parameters.AddWithValue("@LEVEL", "")
                .Parameters.AddWithValue("@TYPE", "")
                .Parameters.AddWithValue("@active", chk_status.Checked) '@active
                .Parameters.AddWithValue("@usr", usr_id) '@usr
                .Parameters.AddWithValue("@role", role) '@role
                .Parameters.AddWithValue("@stock_type", cmb_item_type.SelectedValue) '@stock_type
                .Parameters.AddWithValue("@ar_descr", txt_ar_name.Text) '@ar_descr
                .Parameters.AddWithValue("@ar_long_descr", txt_ar_description.Text)
                .Parameters.AddWithValue("@open_price", chk_open_price.Checked) '@open_price
                .Parameters.AddWithValue("@saleable", chk_saleable.Checked) '@saleable
                .Parameters.AddWithValue("@force_batch_ref", chk_patch_ref.Checked)
                .Parameters.AddWithValue("@leasing", chk_leasing.Checked) '@leasing
                .Parameters.AddWithValue("@sales_less_cost", chk_blk_sale_les_buyprice.Checked) '@sales_less_cost
                .Parameters.AddWithValue("@sales_less_stock", chk_blk_sal_less_stock.Checked) '@sales_less_stock
                .Parameters.AddWithValue("@product_type_en", "") '@product_type_en
                .Parameters.AddWithValue("@taxHeaderID", cmbTaxHeader.SelectedValue)
                .Parameters.AddWithValue("@init_avg_cost", Avg_Cost)
                .Parameters.AddWithValue("@init_locn", Default_Location_Code)
                ' The SQL references @modifire_group_id in both branches, so the parameter must
                ' always exist; with no selection it is sent as NULL.
                If cmbModifires.SelectedValue IsNot Nothing Then
                    cmsave.Parameters.AddWithValue("@modifire_group_id", cmbModifires.SelectedValue)
                Else
                    cmsave.Parameters.AddWithValue("@modifire_group_id", DBNull.Value)
                End If

                .ExecuteNonQuery()
                Dim item As String
                ' Promotion detail rows are cleared only for the "Booking" and "Package Item"
                ' types.
                Select Case cmb_item_type.SelectedValue
                    Case "Booking", "Package Item"
                        sql = "delete  from sc_promotion_details  where item_code =@item_code ;"
                        .Parameters.Clear()
                        .CommandText = sql
                        cmsave.CommandType = CommandType.Text
                        .Parameters.AddWithValue("@item_code", _item_code) '@ITEM_CODE
                        .ExecuteNonQuery()
                    Case Else
                End Select
                OLD_BARCODE = Get_Old_Price_Trn()
                ' Deleting every barcode and price line first turns the loop below into a full
                ' replace. Rows removed from the grid, and rows the loop skips, no longer exist
                ' after the save.
                sql = " delete sc_bar_code where item_code=@item_code ;delete so_sales_detail where item_code=@item_code ;"
                .Parameters.Clear()
                .CommandText = sql
                .CommandType = CommandType.Text

                .Parameters.AddWithValue("@item_code", _item_code) '@ITEM_CODE

                .ExecuteNonQuery()

                ' AcceptChanges drops rows marked deleted and marks the rest unchanged, so the
                ' codelist query further down sees only the current rows.
                dst_item.AcceptChanges()
                For Each row As DataRow In dt_price_list.Rows
                    ' This is set before the skip test so that the duplicate-barcode message in
                    ' the Catch names the row being processed when the insert fails.
                    l_barcode = IsNull(row("barcode"), "")
                    ' A row missing either its barcode or its barcode type is skipped entirely: it
                    ' gets no barcode, no sc_qty cost and no price lines.
                    If IsNull(row("barcode_type"), "") = "" Or IsNull(row("barcode"), "") = "" Then GoTo next_row
                    sql = "  insert into sc_bar_code " & _
                   "(item_code, Bar_code, bar_code_type, uom,factor,descr,calories,fat,carbs,protein) " & _
                   "values (@item_code, @bar_code, @bar_code_type, @uom,@factor,@descr,@calories,@fat,@carbs,@protein) ;"
                    .Parameters.Clear()
                    .CommandText = sql
                    .CommandType = CommandType.Text

                    .Parameters.AddWithValue("@item_code", _item_code) '@ITEM_CODE
                    .Parameters.AddWithValue("@bar_code", row("barcode"))
                    .Parameters.AddWithValue("@bar_code_type", row("barcode_type"))
                    .Parameters.AddWithValue("@uom", row("unit"))
                    .Parameters.AddWithValue("@factor", IsNull(row("factor"), 1))
                    .Parameters.AddWithValue("@descr", row("caption"))
                    .Parameters.AddWithValue("@calories", row("calories"))
                    .Parameters.AddWithValue("@fat", row("fat"))
                    .Parameters.AddWithValue("@carbs", row("carbs"))
                    .Parameters.AddWithValue("@protein", row("protein"))
                    .ExecuteNonQuery()
                    ' UpsertScQty runs on cmsave and replaces its text and parameters, which is
                    ' why every following step rebuilds both. The quantity is 0, so only the cost
                    ' is seeded.
                    UpsertScQty(_item_code, 0, Default_Location_Code, row("buy_price"), cmsave)

                    For Each col As DataColumn In dt_price_list.Columns
                        ' Each price column is named with "PR/" plus a price code. For example,
                        ' column "PR/RETAIL" yields price_code "RETAIL", giving one
                        ' so_sales_detail line per barcode row per price column.
                        If col.ColumnName.ToString.Contains("PR/") Then
                            item = col.ColumnName.ToString.Replace("PR/", "")
                            sql = "if @cur_price is not null begin declare @old_barcode varchar(50) ;set @old_barcode=(select top(1) barcode from so_sales_detail where unit=@unit and item_code=@item_code);"
                            sql = sql & " insert into so_sales_detail (price_code,unit,cur_price,factor,pro_price,item_code,buy_price,selmar,promar,bro_code,SEL_MAR,tax,std_cost,max_discount,barcode,tag_price) " & _
                                " values (@price_code,@unit,@cur_price,@factor,@pro_price,@item_code,@buy_price,@selmar,@promar,@bro_code,@SEL_MAR,@tax,@std_cost,@max_discount,@barcode,@tag_price) " & _
                                " ; end"

                            .Parameters.Clear()
                            .CommandText = sql
                            .CommandType = CommandType.Text

                            .Parameters.AddWithValue("@trn", 0)
                            .Parameters("@trn").SqlDbType = SqlDbType.Int
                            .Parameters.AddWithValue("@item_code", _item_code) '@ITEM_CODE
                            .Parameters.AddWithValue("@barcode", row("barcode"))
                            .Parameters.AddWithValue("@price_code", item)
                            .Parameters.AddWithValue("@cur_price", IsNull(row(col.ColumnName), 0)) '@cur_price
                            .Parameters.AddWithValue("@unit", row("unit")) '@unit
                            .Parameters.AddWithValue("@factor", IsNull(row("factor"), 1))
                            .Parameters.AddWithValue("@pro_price", 0) '@pro_price
                            .Parameters.AddWithValue("@buy_price", row("buy_price")) '@buy_price
                            .Parameters.AddWithValue("@tag_price", row("tag_price"))
                            .Parameters.AddWithValue("@selmar", 0)
                            .Parameters.AddWithValue("@promar", 0)

                            .Parameters.AddWithValue("@bro_code", 0)
                            .Parameters.AddWithValue("@SEL_MAR", 0)
                            .Parameters.AddWithValue("@tax", 0)
                            .Parameters.AddWithValue("@std_cost", 0)
                            .Parameters.AddWithValue("@max_discount", 0)
                            .ExecuteNonQuery()
                            Dim new_arg_cost As Double = IsNull(txt_stock_price.Text, 0)

                            ' The cost is set only while avg_cost is null or 0, so this runs for
                            ' every price column but changes the row at most once with a nonzero
                            ' value. With a stock price of 12.5 and avg_cost 0, the first run
                            ' stores 12.5 and later runs match nothing.
                            sql = "update sc_mast set avg_cost = @buy_price,stnd_cost=@buy_price " & _
                                  " where isnull(avg_cost,0) = 0 " & _
                                   " and code=@item_code;"

                            .Parameters.Clear()
                            .CommandText = sql
                            .CommandType = CommandType.Text

                            .Parameters.AddWithValue("@item_code", _item_code) '@ITEM_CODE
                            .Parameters.AddWithValue("@buy_price", new_arg_cost)
                            .ExecuteNonQuery()
                        End If
                    Next

next_row:
                Next

                .Parameters.Clear()
                ' Supplier item codes are replaced wholesale; codelist rows with a null supp_code
                ' are not written back.
                .CommandText = "delete from po_supp_item where item_code=@item_code;"
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@item_code", _item_code)
                .ExecuteNonQuery()

                For Each POitems In dst_item.Tables("codelist").Select("supp_code is not null")
                    .Parameters.Clear()
                    .CommandText = "insert into po_supp_item (supp_code,item_code,supp_item_code) values (@supp_code,@item_code,@supp_item_code);"
                    .CommandType = CommandType.Text
                    .Parameters.AddWithValue("@item_code", _item_code)
                    .Parameters.AddWithValue("@supp_code", POitems("supp_code"))
                    .Parameters.AddWithValue("@supp_item_code", POitems("supp_item_code"))
                    .ExecuteNonQuery()
                Next

                ' Update_Package_Item shows its error and rethrows it, so the save rolls back
                ' instead of going on to the commit.
                Update_Package_Item(cmsave)
                ' The image update gets the same command, so it commits or rolls back together
                ' with the rest of the save.
                update_item_image(cmsave)
                ' Opening stock is written only while the on-hand box is editable. Its
                ' sc_barcode_state rows are cleared first so Update_Open_Stock starts from none.
                If Not txt_on_hand.ReadOnly Then 'As Of 07/03/2023 Transfer the opening stock from Item master to Barcode state Screen
                    .Parameters.Clear()
                    .CommandText = "delete from sc_barcode_state where item_code=@item_code;"
                    .CommandType = CommandType.Text
                    .Parameters.AddWithValue("@item_code", _item_code)
                    .ExecuteNonQuery()

                    Update_Open_Stock(cmsave, _item_code, IsNull(txt_on_hand.Text, 0), Avg_Cost, txt_en_name.Text)
                End If

                ' Only top-level nodes are checked. Each "on" node's Tag must convert to Integer,
                ' or CInt throws and the whole save is abandoned.
                Dim onNodes = From n As TreeNode In TreeView1.Nodes Where n.ImageKey = "on"
                Dim all_printer_devices As List(Of Integer) = onNodes.Select(Function(n) CInt(n.Tag)).ToList()
                SaveItemPrinters(cnsave, Items_Transactions, _item_code, all_printer_devices)
                .Parameters.Clear()
                ' The item's transactions stamped more than five minutes ago are flagged as
                ' printed. A row stamped 6 minutes earlier gives DATEDIFF 6 > 5 and is updated,
                ' while one stamped 3 minutes earlier is left as is.
                .CommandText = "UPDATE transactions SET isPrinted = 1 WHERE DATEDIFF(MINUTE, stampdatetime, GETDATE()) > 5 AND item_code=@item_code;"
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@item_code", _item_code)
                .ExecuteNonQuery()

                ' The commit is reached only when every step above succeeded. ClearAllPools
                ' empties all connection pools in the process, not only this connection's pool.
                Items_Transactions.Commit()
                If Not IsNothing(cnsave) Then
                    If cnsave.State = ConnectionState.Open Then
                        cnsave.Close()
                        SqlClient.SqlConnection.ClearAllPools()
                    End If
                End If
                cnsave.Dispose()
                cmsave.Dispose()
                GC.Collect()
                Return True
            End With
        Catch ex As Exception
            ' Disposing the uncommitted transaction rolls back every change made in this save. Any
            ' SqlException raised while reporting is swallowed by the inner Catch.
            Try
                Items_Transactions.Dispose()
                ' PK_SC_BAR_CODE is the constraint name that appears in the server message when a
                ' barcode already exists.
                If ex.Message.Contains("PK_SC_BAR_CODE") Then
                    MsgBox("This barcode [" & l_barcode & "] already exist ,can not use doublicate barcode !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                GC.Collect()
            Catch ex2 As SqlClient.SqlException
            End Try
        Finally
            ' The Finally block also runs after Return True, so these objects may be disposed a
            ' second time.
            If Not IsNothing(Items_Transactions) Then Items_Transactions.Dispose()
            If Not IsNothing(cmsave) Then cmsave.Dispose()
            If Not IsNothing(cnsave) Then cnsave.Dispose()
            GC.Collect()
        End Try

        ' Reached only after the Catch block has handled an exception.
        Return False
    End Function
    ''' <summary>
    ''' Does nothing and returns False unless avgCost &gt; 0. If a row exists for the item and
    ''' location, avg_cost is filled only when it is null or 0, so a stored cost is never
    ''' overwritten. Otherwise a row is inserted with the given quantity and cost. The return value
    ''' is False when an existing row already had a cost.
    ''' </summary>
    Public Function UpsertScQty(itemCode As String, qty As Decimal, locn As String, avgCost As Decimal, cmd As SqlCommand) As Boolean
        If avgCost > 0 Then
            cmd.CommandText = "
IF EXISTS (SELECT 1 FROM sc_qty WHERE item_code = @item_code AND LOCN = @LOCN)
    UPDATE sc_qty SET avg_cost = @avg_cost WHERE isnull(avg_cost,0) = 0 AND  item_code = @item_code AND LOCN = @LOCN
ELSE
    INSERT INTO sc_qty (item_code, QTY, LOCN, avg_cost) VALUES (@item_code, @QTY, @LOCN, @avg_cost)"

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@item_code", itemCode)
            cmd.Parameters.AddWithValue("@QTY", qty)
            cmd.Parameters.AddWithValue("@LOCN", locn)
            cmd.Parameters.AddWithValue("@avg_cost", avgCost)

            Return cmd.ExecuteNonQuery() > 0
        Else
            Return False
        End If
    End Function
    Public Function Check_Before_Save() As Boolean
        dg_price_list.Refresh()
        dg_price_list.EndEdit()
        If check_Weighed_item() = False Then Return False

        If Not IsNothing(dt_price_list) Then
            ' AcceptChanges removes rows marked deleted, so Rows.Count reflects only the rows
            ' still in the grid.
            dt_price_list.AcceptChanges()
            If dt_price_list.Rows.Count = 0 Then
                MsgBox("Please,enter item price list !", "", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                add_new_price_list_record()
                dg_price_list.Focus()
                Return False
            End If
        End If

        ' The item code is generated before the name and tax checks, so a later failed check can
        ' still leave a generated code in the text box.
        If txt_item_code.Text.Length = 0 Then
            Valid_Group_Code(txt_group_code.Text)
            If txt_item_code.Text.Length = 0 Then
                txt_item_code.Text = Auto_Generate("IM")
            End If
        End If
        If txt_en_name.Text.Length = 0 Then
            MsgBox("Please,enter item name!", "", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_en_name.Focus()
            Return False
        End If

        If cmbTaxHeader.SelectedValue Is Nothing Then
            MsgBox("Please,choose tax mode!", "", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' The red background marks the missing tax mode; nothing in this method resets it on a
            ' later successful check.
            cmbTaxHeader.BackColor = Color.Red
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Replaces the package lines of the current item through the caller's command and transaction.
    ''' It shows any error and rethrows it so the caller's save fails.
    ''' </summary>
    Public Sub Update_Package_Item(cmd As SqlCommand)
        Dim sql As String

        Try
            Select Case cmb_item_type.SelectedValue
                Case "Booking", "Package Item"

                    cmd.Parameters.Clear()

                    sql = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.CommandText = sql
                    cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()


                    ' Rows come from the second dataset table by position. Each insert takes
                    ' main_item_code from the row, while the delete above keys on the text box
                    ' code.
                    For Each r As DataRow In dst_item.Tables(1).Rows

                        sql = "insert into sc_packages_items (main_item_code, package_id, parent_package_id, package_name, max_package_level, item_code, barcode, unit, qty, max_item_level, btn_color, fnt_color,item_price,price_list,change_package_price,asksalesman,allow_change_qty) values (@main_item_code, @package_id, @parent_package_id, @package_name, @max_package_level, @item_code, @barcode, @unit, @qty, @max_item_level, @btn_color, @fnt_color,@item_price,@price_list,@change_package_price,@asksalesman,@allow_change_qty);"
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@main_item_code", r("main_item_code"))
                        cmd.Parameters.AddWithValue("@package_id", r("package_id"))
                        cmd.Parameters.AddWithValue("@parent_package_id", r("parent_package_id"))
                        cmd.Parameters.AddWithValue("@package_name", r("package_name"))
                        ' Every line receives the same form-level package level and
                        ' auto-change-price flag.
                        cmd.Parameters.AddWithValue("@max_package_level", NumericUpDown1.Value)
                        cmd.Parameters.AddWithValue("@item_code", r("item_code"))
                        cmd.Parameters.AddWithValue("@barcode", r("barcode"))
                        cmd.Parameters.AddWithValue("@unit", r("unit"))
                        cmd.Parameters.AddWithValue("@qty", r("qty"))
                        cmd.Parameters.AddWithValue("@max_item_level", r("max_item_level"))
                        cmd.Parameters.AddWithValue("@btn_color", r("btn_color"))
                        cmd.Parameters.AddWithValue("@fnt_color", r("fnt_color"))
                        cmd.Parameters.AddWithValue("@item_price", r("item_price"))
                        cmd.Parameters.AddWithValue("@price_list", r("price_list"))
                        cmd.Parameters.AddWithValue("@change_package_price", chk_auto_change_price.Checked)
                        cmd.Parameters.AddWithValue("@asksalesman", r("asksalesman"))
                        cmd.Parameters.AddWithValue("@allow_change_qty", r("allow_change_qty"))
                        cmd.ExecuteNonQuery()

                    Next

                Case Else

                    ' Items of any other type lose their package lines, so switching an item away
                    ' from "Package Item" clears them on save.
                    sql = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                    cmd.ExecuteNonQuery()

            End Select

        Catch ex As Exception

            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Save button handler: validates, saves, then reloads the item from the database.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        dg_price_list.EndEdit()
        dg_price_list.Invalidate()

        Try
            ' An empty Arabic name takes the English name before validation.
            If txt_ar_name.Text = "" Then
                txt_ar_name.Text = txt_en_name.Text

            End If
            If Check_Before_Save() Then
                If Save_Item_Master() Then

                    MsgBox("Finished Update Process", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    find_item_by_item_code(txt_item_code.Text, True)
                End If

            End If
        Catch ex2 As SqlClient.SqlException
            ' Only SqlException is caught here; other exceptions from validation or the reload
            ' leave the handler.
            MsgBox(ex2.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the item search dialog in item-master mode with the form's default price list and
    ''' loads the chosen item.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            Dim _help_items As Items_HelpBarcode
            _help_items = New Items_HelpBarcode(True, Nothing, False)
            _help_items.Find_Item_Master = True
            _help_items.Default_Price_List_code = Default_Price_List_code
            _help_items.BringToFront()
            _help_items.TXTFIND.Focus()

            If _help_items.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The form is cleared first so fields from the previously loaded item do not carry
                ' over.
                clearall()
                find_item_by_item_code(_help_items.DataGridView1.CurrentRow.Cells("code").Value, True)
                loadPrinter(_help_items.DataGridView1.CurrentRow.Cells("code").Value)
                ' Locking the code means the next save updates the loaded item instead of a
                ' different code.
                txt_item_code.ReadOnly = True
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
