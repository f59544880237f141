' Saves one sales document inside a single SQL transaction and, when it is posted, updates costs
' and posts a balanced accounting entry. Save writes or overwrites the header in SO_SO_HEADER. It
' then deletes the old detail, serial and open batch rows and reinserts lines from the "items"
' table of the passed DataSet. Each inserted line's identity is carried on to its serial rows and
' expiry updates. With doc_status "P" it also runs two stored procedures and a four-leg double
' entry on the same transaction, then commits; any exception rolls back everything.
Imports System.Data.SqlClient


''' <summary>
''' Every document this class saves is stamped with doc_type, which the constructor sets to "BS".
''' Save takes its lines from its own dst_doc argument, not from the dst_documents property.
''' </summary>
Public Class cls_build_assembly
    Property dst_documents As DataSet
    ''' <summary>
    ''' The doc_type set here is used both as the SQL transaction name and as the DOC_TYPE value
    ''' written by Save. Callers can change the public property before calling Save.
    ''' </summary>
    Sub New(ByVal _dst_documents As DataSet)
        Me.doc_type = "BS"
        Me.dst_documents = _dst_documents
    End Sub
    Property doc_type As String

    ''' <summary>
    ''' Result of Save. Status is True and Doc_Ref holds the saved reference only after a successful
    ''' commit.
    ''' </summary>
    Public Structure DocumentStatus
        Property Status As Boolean
        Property Doc_Ref As String
    End Structure
    ''' <summary>
    ''' The caller must pass an open connection with no active transaction, because BeginTransaction
    ''' runs on it straight away. The Using block disposes that connection when Save exits, so it
    ''' cannot be reused afterwards. doc_date must be convertible by CDate, or the save fails and is
    ''' rolled back.
    ''' </summary>
    Public Function Save(ByVal cn As SqlClient.SqlConnection,
                    ByVal doc_ref As String,
                   ByVal doc_status As String,
                   ByVal doc_date As String,
                  ByVal cust_code As String,
                    ByVal cust_name As String,
            ByVal store_code As String,
                   ByVal other_ref As String,
                   ByVal net_amt As Double,
                   ByVal doc_amt As Double,
                    ByVal disc_amt As Double,
                    ByVal disc_perc As Double,
                   ByVal remarks As String,
                   ByVal vat_amt As Double,
                   ByVal store_acc_ref As String,
                   ByVal dst_doc As DataSet,
                          ByVal price_list As String, Posted_From_Doc_Ref As String, emp_code As String,
        cust_mobile As String, cust_address As String, cust_tel As String, Branch_Code As String, lpo_ref As String) As DocumentStatus
        Using cn
            Dim ds_status As New DocumentStatus
            Dim cmd As SqlClient.SqlCommand, Tr As SqlClient.SqlTransaction
            Dim tran_trn As Integer
            Dim cls_exp As LanriDex.cls_expiry_item
            cmd = cn.CreateCommand
            ' Every statement below runs on this one command and transaction, including helper
            ' calls that receive cmd. A failure at any step therefore undoes the header, the lines
            ' and the accounting together.
            Tr = cn.BeginTransaction(Me.doc_type)
            cmd.Connection = cn
            cmd.Transaction = Tr
            Try

                ' An empty reference is replaced by Auto_Generate's result, which runs on the
                ' transactional cmd. That value is then used by every later statement and returned
                ' in Doc_Ref.
                If doc_ref = "" Then
                    doc_ref = Auto_Generate(cmd, Me.doc_type)
                End If

                ' The existence check counts by doc_ref alone, but the UPDATE branch also matches
                ' branch_code. A reference that exists only under another branch therefore updates
                ' no row and inserts none.
                Dim sql As String = "declare @counter int ;set @counter = (select count(*) from SO_SO_HEADER where doc_ref=@doc_ref);"
                sql += "if @counter=0 " & _
             " begin" & _
         " INSERT INTO [SO_SO_HEADER] ( lpo_ref, branch_code,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     CUST_CODE,     CUST_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     cust_ref,     cust_Date,     LPO_NO,     LPO_DATE,     CURR,     RATE,     CUST_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,          USR,     ROLE, loc_curr ,from_doc_ref,emp_code ) "
                sql += "VALUES (@lpo_ref, @branch_code,    @COMPANY,     @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @CUST_CODE,     @CUST_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @cust_ref,     @cust_Date,     @LPO_NO,     @LPO_DATE,     @CURR,     convert(decimal(20,6),@RATE),     convert(money,@CUST_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,     @USR,     @ROLE, @loc_curr,@from_doc_ref,@emp_code) end "
                sql += "if @counter>0 " & _
             " begin " & _
         " UPDATE [SO_SO_HEADER] SET   lpo_ref=@lpo_ref,  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     CUST_CODE = @CUST_CODE,     CUST_NAME = @CUST_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     cust_ref = @cust_ref,     cust_Date = @cust_Date,     LPO_NO = @LPO_NO,     LPO_DATE = @LPO_DATE,     CURR = @CURR,     RATE = @RATE,     CUST_AMT = @CUST_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr,from_doc_ref=@from_doc_ref,emp_code=@emp_code   Where      DOC_REF = @DOC_REF and branch_code=@branch_code end "

                ' Terms rows for this document are cleared on every save, whether the header was
                ' inserted or updated.
                sql += "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_code", emp_code)
                cmd.Parameters.AddWithValue("@lpo_ref", lpo_ref)
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                ' SQL Server parameter names are case-insensitive, so @DOC_REF and @DOC_TYPE also
                ' satisfy the lower-case @doc_ref and @doc_type used in the batch.
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@DOC_TYPE", Me.doc_type)
                ' The same document date is reused for cust_Date, LPO_DATE and DUEDATE.
                cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@CUST_CODE", cust_code)
                cmd.Parameters.AddWithValue("@CUST_NAME", cust_name)
                cmd.Parameters.AddWithValue("@TEL", cust_tel)
                cmd.Parameters.AddWithValue("@MOBILE", cust_mobile)
                cmd.Parameters.AddWithValue("@ADDRESS", cust_address)
                cmd.Parameters.AddWithValue("@Term_code", "")
                cmd.Parameters.AddWithValue("@Price_code", price_list)
                cmd.Parameters.AddWithValue("@locn_code", store_code)
                cmd.Parameters.AddWithValue("@cust_ref", other_ref)
                cmd.Parameters.AddWithValue("@cust_Date", Format(CDate(doc_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@LPO_NO", lpo_ref)
                cmd.Parameters.AddWithValue("@LPO_DATE", Format(CDate(doc_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@CURR", Default_Currency_Code)
                cmd.Parameters.AddWithValue("@RATE", 1)
                ' CUST_AMT and TRAN_AMT both take doc_amt, while BASE_AMT takes net_amt. Only
                ' net_amt is later used for the receivable and sales legs.
                cmd.Parameters.AddWithValue("@CUST_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@BASE_AMT", net_amt)
                cmd.Parameters.AddWithValue("@DUEDATE", Format(CDate(doc_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@TRAN_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@DISC_AMT", disc_amt)
                cmd.Parameters.AddWithValue("@DISC_PER", disc_perc)
                cmd.Parameters.AddWithValue("@ANAL1", remarks)
                cmd.Parameters.AddWithValue("@ANAL2", "")
                cmd.Parameters.AddWithValue("@ANAL3", "")
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
                cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(Posted_From_Doc_Ref, ""))
                cmd.Parameters.AddWithValue("@branch_code", IsNull(Branch_Code, Code.Branch_Code))


                cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@name", DBNull.Value)
                cmd.ExecuteNonQuery()
                sql = Nothing
                cmd.Parameters.Clear()
                ' The old lines, their serial rows and batch transactions whose status is 'O' or
                ' null are removed, so re-saving a document replaces its lines rather than
                ' duplicating them.
                cmd.CommandText = "delete so_DT_detail where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                ' Lines are processed in ascending trn order. trn is also the key that ties each
                ' item row to its rows in the "serial" table.
                For Each dr As DataRow In dst_doc.Tables("items").Select("", "trn asc")


                    ' Only rows with a non-empty unit get a detail row and serials. A row without
                    ' a unit can still reach the expiry step below, where tran_trn keeps the
                    ' previous line's value, or 0 if no line was inserted yet.
                    If IsNull(dr("unit"), "") <> "" Then
                        ' single_price receives @LOC_TOT_AMT, which is the line total, not the
                        ' unit price. SCOPE_IDENTITY captures the new detail row's identity into
                        ' @tran_trn.
                        sql = "insert into so_DT_detail (total_line_discount,vat_amt,barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price)  "
                        sql += "values(@total_line_discount,@vat_amt,@barcode,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price);set @tran_trn = (SELECT SCOPE_IDENTITY()); "

                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@item_cost", dr("item_cost"))

                        cmd.Parameters.AddWithValue("@barcode", dr("barcode"))
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                        cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", dr("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_DESCR", dr("Name"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", dr("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_UNIT", dr("unit"))
                        cmd.Parameters.AddWithValue("@FACTOR", IsNull(dr("factor"), 1))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE", dr("price"))
                        ' DISC_AMT is the per-unit discount, the line discount divided by qty. For
                        ' example, a discount of 10 on qty 4 gives 2.5; a qty of 0 gives 0 instead
                        ' of dividing by zero.
                        cmd.Parameters.AddWithValue("@DISC_AMT", If(IsNull(dr("qty"), 1) = 0, 0, IsNull(dr("discount"), 0) / dr("qty")))
                        cmd.Parameters.AddWithValue("@total_line_discount", IsNull(dr("discount"), 0))
                        cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                        cmd.Parameters.AddWithValue("@LOC_TOT_AMT", IsNull(dr("Total"), 0))
                        cmd.Parameters.AddWithValue("@FOR_TOT_AMT", IsNull(dr("Total"), 0))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(dr("price"), 0))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@trn", IsNull(dr("trn"), 0))
                        ' Declaring @tran_trn as InputOutput lets the batch's SET value come back
                        ' to .NET after ExecuteNonQuery.
                        cmd.Parameters.AddWithValue("@tran_trn", 0)
                        cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@tran_trn").Size = 1000
                        cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                        cmd.Parameters.AddWithValue("@DOC_TYPE", Me.doc_type)
                        cmd.Parameters.AddWithValue("@comment", dr("comment"))
                        cmd.Parameters.AddWithValue("@vat_amt", IsNull(dr("vat_amt"), 0))
                        cmd.Parameters.AddWithValue("@local_price", IsNull(dr("price"), 0) * 1)
                        cmd.ExecuteNonQuery()
                        ' The new detail identity is stored here so that the serial rows (TR_TRN)
                        ' and the expiry update can reference this line.
                        tran_trn = cmd.Parameters("@tran_trn").Value

                        ' serials
                        Dim dr_serials() As DataRow = dst_doc.Tables("serial").Select("trn=" & dr("trn"))
                        ' The serial filter concatenates the line's trn value into the Select
                        ' expression, so trn must format as a valid number for that expression.
                        If dr_serials.Length > 0 Then
                            For Each drs As DataRow In dr_serials
                                sql = "INSERT INTO So_IN_serials (DOC_rEF,CODE,ITEM_CODE,STATUS,TR_TRN) values (@doc_ref,@code,@item_code,@status,@tr_trn);"
                                ' Each IF block sets sc_serial status by doc type and the serial's
                                ' selected flag. With doc_type left at "BS", none of the IN/CM,
                                ' SR, PR or DI branches match, and only the So_IN_serials insert
                                ' takes effect.
                                sql += "IF @DOC_TYPE in('IN','CM') AND @STATUS=0 " & _
                             " BEGIN" & _
                             " update sc_serial set status='Available' where item_Code=@item_code and code=@code" & _
                             " END ;"
                                sql += "IF @DOC_TYPE in('IN','CM') AND @STATUS=1" & _
                                      " BEGIN" & _
                                      " update sc_serial set status='Sold',doc_ref=@doc_ref  where item_Code=@item_code and code=@code" & _
                                           " END ;"
                                sql += "IF @DOC_TYPE='SR' AND @STATUS=0" & _
                                       " BEGIN" & _
                                       " update sc_serial set status='Sold' where item_Code=@item_code and code=@code" & _
                                       " END ;"
                                sql += "IF @DOC_TYPE='SR' AND @STATUS=1" & _
                                       " BEGIN" & _
                                       " update sc_serial set status='Available' where item_Code=@item_code and code=@code" & _
                                       " END ;"
                                sql += "IF @DOC_TYPE='PR' AND @STATUS=0" & _
                                      " BEGIN" & _
                                      " update sc_serial set status='Available' where item_Code=@item_code and code=@code" & _
                                      " END ;"
                                sql += "IF @DOC_TYPE='PR' AND @STATUS=1" & _
                                       " BEGIN" & _
                                       " update sc_serial set status='Returned' where item_Code=@item_code and code=@code" & _
                                       " END ;"
                                sql += "IF @DOC_TYPE='DI' AND @STATUS=0" & _
                              " BEGIN" & _
                              " update sc_serial set status='Available' where item_Code=@item_code and code=@code" & _
                              " END ;"
                                sql += "IF @DOC_TYPE='DI' AND @STATUS=1" & _
                                       " BEGIN" & _
                                       " update sc_serial set status='Damage' where item_Code=@item_code and code=@code" & _
                                       " END ;"
                                cmd.Parameters.Clear()
                                cmd.CommandText = sql
                                cmd.CommandType = CommandType.Text
                                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                                cmd.Parameters.AddWithValue("@DOC_TYPE", Me.doc_type)
                                cmd.Parameters.AddWithValue("@code", drs("code"))
                                cmd.Parameters.AddWithValue("@item_code", dr("item_code"))
                                ' The status flag comes from the serial row's "Select" column. The
                                ' batch compares it with 0 and 1.
                                cmd.Parameters.AddWithValue("@status", drs("Select"))
                                cmd.Parameters.AddWithValue("@tr_trn", tran_trn)
                                cmd.ExecuteNonQuery()
                                ' The extra serial record is written only when the document is
                                ' saved as posted ("P").
                                If doc_status = "P" Then mdl_serial_item.Insert(cmd, dr("item_code"), drs("code"), doc_ref, doc_type, "", store_code)
                            Next
                        End If


                    End If

                    ' Expiry handling depends only on stock_type, not on whether a detail row was
                    ' inserted for this line.
                    If IsNull(dr("stock_type"), "") = "ExpiryItem" Then
                        ' A single cls_expiry_item instance is created lazily on the first expiry
                        ' line and reused for the rest of the loop.
                        If IsNothing(cls_exp) Then
                            cls_exp = New LanriDex.cls_expiry_item
                        End If
                        ' The quantity is converted to base units as qty times factor, with a
                        ' missing factor counted as 1. For example, 3 units with factor 12 passes
                        ' 36.
                        cls_exp.Update_Expiry_Item(cmd, dr("item_code"), dr("barcode"), dr("expire_date"), IsNull(dr("batch_ref"), ""),
                                                    doc_ref, tran_trn, doc_type, dr("qty") * IsNull(dr("factor"), 1), store_code, doc_status, dr("production_date"))
                    End If
                Next
                ' Status and modification time are set after all lines are written, matching on
                ' doc_ref only.
                cmd.Parameters.Clear()
                cmd.CommandText = "update SO_so_header set modifiy_date =(getdate()),status=@status where doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@status", doc_status)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' Everything in this block runs only for posted documents. Saves with any other
                ' status end after the header status update.
                If doc_status = "P" Then
                    ' update cost

                    cmd.Parameters.Clear()
                    ' The year and period are sent as zero-padded text; a date in month 3 sends
                    ' prd "03" and a four-digit year.
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "DT_AVG_COST_INSERT"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@year", Format(CDate(doc_date).Year, "0000"))
                    cmd.Parameters.AddWithValue("@prd", Format(CDate(doc_date).Month, "00"))

                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    ' CommandType is not reset here, so this call still runs as a stored procedure
                    ' from the setting above.
                    cmd.CommandText = "update_DT_sc_tran"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@prd", Format(CDate(doc_date).Month, "00"))
                    cmd.Parameters.AddWithValue("@year", Format(CDate(doc_date).Year, "0000"))
                    cmd.ExecuteNonQuery()


                    '####################### POST ACCOUNTS #########################

                    ' 1. Get all accounts dynamically
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Each scalar subquery yields NULL when its row is missing, so the reader
                    ' always returns exactly one row. That is why Rows(0) can be read without a
                    ' count check.
                    cmd.CommandText = "SELECT " & vbCrLf & _
             "    (SELECT sales_acc_ref FROM posmaster WHERE pos_id = @pos_id)                  AS pos_sales_account," & vbCrLf & _
             "    (SELECT acc_ref        FROM sc_loc    WHERE code   = @loc_code)              AS inv_acc_ref," & vbCrLf & _
             "    (SELECT cos_acc_ref    FROM posmaster WHERE pos_id = @pos_id)                AS pos_cos_ac_ref," & vbCrLf & _
             "    (SELECT valuee         FROM param     WHERE code   = 'receivable_Acc_ref')   AS receivable_Acc_ref;"
                    cmd.Parameters.AddWithValue("@pos_id", pos_id)
                    cmd.Parameters.AddWithValue("@loc_code", store_code)

                    Dim dt_acc As New DataTable
                    dt_acc.Load(cmd.ExecuteReader())

                    Dim pos_sales_acc_ref As String = IsNull(dt_acc.Rows(0)("pos_sales_account"), "")
                    Dim inv_acc_ref As String = IsNull(dt_acc.Rows(0)("inv_acc_ref"), "")
                    Dim pos_cos_ac_ref As String = IsNull(dt_acc.Rows(0)("pos_cos_ac_ref"), "")
                    Dim receivable_Acc_ref As String = IsNull(dt_acc.Rows(0)("receivable_Acc_ref"), "")

                    ' 2. Validate accounts exist
                    If receivable_Acc_ref = "" Or pos_sales_acc_ref = "" Or pos_cos_ac_ref = "" Or inv_acc_ref = "" Then
                        ' If any of the four accounts is missing, the whole save is aborted and
                        ' rolled back, including the lines already written.
                        Throw New ApplicationException("Required accounts not configured for DT posting.")
                    End If

                    ' 3. Get COS amount
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' The cost of sales is summed from the detail rows just inserted, as item_qty
                    ' times item_cost with nulls counted as 0. For example, lines of 3 at cost 4
                    ' and 1 at cost 10 give 22.
                    cmd.CommandText = "SELECT SUM(ISNULL(item_qty,0) * ISNULL(item_cost,0)) FROM SO_DT_DETAIL WHERE doc_ref=@doc_ref"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    Dim cos_value As Object = cmd.ExecuteScalar()
                    ' SUM returns NULL when the document has no detail rows, and that case becomes
                    ' 0 here.
                    Dim cos_amount As Decimal = If(cos_value IsNot Nothing AndAlso Not IsDBNull(cos_value), CDec(cos_value), 0D)

                    ' 4. Build transaction
                    Dim dt_acc_tran As New LanriDex.Accounts.DoubleEntery With {
             .tran_ref = 0, .tran_date = CDate(doc_date), .from_doc_ref = doc_ref,
             .from_doc_type = "DT", .sub_code = cust_code, .sub_name = cust_name,
             .Description = remarks, .Enteries = New List(Of LanriDex.Accounts.AccountEntery)}

                    ' Posting always uses the default currency at rate 1, the same as the header's
                    ' CURR and RATE.
                    Dim dt_curr As String = Default_Currency_Code
                    Dim dt_rate As Double = 1

                    ' 5. Four legs - double entry balanced
                    '  Debit  : receivable    : +net_amt
                    '  Credit : pos_sales     : -net_amt
                    '  Debit  : pos_cos       : +cos_amt
                    '  Credit : inv_acc       : -cos_amt
                    dt_acc_tran.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = dt_curr, .rate = dt_rate, .amt = net_amt, .acc_ref = receivable_Acc_ref, .descr = remarks})
                    ' The four legs always sum to zero. For example, net_amt 100 and cost 60 post
                    ' +100, -100, +60 and -60.
                    dt_acc_tran.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = dt_curr, .rate = dt_rate, .amt = -net_amt, .acc_ref = pos_sales_acc_ref, .descr = remarks})
                    dt_acc_tran.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = dt_curr, .rate = dt_rate, .amt = cos_amount, .acc_ref = pos_cos_ac_ref, .descr = remarks})
                    dt_acc_tran.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = dt_curr, .rate = dt_rate, .amt = -cos_amount, .acc_ref = inv_acc_ref, .descr = remarks})

                    ' 6. Post
                    If LanriDex.Accounts.Transactions.Update_Tran(dt_acc_tran, _
                cmd.Connection, cmd.Transaction, usr_id, _
                Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) = False Then
                        ' Update_Tran receives the same connection and transaction, so the entry
                        ' commits or rolls back together with the document. A False result is
                        ' turned into an exception so the catch block rolls back.
                        Throw New ApplicationException("Failed to post DT accounting.")
                    End If


                End If
                ' Commit happens only after every step above has succeeded. The returned status is
                ' filled in after the commit.
                Tr.Commit()
                ds_status.Doc_Ref = doc_ref
                ds_status.Status = True
                Return ds_status
            Catch ex As Exception
                ' The error is shown to the user before rolling back. After the catch, the
                ' function ends without an explicit Return, so the caller receives a
                ' DocumentStatus with Status False and Doc_Ref Nothing.
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Try
                    ' The rollback has its own Try so that a failed rollback is reported instead
                    ' of escaping Save.
                    Tr.Rollback()
                Catch exp As Exception
                    MsgBox(exp.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
    End Function

End Class
