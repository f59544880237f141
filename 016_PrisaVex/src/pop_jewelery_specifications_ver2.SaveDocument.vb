' Saves one jewellery item and its stock records in a single SQL Server transaction, and returns a
' Saved_Resault that carries the product number on success. Save_Document assigns a product number
' if needed and upserts the specification row. When a source DataRow is given it also rebuilds the
' component detail rows. It then upserts the stock master, replaces the barcode and retail price
' rows, seeds a stock quantity row, and lets the form store the image. Every statement goes
' through one command bound to the transaction held in the shared doc_Transactions field, so on
' failure everything rolls back and the source row's status carries the error text.
Imports System.Data.SqlClient
Imports PrisaVex.Code
Imports Newtonsoft.Json


Partial Public Class pop_jewelery_specifications_ver2
    Inherits MyFrmStyle

    Partial Public Class JeweleryItems_Ver2

        ''' <summary>
        '''Item Iformations: Name,Description, ,
        '''Specifications : gold weight , Karat,Purchase Cost,Labor,
        ''' Diamond weigth, Price, shape ,Clarity , Color
        ''' create new item 
        ''' update item see if all specifications changed or ot otherwise.
        ''' </summary>
        ''' <param name="dr_item"></param>
        ''' <param name="product_no_"></param>
        ''' <param name="certification_no"></param>
        ''' <param name="total_weight"></param>
        ''' <param name="gold_weight"></param>
        ''' <param name="gold_type"></param>
        ''' <param name="gold_cost"></param>
        ''' <param name="no_of_pearls"></param>
        ''' <param name="pearls_weight"></param>
        ''' <param name="pearls_cost"></param>
        ''' <param name="chain"></param>
        ''' <param name="carat"></param>
        ''' <param name="chew"></param>
        ''' <param name="working_charge"></param>
        ''' <param name="baladyia"></param>
        ''' <param name="lab"></param>
        ''' <param name="diamond_cost"></param>
        ''' <param name="other"></param>
        ''' <param name="tag_price"></param>
        ''' <param name="total_cost"></param>
        ''' <param name="diamond_weight"></param>
        ''' <param name="sales_price"></param>
        ''' <param name="price_of_gold_loss"></param>
        ''' <param name="gold_loss"></param>
        ''' <returns></returns>
        Public Function Save_Document(ByVal dr_item As DataRow, ByVal product_no_ As String,
                                 ByVal certification_no As String, ByVal total_weight As String,
                                 ByVal gold_weight As String, ByVal gold_type As String, ByVal gold_cost As Double,
                                 ByVal no_of_pearls As Double, ByVal pearls_weight As Double, ByVal pearls_cost As Double,
                                 ByVal chain As Double, ByVal carat As String, ByVal chew As Double,
                                 ByVal working_charge As Double, ByVal baladyia As Double, ByVal lab As Double,
                                 ByVal diamond_cost As Double, ByVal other As Double, ByVal tag_price As Double,
                                 ByVal total_cost As Double, ByVal diamond_weight As Double, ByVal sales_price As Double,
                                 ByVal price_of_gold_loss As Double, ByVal gold_loss As Double, ByVal stone_weight As Double,
         ByVal stone_cost As Double, ByVal stone_fix As Double, ByVal stString As Double, ByVal laser As Double, ByVal mstamp As Double,
                                 ByVal dcert As Double, ByVal rod As Double, ByVal cp As Double, ByVal pack As Double, ByVal remark As String,
                                 ByVal item_name As String, ByVal production_date As String,
                                 ByVal cust_code As String, frm As pop_jewelery_specifications_ver2,
                                 ByVal cost_before_loss_perc As Double, ByVal loss_perc As Double, ByVal extra_cost_perc As Double,
                                 From_Purchase As Boolean, ByVal taxHeaderID As Integer, Optional sub_product_codes As DataRow() = Nothing, Optional diamond_unit_id As Integer = Nothing,
                                 Optional pearls_unit_id As Integer = Nothing, Optional stone_unit_id As Integer = Nothing, Optional item_code As String = "") As Saved_Resault

            ' is_from_purchase is a constant True that is used only to test From_Purchase; res
            ' keeps Result False and Doc_ref Nothing until one of the ending branches fills them.
            Dim is_from_purchase As Boolean = True
            Dim res As New Saved_Resault
            ' BeginTransaction is called on this connection directly, so Code.GetConnection must
            ' hand it back already open.
            Dim conn As SqlConnection = Code.GetConnection(60)
            Dim cmd As SqlCommand = conn.CreateCommand()
            Dim sql As String

            Try
                ' The transaction lives in the class field doc_Transactions, not in a local, so
                ' the Catch and Finally blocks below reach the same transaction that the
                ' statements use.
                doc_Transactions = conn.BeginTransaction

                cmd.Connection = conn
                ' A second command replaces the first one and only this one gets the transaction.
                ' Every later statement, including those run by helpers given cmd, goes through
                ' it, so all writes commit or roll back together.
                cmd = conn.CreateCommand()
                cmd.Transaction = doc_Transactions

                ' A product number of "0" means a new item. Auto_Generate runs on the
                ' transactional command with prefix "OLD" when From_Purchase is True and "IM"
                ' otherwise, and the returned value then serves as product number, stock code and
                ' barcode for the rest of the method.
                If product_no_ = "0" Then
                    If From_Purchase = is_from_purchase Then

                        product_no_ = Code.Auto_Generate(cmd, "OLD")

                    Else

                        product_no_ = Code.Auto_Generate(cmd, "IM")
                    End If
                End If

                ' This is an upsert keyed on product_no: the count decides within the same batch
                ' whether to insert or update, so saving again with an existing product number
                ' overwrites its specification instead of adding a second row.
                sql = "declare @counter int ; set @counter =(Select count(*) from sc_jewelery_specifications where product_no=@product_no) ;"
                sql &= "if @counter = 0 begin "
                sql &= "insert into sc_jewelery_specifications (product_no,item_code, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other,grn_doc_ref,grn_doc_tran_id,total_cost,tag_price,diamond_weight,sales_price,price_of_gold_loss,gold_loss,stone_weight,stone_cost,stone_fix,StRing,laser,mstamp,dcert,rod,cp,pack,remark,narration,production_date,cust_code,profit_margine,cost_before_loss_perc,loss_perc,extra_cost_perc,diamond_unit_id , pearls_unit_id, stone_unit_id) "
                sql &= " values  (@product_no,@item_code, @certification_no, @total_weight, @gold_weight, @gold_type, @gold_cost, @no_of_pearls, @pearls_weight, @pearls_cost, @chain, @carat, @chew, @working_charge, @baladyia, @lab, @diamond_cost, @other,@grn_doc_ref,@grn_doc_tran_id,@total_cost,@tag_price,@diamond_weight,@sales_price,@price_of_gold_loss,@gold_loss,@stone_weight,@stone_cost,@stone_fix,@StRing,@laser,@mstamp,@dcert,@rod,@cp,@pack,@remark,@narration,@production_date,@cust_code,@profit_margine,@cost_before_loss_perc,@loss_perc,@extra_cost_perc,@diamond_unit_id , @pearls_unit_id, @stone_unit_id) ;"
                sql &= " end "
                sql &= "if @counter > 0 begin "
                sql &= "update sc_jewelery_specifications set item_code=@item_code, certification_no=@certification_no, total_weight=@total_weight, gold_weight=@gold_weight, gold_type=@gold_type, gold_cost=@gold_cost, no_of_pearls=@no_of_pearls, pearls_weight=@pearls_weight, pearls_cost=@pearls_cost, chain=@chain, carat=@carat, chew=@chew, working_charge=@working_charge, baladyia=@baladyia, lab=@lab, diamond_cost=@diamond_cost, other=@other,grn_doc_ref=@grn_doc_ref,grn_doc_tran_id=@grn_doc_tran_id,total_cost=@total_cost,tag_price=@tag_price " &
                       ",diamond_weight=@diamond_weight,sales_price=@sales_price " &
                       ",price_of_gold_loss=@price_of_gold_loss,gold_loss=@gold_loss,stone_weight=@stone_weight,stone_cost=@stone_cost,stone_fix=@stone_fix,StRing=@StRing,laser=@laser  " &
                       ",mstamp=@mstamp,dcert=@dcert " &
                       ",rod=@rod,cp=@cp " &
                       ",pack=@pack,remark=@remark,narration=@narration,production_date=@production_date,cust_code=@cust_code,profit_margine=@profit_margine,cost_before_loss_perc=@cost_before_loss_perc,loss_perc=@loss_perc,extra_cost_perc=@extra_cost_perc  " &
                       ",diamond_unit_id=@diamond_unit_id , pearls_unit_id=@pearls_unit_id, stone_unit_id=@stone_unit_id " &
                       " where product_no=@product_no"
                sql &= " end "

                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                ' Every name in the SQL text needs a parameter here. grn_doc_ref, grn_doc_tran_id
                ' and cust_code get fixed empty or zero values, so the cust_code argument is not
                ' stored, and narration receives item_name.
                cmd.Parameters.AddWithValue("@product_no", product_no_)
                cmd.Parameters.AddWithValue("@item_code", IsNull(item_code, ""))
                cmd.Parameters.AddWithValue("@certification_no", certification_no)
                cmd.Parameters.AddWithValue("@total_weight", total_weight)
                cmd.Parameters.AddWithValue("@gold_weight", IsNull(gold_weight, 0))
                cmd.Parameters.AddWithValue("@gold_type", IsNull(gold_type, 0))
                cmd.Parameters.AddWithValue("@gold_cost", IsNull(gold_cost, 0))
                cmd.Parameters.AddWithValue("@no_of_pearls", IsNull(no_of_pearls, 0))
                cmd.Parameters.AddWithValue("@pearls_weight", IsNull(pearls_weight, 0))
                cmd.Parameters.AddWithValue("@pearls_cost", IsNull(pearls_cost, 0))
                cmd.Parameters.AddWithValue("@chain", IsNull(chain, 0))
                cmd.Parameters.AddWithValue("@carat", IsNull(carat, 0))
                cmd.Parameters.AddWithValue("@chew", IsNull(chew, 0))

                cmd.Parameters.AddWithValue("@working_charge", IsNull(working_charge, 0))
                cmd.Parameters.AddWithValue("@baladyia", IsNull(baladyia, 0))
                cmd.Parameters.AddWithValue("@lab", IsNull(lab, 0))
                cmd.Parameters.AddWithValue("@diamond_cost", IsNull(diamond_cost, 0))

                cmd.Parameters.AddWithValue("@other", IsNull(other, 0))

                cmd.Parameters.AddWithValue("@grn_doc_ref", "")
                cmd.Parameters.AddWithValue("@grn_doc_tran_id", 0)
                cmd.Parameters.AddWithValue("@tag_price", IsNull(tag_price, 0))
                cmd.Parameters.AddWithValue("@total_cost", IsNull(total_cost, 0))
                cmd.Parameters.AddWithValue("@diamond_weight", IsNull(diamond_weight, 0))
                cmd.Parameters.AddWithValue("@sales_price", IsNull(sales_price, 0))
                cmd.Parameters.AddWithValue("@price_of_gold_loss", IsNull(price_of_gold_loss, 0))
                cmd.Parameters.AddWithValue("@gold_loss", IsNull(gold_loss, 0))
                cmd.Parameters.AddWithValue("@stone_weight", IsNull(stone_weight, 0))
                cmd.Parameters.AddWithValue("@stone_cost", IsNull(stone_cost, 0))
                cmd.Parameters.AddWithValue("@stone_fix", IsNull(stone_fix, 0))

                cmd.Parameters.AddWithValue("@StRing", IsNull(stString, 0))
                cmd.Parameters.AddWithValue("@laser", IsNull(laser, 0))
                cmd.Parameters.AddWithValue("@mstamp", IsNull(mstamp, 0))
                cmd.Parameters.AddWithValue("@dcert", IsNull(dcert, 0))
                cmd.Parameters.AddWithValue("@rod", IsNull(rod, 0))
                cmd.Parameters.AddWithValue("@cp", IsNull(cp, 0))
                cmd.Parameters.AddWithValue("@pack", IsNull(pack, 0))
                cmd.Parameters.AddWithValue("@remark", IsNull(remark, ""))
                cmd.Parameters.AddWithValue("@narration", IsNull(item_name, ""))
                ' CDate parses production_date and the date is re-formatted with
                ' Code.GlobalDatedFromat; a string that cannot be parsed throws here, before the
                ' specification statement runs, and the Catch path reports it.
                cmd.Parameters.AddWithValue("@production_date", Format(CDate(production_date), Code.GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@cust_code", "")
                cmd.Parameters.AddWithValue("@cost_before_loss_perc", cost_before_loss_perc)
                cmd.Parameters.AddWithValue("@loss_perc", IsNull(loss_perc, 0))
                cmd.Parameters.AddWithValue("@extra_cost_perc", IsNull(extra_cost_perc, 0))

                ' Unit ids left at their optional default of Nothing arrive as 0, because Nothing
                ' means 0 for an Integer in Visual Basic, so the columns receive 0 rather than
                ' NULL.
                cmd.Parameters.AddWithValue("@diamond_unit_id", diamond_unit_id)
                cmd.Parameters.AddWithValue("@pearls_unit_id", pearls_unit_id)
                cmd.Parameters.AddWithValue("@stone_unit_id", stone_unit_id)

                ' profit_margine takes the text of the form's txt_loss_perc box when a form is
                ' passed, and 0 when the method runs without one.
                If Not IsNothing(frm) Then
                    cmd.Parameters.AddWithValue("@profit_margine", IsNull(frm.txt_loss_perc.Text, ""))
                Else
                    cmd.Parameters.AddWithValue("@profit_margine", 0)
                End If


                cmd.ExecuteNonQuery()

                ' Jewery_Itms is used only for Update_item_specifications below;
                ' Insert_sc_jewellery_details is called through the class name, and its returned
                ' text is appended to the batch.
                Dim Jewery_Itms As New JeweleryItems
                ' Details are rebuilt only when a source row is supplied; without dr_item, the
                ' existing sc_jewellery_details rows for this product are left as they are.
                If Not IsNothing(dr_item) Then
                    ' The batch starts by deleting every detail row for the product, so the
                    ' fragments appended after it replace the old set instead of adding to it.
                    sql = "delete from sc_jewellery_details where item_code=@item_code;"

                    ' Only the four component names come from the source row, each read through
                    ' IsNull with an empty-string fallback.
                    Dim gold_name As String = IsNull(dr_item("gold_name"), "")
                    Dim diamond_name As String = IsNull(dr_item("diamond_name"), "")
                    Dim stone_name As String = IsNull(dr_item("stone_name"), "")
                    Dim pearls_name As String = IsNull(dr_item("pearls_name"), "")
                    ' The main item's fragment is built from the method's own weight, karat and
                    ' cost arguments, not from dr_item.
                    sql = sql & JeweleryItems.Insert_sc_jewellery_details(gold_weight, carat, gold_cost,
                                                   pearls_weight, pearls_cost,
                                                   diamond_weight, diamond_cost,
                                                   stone_weight, stone_cost,
                                                   gold_name, diamond_name, stone_name,
                                                   pearls_name)

                    If Not IsNothing(sub_product_codes) Then
                        If sub_product_codes.Length > 0 Then
                            ' Each sub-product row adds its own fragment built from its own
                            ' columns, with the karat value taken from that row's karat column.
                            For Each dr_i As DataRow In sub_product_codes
                                ' Rows whose item_name is longer than three characters are
                                ' skipped. For example, a row named "Ring" (four characters) adds
                                ' nothing, while a row with an empty or missing name adds a
                                ' fragment.
                                If IsNull(dr_i("item_name"), "").ToString.Length > 3 Then
                                    Continue For
                                End If
                                Dim gold_name_inner As String = IsNull(dr_i("gold_name"), "")
                                Dim diamond_name_inner As String = IsNull(dr_i("diamond_name"), "")
                                Dim stone_name_inner As String = IsNull(dr_i("stone_name"), "")
                                Dim pearls_name_inner As String = IsNull(dr_i("pearls_name"), "")
                                sql = sql & JeweleryItems.Insert_sc_jewellery_details(IsNull(dr_i("gold_weight"), 0), IsNull(dr_i("karat"), 0), IsNull(dr_i("gold_cost"), 0),
                                                   IsNull(dr_i("pearls_weight"), 0), IsNull(dr_i("pearls_cost"), 0),
                                                   IsNull(dr_i("diamond_weight"), 0), IsNull(dr_i("diamond_cost"), 0),
                                                   IsNull(dr_i("stone_weight"), 0), IsNull(dr_i("stone_cost"), 0),
                                                   gold_name_inner, diamond_name_inner, stone_name_inner,
                                                   pearls_name_inner)
                            Next
                        End If
                    End If
                    If Not IsNothing(sql) Then
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        ' @item_code, set to the product number, is the only parameter added for
                        ' this batch, so the delete and every appended fragment can refer to no
                        ' other parameter.
                        cmd.Parameters.AddWithValue("@item_code", product_no_)
                        cmd.ExecuteNonQuery()
                    End If

                    ' UpdateDetails_Again, a member of the enclosing class, decides whether
                    ' Update_item_specifications also runs for this product on the same
                    ' transactional command.
                    If UpdateDetails_Again Then
                        Jewery_Itms.Update_item_specifications(cmd, product_no_)
                    End If


                End If

                'update sc_mast and sc_qty with the same avg cost
                sql = "declare @counter int ;set @counter =(Select count(*) from sc_mast where code=@code) ;"
                ' This uses the same count-then-insert-or-update pattern, keyed on sc_mast.code.
                ' The insert sets CN_QTY to 0, while the update stamps modifiy_date with getdate()
                ' and leaves CN_QTY and code as they were.
                sql &= "if @counter = 0 begin "
                sql &= "insert into sc_mast (CN_QTY,taxHeaderID,open_price,ar_descr,code,name,descr,group_a,unit," &
            "s_unit,b_unit,gross_wght, supp_code,min_level,max_level,re_ord_level,lead_time,TYPE,LEVEL,active " &
            ",USR,ROLE,stock_type,saleable,force_batch_ref,leasing,sales_less_stock,sales_less_cost,product_type_en)"
                sql &= " values (@CN_QTY,@taxHeaderID,@open_price,@ar_descr,@code,@name,@descr,@group_a,@unit," &
            "@s_unit,@b_unit,@gross_wght, " &
            "@supp_code,@min_level,@max_level,@re_ord_level,@lead_time,@TYPE,@LEVEL " &
            ",@active,@USR,@ROLE,@stock_type,@saleable,@force_batch_ref,@leasing,@sales_less_stock,@sales_less_cost,@product_type_en)"
                sql &= "end ;"
                sql &= "if @counter > 0 begin "
                sql &= "update  sc_mast set modifiy_date=(select getdate()),taxHeaderID=@taxHeaderID ,open_price=@open_price,ar_descr=@ar_descr,name=@name," &
                "descr=@descr,group_a=@group_a, " &
                "unit=@unit,s_unit=@s_unit,b_unit=@b_unit,gross_wght=@gross_wght, " &
            "supp_code=@supp_code,min_level=@min_level,max_level=@max_level,re_ord_level=@re_ord_level ," &
            "lead_time=@lead_time,TYPE=@TYPE ,LEVEL=@LEVEL,active=@active,ROLE=@ROLE,USR=@USR,stock_type=@stock_type ," &
            "saleable=@saleable,force_batch_ref=@force_batch_ref,leasing=@leasing,sales_less_stock=@sales_less_stock,sales_less_cost=@sales_less_cost,product_type_en=@product_type_en  " &
            " where code=@code"
                sql &= " end;"

                ' This update changes only an sc_qty row that already exists at the default
                ' location; for a brand-new item no row exists yet, and the so_sales_detail batch
                ' further down creates it.
                sql = sql & "update sc_qty set avg_cost =@qty_avg_cost where item_code=@code And locn=@qty_locn;"

                cmd.CommandType = CommandType.Text
                cmd.CommandText = sql
                ' The collection is not cleared before this batch, so parameters added for the
                ' previous statement stay attached alongside these; any name added here must
                ' differ from those already in the collection.
                cmd.Parameters.AddWithValue("@CN_QTY", 0)
                cmd.Parameters.AddWithValue("@code", product_no_)
                cmd.Parameters.AddWithValue("@name", item_name)
                cmd.Parameters.AddWithValue("@descr", remark)
                cmd.Parameters.AddWithValue("@group_a", Code.Default_Group_Code)
                cmd.Parameters.AddWithValue("@unit", "")
                cmd.Parameters.AddWithValue("@s_unit", "")
                cmd.Parameters.AddWithValue("@b_unit", "")
                ' gross_wght is filled with total_cost.
                cmd.Parameters.AddWithValue("@GROSS_WGHT", total_cost)
                cmd.Parameters.AddWithValue("@SUPP_CODE", "")
                cmd.Parameters.AddWithValue("@MIN_LEVEL", 0)
                cmd.Parameters.AddWithValue("@max_level", 0)
                cmd.Parameters.AddWithValue("@re_ord_level", 0)
                cmd.Parameters.AddWithValue("@lead_time", "")
                cmd.Parameters.AddWithValue("@LEVEL", "")
                cmd.Parameters.AddWithValue("@TYPE", "")
                cmd.Parameters.AddWithValue("@active", 0)
                ' The insert or update records the user and role taken from Code.usr_id and
                ' Code.role.
                cmd.Parameters.AddWithValue("@usr", Code.usr_id)
                cmd.Parameters.AddWithValue("@role", Code.role)
                cmd.Parameters.AddWithValue("@stock_type", "Stocking")
                cmd.Parameters.AddWithValue("@ar_descr", item_name)
                cmd.Parameters.AddWithValue("@open_price", 0)
                cmd.Parameters.AddWithValue("@taxHeaderID", taxHeaderID)


                cmd.Parameters.AddWithValue("@saleable", 1)
                cmd.Parameters.AddWithValue("@force_batch_ref", 0)
                cmd.Parameters.AddWithValue("@leasing", 0)


                cmd.Parameters.AddWithValue("@sales_less_cost", 0)
                cmd.Parameters.AddWithValue("@sales_less_stock", 0)


                cmd.Parameters.AddWithValue("@product_type_en", 0)

                ' total_cost becomes the sc_qty average cost at the default location, on top of
                ' feeding gross_wght above.
                cmd.Parameters.AddWithValue("@qty_avg_cost", total_cost)
                cmd.Parameters.AddWithValue("@qty_locn", Code.Default_Location_Code)


                cmd.ExecuteNonQuery()

                ' Existing barcode and price rows for the product are deleted first. After this
                ' batch and the next one, exactly one barcode row and one retail price row exist,
                ' even on a repeated save.
                sql = "delete from sc_bar_code where item_code=@item_code;" &
                      "delete from so_sales_detail where item_code=@item_code;"

                sql = sql & "  insert into sc_bar_code (item_code, Bar_code, bar_code_type, uom,factor,descr) values (@item_code, @bar_code, @bar_code_type, @uom,@factor,@descr) ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", product_no_)
                ' The barcode equals the product number, with type In-House, unit PCS and factor
                ' 1.
                cmd.Parameters.AddWithValue("@bar_code", product_no_)
                cmd.Parameters.AddWithValue("@bar_code_type", "In-House")
                cmd.Parameters.AddWithValue("@uom", "PCS")
                cmd.Parameters.AddWithValue("@factor", 1)
                cmd.Parameters.AddWithValue("@descr", "")
                cmd.ExecuteNonQuery()


                ' Inserts the retail (RTL) price, with sales_price as the current price, tag_price
                ' kept alongside, and total_cost as the buy price.
                sql = " insert into so_sales_detail (price_code,unit,cur_price,factor,pro_price,item_code,buy_price,selmar,promar,bro_code," &
                      "SEL_MAR,tax,std_cost,max_discount,barcode,tag_price)  " &
                      "values (@price_code,@unit,@cur_price,@factor,@pro_price,@item_code,@buy_price,@selmar,@promar,@bro_code," &
                      "@SEL_MAR,@tax,@std_cost,@max_discount,@barcode,@tag_price)  ; "
                ' Redeclaring @counter is allowed because each ExecuteNonQuery sends its own
                ' batch, so the earlier declarations do not collide with this one.
                sql &= " declare @counter int ; "
                sql &= " set @counter = (select count(*) from sc_qty where  locn=@locn_code and item_code=@item_code) ;"
                sql &= " if @counter = 0 begin "
                ' A stock row with quantity 1 and total_cost as average cost is created at the
                ' default location only when none exists; an existing row keeps its quantity.
                sql &= " insert into sc_qty (item_code,qty,locn,avg_cost) values (@item_code,1,@locn_code,@buy_price) ;"
                sql &= " end "

                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@trn", 0)
                cmd.Parameters("@trn").SqlDbType = SqlDbType.Int
                cmd.Parameters.AddWithValue("@item_code", product_no_)
                cmd.Parameters.AddWithValue("@barcode", product_no_)
                cmd.Parameters.AddWithValue("@price_code", "RTL")
                cmd.Parameters.AddWithValue("@cur_price", sales_price)
                cmd.Parameters.AddWithValue("@tag_price", tag_price)
                cmd.Parameters.AddWithValue("@unit", "PCS")
                cmd.Parameters.AddWithValue("@factor", 1)
                cmd.Parameters.AddWithValue("@pro_price", 0)
                cmd.Parameters.AddWithValue("@buy_price", total_cost)
                cmd.Parameters.AddWithValue("@selmar", 0)
                cmd.Parameters.AddWithValue("@promar", 0)
                cmd.Parameters.AddWithValue("@bro_code", 0)
                cmd.Parameters.AddWithValue("@SEL_MAR", 0)
                cmd.Parameters.AddWithValue("@tax", 0)
                cmd.Parameters.AddWithValue("@std_cost", 0)
                cmd.Parameters.AddWithValue("@max_discount", 0)

                cmd.Parameters.AddWithValue("@locn_code", Code.Default_Location_Code)

                cmd.ExecuteNonQuery()

                ' avg_cost and stnd_cost are set only while avg_cost is NULL or 0. A first save
                ' with total_cost 1500 sets both to 1500. A later save with 1700 leaves them at
                ' 1500, although sc_qty's avg_cost at the default location was already set to 1700
                ' earlier in the method.
                sql = "update sc_mast set avg_cost = @buy_price,stnd_cost=@buy_price  where isnull(avg_cost,0) = 0  and code=@item_code;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@item_code", product_no_)
                cmd.Parameters.AddWithValue("@buy_price", total_cost)
                cmd.ExecuteNonQuery()

                ' The form writes the item image through the same transactional command, so the
                ' image is committed or rolled back together with the rest.
                If Not IsNothing(frm) Then
                    frm.update_item_image(cmd, product_no_)

                End If

                ' The commit is reached only after every statement has succeeded; an exception
                ' anywhere above lands in the Catch block, and the rollback there undoes all
                ' writes.
                doc_Transactions.Commit()

                If Not IsNothing(dr_item) Then
                    ' The source row is marked "imported" only after the commit, so a row with
                    ' that status is one whose data was stored.
                    dr_item("status") = "imported"
                End If

                ' On success, the connection is closed, ClearAllPools empties every connection
                ' pool, and the connection and command are disposed before the result is filled
                ' in.
                If Not IsNothing(conn) Then
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                        SqlConnection.ClearAllPools()
                    End If
                End If
                conn.Dispose()
                cmd.Dispose()
                GC.Collect()
                ' Doc_ref returns the product number actually used, which for a new item is the
                ' generated one, not the "0" that was passed in.
                res.Doc_ref = product_no_
                res.Result = True

            Catch ex As Exception
                ' The result is set to failure first, so it holds even if the rollback itself
                ' throws. The transaction is then rolled back and disposed, and the error text
                ' goes to the row's status and to a message box.
                Try
                    res.Doc_ref = "0"
                    res.Result = False
                    doc_Transactions.Rollback()
                    doc_Transactions.Dispose()

                    If Not IsNothing(dr_item) Then
                        dr_item("status") = ex.Message
                    End If
                    Code.MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch xx As SqlException
                    res.Doc_ref = "0"
                    res.Result = False
                    If Not IsNothing(dr_item) Then
                        dr_item("status") = xx.Message
                    End If
                End Try

            Finally
                ' This runs on both paths, so the shared transaction field is disposed whether the
                ' commit or the rollback ran.
                If Not IsNothing(doc_Transactions) Then
                    doc_Transactions.Dispose()
                End If
                GC.Collect()
            End Try
            Return res

        End Function
        ''' <summary>
        ''' After a commit, Result is True and Doc_ref holds the product number; after a handled
        ''' failure, Result is False and Doc_ref is "0".
        ''' </summary>
        Public Structure Saved_Resault
            Property Result As Boolean
            Property Doc_ref As String
        End Structure

    End Class

End Class
