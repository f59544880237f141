' Saves a purchase order and its lines through ADO.NET, either on a command the caller already set
' up or inside a transaction that the connection overload opens for it. The command overload runs
' in a fixed order. It writes the header and terms in one batch, then deletes the order's detail
' rows and re-inserts the item grid line by line. Next it stamps the header status and writes a
' user log entry. When the status is "P", each line's reserved quantity is also checked against
' stock. Any False result makes the connection overload roll back everything written so far.
Imports System.Data.SqlClient
Public Class cls_purchase_order
    Public Property doc_type As String = "PO"
    ''' <summary>
    ''' Dataset supplied at construction; only Tables(1) is read, as the source of the document
    ''' terms, so it must hold at least two tables.
    ''' </summary>
    Public Property dst_documents As DataSet


    Public Sub New(dst_documents As DataSet)
        Me.dst_documents = dst_documents
    End Sub
    ''' <summary>
    ''' Works on a command that must already carry an open connection and, for rollback to be
    ''' possible, a transaction. Items come from the dst_doc argument, not from dst_documents.
    ''' Returns True only after the header, terms, lines, status stamp and log entry all succeed.
    ''' Any exception is shown to the user and becomes False rather than propagating.
    ''' </summary>
    Public Function Save(cmd As SqlClient.SqlCommand, doc_ref As String, doc_status As String, doc_date As String, supp_code As String, supp_name As String, store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double,
                              disc_perc As Double, remarks As String, vat_amt As Double, store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, price_list As String, curr As String, curr_rate As Double, deliver_method As String, freight_by As String, freight_detail As String, branch_code As String) As Boolean
        ' The Using block disposes the passed-in command when this method returns, so the caller
        ' cannot reuse it afterwards.
        Using cmd
            Try
                If doc_ref = "" Then
                    ' A blank reference is replaced by one from Auto_Generate for this document
                    ' type, and that value is the one written to the header, the terms and every
                    ' line below.
                    doc_ref = Auto_Generate(cmd, doc_type)
                End If

                ' A header with this reference in any branch counts as existing. The UPDATE below
                ' also filters on branch_code, so a reference held only by another branch stops
                ' the batch with an error.
                Dim str As String = "declare @counter int ;set @counter = (select count(*) from pO_pO_HEADER where doc_ref=@doc_ref);"
                str += "if @counter>0 and not exists (select 1 from pO_pO_HEADER where doc_ref=@doc_ref and branch_code=@branch_code) begin raiserror('The document reference belongs to another branch.',16,1); return; end "
                ' Insert branch: taken only when no header with this reference exists in any
                ' branch.
                str += "if @counter=0  begin INSERT INTO [pO_pO_HEADER] " +
                    "(   branch_code, status, COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     supp_CODE,     supp_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     supp_ref,     supp_Date,          CURR,     RATE,     supp_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,          USR,     ROLE,      loc_curr, fax ,Posted_From_Doc_Ref,deliver_method,freight_by,freight_detail)"
                str += " VALUES (  @branch_code, @doc_status,  @COMPANY,      @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @supp_CODE,     @supp_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @supp_ref,     @supp_Date,          @CURR,     convert(decimal(20,6),@RATE),     convert(money,@supp_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,          @USR,     @ROLE,      @loc_curr, @fax,@Posted_From_Doc_Ref,@deliver_method,@freight_by,@freight_detail) end "


                ' When the other-branch check above raises its severity-16 error, ExecuteNonQuery
                ' throws, the Catch at the end shows the message and the method returns False
                ' before any line is touched.
                str += "if @counter>0  begin  " + "UPDATE [pO_pO_HEADER] SET   status=@doc_status,  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     supp_CODE = @supp_CODE,     supp_NAME = @supp_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     supp_ref = @supp_ref,     supp_Date = @supp_Date,          CURR = @CURR,     RATE = @RATE,     supp_AMT = @supp_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax ,Posted_From_Doc_Ref=@Posted_From_Doc_Ref,deliver_method=@deliver_method,freight_by=@freight_by ,freight_detail=@freight_detail Where      DOC_REF = @DOC_REF and branch_code=@branch_code end "
                ' Terms are replaced rather than merged: existing rows for this reference, type
                ' and branch are always deleted, and at most one row is inserted back.
                str = str + "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
                If dst_documents.Tables(1).Rows.Count > 0 Then
                    ' Only Rows(0) of the terms table is used, so extra terms rows are ignored.
                    str = str + "insert into sc_doc_terms  (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) values (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code) ;"
                End If
                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@deliver_method", deliver_method)
                cmd.Parameters.AddWithValue("@freight_by", freight_by)
                cmd.Parameters.AddWithValue("@freight_detail", freight_detail)

                ' The company code is fixed at "01" for every header written here.
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
                cmd.Parameters.AddWithValue("@supp_CODE", supp_code)
                cmd.Parameters.AddWithValue("@supp_NAME", supp_name)

                cmd.Parameters.AddWithValue("@TEL", "")
                cmd.Parameters.AddWithValue("@MOBILE", "")
                cmd.Parameters.AddWithValue("@ADDRESS", "")
                cmd.Parameters.AddWithValue("@Term_code", "")
                cmd.Parameters.AddWithValue("@Price_code", price_list)
                cmd.Parameters.AddWithValue("@locn_code", store_code)
                cmd.Parameters.AddWithValue("@supp_ref", other_ref)
                ' The supplier date and, below, the due date both reuse the document date;
                ' supp_AMT and BASE_AMT likewise both receive net_amt.
                cmd.Parameters.AddWithValue("@supp_Date", doc_date)
                cmd.Parameters.AddWithValue("@CURR", curr)
                cmd.Parameters.AddWithValue("@RATE", curr_rate)
                cmd.Parameters.AddWithValue("@supp_AMT", net_amt)
                cmd.Parameters.AddWithValue("@BASE_AMT", net_amt)
                cmd.Parameters.AddWithValue("@DUEDATE", doc_date)

                cmd.Parameters.AddWithValue("@TRAN_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@DISC_AMT", disc_amt)
                cmd.Parameters.AddWithValue("@DISC_PER", disc_perc)
                cmd.Parameters.AddWithValue("@ANAL1", remarks)
                cmd.Parameters.AddWithValue("@ANAL2", "")
                cmd.Parameters.AddWithValue("@ANAL3", "")
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@TRN", 0)
                cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
                cmd.Parameters.AddWithValue("@fax", "")
                cmd.Parameters.AddWithValue("@Posted_From_Doc_Ref", Posted_From_Doc_Ref)
                cmd.Parameters.AddWithValue("@doc_status", doc_status)
                ' branch_code is passed through mycon.IsNull with Code.Branch_Code as the
                ' fallback, and the same value drives the branch check, the update filter and the
                ' terms rows.
                cmd.Parameters.AddWithValue("@branch_code", mycon.IsNull(branch_code, Code.Branch_Code))
                If dst_documents.Tables(1).Rows.Count > 0 Then
                    cmd.Parameters.AddWithValue("@condition_en_details", dst_documents.Tables(1).Rows(0)("condition_en_details"))
                    cmd.Parameters.AddWithValue("@condition_ar_details", dst_documents.Tables(1).Rows(0)("condition_ar_details"))
                    cmd.Parameters.AddWithValue("@name", dst_documents.Tables(1).Rows(0)("name"))
                Else
                    cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                    cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                    cmd.Parameters.AddWithValue("@name", DBNull.Value)
                End If
                cmd.ExecuteNonQuery()
                str = Nothing

                cmd.Parameters.Clear()
                ' Every detail row for the reference is removed, with no branch filter, and the
                ' loop below rebuilds the lines from the grid. A grid row that is skipped is
                ' therefore simply gone after saving.
                cmd.CommandText = "delete from po_po_detail where doc_ref=@doc_ref;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                Dim rows() As DataRow
                ' An empty filter selects all rows, sorted by trn ascending, so lines are
                ' re-inserted in their existing line-number order.
                rows = dst_doc.Tables("items").Select("", "trn asc")
                Dim index As Integer
                For index = 0 To rows.Length - 1
                    Dim dr As DataRow
                    dr = rows(index)
                    ' Grid rows with a null or blank unit are treated as empty lines: they are
                    ' neither stored nor stock-checked.
                    If mycon.IsNull(dr.Item("unit"), "") <> "" Then
                        ' The publisher column is added to the caller's items table on first use,
                        ' so the assignment below has a column to write into; the lookup result
                        ' stays in the caller's dataset.
                        If Not dst_doc.Tables("items").Columns.Contains("publisher") Then
                            dst_doc.Tables("items").Columns.Add("publisher", GetType(System.String))
                        End If
                        str = "select supp_code from sc_mast where code=@item_code;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@item_code", dr.Item("item_code"))
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = str
                        ' ExecuteScalar returns the first column of the first row, the item's
                        ' supplier code from sc_mast, or Nothing when the item code has no row.
                        dr.Item("publisher") = cmd.ExecuteScalar()
                        str = Nothing
                        ' When isnew is False (a null isnew counts as 0, i.e. False), the line is
                        ' re-inserted with its existing trn under IDENTITY_INSERT, so the line
                        ' keeps its number after the delete above. New lines take the other branch
                        ' and get an identity value from the table.
                        If mycon.IsNull(dr.Item("isnew"), 0) = False Then
                            str = " SET IDENTITY_INSERT [dbo].[PO_PO_DETAIL] ON ;"
                            str = str + "insert into po_po_detail (barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,order_qty,can_qty,reserved,from_doc_ref,trn,pending,total_line_discount,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                            ' pending is stored as order quantity minus reserved; for example, an
                            ' order quantity of 36 with 10 reserved gives 26.
                            str = str + "values(@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@order_qty,@can_qty,@reserved,@from_doc_ref,@trn,(@order_qty-@reserved),@total_line_discount,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory) ; "
                            str = str + " SET IDENTITY_INSERT [dbo].[PO_PO_DETAIL] OFF ;"
                        Else
                            ' str was set to Nothing just above, and VB treats Nothing as an empty
                            ' string in concatenation, so this starts a fresh batch.
                            str = str + "insert into po_po_detail (barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,order_qty,can_qty,reserved,from_doc_ref,pending,total_line_discount,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                            str = str + "values(@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@order_qty,@can_qty,@reserved,@from_doc_ref,(@order_qty-@reserved),@total_line_discount,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory) ; "
                        End If

                        Dim prd As String = ""
                        Dim yr As String = ""
                        ' Posting adds three steps to the same batch: reading current stock into
                        ' an output parameter, removing the line's previous RESREV stock
                        ' transactions, and recomputing pending from the stored reserved value.
                        If doc_status = "P" Then

                            ' The subquery yields NULL when sc_qty has no row, which leaves the
                            ' output parameter NULL.
                            str += "set @current_stock=(select isnull(qty,0) from sc_qty where item_code=@ITEM_CODE and locn=@LOCN_CODE) "

                            str += " delete from sc_tran where doc_ref=@doc_ref and ITEM=@ITEM_CODE and LOCN_CODE=@LOCN_CODE and doc_type='RESREV'; "
                            If mycon.IsNull(dr.Item("ReserveQty"), 0) > 0 Then
                                ' Period and year come from the document date parsed with CDate; a
                                ' March date gives prd "03". Outside this branch both stay empty
                                ' strings when passed as @PRD and @YEAR.
                                prd = Format(CDate(doc_date).Month, "00")
                                yr = Format(CDate(doc_date).Year, "0000")

                                str += "DECLARE @cus_supp varchar(50) ;set @cus_supp = (SELECT CUST_CODE FROM SO_SO_HEADER WHERE doc_ref=@from_doc_ref) ;"
                                str += "DECLARE @avg_cost decimal(18,6); set @avg_cost = (SELECT top(1) avg_cost FROM sc_qty where item_code=@ITEM_CODE and locn=@LOCN_CODE) ;"


                            End If
                            ' Unlike the insert, which uses the @reserved parameter, this reads
                            ' the reserved column as stored and treats NULL as 0.
                            str += " update po_po_detail set pending = (@order_qty-isnull(reserved,0)) where trn=@trn and doc_ref=@doc_ref;"

                        End If
                        cmd.Parameters.Clear()
                        cmd.CommandText = str
                        cmd.CommandType = CommandType.Text
                        ' Declared as output so the value set by the posting batch can be read
                        ' back after ExecuteNonQuery. When the status is not "P", the batch never
                        ' assigns it.
                        cmd.Parameters.AddWithValue("@current_stock", 0).Direction = ParameterDirection.Output
                        cmd.Parameters.AddWithValue("@barcode", dr.Item("barcode"))
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        cmd.Parameters.AddWithValue("@doc_date", doc_date)
                        cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                        cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", dr.Item("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_DESCR", dr.Item("Name"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", dr.Item("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_UNIT", dr.Item("unit"))
                        cmd.Parameters.AddWithValue("@FACTOR", dr.Item("factor"))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE", dr.Item("price"))
                        ' Per-unit discount is the line discount divided by quantity: a discount
                        ' of 12 on a quantity of 4 gives 3. A zero quantity gives 0 instead of
                        ' dividing, and a null quantity is treated as 1, so the whole discount is
                        ' kept.
                        cmd.Parameters.AddWithValue("@DISC_AMT", If(mycon.IsNull(dr.Item("qty"), 1) = 0, 0, mycon.IsNull(dr.Item("discount"), 0) / mycon.IsNull(dr.Item("qty"), 1)))
                        ' The undivided line discount is kept here alongside the per-unit value.
                        cmd.Parameters.AddWithValue("@total_line_discount", mycon.IsNull(dr.Item("discount"), 0))
                        cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                        ' The line total is stored both as the local total and the foreign total,
                        ' and the insert also copies it into single_price.
                        cmd.Parameters.AddWithValue("@LOC_TOT_AMT", mycon.IsNull(dr.Item("Total"), 0))
                        cmd.Parameters.AddWithValue("@FOR_TOT_AMT", mycon.IsNull(dr.Item("Total"), 0))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", dr.Item("price"))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@trn", mycon.IsNull(dr.Item("trn"), 0))
                        cmd.Parameters.AddWithValue("@tran_trn", 0)
                        cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@tran_trn").Size = 1000

                        cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@vat_amt", dr.Item("vat_amt"))
                        cmd.Parameters.AddWithValue("@comment", dr.Item("comment"))
                        cmd.Parameters.AddWithValue("@local_price", dr.Item("local_price"))
                        ' When OrderQty is null, the order quantity falls back to quantity times
                        ' factor; 3 units with a factor of 12 give 36.
                        cmd.Parameters.AddWithValue("@order_qty", mycon.IsNull(dr.Item("OrderQty"), dr.Item("qty") * dr.Item("factor")))
                        cmd.Parameters.AddWithValue("@can_qty", dr.Item("AvailableQty"))
                        cmd.Parameters.AddWithValue("@reserved", dr.Item("ReserveQty"))
                        cmd.Parameters.AddWithValue("@from_doc_ref", dr.Item("from_doc_ref"))
                        cmd.Parameters.AddWithValue("@YEAR", yr)
                        cmd.Parameters.AddWithValue("@PRD", prd)
                        cmd.Parameters.AddWithValue("@curr_rate", curr_rate)
                        cmd.Parameters.AddWithValue("@taxHeaderID", dr.Item("taxHeaderID"))
                        cmd.Parameters.AddWithValue("@taxPercentage", dr.Item("taxPercentage"))
                        cmd.Parameters.AddWithValue("@taxList", dr.Item("taxList"))
                        cmd.Parameters.AddWithValue("@taxValues", dr.Item("taxValues"))
                        cmd.Parameters.AddWithValue("@vatCategory", dr.Item("vatCategory"))
                        cmd.ExecuteNonQuery()

                        ' The stock check runs after the line is already written, so failing it
                        ' relies on the caller rolling back the transaction.
                        If doc_status = "P" Then
                            Dim current_stock As Double
                            current_stock = mycon.IsNull(cmd.Parameters("@current_stock").Value, 0)
                            ' The reservation check runs whenever a quantity is reserved. A
                            ' missing sc_qty row for the item and location counts as zero stock.
                            If mycon.IsNull(dr.Item("ReserveQty"), 0) > 0 Then
                                If mycon.IsNull(dr.Item("ReserveQty"), 0) > current_stock Then
                                    MsgBox("Sorry,there is not enough stock to reserve for item code : " & dr.Item("item_code") & " and  item name " & dr.Item("Name"), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    ' Returning here skips the remaining lines, the status stamp
                                    ' and the log entry; the connection overload rolls back on
                                    ' this False.
                                    Return False
                                End If
                            End If

                        End If
                    End If

                Next

                cmd.Parameters.Clear()
                ' Runs only after every line succeeded. It stamps the modification time and
                ' re-applies the status, matching on the reference alone.
                cmd.CommandText = "update po_po_header set modifiy_date = (getdate()),status=@doc_status where doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_status", doc_status)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' The log entry type follows the status: "P" is logged as a post, and any other
                ' status as a save.
                If doc_status = "P" Then
                    User_Log(cmd, Code.User_Logs.Post_Purchase_Order, doc_ref)
                Else
                    Code.User_Log(cmd, Code.User_Logs.Save_Purchase_Order, doc_ref)
                End If
                Return True
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Owns the whole unit of work. It begins a transaction named "CreateDocument" plus the
    ''' document type (for example "CreateDocumentPO") on a connection that must already be open,
    ''' runs the command overload inside it, and commits only on True. On False it rolls back and
    ''' falls through to the default return value, False. The Using block disposes the connection on
    ''' every path.
    ''' </summary>
    Public Function Save(cn As SqlConnection, doc_ref As String, doc_status As String, doc_date As String, supp_code As String, supp_name As String, store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double,
                              disc_perc As Double, remarks As String, vat_amt As Double, store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, price_list As String, curr As String, curr_rate As Double, deliver_method As String, freight_by As String, freight_detail As String, Branch_Code As String) As Boolean
        Using cn
            Dim cmd As SqlClient.SqlCommand
            cmd = cn.CreateCommand
            Dim tr As SqlClient.SqlTransaction
            tr = cn.BeginTransaction("CreateDocument" + doc_type)
            cmd.Connection = cn
            ' The command must be enlisted in the transaction, otherwise SqlClient refuses to
            ' execute it on a connection with a pending transaction.
            cmd.Transaction = tr
            Try
                If Save(cmd, doc_ref, doc_status, doc_date, supp_code, supp_name, store_code, other_ref, net_amt, doc_amt, disc_amt,
                              disc_perc, remarks, vat_amt, store_acc_ref, dst_doc, Posted_From_Doc_Ref, price_list, curr, curr_rate, deliver_method, freight_by, freight_detail, Branch_Code) = True Then
                    tr.Commit()
                    Return True
                Else
                    tr.Rollback()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ' The rollback is wrapped separately so that a failure there is reported too,
                ' instead of escaping. The function still returns False afterwards.
                Try
                    tr.Rollback()
                Catch ex1 As Exception
                    MsgBox(ex1.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try

            End Try
        End Using
    End Function

End Class
