' Posts a stock-take document to the database: a header in SC_STHD, one count line per item with
' derived variances, and the matching cost, stock transaction, barcode stock and accounting
' records. Save_Header, Add_Item and Update_Account work on a SqlCommand the caller has already
' bound to a connection and, where used, a transaction. Each clears and replaces the command's
' text and parameters, so one command can be shared across calls in sequence. Update_Account
' totals the lines already in SC_STDL for the document, so its amount reflects only lines inserted
' before it runs. Delete_Document opens its own transaction on the given connection, marks the
' header reopened or deleted, removes the cost and stock transactions, and rebuilds per-item
' statistics and barcode stock.
Imports System.Data.SqlClient
Public Class cl_stock_take

    ''' <summary>
    ''' Inserts or updates the SC_STHD header keyed by doc_ref in one batch. A count of existing
    ''' rows picks the INSERT when it is zero and the UPDATE otherwise, so saving the same doc_ref
    ''' again overwrites its fields instead of adding a second header.
    ''' </summary>
    Public Sub Save_Header(ByVal cmd As SqlCommand, ByVal status As String, ByVal doc_ref As String, ByVal doc_date As String, ByVal doc_type As String, ByVal othr_ref As String, ByVal LOCN_CODe As String,
                           ByVal ANAL1 As String, ByVal DETAIL As String, ByVal USR As String)
        Dim str As String = Nothing
        ' The location name is looked up from sc_loc inside the batch, replacing the empty
        ' @F_LOCN_NAME value sent from the client. A code with no sc_loc row leaves the name NULL.
        str &= "set @F_LOCN_NAME = (select name from sc_loc where code=@F_LOCN);"
        str &= "declare @counter int ;set @counter = (select count(*) from SC_STHD where doc_ref=@doc_ref);"
        str &= "if @counter = 0 begin "
        str &= " INSERT INTO SC_STHD    (doc_ref,doc_date,doc_type,othr_ref,locn_code ,ANAL1 ,DETAIL  ,F_LOCN_NAME ,USR,status )      "
        str &= " values (@doc_ref,@doc_date,@doc_type,@othr_ref,@F_LOCN ,@ANAL1 ,@DETAIL  ,@F_LOCN_NAME ,@USR,@status ) ;"
        str &= " end "
        str &= " if @counter > 0 begin "
        str &= " update SC_STHD set doc_date=@doc_date,doc_type=@doc_type,othr_ref=@othr_ref,locn_code =@F_LOCN ,ANAL1 =@ANAL1 ,DETAIL  =@DETAIL  ,F_LOCN_NAME =@F_LOCN_NAME ,USR=@USR,status=@status where doc_ref=@doc_ref ;"
        str &= "  end "
        cmd.Parameters.Clear()
        cmd.CommandText = str
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
        ' CDate throws on a date string it cannot parse, before anything is sent. The date goes to
        ' the server as text in the Code.GlobalDatedFromat layout.
        cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), Code.GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@OTHR_REF", othr_ref)
        cmd.Parameters.AddWithValue("@F_LOCN", LOCN_CODe)
        cmd.Parameters.AddWithValue("@F_LOCN_NAME", "")
        cmd.Parameters.AddWithValue("@USR", USR)
        cmd.Parameters.AddWithValue("@ANAL1", ANAL1)
        cmd.Parameters.AddWithValue("@DETAIL", DETAIL)
        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
        cmd.Parameters.AddWithValue("@status", status)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Posts one counted item. The unit factor converts counts to base units, then seven statements
    ''' run in order on the caller's command: the count line, the cost row, two barcode stock
    ''' updates, the stock transaction, the statistics procedure and the item master stamp.
    ''' </summary>
    Public Sub Add_Item(ByVal cmd As SqlCommand, ByVal status As String, ByVal doc_date As String, ByVal DOC_REF As String, ByVal DOC_TYPE As String,
                        ByVal ITEM As String, ByVal ST_QTY As Double, ByVal UNIT As String, ByVal FACTOR As Double, ByVal COST_PER_UNIT As Double, ByVal item_name As String,
                        ByVal lot_code As String, ByVal barcode As String, ByVal old_qty As Double, ByVal loc_code As String, ByVal buy_price As Double, ByVal barcode_mode As Boolean)
        Try
            If FACTOR = 0 Then Throw New DivideByZeroException("Stock take unit factor cannot be zero.")
            ' PER_Cost is the cost of one base unit. Example: ST_QTY 10, FACTOR 12, COST_PER_UNIT
            ' 24 and old_qty 4 give PER_Cost 2, ACT_QTY (10 - 4) * 12 = 72 and ACT_TOTOL_COST 144.
            Dim PER_Cost As Double = COST_PER_UNIT / FACTOR
            Dim ACT_QTY As Double
            ' Both branches compute ST_QTY minus old_qty, so a negative old stock raises the
            ' variance. For example, old_qty -3 with ST_QTY 10 gives 13 before scaling.
            If old_qty <= 0 Then
                ACT_QTY = ST_QTY + old_qty * -1
            Else
                ACT_QTY = ST_QTY - old_qty
            End If
            ACT_QTY *= FACTOR
            Dim ACT_TOTOL_COST As Double = ACT_QTY * PER_Cost
            ' doc_date is reformatted once here and reused by the COST_TRAN and SC_TRAN inserts
            ' and by the year and period split below.
            doc_date = Format(CDate(doc_date), Code.GlobalDatedFromat)
            Dim str As String = Nothing
            str &= "insert into SC_STDL (DOC_REF, DOC_TYPE, ITEM, ACT_QTY, UNIT, FACTOR, ACT_TOTOL_COST, COST_PER_UNIT, ST_QTY, item_name, ST_TOTAL_COST, QTY_VAR, COST_VAR,barcode) values (@DOC_REF, @DOC_TYPE, @ITEM, @ACT_QTY, @UNIT, @FACTOR, @ACT_TOTOL_COST, @COST_PER_UNIT, @ST_QTY, @item_name, @ST_TOTAL_COST, @QTY_VAR, @COST_VAR,@barcode) ;"
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", DOC_REF)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            ' The ACT_ columns hold the stock before the count (old_qty in base units) and its
            ' value. The ST_ columns hold the counted figures, and QTY_VAR and COST_VAR hold the
            ' base-unit variance. With the example above these are 48, 96, 10, 240, 72 and 144.
            cmd.Parameters.AddWithValue("@ACT_QTY", old_qty * FACTOR)
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.Parameters.AddWithValue("@FACTOR", FACTOR)
            cmd.Parameters.AddWithValue("@ACT_TOTOL_COST", COST_PER_UNIT * old_qty)
            cmd.Parameters.AddWithValue("@COST_PER_UNIT", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ST_QTY", ST_QTY)
            cmd.Parameters.AddWithValue("@item_name", item_name)
            cmd.Parameters.AddWithValue("@ST_TOTAL_COST", ST_QTY * COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@QTY_VAR", ACT_QTY)
            cmd.Parameters.AddWithValue("@COST_VAR", ACT_TOTOL_COST)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.ExecuteNonQuery()
            ' QTY is the counted quantity in base units, AMT values it at PER_Cost, and BQTY
            ' carries the variance. With the numbers above, QTY is 120, AMT is 240 and BQTY is
            ' 72.
            Dim QTY As Double = ST_QTY * FACTOR
            Dim AMT As Double = QTY * PER_Cost
            Dim BQTY As Double = ACT_QTY
            ' The cost ledger row records the counted base quantity in QTY and its value in AMT,
            ' with the base-unit variance in BQTY. PRICE, BAMT and COST all carry COST_PER_UNIT.
            str = "INSERT INTO  COST_TRAN   (DOC_DATE ,DOC_TYPE ,DOC_REF,QTY ,PRICE ,AMT ,BQTY,BAMT,COST,ITEM_CODE,UNIT) "
            str &= "VALUES (@DOC_DATE ,@DOC_TYPE ,@DOC_REF,@QTY ,@PRICE ,@AMT ,@BQTY,@BAMT,@COST,@ITEM_CODE,@UNIT) "
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_date", doc_date)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@DOC_REF", DOC_REF)
            cmd.Parameters.AddWithValue("@QTY", QTY)
            cmd.Parameters.AddWithValue("@PRICE", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@AMT", AMT)
            cmd.Parameters.AddWithValue("@BQTY", BQTY)
            cmd.Parameters.AddWithValue("@BAMT", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ITEM_CODE", ITEM)
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.ExecuteNonQuery()
            ' For an existing barcode row at this location, on_hand becomes the counted base
            ' quantity divided by the factor of the first so_sales_detail row for that item and
            ' barcode. With no such row the subquery is NULL, and so is on_hand. No row is created
            ' here.
            str = "update sc_barcode_state set on_hand = @qty / (select top(1) factor from so_sales_detail where so_sales_detail.item_code=sc_barcode_state.item_code and   so_sales_detail.barcode=sc_barcode_state.barcode ) where  sc_barcode_state.item_code=@item_CODE and barcode=@barcode and loc_code=@loc_code"
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_CODE", ITEM)
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@qty", QTY)
            cmd.Parameters.AddWithValue("@avg_cost", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.ExecuteNonQuery()
            ' Creates the barcode row with zero stock when it is missing, then sets on_hand to
            ' ST_QTY as counted. For any row, this final value replaces the one written by the
            ' previous statement.
            str = "declare @counter int ; set @counter =(select count(*) from sc_barcode_state where item_code=@item_CODE and barcode=@barcode and loc_code=@LOCN_CODE) ;"
            str &= " if @counter = 0 "
            str &= " begin  "
            str &= " insert into sc_barcode_state (item_code, barcode, loc_code, on_hand, reserved) values (@item_CODE, @barcode, @LOCN_CODE, 0, 0) ; "
            str &= " end "
            str &= " update sc_barcode_state set on_hand = @ITEM_qty where item_code=@item_CODE and barcode=@barcode and loc_code=@LOCN_CODE ; "
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_CODE", ITEM)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.Parameters.AddWithValue("@LOCN_CODE", loc_code)
            cmd.Parameters.AddWithValue("@ITEM_qty", ST_QTY)
            cmd.ExecuteNonQuery()
            ' Year and period are zero-padded strings, so month 3 becomes "03". The same pair keys
            ' the SC_TRAN row and the Update_SC_STAT call.
            Dim sYear As String = Format(CDate(doc_date).Year, "0000")
            Dim Sprd As String = Format(CDate(doc_date).Month, "00")

            ' The stock transaction carries the base-unit variance ACT_QTY, not the counted
            ' quantity. It is tagged with Module "SC" and an empty ANAL1.
            str = "INSERT INTO SC_TRAN (YEAR ,PRD ,LOCN_CODE ,ITEM ,DOC_TYPE ,DOC_REF ,DOC_DATE   ,QTY,PRICE ,ANAL1 ,Module ,UNIT  ,COST) " _
                & " values (@YEAR ,@PRD ,@loc_code ,@ITEM ,@DOC_TYPE ,@DOC_REF ,@DOC_DATE   ,@QTY,@PRICE ,@ANAL1 ,@Module ,@UNIT  ,@COST)     "
            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@YEAR", sYear)
            cmd.Parameters.AddWithValue("@PRD", Sprd)
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@DOC_REF", DOC_REF)
            cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
            cmd.Parameters.AddWithValue("@QTY", ACT_QTY)
            cmd.Parameters.AddWithValue("@PRICE", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ANAL1", "")
            cmd.Parameters.AddWithValue("@Module", "SC")
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
            cmd.ExecuteNonQuery()
            ' Update_SC_STAT runs after the SC_TRAN insert with the same location, year, period,
            ' item and document type. The user comes from Code.usr_id, not from a method argument.
            str = "exec Update_SC_STAT @LOCN_CODE=@loc_code,@prd=@PRD,@year=@YEAR,@ITEM=@ITEM,@DOC_TYPE=@DOC_TYPE,@USR=@USR ;"
            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@PRD", Sprd)
            cmd.Parameters.AddWithValue("@YEAR", sYear)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@USR", Code.usr_id)
            cmd.ExecuteNonQuery()
            ' Stamps the item master's modification time with the server clock.
            str = "update sc_mast Set modifiy_date  = getdate() where code=@ITEM;"
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@QTY", QTY)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Wraps every failure, including the zero-factor check, in an ApplicationException
            ' that names the item and barcode and keeps the original exception as InnerException.
            ' Statements already executed are not undone here.
            Throw New ApplicationException("Stock take item posting failed for item '" & ITEM & "' and barcode '" & barcode & "'. " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one journal header of type "SA" for the document and two lines, one on the stock
    ''' adjustment account and one on the inventory account, all in a single batch. Their amt values
    ''' are negatives of each other.
    ''' </summary>
    Public Sub Update_Account(ByVal cmd As SqlCommand, ByVal inv_acc_ref As String, ByVal tran_date As String, ByVal doc_ref As String, ByVal inventory_name As String, ByVal Stock_Adjustment_Acc_ref As String)
        cmd.Parameters.Clear()
        Dim str As String
        str = "Declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr,user_id) values (@tran_date, @doc_ref, 'SA', @sub_code, @sub_name, @descr,@user_id);"
        ' The new header's tran_ref is taken as the largest for this date and doc_ref, so a repeat
        ' call for the same document picks up the newest header.
        str &= "set @tran_ref = (select max(tran_ref) from  acc_tran_header where tran_date=@tran_date and from_doc_ref=@doc_ref ) ;"
        ' The amount is the sum of item_tot over the document's SC_STDL lines. With no lines the
        ' SUM is NULL, which leaves amt NULL and both CASE results 0.
        str &= "declare @amt decimal(18,3);set @amt = (select sum(isnull(item_tot,0)) from SC_STDL where doc_ref=@doc_ref); "
        ' On the inventory account a positive total goes to drAmt and a negative one to crAmt as
        ' its absolute value, e.g. -150.5 gives crAmt 150.5. The adjustment account takes the other
        ' side, with amt negated.
        str &= "insert into acc_trans_master ( tran_ref,tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) " _
            & "values ( @tran_ref,@tran_date, @user_id, @curr_code, @rate, @amt * -1, CASE WHEN @amt < 0 THEN @amt * -1 ELSE 0 END, CASE WHEN @amt > 0 THEN @amt ELSE 0 END, @stock_adj_acc_ref)"
        ' Inventory side: a positive total is a debit, so 150.5 gives drAmt 150.5 and crAmt 0,
        ' mirroring the adjustment line above.
        str &= "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) " _
            & "values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt, CASE WHEN @amt > 0 THEN @amt ELSE 0 END, CASE WHEN @amt < 0 THEN @amt * -1 ELSE 0 END, @inv_acc_ref)"

        cmd.CommandText = str
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@tran_date", Format(CDate(tran_date), Code.GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@sub_code", doc_ref)
        cmd.Parameters.AddWithValue("@sub_name", "Stock Adjustment For Store :" & inventory_name)
        ' Amounts are posted in Code.Default_Currency_Code at a fixed rate of 1.
        cmd.Parameters.AddWithValue("@curr_code", Code.Default_Currency_Code)
        cmd.Parameters.AddWithValue("@rate", 1)
        cmd.Parameters.AddWithValue("@user_id", Code.usr_id)
        cmd.Parameters.AddWithValue("@descr", "Stock Adjustment For Store :" & inventory_name)
        ' An account reference of Nothing is sent as an empty string rather than NULL.
        cmd.Parameters.AddWithValue("@stock_adj_acc_ref", If(Stock_Adjustment_Acc_ref, ""))
        cmd.Parameters.AddWithValue("@inv_acc_ref", If(inv_acc_ref, ""))
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Reverses a posted stock take inside one transaction and returns True on commit. On any error
    ''' it rolls back, shows the message and returns False. Re_Open sets the header status to "O"
    ''' instead of "D". The Using block disposes cn on every path, so the caller cannot reuse the
    ''' connection afterwards, and cn must already be open for BeginTransaction.
    ''' </summary>
    Public Function Delete_Document(ByVal cn As SqlConnection, ByVal dst_ As DataSet, ByVal doc_ref As String, ByVal doc_date As String, ByVal barcode_mode As Boolean, ByVal locn_code As String, ByVal Re_Open As Boolean) As Boolean
        Using cn
            Dim cmd As SqlCommand = cn.CreateCommand()
            Dim trs As SqlTransaction = cn.BeginTransaction("delete_document")
            cmd.Connection = cn
            cmd.Transaction = trs
            Try
                Dim str As String
                Dim sYear As String = Format(CDate(doc_date).Year, "0000")
                Dim Sprd As String = Format(CDate(doc_date).Month, "00")
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                If Re_Open = True Then
                    str = "update SC_STHD set status = 'O' where doc_ref=@doc_ref;"
                Else
                    str = "update SC_STHD set status = 'D' where doc_ref=@doc_ref;"
                End If

                ' COST_TRAN and SC_TRAN rows for the document are removed, while its SC_STDL lines
                ' are kept.
                str &= "delete from COST_TRAN where doc_ref=@doc_ref;"
                str &= "delete SC_TRAN where doc_ref=@doc_ref;"

                cmd.CommandText = str
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' Each row of the first table in dst_ must have a "code" column. For each item,
                ' the statistics are refreshed with doc type "ST" after the document's
                ' transactions are gone.
                For Each row As DataRow In dst_.Tables(0).Rows
                    ' All barcode rows for the item at this location are deleted and rebuilt from
                    ' so_sales_detail, one per distinct barcode and factor. on_hand is set to the
                    ' location's sc_qty quantity divided by that factor, so 120 with factor 12
                    ' gives 10.
                    str = "exec Update_SC_STAT @LOCN_CODE=@locn_code,@prd=@month_period,@year=@year_period,@ITEM=@item,@DOC_TYPE='ST',@USR=@usr;delete from sc_barcode_state where item_code=@item and loc_code=@locn_code;insert into sc_barcode_state (item_code,barcode,loc_code,on_hand,reserved) select distinct item_code,barcode,@locn_code,((select qty from sc_qty where sc_qty.item_code=@item and sc_qty.locn=@locn_code) / factor),0 from so_sales_detail where item_code=@item;update sc_mast set modifiy_date=getdate() where code=@item;"
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = str
                    cmd.Parameters.AddWithValue("@locn_code", locn_code)
                    cmd.Parameters.AddWithValue("@month_period", Sprd)
                    cmd.Parameters.AddWithValue("@year_period", sYear)
                    cmd.Parameters.AddWithValue("@item", row("code"))
                    cmd.Parameters.AddWithValue("@usr", Code.usr_id)
                    cmd.ExecuteNonQuery()
                Next
                trs.Commit()
                Return True
            Catch ex As Exception
                ' If Rollback itself throws, that second error is shown instead. Either way,
                ' execution falls through to return False.
                Try
                    trs.Rollback()
                    Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Catch ex2 As Exception
                    Code.MsgBox(ex2.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
        Return False
    End Function

End Class
