' Posts and reverses stock adjustment documents in SQL Server: a header, item lines with their
' stock, cost and period postings, and a balancing accounting entry. Save_Header, Add_Item and
' Update_Account all run on a command the caller supplies, clearing its parameters first, so they
' share whatever connection and transaction that command carries. Update_Account totals ITEM_TOT
' from SC_TRLN for the document, so it only counts lines that Add_Item has already written.
' Delete_Document opens its own transaction on the given connection and subtracts the same
' qty*factor base quantity that Add_Item adds.
Imports System.Data
Imports System.Data.SqlClient

Public Class cl_stock_adjustment
    ''' <summary>
    ''' Inserts or updates the SC_TRHD row keyed by doc_ref, so saving the same document again
    ''' overwrites its fields rather than adding a second header. status is written only by the
    ''' insert branch, so a resave leaves an existing status as it was.
    ''' </summary>
    Public Sub Save_Header(ByVal cmd As SqlClient.SqlCommand, ByVal status As String, ByVal doc_ref As String, ByVal doc_date As String, ByVal doc_type As String, ByVal othr_ref As String, ByVal LOCN_CODe As String, ByVal ANAL1 As String, ByVal DETAIL As String, ByVal F_LOCN_NAME As String, ByVal USR As String)
        Dim Query As String
        Query += "declare @counter int ;set @counter = (select count(*) from SC_TRHD where doc_ref=@doc_ref);"
        Query += "if @counter = 0 begin "
        Query += " INSERT INTO SC_TRHD    (doc_ref,doc_date,doc_type,othr_ref,f_locn ,ANAL1 ,DETAIL  ,F_LOCN_NAME ,USR,status )      "
        Query += " values (@doc_ref,@doc_date,@doc_type,@othr_ref,@F_LOCN ,@ANAL1 ,@DETAIL  ,@F_LOCN_NAME ,@USR,@status ) ;"
        Query += " end "
        Query += " if @counter > 0 begin "
        Query += " update SC_TRHD set doc_date=@doc_date,doc_type=@doc_type,othr_ref=@othr_ref,f_locn =@F_LOCN ,ANAL1 =@ANAL1 ,DETAIL  =@DETAIL  ,F_LOCN_NAME =@F_LOCN_NAME ,USR=@USR where doc_ref=@doc_ref ;"
        Query += "  end "
        cmd.Parameters.Clear()
        cmd.CommandText = Query
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
        ' CDate throws if doc_date cannot be parsed, before any SQL runs; the parsed date is then
        ' stored as text in the shared format.
        cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), Code.GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@OTHR_REF", othr_ref)
        cmd.Parameters.AddWithValue("@F_LOCN", LOCN_CODe)
        cmd.Parameters.AddWithValue("@F_LOCN_NAME", F_LOCN_NAME)
        cmd.Parameters.AddWithValue("@USR", USR)
        cmd.Parameters.AddWithValue("@ANAL1", ANAL1)
        cmd.Parameters.AddWithValue("@DETAIL", DETAIL)
        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
        cmd.Parameters.AddWithValue("@status", status)
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Writes one adjustment line and then posts its effect to five more places, in order:
    ''' COST_TRAN, sc_qty and SC_MAST.ON_HAND, SC_TRAN, SC_STAT, and the item's modifiy_date. QTY is
    ''' in the line's UNIT, and FACTOR converts it to base units. A negative QTY lowers stock
    ''' through the same statements.
    ''' </summary>
    Public Sub Add_Item(ByVal cmd As SqlClient.SqlCommand, _
                        ByVal status As String, _
                        ByVal doc_date As String, _
                        ByVal DOC_REF As String, _
                        ByVal DOC_TYPE As String, _
                        ByVal ITEM As String, _
                        ByVal QTY As Double, _
                        ByVal UNIT As String, _
                        ByVal FACTOR As Double, _
                        ByVal COST_PER_UNIT As Double, _
                        ByVal item_name As String, _
                        ByVal lot_code As String, _
                        ByVal barcode As String, _
                        ByVal old_qty As Double, _
                        ByVal loc_code As String, _
                        ByVal buy_price As Double)
        ' Any failure is shown in a message box and then rethrown to the caller.
        Try

            Dim UNIT_COST = COST_PER_UNIT
            Dim Query As String = Nothing

            Query = "insert into SC_TRLN "
            Query += "(DOC_REF, DOC_TYPE, ITEM, QTY, UNIT, FACTOR, UNIT_COST, COST_PER_UNIT, ITEM_TOT, item_name, lot_code, barcode, old_qty,buy_price) "
            Query += "values (@DOC_REF, @DOC_TYPE, @ITEM, @QTY, @UNIT, @FACTOR, @UNIT_COST, @COST_PER_UNIT, @ITEM_TOT, @item_name, @lot_code, @barcode, @old_qty,@buy_price) ;"

            cmd.CommandType = CommandType.Text
            cmd.CommandText = Query
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", DOC_REF)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@QTY", QTY)
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.Parameters.AddWithValue("@FACTOR", FACTOR)
            cmd.Parameters.AddWithValue("@UNIT_COST", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@COST_PER_UNIT", COST_PER_UNIT)
            ' ITEM_TOT is cost times quantity in base units, for example 1.5 * 2 * 12 = 36 for two
            ' units of a factor-12 pack. Update_Account later sums this column.
            cmd.Parameters.AddWithValue("@ITEM_TOT", COST_PER_UNIT * QTY * FACTOR)
            cmd.Parameters.AddWithValue("@item_name", item_name)
            cmd.Parameters.AddWithValue("@lot_code", lot_code)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.Parameters.AddWithValue("@old_qty", old_qty)
            cmd.Parameters.AddWithValue("@buy_price", buy_price)
            cmd.ExecuteNonQuery()

            ' q_ is the base-unit quantity used for every stock posting below, so the example
            ' above posts 24 units with amt_ = 24 * 1.5 = 36.
            Dim q_ As Double = QTY * FACTOR
            Dim amt_ As Double = q_ * COST_PER_UNIT
            ' BQTY is old_qty plus this movement, so the caller must pass the balance from before
            ' the adjustment, for example 10 + 24 = 34.
            Dim bqty_ As Double = q_ + old_qty

            Query = "INSERT INTO  COST_TRAN   (DOC_DATE ,DOC_TYPE ,DOC_REF,QTY ,PRICE ,AMT ,BQTY,BAMT,COST,ITEM_CODE,UNIT) "
            Query += "VALUES (@DOC_DATE ,@DOC_TYPE ,@DOC_REF,@QTY ,@PRICE ,@AMT ,@BQTY,@BAMT,@COST,@ITEM_CODE,@UNIT) "
            cmd.Parameters.Clear()
            cmd.CommandText = Query
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_date", doc_date)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@DOC_REF", DOC_REF)
            cmd.Parameters.AddWithValue("@QTY", q_)
            cmd.Parameters.AddWithValue("@PRICE", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@AMT", amt_)
            cmd.Parameters.AddWithValue("@BQTY", bqty_)
            cmd.Parameters.AddWithValue("@BAMT", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ITEM_CODE", ITEM)
            cmd.Parameters.AddWithValue("@UNIT", UNIT)

            cmd.ExecuteNonQuery()




            ' Adds to the item's quantity at this location, creating the sc_qty row on its first
            ' movement there. ON_HAND is also raised by q_, and isnull lets an empty ON_HAND start
            ' from 0.
            Query = "declare @counter int ;set @counter =(select count(*) from sc_qty where item_code=@item_CODE and locn=@loc_code);"
            Query += "if @counter > 0 begin  update sc_qty set qty=qty+@qty where item_code=@item_CODE and locn=@loc_code end ;"
            Query += " if @counter = 0 begin  insert into sc_qty (item_code,qty,locn) VALUES(@ITEM_CODE,@QTY,@loc_code)  end ;"
            Query += "UPDATE SC_MAST SET ON_HAND=isnull(ON_HAND,0)+@qty WHERE CODE=@item_CODE;"

            cmd.Parameters.Clear()
            cmd.CommandText = Query
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_CODE", ITEM)
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@qty", q_)
            cmd.ExecuteNonQuery()

            ' Year and month come from doc_date as fixed-width text, so month 3 becomes "03".
            ' Delete_Document rebuilds the same pair to find the SC_STAT row.
            Dim year_period As String = Format(CDate(doc_date).Year, "0000")
            Dim month_period As String = Format(CDate(doc_date).Month, "00")

            Query = "INSERT INTO SC_TRAN (YEAR ,PRD ,LOCN_CODE ,ITEM ,DOC_TYPE ,DOC_REF ,DOC_DATE"
            Query += "   ,QTY,PRICE ,ANAL1 ,MODULE ,UNIT  ,COST) "
            Query += " values (@YEAR ,@PRD ,@loc_code ,@ITEM ,@DOC_TYPE ,@DOC_REF ,@DOC_DATE "
            Query += "  ,@QTY,@PRICE ,@ANAL1 ,@MODULE ,@UNIT  ,@COST)     "
            cmd.CommandText = Query
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@YEAR", year_period)
            cmd.Parameters.AddWithValue("@PRD", month_period)
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@DOC_REF", DOC_REF)
            cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
            cmd.Parameters.AddWithValue("@QTY", QTY)
            cmd.Parameters.AddWithValue("@PRICE", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ANAL1", "")
            cmd.Parameters.AddWithValue("@MODULE", "SC")
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
            cmd.ExecuteNonQuery()

            ' Keeps one SC_STAT row per location, year, period, item and document type and
            ' accumulates q_ into it. An existing row keeps its PRICE, and a new row takes
            ' COST_PER_UNIT as both COST and PRICE.
            Query = "declare @counter int ;set @counter = (SELECT COUNT(*) FROM SC_STAT WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM AND DOC_TYPE=@DOC_TYPE);"
            Query += " if @counter > 0 begin UPDATE SC_STAT SET QTY=ISNULL(QTY,0.000)+ISNULL(@QTY,0.000),PRICE=ISNULL(PRICE,0.000) WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM AND DOC_TYPE=@DOC_TYPE end ;"
            Query += "if @counter = 0 begin INSERT INTO SC_STAT  (YEAR ,PRD,LOCN_CODE,ITEM ,DOC_TYPE,QTY,COST,PRICE)  VALUES (@YEAR ,@PRD ,@loc_code ,@ITEM ,@DOC_TYPE,@QTY,@COST,@COST) end ;"

            cmd.CommandText = Query
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@loc_code", loc_code)
            cmd.Parameters.AddWithValue("@YEAR", year_period)
            cmd.Parameters.AddWithValue("@PRD", month_period)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@QTY", q_)
            cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
            cmd.ExecuteNonQuery()

            cmd.Parameters.Clear()
            ' CommandType is not reset here and is still Text from the earlier statements.
            cmd.CommandText = "update sc_mast set modifiy_date  =getdate() where code=@ITEM;"
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            cmd.ExecuteNonQuery()


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Posts the ledger entry for a whole document, so it has to run after all of the document's
    ''' Add_Item calls. It reads the login user and currency from shared values rather than from its
    ''' parameters.
    ''' </summary>
    Public Sub Update_Account(ByVal cmd As SqlClient.SqlCommand,
                              ByVal inv_acc_ref As String,
                              ByVal tran_date As String,
                              ByVal doc_ref As String,
                              ByVal inventory_name As String,
                              ByVal Stock_Adjustment_Acc_ref As String)

        cmd.Parameters.Clear()

        ' Posts one accounting header tagged 'SA' for the document, then two lines: one against
        ' the stock adjustment account and one against the inventory account. Both lines carry the
        ' same amount on opposite sides.
        Dim sql As String = "declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr,user_id) values (@tran_date, @doc_ref, 'SA', @sub_code, @sub_name, @descr,@user_id);"
        ' Picks up the header inserted just above by taking the highest tran_ref for this date and
        ' document reference, so both lines attach to it.
        sql += "set @tran_ref = (select max(tran_ref) from  acc_tran_header where tran_date=@tran_date and from_doc_ref=@doc_ref ) ;"
        ' If the document has no SC_TRLN rows the sum is NULL, so every CASE below falls through
        ' to 0 and amt is stored as NULL.
        sql += "declare @amt decimal(18,3);set @amt = (select sum(isnull(item_tot,0)) from SC_TRLN where doc_ref=@doc_ref); "

        ' The sign picks the side. On the inventory account a positive total goes to debit and a
        ' negative one to credit as its absolute value, so -250.500 gives drAmt 0 and crAmt
        ' 250.500; the adjustment account takes the other side, with amt negated.
        sql += "insert into acc_trans_master ( tran_ref,tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values ( @tran_ref,@tran_date, @user_id, @curr_code, @rate, @amt * -1, CASE WHEN @amt < 0 THEN @amt * -1 ELSE 0 END, CASE WHEN @amt > 0 THEN @amt ELSE 0 END, @stock_adj_acc_ref)"

        sql += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt, CASE WHEN @amt > 0 THEN @amt ELSE 0 END, CASE WHEN @amt < 0 THEN @amt * -1 ELSE 0 END, @inv_acc_ref)"


        cmd.CommandText = sql
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@tran_date", Format(CDate(tran_date), Code.GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@sub_code", doc_ref)
        cmd.Parameters.AddWithValue("@sub_name", "Stock Adjustment For Store :" & inventory_name)
        cmd.Parameters.AddWithValue("@curr_code", Default_Currency_Code)
        cmd.Parameters.AddWithValue("@rate", 1)
        cmd.Parameters.AddWithValue("@user_id", usr_id)
        cmd.Parameters.AddWithValue("@descr", "Stock Adjustment For Store :" & inventory_name)
        ' A Nothing account reference is passed as an empty string, so the line is still written
        ' with no account.
        cmd.Parameters.AddWithValue("@stock_adj_acc_ref", If(Stock_Adjustment_Acc_ref, ""))
        cmd.Parameters.AddWithValue("@inv_acc_ref", If(inv_acc_ref, ""))
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Undoes a document's stock postings in one transaction and returns True only after commit. It
    ''' returns False after rolling back on any failure. The DataSet must hold a "details" table
    ''' with a "code" column listing the document's items. doc_date must fall in the period used
    ''' when the lines were posted.
    ''' </summary>
    Public Function Delete_Document(ByVal cn As SqlConnection, ByVal dst_ As DataSet, ByVal doc_ref As String, ByVal doc_date As String) As Boolean

        Dim result As Boolean
        ' Using disposes the caller's connection when the method ends, so it cannot be used again
        ' afterwards. It has to be open already, because BeginTransaction needs an open
        ' connection.
        Using cn
            Dim cmd As SqlCommand = cn.CreateCommand
            Dim tra As SqlClient.SqlTransaction
            tra = cn.BeginTransaction("delete_document")
            cmd.Connection = cn
            cmd.Transaction = tra
            Try

                Dim year_period As String = Format(CDate(doc_date).Year, "0000")
                Dim month_period As String = Format(CDate(doc_date).Month, "00")
                Dim Query As String

                ' The header is only marked 'D', and the SC_TRLN lines are kept because the
                ' reversal statements below read their qty*factor.
                Query = "update SC_TRHD set status = 'D' where doc_ref=@doc_ref;"
                Query += "delete from COST_TRAN where doc_ref=@doc_ref;"
                ' Only sc_qty rows that have a matching SC_TRAN row for this document and location
                ' are reduced. This is why the SC_TRAN delete comes last in the batch.
                Query += "update sc_qty set qty=qty - (select sum(qty*factor) from  SC_TRLN where doc_ref=@doc_ref and sc_qty.item_code=SC_TRLN.item) where exists (select 1 from SC_TRAN where SC_TRAN.doc_ref=@doc_ref and SC_TRAN.item=sc_qty.item_code and SC_TRAN.locn_code=sc_qty.locn);"
                Query += "update sc_mast set ON_HAND=isnull(ON_HAND,0) - (select sum(qty*factor) from  SC_TRLN where doc_ref=@doc_ref and sc_mast.code=SC_TRLN.item) where exists (select 1 from SC_TRLN where SC_TRLN.doc_ref=@doc_ref and sc_mast.code=SC_TRLN.item);"
                ' item_index is advanced for every row, including repeated codes, so both loops
                ' give each row the same number. For codes A, B, A this builds statements for
                ' @item_0 and @item_1, and the second loop also adds @item_2 = A, which no
                ' statement uses.
                Dim item_index As Integer = 0
                Dim stat_items As New HashSet(Of String)
                For Each row As DataRow In dst_.Tables("details").Rows
                    ' Adds one statement per distinct item code of the "details" table, each bound
                    ' to its own @item_N parameter. The numbering here must match the loop that adds those
                    ' parameters below.
                    If stat_items.Add(Convert.ToString(row("code"))) Then Query += "update SC_STAT set qty=isnull(SC_STAT.qty,0) - (select sum(qty*factor) from  SC_TRLN where doc_ref=@doc_ref and SC_STAT.item=SC_TRLN.item) where prd=@month_period and [year]=@year_period and SC_STAT.item=@item_" & item_index & " and exists (select 1 from SC_TRAN where SC_TRAN.doc_ref=@doc_ref and SC_TRAN.item=SC_STAT.item and SC_TRAN.locn_code=SC_STAT.locn_code and SC_TRAN.doc_type=SC_STAT.doc_type);"
                    item_index += 1
                Next
                ' Deleting SC_TRAN last keeps its rows available to the EXISTS checks of every
                ' earlier statement in this batch.
                Query += "delete SC_TRAN where doc_ref=@doc_ref;"
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = Query
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@month_period", month_period)
                cmd.Parameters.AddWithValue("@year_period", year_period)
                item_index = 0
                For Each row As DataRow In dst_.Tables("details").Rows
                    cmd.Parameters.AddWithValue("@item_" & item_index, Convert.ToString(row("code")))
                    item_index += 1
                Next
                ' The whole batch runs as one command inside the transaction, so a failure in any
                ' statement rolls back all of them.
                cmd.ExecuteNonQuery()

                tra.Commit()
                result = True
            Catch ex As Exception
                Try
                    ' If the rollback itself fails, its message is shown instead, and the method
                    ' still returns False.
                    tra.Rollback()
                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Catch ex2 As Exception
                    MsgBox(ex2.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
        Return result
    End Function

End Class
