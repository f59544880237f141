' Saves a jewellery item inside one SQL Server transaction. Save_Document upserts the
' specification row and the item master row, both keyed by the product number. It then rebuilds
' the item's barcode, retail price, stock quantity and component detail rows. Next it calls
' Update_item_specifications and update_item_image on the same transaction-bound command, and
' commits only after both return. Insert_sc_jewellery_details stands apart: it only builds the
' text of component inserts, and whoever runs that text must supply @item_code.
Imports System.Data.SqlClient
Class JeweleryItems

    ''' <summary>
    ''' Set by each Save_Document call. The catch and Finally blocks dispose it, which rolls back
    ''' any work that was not committed.
    ''' </summary>
    Private doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Class-level result that Save_Document fills in and returns. Both the success and failure
    ''' paths set both fields, so nothing from an earlier call leaks into a later result.
    ''' </summary>
    Private res As Saved_Result
    ''' <summary>
    ''' Result is True only after the commit succeeds. Doc_ref then holds the saved product number,
    ''' or "0" on failure.
    ''' </summary>
    Structure Saved_Result
        Property Result As Boolean
        Property Doc_ref As String
    End Structure
    Structure ItemDetail
        Property code As String
        Property weight As Double
        Property unit_price As Double
    End Structure
    ''' <summary>
    ''' Runs every statement through one command bound to doc_Transactions, so a failure before the
    ''' commit leaves no partial item. dr_item may be Nothing. When given, its "status" column
    ''' receives "imported" or the exception message. dr_detail may also be Nothing, which skips
    ''' both the carat lookup and the component rebuild.
    ''' </summary>
    Function Save_Document(ByVal dr_item As DataRow, ByVal item_name As String, ByVal long_description As String, ByVal product_no_ As String, ByVal certification_no As String, ByVal total_weight As String, ByVal gold_weight As String, ByVal gold_type As String, ByVal gold_cost As Double, ByVal no_of_pearls As Double, ByVal pearls_weight As Double, ByVal pearls_cost As Double, ByVal chain As Double, ByVal carat As Double, ByVal chew As Double, ByVal working_charge As Double, ByVal baladyia As Double, ByVal lab As Double, ByVal diamond_cost As Double, ByVal other As Double, ByVal tag_price As Double, ByVal total_cost As Double, ByVal diamond_weight As Double, ByVal sales_price As Double, ByVal dr_detail As DataRowCollection, stock_type As String, group_code As String, stone_fix As Double, SStRing As Double, laser As Double, mstamp As Double, dcert As Double, rod As Double, cp As Double, pack As Double, extra_cost_perc As Double, taxHeaderID As Integer, img As Image, gold_loss_perc As Double) As Saved_Result
        Dim vcon As SqlConnection = GetConnection(60)
        Dim vcmd As SqlCommand = vcon.CreateCommand()
        Dim strSQL As String

        Try
            doc_Transactions = vcon.BeginTransaction()

            vcmd.Connection = vcon
            ' Only the command created here is bound to the transaction. SqlClient refuses to
            ' execute a command on a connection that has a pending local transaction unless the
            ' command is enlisted in it.
            vcmd = vcon.CreateCommand()
            vcmd.Transaction = doc_Transactions

            ' A product number of "0" means a new item. It is replaced by whatever
            ' Code.Auto_Generate returns for the "IM" prefix, and that call uses the transaction's
            ' command.
            If product_no_ = "0" Then product_no_ = Code.Auto_Generate(vcmd, "IM")
            ' Overrides the carat argument from the first detail row whose name contains "Gold ".
            ' For example, "Gold 21" becomes "21" and sets carat to 21.
            If Not dr_detail Is Nothing Then
            For Each dr As DataRow In dr_detail
                Dim nam As String = dr.Item("name")
                ' The loop stops at the first matching row even when the remainder is not numeric.
                ' For example, "Gold 18K" leaves carat unchanged.
                If dr.Item("name").ToString.Contains("Gold ") Then
                    Dim phrase As String = dr.Item("name").ToString
                    Dim word As String = "Gold "
                    Dim replacementWord As String = ""
                    phrase = phrase.Replace(word, replacementWord)
                    If IsNumeric(phrase) Then
                        carat = CInt(phrase)
                    End If
                    Exit For
                End If
            Next
            End If

            '----------------------------------sc_jewelery_specifications----------------------------------
            strSQL = "declare @counter int ; set @counter =(Select count(*) from sc_jewelery_specifications where product_no=@product_no) ;"
            ' The count from the declared variable decides between insert and update, so repeated
            ' saves of the same product number keep a single specification row. item_code is
            ' stored equal to product_no.
            strSQL += "if @counter = 0 begin "
            strSQL += "insert into sc_jewelery_specifications (product_no,item_code, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other,grn_doc_ref,grn_doc_tran_id,total_cost,tag_price,diamond_weight,sales_price,stone_fix, StRing, laser, mstamp, dcert, rod, cp, pack,remark,narration,extra_cost_perc,gold_loss) values " _
                                           & " (@product_no,@item_code, @certification_no, @total_weight, @gold_weight, @gold_type, @gold_cost, @no_of_pearls, @pearls_weight, @pearls_cost, @chain, @carat, @chew, @working_charge, @baladyia, @lab, @diamond_cost, @other,@grn_doc_ref,@grn_doc_tran_id,@total_cost,@tag_price,@diamond_weight,@sales_price,@stone_fix, @StRing, @laser, @mstamp, @dcert, @rod, @cp, @pack,@remark,@narration,@extra_cost_perc,@gold_loss) ;"
            strSQL += " end "
            strSQL += "if @counter > 0 begin "
            strSQL += "update sc_jewelery_specifications set item_code=@item_code, certification_no=@certification_no, total_weight=@total_weight, gold_weight=@gold_weight, gold_type=@gold_type, gold_cost=@gold_cost, no_of_pearls=@no_of_pearls, pearls_weight=@pearls_weight, pearls_cost=@pearls_cost, chain=@chain, carat=@carat, chew=@chew, working_charge=@working_charge, baladyia=@baladyia, lab=@lab, diamond_cost=@diamond_cost, other=@other,grn_doc_ref=@grn_doc_ref,grn_doc_tran_id=@grn_doc_tran_id,total_cost=@total_cost,tag_price=@tag_price ,diamond_weight=@diamond_weight,sales_price=@sales_price ,stone_fix=@stone_fix, StRing=@StRing, laser=@laser, mstamp=@mstamp, dcert=@dcert, rod=@rod, cp=@cp, pack=@pack,remark=@remark,narration=@narration ,extra_cost_perc=@extra_cost_perc,gold_loss=@gold_loss where product_no=@product_no"
            strSQL += " end "
            vcmd.Parameters.Clear()
            vcmd.CommandText = strSQL
            vcmd.CommandType = CommandType.Text
            vcmd.Parameters.AddWithValue("@product_no", product_no_)
            vcmd.Parameters.AddWithValue("@item_code", product_no_)
            vcmd.Parameters.AddWithValue("@certification_no", certification_no)
            vcmd.Parameters.AddWithValue("@total_weight", total_weight)
            vcmd.Parameters.AddWithValue("@gold_weight", gold_weight)
            vcmd.Parameters.AddWithValue("@gold_type", carat)
            vcmd.Parameters.AddWithValue("@gold_cost", gold_cost)
            vcmd.Parameters.AddWithValue("@no_of_pearls", no_of_pearls)
            vcmd.Parameters.AddWithValue("@pearls_weight", pearls_weight)
            vcmd.Parameters.AddWithValue("@pearls_cost", pearls_cost)
            vcmd.Parameters.AddWithValue("@chain", chain)
            vcmd.Parameters.AddWithValue("@carat", carat)
            vcmd.Parameters.AddWithValue("@chew", chew)
            vcmd.Parameters.AddWithValue("@working_charge", working_charge)
            vcmd.Parameters.AddWithValue("@baladyia", baladyia)
            vcmd.Parameters.AddWithValue("@lab", lab)
            vcmd.Parameters.AddWithValue("@diamond_cost", diamond_cost)
            vcmd.Parameters.AddWithValue("@other", other)
            vcmd.Parameters.AddWithValue("@grn_doc_ref", "")
            vcmd.Parameters.AddWithValue("@grn_doc_tran_id", 0)
            vcmd.Parameters.AddWithValue("@tag_price", tag_price)
            vcmd.Parameters.AddWithValue("@total_cost", total_cost)
            vcmd.Parameters.AddWithValue("@diamond_weight", diamond_weight)
            vcmd.Parameters.AddWithValue("@sales_price", sales_price)
            ' Description and name fall back to an empty string through mycon.IsNull when missing.
            vcmd.Parameters.AddWithValue("@remark", mycon.IsNull(long_description, ""))
            vcmd.Parameters.AddWithValue("@narration", mycon.IsNull(item_name, ""))
            vcmd.Parameters.AddWithValue("@extra_cost_perc", extra_cost_perc)
            vcmd.Parameters.AddWithValue("@gold_loss", gold_loss_perc)

            vcmd.Parameters.AddWithValue("@stone_fix", stone_fix)
            vcmd.Parameters.AddWithValue("@String", SStRing)
            vcmd.Parameters.AddWithValue("@laser", laser)
            vcmd.Parameters.AddWithValue("@mstamp", mstamp)
            vcmd.Parameters.AddWithValue("@dcert", dcert)
            vcmd.Parameters.AddWithValue("@rod", rod)
            vcmd.Parameters.AddWithValue("@cp", cp)
            vcmd.Parameters.AddWithValue("@pack", pack)

            vcmd.ExecuteNonQuery()

            ' Same count-then-insert-or-update pattern for the item master row. An update
            ' refreshes modifiy_date and leaves CN_QTY untouched.
            strSQL = "declare @counter int ;set @counter =(Select count(*) from sc_mast where code=@code) ;"
            strSQL += "if @counter = 0 begin "
            strSQL += "insert into sc_mast (CN_QTY,taxHeaderID,open_price,ar_descr,code,name,descr,group_a,unit,s_unit,b_unit,gross_wght, supp_code,min_level,max_level,re_ord_level,lead_time,TYPE,LEVEL,active ,USR,ROLE,stock_type,saleable,force_batch_ref,leasing,sales_less_stock,sales_less_cost,product_type_en)"
            strSQL += " values (@CN_QTY,@taxHeaderID,@open_price,@ar_descr,@code,@name,@descr,@group_a,@unit,@s_unit,@b_unit,@gross_wght, @supp_code,@min_level,@max_level,@re_ord_level,@lead_time,@TYPE,@LEVEL ,@active,@USR,@ROLE,@stock_type,@saleable,@force_batch_ref,@leasing,@sales_less_stock,@sales_less_cost,@product_type_en)"
            strSQL += "end ;"

            strSQL += "if @counter > 0 begin "
            strSQL += "update  sc_mast set modifiy_date=(select getdate()),taxHeaderID=@taxHeaderID ,open_price=@open_price,ar_descr=@ar_descr,name=@name,descr=@descr,group_a=@group_a, unit=@unit,s_unit=@s_unit,b_unit=@b_unit,gross_wght=@gross_wght, supp_code=@supp_code,min_level=@min_level,max_level=@max_level,re_ord_level=@re_ord_level ,lead_time=@lead_time,TYPE=@TYPE ,LEVEL=@LEVEL,active=@active,ROLE=@ROLE,USR=@USR,stock_type=@stock_type ,saleable=@saleable,force_batch_ref=@force_batch_ref,leasing=@leasing,sales_less_stock=@sales_less_stock,sales_less_cost=@sales_less_cost,product_type_en=@product_type_en   where code=@code"
            strSQL += " end;"
            ' Sets the stored average cost to total_cost only where an sc_qty row already exists
            ' for the default location. For a new item no row exists yet, so this touches nothing,
            ' and the insert further down sets the same value.
            strSQL += "update sc_qty set avg_cost =@qty_avg_cost where item_code=@code and locn=@default_locn;"

            ' The parameter list is not cleared before this batch, so the specification parameters
            ' added above stay attached alongside the new ones.
            vcmd.CommandType = CommandType.Text
            vcmd.CommandText = strSQL
            vcmd.Parameters.AddWithValue("@CN_QTY", 0)
            vcmd.Parameters.AddWithValue("@code", product_no_)
            vcmd.Parameters.AddWithValue("@name", item_name)
            vcmd.Parameters.AddWithValue("@descr", long_description)
            vcmd.Parameters.AddWithValue("@group_a", mycon.IsNull(group_code, Code.Default_Group_Code))
            vcmd.Parameters.AddWithValue("@unit", "")
            vcmd.Parameters.AddWithValue("@s_unit", "")
            vcmd.Parameters.AddWithValue("@b_unit", "")
            vcmd.Parameters.AddWithValue("@GROSS_WGHT", total_cost)
            vcmd.Parameters.AddWithValue("@SUPP_CODE", "")
            vcmd.Parameters.AddWithValue("@MIN_LEVEL", 0)
            vcmd.Parameters.AddWithValue("@max_level", 0)
            vcmd.Parameters.AddWithValue("@re_ord_level", 0)
            vcmd.Parameters.AddWithValue("@lead_time", "")
            vcmd.Parameters.AddWithValue("@LEVEL", "")
            vcmd.Parameters.AddWithValue("@TYPE", "")
            vcmd.Parameters.AddWithValue("@active", 0)
            vcmd.Parameters.AddWithValue("@usr", Code.usr_id)
            vcmd.Parameters.AddWithValue("@role", Code.role)
            vcmd.Parameters.AddWithValue("@stock_type", "Stocking")
            vcmd.Parameters.AddWithValue("@ar_descr", long_description)
            vcmd.Parameters.AddWithValue("@open_price", 0)
            vcmd.Parameters.AddWithValue("@saleable", 1)
            vcmd.Parameters.AddWithValue("@force_batch_ref", 0)
            vcmd.Parameters.AddWithValue("@vat_per_gov", 0)
            vcmd.Parameters.AddWithValue("@leasing", 0)
            vcmd.Parameters.AddWithValue("@sales_less_cost", 0)
            vcmd.Parameters.AddWithValue("@sales_less_stock", 0)
            vcmd.Parameters.AddWithValue("@product_type_en", 0)
            vcmd.Parameters.AddWithValue("@taxHeaderID", taxHeaderID)
            vcmd.Parameters.AddWithValue("@qty_avg_cost", total_cost)
            vcmd.Parameters.AddWithValue("@default_locn", Code.Default_Location_Code)
            vcmd.ExecuteNonQuery()

            ''------------------------- Bar Code-------------------------------------
            strSQL = "delete from sc_bar_code where item_code=@item_code;delete from so_sales_detail where item_code=@item_code;"
            ' All barcodes and all price rows of the item are deleted first. The item therefore
            ' ends with exactly one in-house barcode equal to its product number (PCS, factor 1),
            ' and the price batch below re-creates a single price row.
            strSQL += "  insert into sc_bar_code (item_code, Bar_code, bar_code_type, uom,factor,descr) values (@item_code, @bar_code, @bar_code_type, @uom,@factor,@descr) ;"
            vcmd.Parameters.Clear()
            vcmd.CommandText = strSQL
            vcmd.CommandType = CommandType.Text
            vcmd.Parameters.AddWithValue("@item_code", product_no_)
            vcmd.Parameters.AddWithValue("@bar_code", product_no_)
            vcmd.Parameters.AddWithValue("@bar_code_type", "In-House")
            vcmd.Parameters.AddWithValue("@uom", "PCS")
            vcmd.Parameters.AddWithValue("@factor", 1)
            vcmd.Parameters.AddWithValue("@descr", "")
            vcmd.ExecuteNonQuery()

            '-----------------------item price cur_price------------------------------------------------------------------------------
            strSQL = " insert into so_sales_detail (price_code,unit,cur_price,factor,pro_price,item_code," _
                                   & "buy_price,selmar,promar,bro_code,SEL_MAR,tax,std_cost,max_discount,barcode)  values (@price_code,@unit,@cur_price," _
                                   & "@factor,@pro_price,@item_code,@buy_price,@selmar,@promar,@bro_code,@SEL_MAR,@tax,@std_cost,@max_discount,@barcode)  ; "

            ' A single RTL price row is inserted, with cur_price taken from sales_price and
            ' buy_price from total_cost.
            strSQL += " declare @counter int ; "
            strSQL += " set @counter = (select count(*) from sc_qty where  locn=@locn_code and item_code=@item_code) ;"
            strSQL += " if @counter = 0 begin "
            ' A stock row with quantity 1 at the default location is created only when none
            ' exists. A resave therefore never resets an existing quantity.
            strSQL += " insert into sc_qty (item_code,qty,locn,avg_cost) values (@item_code,1,@locn_code,@buy_price) ;"
            strSQL += " end "
            vcmd.Parameters.Clear()
            vcmd.CommandText = strSQL
            vcmd.CommandType = CommandType.Text
            vcmd.Parameters.AddWithValue("@trn", 0)
            vcmd.Parameters("@trn").SqlDbType = SqlDbType.Int
            vcmd.Parameters.AddWithValue("@item_code", product_no_)
            vcmd.Parameters.AddWithValue("@barcode", product_no_)
            vcmd.Parameters.AddWithValue("@price_code", "RTL")
            vcmd.Parameters.AddWithValue("@cur_price", sales_price)
            vcmd.Parameters.AddWithValue("@unit", "PCS")
            vcmd.Parameters.AddWithValue("@factor", 1)
            vcmd.Parameters.AddWithValue("@pro_price", 0)
            vcmd.Parameters.AddWithValue("@buy_price", total_cost)
            vcmd.Parameters.AddWithValue("@selmar", 0)
            vcmd.Parameters.AddWithValue("@promar", 0)
            vcmd.Parameters.AddWithValue("@bro_code", 0)
            vcmd.Parameters.AddWithValue("@SEL_MAR", 0)
            vcmd.Parameters.AddWithValue("@tax", 0)
            vcmd.Parameters.AddWithValue("@std_cost", 0)
            vcmd.Parameters.AddWithValue("@max_discount", 0)
            vcmd.Parameters.AddWithValue("@locn_code", Code.Default_Location_Code)
            vcmd.ExecuteNonQuery()

            '-----------------------sc_jewellery_details-------------------------------------------------------------------------------------------
            If Not dr_detail Is Nothing Then
                ' Existing component rows are replaced only when dr_detail has at least one row.
                ' With Nothing or an empty collection, the stored components are kept.
                If dr_detail.Count > 0 Then
                    vcmd.Parameters.Clear()
                    vcmd.CommandType = CommandType.Text
                    ' A timeout of 0 removes the limit. The setting stays on vcmd for every later
                    ' statement, including those in the helper methods.
                    vcmd.CommandTimeout = 0
                    vcmd.CommandText = "DELETE FROM sc_jewellery_details WHERE item_code = @item_code"
                    vcmd.Parameters.Add("@item_code", SqlDbType.VarChar).Value = product_no_
                    vcmd.ExecuteNonQuery()
                    vcmd.Parameters.Clear()
                    vcmd.CommandTimeout = 0
                    vcmd.CommandType = CommandType.Text
                    vcmd.CommandText = "INSERT INTO sc_jewellery_details (item_code, code, barcode, item_type, qty, unit_price, total_price, karat, lost_percantege, unit_master_id, note, purity) VALUES (@item_code, @code, @barcode, @item_type, @qty, @unit_price, @total_price, @karat, @lost_percantege, @unit_master_id, @note, @purity)"
                    ' Typed parameters are created once, and only their values change per row.
                    ' Each detail row therefore becomes one INSERT against the cleared table.
                    vcmd.Parameters.Add("@item_code", SqlDbType.VarChar)
                    vcmd.Parameters.Add("@code", SqlDbType.VarChar)
                    vcmd.Parameters.Add("@barcode", SqlDbType.VarChar)
                    vcmd.Parameters.Add("@item_type", SqlDbType.VarChar)
                    vcmd.Parameters.Add("@qty", SqlDbType.Decimal)
                    vcmd.Parameters.Add("@unit_price", SqlDbType.Decimal)
                    vcmd.Parameters.Add("@total_price", SqlDbType.Decimal)
                    vcmd.Parameters.Add("@karat", SqlDbType.Decimal)
                    vcmd.Parameters.Add("@lost_percantege", SqlDbType.Decimal)
                    vcmd.Parameters.Add("@unit_master_id", SqlDbType.Int)
                    vcmd.Parameters.Add("@note", SqlDbType.NVarChar)
                    vcmd.Parameters.Add("@purity", SqlDbType.Decimal)
                    For Each dr As DataRow In dr_detail
                        vcmd.Parameters("@item_code").Value = product_no_
                        vcmd.Parameters("@code").Value = dr("code")
                        vcmd.Parameters("@barcode").Value = dr("barcode")
                        vcmd.Parameters("@item_type").Value = dr("stock_type")
                        vcmd.Parameters("@qty").Value = dr("qty")
                        vcmd.Parameters("@unit_price").Value = dr("unit_price")
                        vcmd.Parameters("@total_price").Value = dr("total_price")
                        ' Missing karat, loss percentage, unit and purity become 0 through
                        ' mycon.IsNull, while a missing note is stored as NULL.
                        vcmd.Parameters("@karat").Value = mycon.IsNull(dr("karat"), 0)
                        vcmd.Parameters("@lost_percantege").Value = mycon.IsNull(dr("lost_percantege"), 0)
                        vcmd.Parameters("@unit_master_id").Value = mycon.IsNull(dr("unit_master_id"), 0)
                        vcmd.Parameters("@note").Value = mycon.IsNull(dr("note"), DBNull.Value)
                        vcmd.Parameters("@purity").Value = mycon.IsNull(dr("purity"), 0)
                        vcmd.ExecuteNonQuery()
                    Next

                End If
            End If
            ' Runs after the component rows are written, so the stored procedure works on the
            ' freshly rebuilt details for this product number.
            Call Update_item_specifications(vcmd, product_no_)
            ''-------------------------------- Jewellary price---------------------------------
            strSQL = "update sc_mast set avg_cost = @buy_price,stnd_cost=@buy_price  where isnull(avg_cost,0) = 0  and code=@item_code;"
            ' Writes total_cost to avg_cost and stnd_cost only while avg_cost is NULL or 0. A cost
            ' already recorded for the item is therefore preserved on resave.
            vcmd.Parameters.Clear()
            vcmd.CommandText = strSQL
            vcmd.CommandType = CommandType.Text
            vcmd.Parameters.AddWithValue("@item_code", product_no_)

            vcmd.Parameters.AddWithValue("@buy_price", total_cost)
            vcmd.ExecuteNonQuery()

            Call update_item_image(vcmd, product_no_, img)

            ' The commit comes only after the image step, so every preceding statement becomes
            ' visible together.
            doc_Transactions.Commit()
            ' The caller's row is marked only after a successful commit.
            If Not IsNothing(dr_item) Then dr_item("status") = "imported"
            If Not IsNothing(vcon) Then
                ' Closing the connection and clearing every SqlClient pool happens on the success
                ' path only. The Finally block still disposes the connection either way.
                If vcon.State = ConnectionState.Open Then vcon.Close() : SqlConnection.ClearAllPools()
            End If
            vcon.Dispose()
            vcmd.Dispose()
            GC.Collect()
            res.Doc_ref = product_no_
            res.Result = True
        Catch ex As Exception
            ' Failure path. Doc_ref becomes "0" through implicit conversion, and disposing the
            ' uncommitted transaction rolls back everything written so far.
            Try
                res.Doc_ref = 0
                res.Result = False
                doc_Transactions.Dispose()
                If Not IsNothing(dr_item) Then dr_item("status") = ex.Message
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException
                res.Doc_ref = 0
                res.Result = False
                If Not IsNothing(dr_item) Then dr_item("status") = sqlex.Message
            End Try
        Finally
            ' Runs on both paths. The transaction and connection may already be disposed at this
            ' point, and disposing them again is harmless.
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            If Not IsNothing(vcon) Then vcon.Dispose()
            GC.Collect()
        End Try
        ' Returns the class field, so callers get a copy of the values set by this call.
        Return res
    End Function
    ''' <summary>
    ''' Expects a command already bound to the caller's transaction, and clears and reuses its
    ''' parameters. Any existing image rows are deleted first, so passing Nothing leaves the item
    ''' with no image.
    ''' </summary>
    Public Sub update_item_image(ByVal cmd As SqlCommand, ByVal item_code As String, ByVal img As Image)
        Try

            cmd.Parameters.Clear()
            cmd.CommandText = "delete sc_mast_images where item_code=@item_code"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.ExecuteNonQuery()

            ' With an image, exactly one row is written: the Base64 text produced by
            ' LanriDex.ImageToBase64.
            If Not IsNothing(img) Then
                cmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                Dim stream As New IO.MemoryStream
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Only SqlException is caught here and shown in a message box, after which the
                ' caller goes on to commit. Any other exception propagates to Save_Document, which
                ' then rolls back.
                cmd.Parameters.AddWithValue("@img", LanriDex.LanriDex.ImageToBase64(img, 90L, 0, 0, False))
                cmd.Parameters.AddWithValue("@item_code", item_code)
                cmd.ExecuteNonQuery()
                stream.Close()
                stream.Dispose()
            End If
        Catch sqlex As SqlException
            Code.MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Expects the caller's transaction-bound command. Any exception is swallowed, so Save_Document
    ''' continues and commits even if the stored procedure fails.
    ''' </summary>
    Public Sub Update_item_specifications(ByVal cmd As SqlCommand, ByVal product_no_ As String)
        Try

            cmd.Parameters.Clear()
            ' Switching to a stored procedure changes the CommandType. Every later step in
            ' Save_Document sets its own CommandType, so this does not carry over.
            cmd.CommandText = "Update_jewelery_item_specifications_values"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@product_no", product_no_)
            cmd.ExecuteNonQuery()


        Catch ex As Exception

        End Try
    End Sub
    Public Shared Function Insert_sc_jewellery_details(ByVal gold_weight As Double, ByVal carat As String, ByVal gold_cost As Double, ByVal pearls_weight As Double, ByVal pearls_cost As Double, ByVal diamond_weight As Double, ByVal diamond_cost As Double, ByVal stone_weight As Double, ByVal stone_cost As Double, gold_name As String, diamond_name As String, stone_name As String, pearls_name As String) As String
        Dim strSQL As String
        Try

            ' The weight test guards each division, so cost divided by weight is computed only for
            ' a positive weight.
            If IsNumeric(gold_weight) Then
                If mycon.IsNull(gold_weight, 0) > 0 Then
                    Dim gold_code As String
                    ' Maps the carat text to a gold component code, so "18" gives "103".
                    Select Case carat
                        Case "24"
                            gold_code = "100"
                        Case "22"
                            gold_code = "101"
                        Case "21"
                            gold_code = "102"
                        Case "18"
                            gold_code = "103"
                        Case "14"
                            gold_code = "104"
                        Case "12"
                            gold_code = "105"
                        Case "10"
                            gold_code = "106"
                        Case "8"
                            gold_code = "107"
                        ' Any carat not listed, including an empty string, falls back to the same
                        ' code as "21".
                        Case Else
                            gold_code = "102"
                    End Select
                    ' Single quotes in carat and gold_name are doubled before they are embedded in
                    ' the text.
                    strSQL = strSQL & "insert into sc_jewellery_details (item_code, code, qty, unit_price, total_price, karat,lost_percantege,note) values (@item_code, '" & gold_code & "', " & gold_weight & ", " & gold_cost / gold_weight & ", " & gold_cost & ",'" & Replace(carat, "'", "''") & "' ,'" & 0 & "' ,'" & Replace(gold_name, "'", "''") & "');"
                End If
            End If
            If IsNumeric(pearls_weight) Then
                ' Pearls, diamonds and stones use fixed codes 400, 300 and 500 respectively. Each
                ' row carries its name as the note.
                If mycon.IsNull(pearls_weight, 0) > 0 Then strSQL = strSQL & "insert into sc_jewellery_details (item_code, code, qty, unit_price, total_price,note) values (@item_code, '" & 400 & "', " & pearls_weight & ", " & pearls_cost / pearls_weight & ", " & pearls_cost & ",'" & Replace(pearls_name, "'", "''") & "');"
            End If
            If IsNumeric(diamond_weight) Then
                If mycon.IsNull(diamond_weight, 0) > 0 Then strSQL = strSQL & "insert into sc_jewellery_details (item_code, code, qty, unit_price, total_price,note) values (@item_code, '" & 300 & "', " & diamond_weight & ", " & diamond_cost / diamond_weight & ", " & diamond_cost & ",'" & Replace(diamond_name, "'", "''") & "');"
            End If
            If IsNumeric(stone_weight) Then
                If mycon.IsNull(stone_weight, 0) > 0 Then strSQL = strSQL & "insert into sc_jewellery_details (item_code, code, qty, unit_price, total_price,note) values (@item_code, '" & 500 & "', " & stone_weight & ", " & stone_cost / stone_weight & ", " & stone_cost & ",'" & Replace(stone_name, "'", "''") & "');"
            End If
            ' Any exception is swallowed, and the function then returns the text built up to that
            ' point.
            Insert_sc_jewellery_details = strSQL
        Catch ex As Exception

        End Try
    End Function
End Class
