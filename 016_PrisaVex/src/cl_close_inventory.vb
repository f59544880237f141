' Records a stock count document and can later reverse it. Save_Header inserts or updates the
' SC_STHD header for a doc_ref. Add_Item then writes one SC_STDL line per item on the same command
' and, when the status is "P", also posts to SC_TRAN, SC_STAT and sc_mast. Update_Account sums the
' document's item_tot values into one balanced ledger entry, using the command's connection and
' transaction. Delete_Document runs in its own transaction: it marks the header 'D', removes the
' SC_TRAN and COST_TRAN rows, and takes the variances back out of SC_STAT. The first three methods
' take a caller-owned command and clear its parameters before each statement, so they can share
' one command and one transaction.
Imports LanriDex

Public Class cl_close_inventory

    ''' <summary>
    ''' Upserts the header. The batch counts rows with this doc_ref and inserts one when there are
    ''' none; otherwise it updates every column except doc_ref and status, so status is set only
    ''' when the header is first inserted. doc_date must parse with CDate and is sent as text in
    ''' GlobalDatedFromat.
    ''' </summary>
    Sub Save_Header(cmd As SqlClient.SqlCommand, status As String, doc_ref As String, doc_date As String, doc_type As String, othr_ref As String,
                    LOCN_CODe As String, ANAL1 As String, DETAIL As String, USR As String)

        Dim SqlStr As String

        ' @F_LOCN_NAME is sent as an empty string and overwritten here with the sc_loc name for
        ' the location code. If no sc_loc row matches, the subquery yields NULL and the header
        ' gets a NULL name.
        SqlStr = "set @F_LOCN_NAME = (select name from sc_loc where code=@F_LOCN);"
        SqlStr += "declare @counter int ;set @counter = (select count(*) from SC_STHD where doc_ref=@doc_ref);"
        SqlStr += "if @counter = 0 begin "
        SqlStr += " INSERT INTO SC_STHD    (doc_ref,doc_date,doc_type,othr_ref,locn_code ,ANAL1 ,DETAIL  ,F_LOCN_NAME ,USR,status )      "
        SqlStr += " values (@doc_ref,@doc_date,@doc_type,@othr_ref,@F_LOCN ,@ANAL1 ,@DETAIL  ,@F_LOCN_NAME ,@USR,@status ) ;"
        SqlStr += " end "
        SqlStr += " if @counter > 0 begin "
        SqlStr += " update SC_STHD set doc_date=@doc_date,doc_type=@doc_type,othr_ref=@othr_ref,locn_code =@F_LOCN ,ANAL1 =@ANAL1 ,DETAIL  =@DETAIL  ,F_LOCN_NAME =@F_LOCN_NAME ,USR=@USR where doc_ref=@doc_ref ;"
        SqlStr += "  end "

        ' Clearing first drops parameters left on the shared command by a previous statement.
        cmd.Parameters.Clear()
        cmd.CommandText = SqlStr
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
        cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), GlobalDatedFromat))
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
    ''' Writes one count line. old_qty is the quantity on record, and ST_QTY is the counted quantity
    ''' in UNIT, which FACTOR converts to base units. Any database error is shown and then rethrown.
    ''' </summary>
    Sub Add_Item(cmd As SqlClient.SqlCommand, status As String, doc_date As DateTime, DOC_REF As String, DOC_TYPE As String, ITEM As String, ST_QTY As Double, UNIT As String, FACTOR As Double,
                 COST_PER_UNIT As Double, item_name As String, lot_code As String, barcode As String, old_qty As Double,
                 loc_code As String, buy_price As Double)

        Try

            Dim COST = COST_PER_UNIT
            Dim QTY_As_is As Double

            ' Both branches give ST_QTY * FACTOR - old_qty. For ST_QTY 5, FACTOR 12 and old_qty 50
            ' the variance is 60 - 50 = 10; for old_qty -4 it is 60 + 4 = 64. A negative variance
            ' means less was counted than recorded.
            If old_qty <= 0 Then
                QTY_As_is = ST_QTY * FACTOR + (old_qty * -1)
            Else
                QTY_As_is = ST_QTY * FACTOR - old_qty
            End If
            ' Cost variance is the base-unit variance times the unit cost, e.g. 10 x 2.5 = 25.
            Dim COST_VAR As Double = QTY_As_is * COST

            Dim SqlStr As String
            SqlStr = "insert into SC_STDL (DOC_REF, DOC_TYPE, ITEM, ACT_QTY, UNIT, FACTOR, ACT_TOTOL_COST, COST_PER_UNIT,"
            SqlStr += " ST_QTY, item_name, ST_TOTAL_COST, QTY_VAR, COST_VAR,barcode) values (@DOC_REF, @DOC_TYPE, @ITEM, @ACT_QTY, "
            SqlStr += "@UNIT, @FACTOR, @ACT_TOTOL_COST, @COST_PER_UNIT, @ST_QTY, @item_name, @ST_TOTAL_COST, @QTY_VAR, @COST_VAR,@barcode) ;"

            cmd.CommandType = CommandType.Text
            cmd.CommandText = SqlStr

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", DOC_REF)
            cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
            cmd.Parameters.AddWithValue("@ITEM", ITEM)
            ' ACT_QTY holds the recorded quantity, not the counted one, and its cost is old_qty
            ' times the unit cost.
            cmd.Parameters.AddWithValue("@ACT_QTY", old_qty)
            cmd.Parameters.AddWithValue("@UNIT", UNIT)
            cmd.Parameters.AddWithValue("@FACTOR", FACTOR)
            cmd.Parameters.AddWithValue("@ACT_TOTOL_COST", COST * old_qty)
            cmd.Parameters.AddWithValue("@COST_PER_UNIT", COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@ST_QTY", ST_QTY)
            cmd.Parameters.AddWithValue("@item_name", item_name)
            ' ST_TOTAL_COST multiplies the counted quantity in UNIT, without FACTOR, by the unit
            ' cost.
            cmd.Parameters.AddWithValue("@ST_TOTAL_COST", ST_QTY * COST_PER_UNIT)
            cmd.Parameters.AddWithValue("@QTY_VAR", QTY_As_is)
            cmd.Parameters.AddWithValue("@COST_VAR", COST_VAR)

            cmd.Parameters.AddWithValue("@barcode", barcode)

            cmd.ExecuteNonQuery()

            Dim QTY = ST_QTY * FACTOR

            ' Only status "P" touches the movement, summary and item master tables; any other
            ' status leaves just the SC_STDL line.
            If status = "P" Then

                ' Year and period are text keys: a four-digit year and a two-digit month, so month
                ' 3 becomes "03". Delete_Document formats them the same way to find the SC_STAT
                ' row this posting touches.
                Dim yr As String = Format(doc_date.Year, "0000")
                Dim prd As String = Format(doc_date.Month, "00")
                SqlStr = "INSERT INTO SC_TRAN (YEAR ,PRD ,LOCN_CODE ,ITEM ,DOC_TYPE ,DOC_REF ,DOC_DATE   ,QTY,PRICE ,ANAL1 ,MODULE ,UNIT  ,COST,current_qty)  " &
                                        "values (@YEAR ,@PRD ,@loc_code ,@ITEM ,@DOC_TYPE ,@DOC_REF ,@DOC_DATE   ,@QTY,@PRICE ,@ANAL1 ,@MODULE ,@UNIT  ,@COST,@current_qty)     "
                cmd.CommandText = SqlStr
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@YEAR", yr)
                cmd.Parameters.AddWithValue("@PRD", prd)
                cmd.Parameters.AddWithValue("@loc_code", loc_code)
                cmd.Parameters.AddWithValue("@ITEM", ITEM)
                cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
                cmd.Parameters.AddWithValue("@DOC_REF", DOC_REF)
                cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
                ' The movement row carries the variance as QTY and the recorded quantity as
                ' current_qty.
                cmd.Parameters.AddWithValue("@QTY", QTY_As_is)
                cmd.Parameters.AddWithValue("@PRICE", COST_PER_UNIT)
                cmd.Parameters.AddWithValue("@ANAL1", "")
                cmd.Parameters.AddWithValue("@MODULE", "SC")
                cmd.Parameters.AddWithValue("@UNIT", UNIT)
                cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
                cmd.Parameters.AddWithValue("@current_qty", old_qty)
                cmd.ExecuteNonQuery()

                ' Upserts the period summary keyed by location, year, period, item and document
                ' type. An existing row gets the variance added to QTY, and its COST and
                ' current_qty are replaced. A new row starts with the variance as QTY and the unit
                ' cost as both COST and PRICE. Two count lines for one item in one period
                ' therefore add both variances.
                SqlStr = "declare @counter int ;set @counter = (SELECT COUNT(*) FROM SC_STAT WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM AND DOC_TYPE=@DOC_TYPE);"
                SqlStr += " if @counter > 0 begin UPDATE SC_STAT SET current_qty=@current_qty,COST=@COST, QTY=isnull(QTY,0)+@qty_var,PRICE=ISNULL(PRICE,0.000) WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM AND DOC_TYPE=@DOC_TYPE end ;"
                SqlStr += "if @counter = 0 begin INSERT INTO SC_STAT  (YEAR ,PRD,LOCN_CODE,ITEM ,DOC_TYPE,QTY,COST,PRICE,current_qty)  VALUES (@YEAR ,@PRD ,@loc_code ,@ITEM ,@DOC_TYPE,@qty_var,@COST,@COST,@current_qty) end ;"
                cmd.CommandText = SqlStr
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@loc_code", loc_code)
                cmd.Parameters.AddWithValue("@YEAR", yr)
                cmd.Parameters.AddWithValue("@PRD", prd)
                cmd.Parameters.AddWithValue("@ITEM", ITEM)
                cmd.Parameters.AddWithValue("@DOC_TYPE", DOC_TYPE)
                cmd.Parameters.AddWithValue("@QTY", QTY)
                cmd.Parameters.AddWithValue("@qty_var", QTY_As_is)
                cmd.Parameters.AddWithValue("@COST", COST_PER_UNIT)
                cmd.Parameters.AddWithValue("@current_qty", old_qty)
                cmd.ExecuteNonQuery()

                ' Marks the item master as modified; CommandType stays Text from the previous
                ' statement.
                cmd.Parameters.Clear()
                cmd.CommandText = "update sc_mast set modifiy_date  = getdate() where code=@ITEM;"
                cmd.Parameters.AddWithValue("@ITEM", ITEM)
                cmd.ExecuteNonQuery()

            End If
        Catch ex As Exception
            ' Errors are shown and then rethrown, so the caller's transaction can roll back.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' GL entry for stock adjustment between the inventory account and
    ''' <paramref name="Stock_Adjustment_Acc_ref"/>.
    ''' </summary>
    Sub Update_Account(ByVal cmd As SqlClient.SqlCommand, ByVal inv_acc_ref As String, ByVal tran_date As String, ByVal doc_ref As String, ByVal inventory_name As String, ByVal Stock_Adjustment_Acc_ref As String)
        Try
            ' Without an open connection the method returns with no entry and no error.
            If cmd IsNot Nothing AndAlso cmd.Connection IsNot Nothing AndAlso cmd.Connection.State = ConnectionState.Open Then
                cmd.Parameters.Clear()
                ' A timeout of 0 lets the sum and the posting wait without limit.
                cmd.CommandTimeout = 0
                cmd.CommandType = CommandType.Text
                ' The amount comes from item_tot on the document's SC_STDL lines, not from a
                ' parameter. NULL item_tot values count as 0, and when no rows match, the NULL sum
                ' is treated as 0.
                cmd.CommandText = "SELECT SUM(ISNULL(item_tot,0)) FROM SC_STDL WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim aSum = cmd.ExecuteScalar()
                Dim amount As Decimal = 0D
                If aSum IsNot Nothing AndAlso Not IsDBNull(aSum) Then
                    amount = CDec(aSum)
                End If
                ' A zero total posts nothing.
                If amount = 0D Then Exit Sub

                ' CDate throws on a date it cannot parse; the catch below shows that error and
                ' rethrows it.
                Dim tranDt As Date = CDate(tran_date)
                Dim descr As String = "Stock Adjustment For Store :" & inventory_name
                Dim curr_code As String = Code.Default_Currency_Code
                Dim rate As Double = 1

                Dim dob As New Accounts.DoubleEntery() With {
                    .tran_ref = 0,
                    .tran_date = tranDt,
                    .from_doc_ref = doc_ref,
                    .from_doc_type = "SA",
                    .sub_code = doc_ref,
                    .sub_name = descr,
                    .Description = descr,
                    .Enteries = New List(Of Accounts.AccountEntery)
                    }

                ' Both branches make two lines of equal size and opposite sign, so the entry
                ' balances. A positive total puts +amount on the adjustment account and -amount on
                ' the inventory account. A total of -250 instead puts +250 on inventory and -250
                ' on the adjustment account.
                If amount > 0D Then
                    dob.Enteries.Add(New Accounts.AccountEntery() With {
                        .user_id = Code.usr_id,
                        .curr_code = curr_code,
                        .rate = rate,
                        .amt = amount,
                        .acc_ref = Stock_Adjustment_Acc_ref,
                        .descr = descr
                            })
                    dob.Enteries.Add(New Accounts.AccountEntery() With {
                        .user_id = Code.usr_id,
                        .curr_code = curr_code,
                        .rate = rate,
                        .amt = -amount,
                        .acc_ref = inv_acc_ref,
                        .descr = descr
                            })
                Else
                    Dim lossAmt As Decimal = Math.Abs(amount)
                    dob.Enteries.Add(New Accounts.AccountEntery() With {
                        .user_id = Code.usr_id,
                        .curr_code = curr_code,
                        .rate = rate,
                        .amt = lossAmt,
                        .acc_ref = inv_acc_ref,
                        .descr = descr
                            })
                    dob.Enteries.Add(New Accounts.AccountEntery() With {
                        .user_id = Code.usr_id,
                        .curr_code = curr_code,
                        .rate = rate,
                        .amt = -lossAmt,
                        .acc_ref = Stock_Adjustment_Acc_ref,
                        .descr = descr
                            })
                End If

                ' Passing the command's connection and transaction makes the ledger posting commit
                ' or roll back together with the caller's stock changes.
                If Not Accounts.Transactions.Update_Tran(dob, cmd.Connection, cmd.Transaction,
                                                         Code.usr_id, Code.Default_Currency_Code,
                                                         Accounts.Transactions.EnteryMode.NormalEntery) Then
                    ' This exception is caught below, shown and rethrown to the caller.
                    Throw New ApplicationException("Stock adjustment accounting failed to save.")
                End If
            End If

        Catch ex As Exception
            MsgBox("Update_Account (stock adjustment) failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reverses a document in its own transaction and reports the outcome as a Boolean instead of
    ''' throwing. It returns False when the connection is not open, or after rolling back on any
    ''' error, and True only after commit. dst_ must contain a "details" table with a "code" column.
    ''' </summary>
    Function Delete_Document(ByVal cn As SqlClient.SqlConnection,
                             ByVal dst_ As DataSet, ByVal doc_ref As String,
                             ByVal doc_date As String) As Boolean
        If cn Is Nothing OrElse Not cn.State = ConnectionState.Open Then Return False
        ' BeginTransaction sits outside the Try, so if it throws, the exception reaches the caller
        ' instead of a False return. The Using blocks dispose the transaction and command after
        ' commit or rollback.
        Using cmd_delete_tran = cn.BeginTransaction("delete_document")
            Using cmd = cn.CreateCommand()
                cmd.Transaction = cmd_delete_tran
                cmd.CommandTimeout = 0
                Try
                    ' Period keys are formatted as in Add_Item so the reversal finds the row that
                    ' posting updated. An unparsable doc_date goes to the catch and rolls back.
                    Dim yr As String = Format(CDate(doc_date).Year, "0000")
                    Dim prd As String = Format(CDate(doc_date).Month, "00")
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' The header is kept and marked 'D'; only its movement and cost rows are
                    ' deleted. SC_STDL lines stay in place because the next statement reads their
                    ' qty_var.
                    cmd.CommandText = "UPDATE SC_STHD SET status='D' WHERE doc_ref=@doc_ref" & _
                        ";DELETE FROM COST_TRAN WHERE doc_ref=@doc_ref" & _
                        ";DELETE FROM SC_TRAN WHERE doc_ref=@doc_ref;"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Reverses this document's summed qty_var for each item in the period derived
                    ' from doc_date. It matches only doc_type 'CINV' and the document's header
                    ' location. If doc_date differs from the posting date, a different period is
                    ' adjusted.
                    cmd.CommandText = "UPDATE SC_STAT SET qty = ISNULL(qty,0) - " & _
                        " (SELECT ISNULL(SUM(qty_var),0) FROM SC_STDL WHERE doc_ref=@doc_ref AND item=@item)" & _
                        " WHERE prd=@prd AND year=@yr AND item=@item AND doc_type='CINV'" & _
                        " AND locn_code=(SELECT locn_code FROM SC_STHD WHERE doc_ref=@doc_ref);"
                    ' Parameters are added once and typed VarChar; only @item changes on each pass
                    ' of the loop.
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = doc_ref
                    cmd.Parameters.Add("@prd", SqlDbType.VarChar).Value = prd
                    cmd.Parameters.Add("@yr", SqlDbType.VarChar).Value = yr
                    Dim p_item = cmd.Parameters.Add("@item", SqlDbType.VarChar)
                    ' With OrdinalIgnoreCase, codes that differ only in case, such as "ab1" and
                    ' "AB1", are reversed once.
                    Dim done_items As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    ' Each distinct code runs one reversal, which sums all of that code's lines.
                    ' A null code throws, which rolls back everything.
                    For Each det As DataRow In dst_.Tables("details").Rows
                        If Not done_items.Add(CStr(det("code"))) Then Continue For
                        p_item.Value = CStr(det("code"))
                        cmd.ExecuteNonQuery()
                    Next
                    cmd_delete_tran.Commit()
                    Return True
                Catch ex As Exception
                    cmd_delete_tran.Rollback()
                    MsgBox("Delete_Document failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End Try
            End Using
        End Using
    End Function

End Class
