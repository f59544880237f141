' Saves the item shown on this stationary item form inside one SqlTransaction kept in the form
' field Items_Transactions. The sc_mast row is inserted or updated first. Then the item's
' dependent rows are deleted and rewritten from the form's controls and data tables: promotion
' details, barcodes, per-price-list prices, supplier item codes, stationary attributes, package
' contents, image and opening stock. Save_Item_Master passes its single SqlCommand, whose
' Transaction is already set, to Update_Package_Item, update_item_image and Update_Open_Stock.
' Button10_Click runs Check_Before_Save before saving, and Button9_Click loads an existing item
' picked from a barcode search dialog.
Imports System.Data.SqlClient
Imports GreenTechDatabaseManager.GreenTechDatabaseManager_
Imports LanriDex.LanriDex
Imports GreenTechTaxManager.GreenTechTaxManager
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns True only after Commit succeeds. On any exception the Catch shows a message and the
    ''' function ends without a Return, so the Boolean default False comes back to Button10_Click.
    ''' </summary>
    Function Save_Item_Master() As Boolean
        ' Captured before any statement runs. Every child-table delete and insert below is keyed
        ' on this value, which matches the @code given to sc_mast.
        Dim Old_item_code As String = txt_item_code.Text
        Dim cnn As SqlConnection = Connect()
        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Holds the barcode of the price-list row being written so the Catch can name it in the
        ' duplicate-barcode message. It is still Nothing if the failure happens before the price
        ' loop.
        Dim barcode As String
        Try
            ' Kept in a form field so the Catch and Finally blocks can dispose it. SqlClient
            ' rejects any command on this connection that does not carry the pending transaction,
            ' so each command used during the save must have it set.
            Items_Transactions = cnn.BeginTransaction()
            cmd.Connection = cnn
            cmd = cnn.CreateCommand()
            cmd.Transaction = Items_Transactions
            ' Upsert batch: @counter counts existing sc_mast rows for @code. A count of 0 inserts
            ' the row, including CN_QTY. A count above 0 updates the row and stamps modifiy_date,
            ' but leaves CN_QTY unchanged.
            Dim sql = "declare @counter int ;set @counter =(Select count(*) from sc_mast where code=@code) ;"
            sql = sql & "if @counter = 0 begin "
            sql = sql & "insert into sc_mast (CN_QTY,open_price,ar_descr,code,name,descr,group_a,unit,s_unit,b_unit,gross_wght, supp_code,min_level,max_level,re_ord_level,lead_time,TYPE,LEVEL,active ,USR,ROLE,stock_type,saleable,force_batch_ref,taxHeaderID,leasing,sales_less_stock,sales_less_cost,product_type_en,ar_long_descr)"
            sql = sql & " values (@CN_QTY,@open_price,@ar_descr,@code,@name,@descr,@group_a,@unit,@s_unit,@b_unit,@gross_wght, @supp_code,@min_level,@max_level,@re_ord_level,@lead_time,@TYPE,@LEVEL ,@active,@USR,@ROLE,@stock_type,@saleable,@force_batch_ref,@taxHeaderID,@leasing,@sales_less_stock,@sales_less_cost,@product_type_en,@ar_long_descr)"
            sql = sql & "end ;"
            '-----------------------------------
            sql = sql & "if @counter > 0 begin "
            sql = sql & "update  sc_mast set modifiy_date=(select getdate()),open_price=@open_price,ar_descr=@ar_descr,name=@name,descr=@descr,group_a=@group_a, unit=@unit,s_unit=@s_unit,b_unit=@b_unit,gross_wght=@gross_wght, supp_code=@supp_code,min_level=@min_level,max_level=@max_level,re_ord_level=@re_ord_level ,lead_time=@lead_time,TYPE=@TYPE ,LEVEL=@LEVEL,active=@active,ROLE=@ROLE,USR=@USR,stock_type=@stock_type ,saleable=@saleable,force_batch_ref=@force_batch_ref,taxHeaderID=@taxHeaderID,leasing=@leasing,sales_less_stock=@sales_less_stock,sales_less_cost=@sales_less_cost,product_type_en=@product_type_en ,ar_long_descr=@ar_long_descr  where code=@code"
            sql = sql & " end;"
            ' Runs after either branch. It only touches an existing sc_qty row for the item at
            ' Code.Default_Location_Code, so it changes nothing when no such row exists.
            sql = sql & "update sc_qty set avg_cost =@avg_cost where item_code=@code and locn=@locn;"
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@avg_cost", IsNull(txt_avg_cost.Text, 0))
            cmd.Parameters.AddWithValue("@locn", Code.Default_Location_Code)
            cmd.Parameters.AddWithValue("@CN_QTY", txt_on_hand.Text)
            cmd.Parameters.AddWithValue("@code", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@name", txt_en_name.Text)
            cmd.Parameters.AddWithValue("@descr", txt_en_description.Text)
            cmd.Parameters.AddWithValue("@group_a", IsNull(txt_group_code.Text, Code.Default_Group_Code))
            cmd.Parameters.AddWithValue("@unit", "")
            cmd.Parameters.AddWithValue("@s_unit", "")
            cmd.Parameters.AddWithValue("@b_unit", "")
            ' gross_wght is filled from the stock price box. The same box later seeds avg_cost and
            ' stnd_cost inside the price loop.
            cmd.Parameters.AddWithValue("@GROSS_WGHT", IsNull(txt_stock_price.Text, 0))
            ' A supplier code comes from the publisher combo only for the Stationary business
            ' type; every other type stores an empty string.
            Select Case Code.Business_type
                Case BusinessType.Stationary
                    cmd.Parameters.AddWithValue("@SUPP_CODE", cmb_publisher.SelectedValue)
                Case Else
                    cmd.Parameters.AddWithValue("@SUPP_CODE", "")
            End Select
            cmd.Parameters.AddWithValue("@MIN_LEVEL", 0)
            cmd.Parameters.AddWithValue("@max_level", 0)
            cmd.Parameters.AddWithValue("@re_ord_level", IsNull(TextBox15.Text, 0))
            cmd.Parameters.AddWithValue("@lead_time", "")
            cmd.Parameters.AddWithValue("@LEVEL", "")
            cmd.Parameters.AddWithValue("@TYPE", "")
            ' Check box states are passed as Booleans for the flag columns.
            cmd.Parameters.AddWithValue("@active", chk_status.Checked)
            cmd.Parameters.AddWithValue("@usr", Code.usr_id)
            cmd.Parameters.AddWithValue("@role", Code.role)
            cmd.Parameters.AddWithValue("@stock_type", cmb_item_type.Text)
            cmd.Parameters.AddWithValue("@ar_descr", txt_ar_name.Text)
            cmd.Parameters.AddWithValue("@ar_long_descr", txt_ar_description.Text)
            cmd.Parameters.AddWithValue("@open_price", chk_open_price.Checked)
            cmd.Parameters.AddWithValue("@saleable", chk_saleable.Checked)
            cmd.Parameters.AddWithValue("@force_batch_ref", chk_patch_ref.Checked)
            cmd.Parameters.AddWithValue("@leasing", chk_leasing.Checked)
            cmd.Parameters.AddWithValue("@sales_less_cost", chk_blk_sale_les_buyprice.Checked)
            cmd.Parameters.AddWithValue("@sales_less_stock", chk_blk_sal_less_stock.Checked)
            cmd.Parameters.AddWithValue("@product_type_en", txt_product_type.Text)
            cmd.Parameters.AddWithValue("@taxHeaderID", cmbTaxHeader.SelectedValue)
            cmd.ExecuteNonQuery()
            ' For the Booking and Package Item types, the item's sc_promotion_details rows are
            ' removed as part of the same transaction.
            Select Case cmb_item_type.Text
                Case "Booking", "Package Item"
                    sql = "delete  from sc_promotion_details  where item_code =@item_code ;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                    cmd.ExecuteNonQuery()
            End Select
            Dim Old_Buy_Price$ = Get_Old_Price_Trn()
            ' Every barcode and price row for the item is deleted here, and the loop below
            ' rebuilds them from dt_price_list. Any grid row the loop skips therefore loses its
            ' barcode and prices in the database.
            sql = " delete sc_bar_code where item_code=@item_code ;delete so_sales_detail where item_code=@item_code ;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", Old_item_code)
            cmd.ExecuteNonQuery()
            ' Only marks dst_item's pending changes as accepted in memory. Nothing is written to
            ' the database by this call.
            dst_item.AcceptChanges()
            ''Price list
            Dim Stock_Price# = 0.0#
            Dim row As DataRow
            ' Each price-list row becomes one sc_bar_code row plus one so_sales_detail row per
            ' column whose name contains "PR/". Example: columns PR/01 and PR/02 and one row for
            ' barcode B in unit PCS give one barcode insert and two price inserts, with price_code
            ' 01 and 02.
            For Each row In dt_price_list.Rows
                barcode = row("barcode").ToString
                ' A row with an empty barcode type or barcode is skipped entirely, including its
                ' prices.
                If IsNull(row("barcode_type"), "") = "" Or IsNull(row("barcode"), "") = "" Then Continue For
                sql = "  insert into sc_bar_code (item_code, Bar_code, bar_code_type, uom,factor,descr,calories,fat,carbs,protein) " _
                + "values (@item_code, @bar_code, @bar_code_type, @uom,@factor,@descr,@calories,@fat,@carbs,@protein) ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                cmd.Parameters.AddWithValue("@bar_code", row("barcode"))
                cmd.Parameters.AddWithValue("@bar_code_type", row("barcode_type"))
                cmd.Parameters.AddWithValue("@uom", row("unit"))
                ' The factor falls back to 1 through IsNull; the same fallback is used for the
                ' price rows.
                cmd.Parameters.AddWithValue("@factor", IsNull(row("factor"), 1))
                cmd.Parameters.AddWithValue("@descr", row("caption"))
                cmd.Parameters.AddWithValue("@calories", row("calories"))
                cmd.Parameters.AddWithValue("@fat", row("fat"))
                cmd.Parameters.AddWithValue("@carbs", row("carbs"))
                cmd.Parameters.AddWithValue("@protein", row("protein"))
                cmd.ExecuteNonQuery()
                Dim i As DataColumn
                Dim Price_list_code As String
                For Each i In dt_price_list.Columns
                    If i.ColumnName.ToString.Contains("PR/") Then
                        ' The price list code is the column name with "PR/" removed, so column
                        ' PR/RET gives price_code RET.
                        Price_list_code = i.ColumnName.ToString.Replace("PR/", "")
                        ' The insert is guarded in SQL and runs only when @cur_price is not null.
                        sql = "if @cur_price is not null begin declare @old_barcode varchar(50) " _
                           + ";set @old_barcode=(select top(1) barcode from so_sales_detail where unit=@unit and item_code=@item_code);" _
                           + " insert into so_sales_detail (price_code,unit,cur_price,factor,pro_price,item_code,buy_price,selmar,promar,bro_code" _
                            & ",SEL_MAR,tax,std_cost,max_discount,barcode,tag_price) " _
                           + " values (@price_code" _
                            & ",@unit,@cur_price," _
                            & "@factor,@pro_price,@item_code,@buy_price,@selmar,@promar,@bro_code,@SEL_MAR,@tax,@std_cost,@max_discount,@barcode,@tag_price) " _
                            & " ; end"
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@trn", 0)
                        cmd.Parameters("@trn").SqlDbType = SqlDbType.Int
                        cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                        cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                        cmd.Parameters.AddWithValue("@price_code", Price_list_code)
                        cmd.Parameters.AddWithValue("@cur_price", IsNull(row(i.ColumnName), 0))
                        cmd.Parameters.AddWithValue("@unit", row("unit"))
                        cmd.Parameters.AddWithValue("@factor", IsNull(row("factor"), 1))
                        cmd.Parameters.AddWithValue("@pro_price", 0)
                        cmd.Parameters.AddWithValue("@buy_price", row("buy_price"))
                        cmd.Parameters.AddWithValue("@tag_price", row("tag_price"))
                        cmd.Parameters.AddWithValue("@selmar", 0)
                        cmd.Parameters.AddWithValue("@promar", 0)
                        cmd.Parameters.AddWithValue("@bro_code", 0)
                        cmd.Parameters.AddWithValue("@SEL_MAR", 0)
                        cmd.Parameters.AddWithValue("@tax", 0)
                        cmd.Parameters.AddWithValue("@std_cost", 0)
                        cmd.Parameters.AddWithValue("@max_discount", 0)
                        cmd.ExecuteNonQuery()
                        ' avg_cost and stnd_cost are written only where avg_cost is null or 0, so
                        ' an existing nonzero cost is kept. Example: with a stock price of 12, the
                        ' first price column sets both costs to 12, and later columns find 12 and
                        ' change nothing. With a stock price of 0, every column matches again.
                        Stock_Price = IsNull(txt_stock_price.Text, 0)
                        sql = "update sc_mast set avg_cost = @buy_price,stnd_cost=@buy_price " _
                            + " where isnull(avg_cost,0) = 0  and code=@item_code;"
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                        cmd.Parameters.AddWithValue("@buy_price", Stock_Price)
                        cmd.ExecuteNonQuery()
                    End If
                Next
            Next
            cmd.Parameters.Clear()
            ' Supplier item codes are replaced wholesale: all rows for the item are deleted, then
            ' one row is inserted for each codelist row whose supp_code is not null.
            cmd.CommandText = "delete from po_supp_item where item_code=@item_code;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", Old_item_code)
            cmd.ExecuteNonQuery()
            For Each row In dst_item.Tables("codelist").Select("supp_code is not null")
                cmd.Parameters.Clear()
                cmd.CommandText = "insert into po_supp_item (supp_code,item_code,supp_item_code) values (@supp_code,@item_code,@supp_item_code);"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                cmd.Parameters.AddWithValue("@supp_code", row("supp_code"))
                cmd.Parameters.AddWithValue("@supp_item_code", row("supp_item_code"))
                cmd.ExecuteNonQuery()
            Next
            ' Stationary attributes are kept as a single row per item, deleted and reinserted on
            ' every save. Each combo falls back to "0". The author is taken from Text rather than
            ' SelectedValue, so typed text is stored as is.
            If Code.Business_type = BusinessType.Stationary Then
                cmd.Parameters.Clear()
                cmd.CommandText = "delete from sc_mast_stationary where item_code=@item_code;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                cmd.ExecuteNonQuery()

                sql = "insert into sc_mast_stationary (item_code,  lang, category, grade, auther,  school_id,item_subject,itemtype)" _
                      + " values (@item_code,  @lang, @category, @grade, @auther,  @school_id,@item_subject,@itemtype) ;"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                cmd.Parameters.AddWithValue("@lang", IsNull(cmb_language.SelectedValue, "0"))
                cmd.Parameters.AddWithValue("@category", IsNull(cmb_category.SelectedValue, "0"))
                cmd.Parameters.AddWithValue("@grade", IsNull(cmb_grade.SelectedValue, "0"))
                cmd.Parameters.AddWithValue("@auther", IsNull(cmb_author.Text, "0"))
                cmd.Parameters.AddWithValue("@school_id", IsNull(cmb_school.SelectedValue, "0"))
                cmd.Parameters.AddWithValue("@item_subject", IsNull(cmb_subject.SelectedValue, "0"))
                cmd.Parameters.AddWithValue("@itemtype", IsNull(cmb_book_type.SelectedValue, "0"))
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.ExecuteNonQuery()
            End If
            ' Update_Package_Item clears and sets its own parameters before each statement, so
            ' nothing added above carries into it.
            Update_Package_Item(cmd)
            update_item_image(cmd)
            ' Opening stock is rewritten only while the on-hand box is editable. The item's
            ' sc_barcode_state rows are deleted first, then Update_Open_Stock receives the
            ' quantity, average cost and English name.
            If txt_on_hand.ReadOnly = False Then
                'Update Opeing Stock
                cmd.Parameters.Clear()
                cmd.CommandText = "delete from sc_barcode_state where item_code=@item_code;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", Old_item_code)
                cmd.ExecuteNonQuery()
                Update_Open_Stock(cmd, Old_item_code, IsNull(txt_on_hand.Text, 0), IsNull(txt_avg_cost.Text, 0), txt_en_name.Text)
            End If
            ' Commit is the only point where the save becomes permanent. ClearAllPools then
            ' empties every SqlClient pool in the process, so the next Connect opens a fresh
            ' physical connection.
            Items_Transactions.Commit()
            If IsNothing(cnn) = False Then
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            cnn.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                ' Disposing a transaction that was never committed rolls it back, undoing every
                ' statement of this save. The duplicate-barcode case is recognised only by the
                ' text PK_SC_BAR_CODE in the exception message.
                Items_Transactions.Dispose()
                If ex.Message.Contains("PK_SC_BAR_CODE") Then
                    Code.MsgBox("This barcode [" & barcode & "] already exist ,can not use doublicate barcode !", , , MsgBoxStyle.Exclamation)
                Else
                    Code.MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
                End If
                GC.Collect()
            Catch sqlEx As SqlException
            End Try
        Finally
            ' Runs on both paths. On success the connection is already disposed, and calling
            ' Dispose again on these objects does nothing further.
            If IsNothing(Items_Transactions) = False Then
                Items_Transactions.Dispose()
            End If
            If IsNothing(cnn) = False Then cnn.Dispose()
            GC.Collect()
        End Try
    End Function
    ''' <summary>
    ''' Keyed on txt_item_code.Text. For Booking and Package Item it deletes the item's
    ''' sc_packages_items rows and reinserts one row per row of dst_item.Tables(1). For every other
    ''' type it only deletes, so changing an item away from a package type clears its package
    ''' contents.
    ''' </summary>
    Public Sub Update_Package_Item(cmd As SqlCommand)
        Try
            Dim Sql$

            '----------------------------------------------------------------------------------

            Select Case cmb_item_type.Text
                Case "Booking", "Package Item"
                    cmd.Parameters.Clear()
                    Sql = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.CommandText = Sql
                    cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                    '-------------------------------------------------------------------------
                    For Each row As DataRow In dst_item.Tables(1).Rows
                        Sql = "insert into sc_packages_items (main_item_code, package_id, parent_package_id, package_name" _
                            + ", max_package_level, item_code, barcode, unit, qty, max_item_level, btn_color, fnt_color,item_price,price_list,change_package_price,asksalesman,allow_change_qty) " _
                            + "values (@main_item_code, @package_id, @parent_package_id, @package_name, @max_package_level" _
                            + ", @item_code, @barcode, @unit, @qty, @max_item_level, @btn_color, @fnt_color,@item_price,@price_list,@change_package_price,@asksalesman,@allow_change_qty);"
                        cmd.Parameters.Clear()
                        cmd.CommandText = Sql
                        cmd.CommandType = CommandType.Text
                        ' main_item_code comes from the data row, while the delete uses the text
                        ' box. The rows must therefore carry the same code for a later save to
                        ' remove them.
                        cmd.Parameters.AddWithValue("@main_item_code", row("main_item_code"))
                        cmd.Parameters.AddWithValue("@package_id", row("package_id"))
                        cmd.Parameters.AddWithValue("@parent_package_id", row("parent_package_id"))
                        cmd.Parameters.AddWithValue("@package_name", row("package_name"))
                        ' max_package_level and change_package_price come from form controls, so
                        ' every inserted row gets the same values.
                        cmd.Parameters.AddWithValue("@max_package_level", NumericUpDown1.Value)
                        cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                        cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                        cmd.Parameters.AddWithValue("@unit", row("unit"))
                        cmd.Parameters.AddWithValue("@qty", row("qty"))
                        cmd.Parameters.AddWithValue("@max_item_level", row("max_item_level"))
                        cmd.Parameters.AddWithValue("@btn_color", row("btn_color"))
                        cmd.Parameters.AddWithValue("@fnt_color", row("fnt_color"))
                        cmd.Parameters.AddWithValue("@item_price", row("item_price"))
                        cmd.Parameters.AddWithValue("@price_list", row("price_list"))
                        cmd.Parameters.AddWithValue("@change_package_price", chk_auto_change_price.Checked)
                        cmd.Parameters.AddWithValue("@asksalesman", row("asksalesman"))
                        cmd.Parameters.AddWithValue("@allow_change_qty", row("allow_change_qty"))
                        cmd.ExecuteNonQuery()
                    Next
                Case Else
                    Sql = "delete from sc_packages_items where main_item_code=@item_code;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = Sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                    cmd.ExecuteNonQuery()
            End Select
        Catch ex As Exception
            ' Errors here are shown and then rethrown, so Save_Item_Master rolls back instead of
            ' committing the rest of the save without the package rows.
            Code.MsgBox(ex.Message, "Error", vbCritical, MsgBoxStyle.Exclamation)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens the barcode help dialog in item-master mode with the default price list. On OK it
    ''' clears the form, loads the item from the code cell of the dialog's current grid row and
    ''' locks the code box.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Find_Item_Master = True
            frm.Default_Price_List_code = Code.Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                clearall()
                find_item_by_item_code(frm.DataGridView1.CurrentRow.Cells("code").Value, True)
                txt_item_code.ReadOnly = True
            End If
        Catch ex As Exception
            Code.MsgBox(ex, , , MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' An empty Arabic name is filled with the English name before validation. Only SqlException is
    ''' caught here, since Save_Item_Master reports its own failures and returns False.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If txt_ar_name.Text = "" Then txt_ar_name.Text = txt_en_name.Text
            If Check_Before_Save() Then
                If Save_Item_Master() Then
                    Code.MsgBox("Finished Update Process", , , MsgBoxStyle.Exclamation)
                    find_item_by_item_code(txt_item_code.Text, True)
                End If
            End If
        Catch sqlEx As SqlException
            Code.MsgBox(sqlEx.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Checks run in this order: grid edit ended, weighed-item check, non-empty price list, item
    ''' code filled, English name present. The code is filled before the name check, so a failed
    ''' name check still leaves the new code in the box.
    ''' </summary>
    Public Function Check_Before_Save() As Boolean
        dg_price_list.Refresh()
        ' EndEdit pushes a cell still being edited into dt_price_list, so the row count and the
        ' save below see it.
        dg_price_list.EndEdit()
        If check_Weighed_item() = False Then
            Return False
        End If
        If IsNothing(dt_price_list) = False Then
            dt_price_list.AcceptChanges()
            ' An empty price list stops the save, adds a blank price-list record and puts the
            ' focus on the grid for entry.
            If dt_price_list.Rows.Count = 0 Then
                Code.MsgBox("Please,enter item price list !", "", , MsgBoxStyle.Exclamation)
                add_new_price_list_record()
                dg_price_list.Focus()
                Return False
            End If
        End If
        If txt_item_code.Text.Length = 0 Then
            ' Valid_Group_Code is called first. Only if the code box is still empty afterward is a
            ' code taken from Code.Auto_Generate("IM").
            Valid_Group_Code(txt_group_code.Text)
            If txt_item_code.Text.Length = 0 Then
                txt_item_code.Text = Code.Auto_Generate("IM")
            End If
        End If
        If txt_en_name.Text.Length = 0 Then
            Code.MsgBox("Please,enter item name!", "", , MsgBoxStyle.Exclamation)
            txt_en_name.Focus()
            Return False
        End If
        Return True
    End Function
End Class
