' Saves the pharmacy item master form to the database and resets or reloads it. The Button10
' handler runs Check_Before_Save, which checks weighed barcodes, requires a price list, fills in
' the item code and requires a name. It then calls Save_Item_Master, which writes the item header,
' barcodes, per-price-list prices, supplier links, pharmacy details, package rows, image and
' opening stock inside one transaction held in Items_Transactions. Most child tables are rewritten
' by deleting every row for the item code and inserting rows from the form's tables, dt_price_list
' and dst_item. clearall puts the form into a new-item state, and Button9 loads an existing item
' picked from a lookup dialog.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex
Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle
    Private Sub TextBox15_Leave(sender As Object, e As EventArgs) Handles TextBox15.Leave
        If TextBox15.Text <> "" Then
            If Not IsNumeric(TextBox15.Text) Then
                MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox15.Text = ""
                TextBox15.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the form for a new item: txt_avg_cost becomes editable, Button1 is disabled and
    ''' Button10 (save) is enabled. Numeric fields are set to 0, the group code to
    ''' Default_Group_Code and the item class to defaultitemclass.
    ''' </summary>
    Sub clearall()
        txt_avg_cost.ReadOnly = False
        Button1.Enabled = False
        Button10.Enabled = True
        cmb_item_type.Enabled = True
        txt_item_code.Text = ""
        txt_item_name.Text = ""
        TextBox3.Text = ""
        txt_group_name.Text = ""
        txt_stock_price.Text = 0
        TextBox15.Text = ""
        txt_group_code.Text = Default_Group_Code
        txt_ar_description.Text = ""
        chk_status.Checked = False
        txt_on_hand.Text = 0
        ListBox1.Items.Clear()
        cmb_item_type.Text = defaultitemclass
        txt_avg_cost.Text = 0
        ' If reading the default VAT mode or assigning it throws, the tax header is cleared
        ' instead, so the rest of the reset still runs.
        Try
            cmbTaxHeader.SelectedValue = get_system_parameter_value("default_vat_mode")
        Catch ex As Exception
            cmbTaxHeader.SelectedValue = DBNull.Value
        End Try
        chk_saleable.Checked = True
        pic_logo.Image = Nothing
        chk_patch_ref.Checked = True
        chk_leasing.Checked = False
        txt_Manufacture.Text = ""
        txt_country_region.Text = ""
        txt_item_description.Text = ""
        ' Setting SelectedIndex to 0 requires cmb_end_user to hold at least one entry; on an empty
        ' list WinForms throws ArgumentOutOfRangeException.
        cmb_end_user.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Returns True at once for any type other than "Weighed" or "Weighed Assembly". For those two
    ''' types it returns False on the first live price row whose barcode is longer than
    ''' Weight_Barcode_Length. For example, with a limit of 7, the barcode "12345678" (8 characters)
    ''' fails, while "1234567" passes.
    ''' </summary>
    Function check_Weighed_item() As Boolean
        Dim item_type = cmb_item_type.Text
        If item_type <> "Weighed" AndAlso item_type <> "Weighed Assembly" Then
            Return True
        End If
        If Not IsNothing(dt_price_list) Then
            For Each rows As DataRow In dt_price_list.Rows
                ' Reading a field of a row marked Deleted throws DeletedRowInaccessibleException,
                ' so these rows must be skipped before the barcode is read.
                If rows.RowState = DataRowState.Deleted Then Continue For
                If rows("barcode").ToString.Length > Weight_Barcode_Length Then
                    MsgBox("Can not update Weighed item barcode more than " & Weight_Barcode_Length & " CHAR,please re-generate barcode", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only after the commit. On any exception the Catch shows a message and the
    ''' function ends without a Return, so VB gives the default False.
    ''' </summary>
    Function Save_Item_Master() As Boolean
        Dim Item_code = txt_item_code.Text
        Dim mycn As SqlConnection = Connect()
        Dim mycmd As SqlCommand = mycn.CreateCommand
        Dim barcode As String
        Try
            ' Every statement below runs on the command bound to this transaction, including the
            ' ones in Update_Package_Item, update_item_image and Update_Open_Stock. Nothing is
            ' kept unless the Commit near the end is reached.
            Items_Transactions = mycn.BeginTransaction()
            mycmd.Connection = mycn
            mycmd = mycn.CreateCommand
            mycmd.Transaction = Items_Transactions
            ' The batch is an upsert keyed on code. It inserts when no sc_mast row exists, and
            ' otherwise updates and stamps modifiy_date. CN_QTY is written only by the insert, so
            ' editing an existing item never changes it here.
            Dim str As String = "declare @counter int ;set @counter =(Select count(*) from sc_mast where code=@code) ;"
            str = str & "if @counter = 0 begin "
            str = str & "insert into sc_mast (CN_QTY,open_price,ar_descr,code,name,descr,group_a,unit,s_unit,b_unit,gross_wght, supp_code,min_level,max_level,re_ord_level,lead_time,TYPE,LEVEL,active ,USR,ROLE,stock_type,saleable,force_batch_ref,leasing,sales_less_stock,sales_less_cost,product_type_en,taxHeaderID)" &
                        " values (@CN_QTY,@open_price,@ar_descr,@code,@name,@descr,@group_a,@unit,@s_unit,@b_unit,@gross_wght, @supp_code,@min_level,@max_level,@re_ord_level,@lead_time,@TYPE,@LEVEL ,@active,@USR,@ROLE,@stock_type,@saleable,@force_batch_ref,@leasing,@sales_less_stock,@sales_less_cost,@product_type_en,@taxHeaderID)"
            str = str & "end ;"
            str = str & "if @counter > 0 begin "
            str = str & "update  sc_mast set modifiy_date=(select getdate()),open_price=@open_price,ar_descr=@ar_descr,name=@name,descr=@descr,group_a=@group_a, unit=@unit,s_unit=@s_unit,b_unit=@b_unit,gross_wght=@gross_wght, supp_code=@supp_code,min_level=@min_level,max_level=@max_level,re_ord_level=@re_ord_level ,lead_time=@lead_time,TYPE=@TYPE ,LEVEL=@LEVEL,active=@active,ROLE=@ROLE,USR=@USR,stock_type=@stock_type ,saleable=@saleable,force_batch_ref=@force_batch_ref,leasing=@leasing,sales_less_stock=@sales_less_stock,sales_less_cost=@sales_less_cost,product_type_en=@product_type_en ,taxHeaderID=@taxHeaderID  where code=@code"
            str = str & " end;"
            ' This update only touches an existing sc_qty row for the item at
            ' Default_Location_Code; a brand-new item with no such row is left unchanged.
            str = str & "update sc_qty set avg_cost =@avg_cost where item_code=@code and locn=@locn;"
            mycmd.CommandType = CommandType.Text
            mycmd.CommandText = str
            mycmd.Parameters.AddWithValue("@avg_cost", mycon.IsNull(txt_avg_cost.Text, 0))
            mycmd.Parameters.AddWithValue("@locn", Default_Location_Code)
            mycmd.Parameters.AddWithValue("@CN_QTY", txt_on_hand.Text)
            mycmd.Parameters.AddWithValue("@code", txt_item_code.Text)
            mycmd.Parameters.AddWithValue("@name", txt_item_name.Text)
            mycmd.Parameters.AddWithValue("@descr", TextBox3.Text)
            mycmd.Parameters.AddWithValue("@group_a", mycon.IsNull(txt_group_code.Text, Default_Group_Code))
            mycmd.Parameters.AddWithValue("@unit", "")
            mycmd.Parameters.AddWithValue("@s_unit", "")
            mycmd.Parameters.AddWithValue("@b_unit", "")
            mycmd.Parameters.AddWithValue("@GROSS_WGHT", mycon.IsNull(txt_stock_price.Text, 0))
            ' Both branches pass an empty supplier code, so Business_type does not change the
            ' value written.
            Select Case Business_type
                Case BusinessType.Grocery
                    mycmd.Parameters.AddWithValue("@SUPP_CODE", "")
                Case Else
                    mycmd.Parameters.AddWithValue("@SUPP_CODE", "")
            End Select
            mycmd.Parameters.AddWithValue("@MIN_LEVEL", 0)
            mycmd.Parameters.AddWithValue("@max_level", 0)
            mycmd.Parameters.AddWithValue("@re_ord_level", mycon.IsNull(TextBox15.Text, 0))
            mycmd.Parameters.AddWithValue("@lead_time", "")
            mycmd.Parameters.AddWithValue("@LEVEL", "")
            mycmd.Parameters.AddWithValue("@TYPE", "")
            mycmd.Parameters.AddWithValue("@active", chk_status.Checked)
            mycmd.Parameters.AddWithValue("@usr", usr_id)
            mycmd.Parameters.AddWithValue("@role", role)
            mycmd.Parameters.AddWithValue("@stock_type", cmb_item_type.Text)
            mycmd.Parameters.AddWithValue("@ar_descr", txt_ar_description.Text)
            mycmd.Parameters.AddWithValue("@open_price", chk_open_price.Checked)
            mycmd.Parameters.AddWithValue("@saleable", chk_saleable.Checked)
            mycmd.Parameters.AddWithValue("@force_batch_ref", chk_patch_ref.Checked)
            mycmd.Parameters.AddWithValue("@leasing", chk_leasing.Checked)
            mycmd.Parameters.AddWithValue("@sales_less_cost", chk_blk_sale_les_buyprice.Checked)
            mycmd.Parameters.AddWithValue("@sales_less_stock", chk_blk_sal_less_stock.Checked)
            mycmd.Parameters.AddWithValue("@product_type_en", "")
            mycmd.Parameters.AddWithValue("@taxHeaderID", cmbTaxHeader.SelectedValue)
            mycmd.ExecuteNonQuery()
            'Update sc_promotion_details table
            Select Case cmb_item_type.Text
                ' Promotion details are cleared only for Booking and Package Item types; other
                ' types keep their sc_promotion_details rows.
                Case "Booking", "Package Item"
                    str = "delete  from sc_promotion_details  where item_code =@item_code ;"
                    mycmd.Parameters.Clear()
                    mycmd.CommandText = str
                    mycmd.CommandType = CommandType.Text
                    mycmd.Parameters.AddWithValue("@item_code", Item_code)
                    mycmd.ExecuteNonQuery()
            End Select
            Dim old_price = Get_Old_Price_Trn()
            ' All barcodes and price rows for the item are deleted here and then rebuilt entirely
            ' from dt_price_list. A row skipped in the loop below is therefore removed from the
            ' database.
            str = " delete sc_bar_code where item_code=@item_code ;delete so_sales_detail where item_code=@item_code ;"
            mycmd.Parameters.Clear()
            mycmd.CommandText = str
            mycmd.CommandType = CommandType.Text
            mycmd.Parameters.AddWithValue("@item_code", Item_code)
            mycmd.ExecuteNonQuery()
            ' AcceptChanges drops rows marked deleted and marks the rest unchanged in dst_item's
            ' tables, so the codelist loop below only meets live rows.
            dst_item.AcceptChanges()
            'ADD Price List
            For Each ROW As DataRow In dt_price_list.Rows
                barcode = ROW("barcode").ToString
                If mycon.IsNull(ROW("barcode_type"), "") = "" Or mycon.IsNull(ROW("barcode"), "") = "" Then
                    Continue For
                End If
                str = "  insert into sc_bar_code (item_code, Bar_code, bar_code_type, uom,factor,descr,calories,fat,carbs,protein) values (@item_code, @bar_code, @bar_code_type, @uom,@factor,@descr,@calories,@fat,@carbs,@protein) ;"
                mycmd.Parameters.Clear()
                mycmd.CommandText = str
                mycmd.CommandType = CommandType.Text
                mycmd.Parameters.AddWithValue("@item_code", Item_code)
                mycmd.Parameters.AddWithValue("@bar_code", ROW("barcode"))
                mycmd.Parameters.AddWithValue("@bar_code_type", ROW("barcode_type"))
                mycmd.Parameters.AddWithValue("@uom", ROW("unit"))
                ' A null factor becomes 1 through the mycon.IsNull fallback; the same default is
                ' used for the price rows below.
                mycmd.Parameters.AddWithValue("@factor", mycon.IsNull(ROW("factor"), 1))
                mycmd.Parameters.AddWithValue("@descr", ROW("caption"))
                mycmd.Parameters.AddWithValue("@calories", ROW("calories"))
                mycmd.Parameters.AddWithValue("@fat", ROW("fat"))
                mycmd.Parameters.AddWithValue("@carbs", ROW("carbs"))
                mycmd.Parameters.AddWithValue("@protein", ROW("protein"))
                mycmd.ExecuteNonQuery()
                For Each col As DataColumn In dt_price_list.Columns
                    If col.ColumnName.ToString.Contains("PR/") = True Then
                        Dim price_code = col.ColumnName.ToString.Replace("PR/", "")
                        ' The insert is wrapped in "if @cur_price is not null", and @cur_price is
                        ' passed through mycon.IsNull with 0 as the fallback.
                        str = "if @cur_price is not null begin declare @old_barcode varchar(50) ;set @old_barcode=(select top(1) barcode from so_sales_detail where unit=@unit and item_code=@item_code);"
                        str = str & " insert into so_sales_detail (price_code,unit,cur_price,factor,pro_price,item_code,buy_price,selmar,promar,bro_code,SEL_MAR,tax,std_cost,max_discount,barcode) " &
                            " values (@price_code,@unit,@cur_price,@factor,@pro_price,@item_code,@buy_price,@selmar,@promar,@bro_code,@SEL_MAR,@tax,@std_cost,@max_discount,@barcode) " & " ; end"
                        mycmd.Parameters.Clear()
                        mycmd.CommandText = str
                        mycmd.CommandType = CommandType.Text
                        mycmd.Parameters.AddWithValue("@trn", 0)
                        mycmd.Parameters("@trn").SqlDbType = SqlDbType.Int
                        mycmd.Parameters.AddWithValue("@item_code", Item_code)
                        mycmd.Parameters.AddWithValue("@barcode", ROW("barcode"))
                        mycmd.Parameters.AddWithValue("@price_code", price_code)
                        mycmd.Parameters.AddWithValue("@cur_price", mycon.IsNull(ROW(col.ColumnName), 0))
                        mycmd.Parameters.AddWithValue("@unit", ROW("unit"))
                        mycmd.Parameters.AddWithValue("@factor", mycon.IsNull(ROW("factor"), 1))
                        mycmd.Parameters.AddWithValue("@pro_price", 0)
                        mycmd.Parameters.AddWithValue("@buy_price", ROW("buy_price"))
                        mycmd.Parameters.AddWithValue("@selmar", 0)
                        mycmd.Parameters.AddWithValue("@promar", 0)
                        mycmd.Parameters.AddWithValue("@bro_code", 0)
                        mycmd.Parameters.AddWithValue("@SEL_MAR", 0)
                        mycmd.Parameters.AddWithValue("@tax", 0)
                        mycmd.Parameters.AddWithValue("@std_cost", 0)
                        mycmd.Parameters.AddWithValue("@max_discount", 0)
                        mycmd.ExecuteNonQuery()
                        ' The buy price for avg_cost comes from txt_stock_price, not from the
                        ' row's buy_price column.
                        Dim buy_qty As Double = mycon.IsNull(txt_stock_price.Text, 0)
                        ' This update only fills a null or zero avg_cost, setting stnd_cost to the
                        ' same value. It runs once per price column, but after the first run with
                        ' a non-zero value later runs match no row. For example, with
                        ' txt_stock_price 12.5 and avg_cost 0, both columns become 12.5.
                        str = "update sc_mast set avg_cost = @buy_price,stnd_cost=@buy_price  where isnull(avg_cost,0) = 0  and code=@item_code;"
                        mycmd.Parameters.Clear()
                        mycmd.CommandText = str
                        mycmd.CommandType = CommandType.Text
                        mycmd.Parameters.AddWithValue("@item_code", Item_code)
                        mycmd.Parameters.AddWithValue("@buy_price", buy_qty)
                        mycmd.ExecuteNonQuery()
                    End If
                Next
            Next
            ' Supplier links are also rebuilt: all are deleted, then one row is inserted for each
            ' codelist row whose supp_code is not null.
            mycmd.Parameters.Clear()
            mycmd.CommandText = "delete from po_supp_item where item_code=@item_code;"
            mycmd.CommandType = CommandType.Text
            mycmd.Parameters.AddWithValue("@item_code", Item_code)
            mycmd.ExecuteNonQuery()
            For Each ROW As DataRow In dst_item.Tables("codelist").Select("supp_code is not null")
                mycmd.Parameters.Clear()
                mycmd.CommandText = "insert into po_supp_item (supp_code,item_code,supp_item_code) values (@supp_code,@item_code,@supp_item_code);"
                mycmd.CommandType = CommandType.Text
                mycmd.Parameters.AddWithValue("@item_code", Item_code)
                mycmd.Parameters.AddWithValue("@supp_code", ROW("supp_code"))
                mycmd.Parameters.AddWithValue("@supp_item_code", ROW("supp_item_code"))
                mycmd.ExecuteNonQuery()
            Next
            ' Pharmacy details are kept only for Pharmacy_Medical businesses. The
            ' delete-then-insert leaves exactly one sc_mast_pharmcy row for the item.
            If Business_type = BusinessType.Pharmacy_Medical Then
                mycmd.Parameters.Clear()
                str = "delete from sc_mast_pharmcy where item_code=@item_code;"
                mycmd.CommandText = str
                mycmd.CommandType = CommandType.Text
                mycmd.Parameters.AddWithValue("@item_code", Item_code)
                mycmd.ExecuteNonQuery()
                mycmd.Parameters.Clear()
                str = "insert into sc_mast_pharmcy (item_code, manufacture, country, end_user,item_description) values (@item_code, @manufacture, @country, @end_user,@item_description);"
                mycmd.CommandText = str
                mycmd.CommandType = CommandType.Text
                mycmd.Parameters.AddWithValue("@item_code", Item_code)
                mycmd.Parameters.AddWithValue("@manufacture", txt_Manufacture.Text)
                mycmd.Parameters.AddWithValue("@country", txt_country_region.Text)
                mycmd.Parameters.AddWithValue("@end_user", cmb_end_user.Text)
                mycmd.Parameters.AddWithValue("@item_description", txt_item_description.Text)
                mycmd.ExecuteNonQuery()
            End If
            ' Both calls use the same command, so their writes join this transaction.
            ' Update_Package_Item shows its own errors and then rethrows them, so they also
            ' reach the Catch below.
            Update_Package_Item(mycmd)
            update_item_image(mycmd)
            ' Opening stock is written only while txt_on_hand is editable. CDbl throws on
            ' non-numeric text, which reaches the Catch, so the whole save is not committed.
            If txt_on_hand.ReadOnly = False Then
                mycmd.Parameters.Clear()
                mycmd.CommandText = "delete from sc_barcode_state where item_code=@item_code;"
                mycmd.CommandType = CommandType.Text
                mycmd.Parameters.AddWithValue("@item_code", Item_code)
                mycmd.ExecuteNonQuery()
                Update_Open_Stock(mycmd, Item_code, CDbl(mycon.IsNull(txt_on_hand.Text, 0)), CDbl(mycon.IsNull(txt_avg_cost.Text, 0)), txt_item_name.Text)
            End If
            ' The commit runs only after every step above has succeeded. The connection is then
            ' closed and every SqlClient pool is cleared.
            Items_Transactions.Commit()
            If Not IsNothing(mycn) Then
                If mycn.State = ConnectionState.Open Then mycn.Close() : SqlConnection.ClearAllPools()
            End If
            mycn.Dispose() : mycmd.Dispose() : GC.Collect() : Return True
        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back, so none of the writes
                ' above persist.
                Items_Transactions.Dispose()
                ' A violation of the PK_SC_BAR_CODE key is shown with barcode, which holds the
                ' value read from the price row being processed when the error was raised.
                If ex.Message.Contains("PK_SC_BAR_CODE") Then
                    MsgBox("This barcode [" & barcode & "] already exist ,can not use doublicate barcode !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                GC.Collect()
            Catch excpt As SqlException
            End Try
        Finally
            ' The Finally runs on success and failure alike, disposing the transaction and
            ' connection again.
            If Not IsNothing(Items_Transactions) Then Items_Transactions.Dispose()
            If Not IsNothing(mycn) Then mycn.Dispose()
            GC.Collect()
        End Try
    End Function

    ''' <summary>
    ''' The checks run in a fixed order. EndEdit first commits the grid edit in progress to
    ''' dt_price_list, so the weighed check and the row count see it. The item code is generated
    ''' before the name check, so a failed name check leaves the new code in txt_item_code.
    ''' </summary>
    Function Check_Before_Save() As Boolean
        dg_price_list.Refresh()
        dg_price_list.EndEdit()
        ' The weighed-barcode check runs before AcceptChanges, so it also meets rows that are
        ' marked deleted but not yet removed, and skips them.
        If Not check_Weighed_item() Then Return False

        If Not IsNothing(dt_price_list) Then
            ' AcceptChanges removes rows marked deleted, so Count counts only live rows. If the
            ' grid's only row was deleted, Count is 0, the user is prompted and a blank row is
            ' added.
            dt_price_list.AcceptChanges()
            If dt_price_list.Rows.Count = 0 Then
                MsgBox("Please,enter item price list !", "", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                add_new_price_list_record()
                dg_price_list.Focus()
                Return False
            End If
        End If
        If txt_item_code.Text.Length = 0 Then
            ' If the item code is still empty after Valid_Group_Code runs, a code is generated
            ' with Auto_Generate and the prefix "IM".
            Valid_Group_Code(txt_group_code.Text)
            If txt_item_code.Text.Length = 0 Then txt_item_code.Text = Auto_Generate("IM")
        End If
        If txt_item_name.Text.Length = 0 Then
            MsgBox("Please,enter item name!", "", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_item_name.Focus() : Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The save button. The Arabic description defaults to the item name before validation. After a
    ''' successful save the item is reloaded from the database. Only SqlException is caught here,
    ''' because Save_Item_Master already handles its own errors.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If txt_ar_description.Text = "" Then txt_ar_description.Text = txt_item_name.Text
            If Check_Before_Save() = False Then Exit Sub
            If Save_Item_Master() Then
                MsgBox("Finished Update Process", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                find_item_by_item_code(txt_item_code.Text, True)
            End If
        Catch exp As SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' For Booking and Package Item types, deletes the item's package rows and reinserts one per
    ''' row of dst_item.Tables(1). Any other type only deletes, so changing an item away from a
    ''' package type removes its package rows. Errors are shown and then rethrown so the caller's
    ''' transaction is not committed.
    ''' </summary>
    Public Sub Update_Package_Item(ByVal cmd As SqlCommand)
        Try
            Dim lstr As String
            Select Case cmb_item_type.Text
                Case "Booking", "Package Item"
                    cmd.Parameters.Clear()
                    lstr = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.CommandText = lstr
                    ' The item code is read from txt_item_code.Text, which is the same value
                    ' Save_Item_Master captured at its start.
                    cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                    For Each rows As DataRow In dst_item.Tables(1).Rows
                        lstr = "insert into sc_packages_items (main_item_code, package_id, parent_package_id, package_name, max_package_level, item_code, barcode, unit, qty, max_item_level, btn_color, fnt_color,item_price,price_list,change_package_price,asksalesman,allow_change_qty) values (@main_item_code, @package_id, @parent_package_id, @package_name, @max_package_level, @item_code, @barcode, @unit, @qty, @max_item_level, @btn_color, @fnt_color,@item_price,@price_list,@change_package_price,@asksalesman,@allow_change_qty);"
                        cmd.Parameters.Clear()
                        cmd.CommandText = lstr
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@main_item_code", rows("main_item_code"))
                        cmd.Parameters.AddWithValue("@package_id", rows("package_id"))
                        cmd.Parameters.AddWithValue("@parent_package_id", rows("parent_package_id"))
                        cmd.Parameters.AddWithValue("@package_name", rows("package_name"))
                        ' max_package_level and change_package_price come from form controls, so
                        ' every inserted row gets the same value for these two columns.
                        cmd.Parameters.AddWithValue("@max_package_level", NumericUpDown1.Value)
                        cmd.Parameters.AddWithValue("@item_code", rows("item_code"))
                        cmd.Parameters.AddWithValue("@barcode", rows("barcode"))
                        cmd.Parameters.AddWithValue("@unit", rows("unit"))
                        cmd.Parameters.AddWithValue("@qty", rows("qty"))
                        cmd.Parameters.AddWithValue("@max_item_level", rows("max_item_level"))
                        cmd.Parameters.AddWithValue("@btn_color", rows("btn_color"))
                        cmd.Parameters.AddWithValue("@fnt_color", rows("fnt_color"))
                        cmd.Parameters.AddWithValue("@item_price", rows("item_price"))
                        cmd.Parameters.AddWithValue("@price_list", rows("price_list"))
                        cmd.Parameters.AddWithValue("@change_package_price", chk_auto_change_price.Checked)
                        cmd.Parameters.AddWithValue("@asksalesman", rows("asksalesman"))
                        cmd.Parameters.AddWithValue("@allow_change_qty", rows("allow_change_qty"))
                        cmd.ExecuteNonQuery()
                    Next
                Case Else
                    lstr = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = lstr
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
    ''' Opens the barcode lookup in item-master mode. On OK the form is cleared, the item whose code
    ''' is in the selected grid row is loaded, and its code is made read-only.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Find_Item_Master = True
            frm.Default_Price_List_code = Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                clearall()
                find_item_by_item_code(frm.DataGridView1.CurrentRow.Cells("code").Value, True)
                txt_item_code.ReadOnly = True
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
