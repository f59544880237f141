' Saves a purchase supplier request ("PSR") into the purchase order tables: one header row in
' pO_pO_HEADER, its item lines in po_po_detail, and finally the header status. The SqlCommand
' overload does every write in a fixed order: header insert-or-update, delete of existing detail
' and serial rows, reinsertion of each item line, then the status update. It reports failure by
' showing a message and returning False rather than throwing. The SqlConnection overload starts a
' transaction on the given connection, binds a new command to it, calls the command overload, and
' commits only when that returns True, so a failed save is rolled back. Each overload disposes
' what it is handed: the command or the connection.
Imports GreenTechConnections
Imports GreenTechConnections.mycon
Imports System.Data.SqlClient
Public Class cls_purchase_supplier_request
    ''' <summary>
    ''' Written to DOC_TYPE, passed to Code.Auto_Generate when no reference is supplied, and
    ''' appended to the transaction name, so changing it affects all three.
    ''' </summary>
    Public Property doc_type As String = "PSR"
    ''' <summary>
    ''' Expects cmd to already have an open connection, and a transaction if the writes must be
    ''' atomic; the Using block disposes cmd on exit, so the caller cannot reuse it afterwards.
    ''' </summary>
    Public Function Save(cmd As SqlCommand, doc_ref As String, doc_status As String, doc_date As String, supp_code As String, supp_name As String, _
                         store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double, _
                         disc_perc As Double, remarks As String, vat_amt As Double, _
                         store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, _
                         price_list As String, curr_code As String, curr_rate As Double) As Boolean
        Using cmd
            Try
                ' An empty reference gets a new number from Code.Auto_Generate; because doc_ref is
                ' passed ByVal, every later statement here uses the generated value but it is not
                ' handed back to the caller.
                If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)


                Dim sql As String
                ' The batch first counts headers with this reference, so one Save both creates a
                ' document (count 0 runs the INSERT) and overwrites a resaved one (count above 0
                ' runs an UPDATE of every column except DOC_REF).
                sql = "declare @counter int ; set @counter = (select count(doc_ref) from pO_pO_HEADER where doc_ref=@doc_ref) ;"

                sql &= "if @counter = 0  begin " &
                        "INSERT INTO [pO_pO_HEADER] (" &
                        "     COMPANY," &
                        "     DOC_REF," &
                        "     DOC_TYPE," &
                        "     DOC_DATE," &
                        "     supp_CODE," &
                        "     supp_NAME," &
                        "     TEL," &
                        "     MOBILE," &
                        "     ADDRESS," &
                        "     Term_code," &
                        "     Price_code," &
                        "     locn_code," &
                        "     supp_ref," &
                        "     supp_Date," &
                        "     " &
                        "     CURR," &
                        "     RATE," &
                        "     supp_AMT," &
                        "     BASE_AMT," &
                        "     DUEDATE," &
                        "     TRAN_AMT," &
                        "     DISC_AMT," &
                        "     DISC_PER," &
                        "     ANAL1," &
                        "     ANAL2," &
                        "     ANAL3," &
                        "     " &
                        "     USR," &
                        "     ROLE, " &
                        "     loc_curr, fax ,Posted_From_Doc_Ref)"
                ' Numeric values are converted in SQL: rate to decimal(20,6), amounts to money,
                ' and discount amount and percent to decimal(20,3); the UPDATE branch assigns the
                ' same parameters without these conversions.
                sql &= " VALUES (" &
                        "     @COMPANY, " &
                        "     @DOC_REF," &
                        "     @DOC_TYPE," &
                        "     @DOC_DATE," &
                        "     @supp_CODE," &
                        "     @supp_NAME," &
                        "     @TEL," &
                        "     @MOBILE," &
                        "     @ADDRESS," &
                        "     @Term_code," &
                        "     @Price_code," &
                        "     @locn_code," &
                        "     @supp_ref," &
                        "     @supp_Date," &
                        "     " &
                        "     @CURR," &
                        "     convert(decimal(20,6),@RATE)," &
                        "     convert(money,@supp_AMT)," &
                        "     convert(money,@BASE_AMT)," &
                        "     @DUEDATE," &
                        "     convert(money,@TRAN_AMT)," &
                        "     convert(decimal(20,3),@DISC_AMT)," &
                        "     convert(decimal(20,3),@DISC_PER)," &
                        "     @ANAL1," &
                        "     @ANAL2," &
                        "     @ANAL3," &
                        "     " &
                        "     @USR," &
                        "     @ROLE, " &
                        "     @loc_curr, @fax,@Posted_From_Doc_Ref)" &
                        " end "

                sql &= "if @counter > 0  begin " &
                        " UPDATE [pO_pO_HEADER] SET" &
                        "     COMPANY = @COMPANY," &
                        "     DOC_TYPE = @DOC_TYPE," &
                        "     DOC_DATE = @DOC_DATE," &
                        "     supp_CODE = @supp_CODE," &
                        "     supp_NAME = @supp_NAME," &
                        "     TEL = @TEL," &
                        "     MOBILE = @MOBILE," &
                        "     ADDRESS = @ADDRESS," &
                        "     Term_code = @Term_code," &
                        "     Price_code = @Price_code," &
                        "     locn_code = @locn_code," &
                        "     supp_ref = @supp_ref," &
                        "     supp_Date = @supp_Date," &
                        "     " &
                        "     CURR = @CURR," &
                        "     RATE = @RATE," &
                        "     supp_AMT = @supp_AMT," &
                        "     BASE_AMT = @BASE_AMT," &
                        "     DUEDATE = @DUEDATE," &
                        "     TRAN_AMT = @TRAN_AMT," &
                        "     DISC_AMT = @DISC_AMT," &
                        "     DISC_PER = @DISC_PER," &
                        "     ANAL1 = @ANAL1," &
                        "     ANAL2 = @ANAL2," &
                        "     ANAL3 = @ANAL3," &
                        "    USR = @USR," &
                        "     ROLE = @ROLE," &
                        " loc_curr=@loc_curr, fax=@fax ,Posted_From_Doc_Ref=@Posted_From_Doc_Ref" &
                        " Where      DOC_REF = @DOC_REF" &
                        " end "

                ' The same command object carries parameters from earlier calls, so they are
                ' cleared first; each later statement clears again for the same reason.
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                ' Company is always stored as "01".
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
                cmd.Parameters.AddWithValue("@supp_CODE", supp_code)
                cmd.Parameters.AddWithValue("@supp_NAME", supp_name)

                ' Contact fields, term code, fax and ANAL2/ANAL3 are stored empty; only the
                ' supplier's code and name are copied to the header.
                cmd.Parameters.AddWithValue("@TEL", "")
                cmd.Parameters.AddWithValue("@MOBILE", "")
                cmd.Parameters.AddWithValue("@ADDRESS", "")
                cmd.Parameters.AddWithValue("@Term_code", "")
                cmd.Parameters.AddWithValue("@Price_code", price_list)
                cmd.Parameters.AddWithValue("@locn_code", store_code)
                cmd.Parameters.AddWithValue("@supp_ref", other_ref)
                ' doc_date fills DOC_DATE, supp_Date and DUEDATE alike.
                cmd.Parameters.AddWithValue("@supp_Date", doc_date)

                cmd.Parameters.AddWithValue("@CURR", curr_code)
                cmd.Parameters.AddWithValue("@RATE", curr_rate)
                ' supp_AMT and BASE_AMT both take net_amt while TRAN_AMT takes doc_amt; for
                ' example net 500 and doc 525 store 500, 500 and 525.
                cmd.Parameters.AddWithValue("@supp_AMT", net_amt)
                cmd.Parameters.AddWithValue("@BASE_AMT", net_amt)
                cmd.Parameters.AddWithValue("@DUEDATE", doc_date)
                cmd.Parameters.AddWithValue("@TRAN_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@DISC_AMT", disc_amt)
                cmd.Parameters.AddWithValue("@DISC_PER", disc_perc)
                ' Remarks are kept in ANAL1.
                cmd.Parameters.AddWithValue("@ANAL1", remarks)
                cmd.Parameters.AddWithValue("@ANAL2", "")
                cmd.Parameters.AddWithValue("@ANAL3", "")

                ' User and role come from Code's values, and loc_curr records
                ' Code.Default_Currency_Code next to the document currency curr_code.
                cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                cmd.Parameters.AddWithValue("@ROLE", Code.role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@TRN", 0)
                cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
                cmd.Parameters.AddWithValue("@fax", "")
                cmd.Parameters.AddWithValue("@Posted_From_Doc_Ref", Posted_From_Doc_Ref)

                cmd.ExecuteNonQuery()


                sql = Nothing
                cmd.Parameters.Clear()
                ' All existing lines and serial rows for this reference are removed before
                ' reinsertion, so a resave replaces the whole line set instead of merging with it;
                ' under the connection overload a later failure rolls this delete back too.
                cmd.CommandText = "delete from po_po_detail where doc_ref=@doc_ref;delete po_grn_serialS where doc_ref=@doc_ref;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                ' Lines are written in ascending trn order; rows whose unit resolves to an empty
                ' string through mycon.IsNull produce no detail line.
                For Each dr As DataRow In dst_doc.Tables("items").Select("", "trn asc")
                    If mycon.IsNull(dr("unit"), "") <> "" Then
                        sql = Nothing
                        ' A row that already has a nonzero trn is reinserted with that same
                        ' identity value between IDENTITY_INSERT ON and OFF, so lines of a resaved
                        ' document keep their ids after the delete above; rows with trn 0 or null
                        ' omit the column and get a new identity.
                        If mycon.IsNull(dr("trn"), 0) <> 0 Then sql = "SET IDENTITY_INSERT [dbo].[po_po_detail] ON "
                        sql &= "insert into po_po_detail (" & If(mycon.IsNull(dr("trn"), 0) <> 0, "trn,", "") & "barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,from_doc_ref)  "
                        ' item_cost is always 0 and single_price receives the line total
                        ' @LOC_TOT_AMT, not the unit price; after the insert the batch sets
                        ' @tran_trn to the highest trn in the whole table.
                        sql &= "values(" & If(mycon.IsNull(dr("trn"), 0) <> 0, "@trn,", "") & "@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@from_doc_ref);set @tran_trn = (select max(trn) from  po_po_detail); "
                        If mycon.IsNull(dr("trn"), 0) <> 0 Then sql &= "SET IDENTITY_INSERT [dbo].[po_po_detail] OFF "
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@barcode", dr("barcode"))
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)

                        cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                        cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", dr("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_DESCR", dr("Name"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", dr("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_UNIT", dr("unit"))
                        cmd.Parameters.AddWithValue("@FACTOR", dr("factor"))
                        ' The row price is divided by curr_rate for the stored prices: price 150
                        ' at rate 1.5 gives 100, and with qty 3 both LOC_TOT_AMT and FOR_TOT_AMT
                        ' become 300, while local_price keeps the undivided 150.
                        cmd.Parameters.AddWithValue("@ITEM_PRICE", dr("price") / curr_rate)
                        cmd.Parameters.AddWithValue("@DISC_AMT", dr("discount"))
                        ' The row's discount goes in as an amount; the percent and disc_amt_loc
                        ' are fixed at 0.
                        cmd.Parameters.AddWithValue("@DISC_PERC", 0)

                        cmd.Parameters.AddWithValue("@LOC_TOT_AMT", (dr("price") / curr_rate) * dr("qty"))
                        cmd.Parameters.AddWithValue("@FOR_TOT_AMT", (dr("price") / curr_rate) * dr("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", dr("price") / curr_rate)
                        cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                        cmd.Parameters.AddWithValue("@trn", mycon.IsNull(dr("trn"), 0))
                        cmd.Parameters.AddWithValue("@tran_trn", 0)
                        ' @tran_trn is input/output so the max(trn) assigned inside the batch is
                        ' returned in its Value after execution.
                        cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@tran_trn").Size = 1000
                        cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@vat_amt", dr("vat_amt"))
                        cmd.Parameters.AddWithValue("@comment", dr("comment"))
                        cmd.Parameters.AddWithValue("@local_price", dr("price"))
                        cmd.Parameters.AddWithValue("@from_doc_ref", dr("from_doc_ref"))
                        cmd.ExecuteNonQuery()
                    End If
                Next

                cmd.Parameters.Clear()
                ' Status is written last, after the header and every line are stored, in its own
                ' statement because neither header branch sets it.
                cmd.CommandText = "update po_po_header set status=@status where doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@status", doc_status)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                Return True
            Catch ex As Exception
                ' An error from any step ends here: the message is shown and False returned, so
                ' exceptions do not reach the caller, and the connection overload uses that False
                ' to roll back.
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End Try
        End Using

    End Function

    ''' <summary>
    ''' cn must already be open because BeginTransaction is called on it directly; the Using block
    ''' disposes the connection when the method ends, whatever the outcome.
    ''' </summary>
    Public Function Save(cn As SqlConnection, doc_ref As String, doc_status As String, doc_date As String, supp_code As String, supp_name As String, _
                         store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double, _
                         disc_perc As Double, remarks As String, vat_amt As Double, _
                         store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, price_list As String, curr_code As String, rate As Double) As Boolean
        Using cn
            Dim cmd As SqlCommand = cn.CreateCommand
            ' The transaction is named "CreateDocument" plus doc_type, that is
            ' "CreateDocumentPSR".
            Dim trn As SqlTransaction = cn.BeginTransaction("CreateDocument" + doc_type)
            cmd.Connection = cn
            cmd.Transaction = trn
            Try
                ' The command overload catches its own exceptions, so a failed save normally
                ' arrives as False and is rolled back here without a second message; the Catch
                ' below handles exceptions raised outside it, such as from Commit.
                If Not Save(cmd, doc_ref, doc_status, doc_date, supp_code, supp_name, store_code, other_ref, net_amt,
                     doc_amt, disc_amt, disc_perc, remarks, vat_amt, store_acc_ref, dst_doc, Posted_From_Doc_Ref, price_list, curr_code, rate) Then
                    trn.Rollback()
                    Return False
                End If
                trn.Commit()
                Return True
            Catch ex As Exception
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Try
                    ' Rollback can itself throw, for example on a broken connection; that second
                    ' error is shown instead of being rethrown.
                    trn.Rollback()
                Catch ex2 As Exception
                    Code.MsgBox(ex2.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
        ' Reached only through the Catch path, since success and the False result both return
        ' earlier.
        Return False
    End Function
End Class
