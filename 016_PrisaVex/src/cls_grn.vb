' Saves a goods received note inside one SQL transaction on the given connection. It upserts the
' header by document reference, undoes the purchase-order quantities booked by any detail lines
' already stored, then deletes those lines and rewrites them from the caller's "items" table. Each
' rewritten line captures its new identity, which links its serials, jewellery specifications,
' optical readings and expiry batches to it. One SqlCommand carries the transaction through every
' step, and its parameters are cleared before each new batch. When the status is "P" the note is
' also posted through two stored procedures; a post or save entry is logged before commit, and any
' exception rolls everything back and returns False.
Imports LanriDex
Imports System.Data.SqlClient
Public Class cls_grn
    ''' <summary>
    ''' Returns True only after the commit succeeds; any exception is shown to the user, the
    ''' transaction is rolled back and False is returned. The same document reference can be saved
    ''' repeatedly, because every step either upserts or first deletes what an earlier save wrote.
    ''' </summary>
    Public Function Save(cn As SqlConnection, doc_ref As String, doc_status As String, doc_date As String _
                     , supp_code As String, supp_name As String _
                     , store_code As String, other_ref As String, net_amt As Double, doc_amt As Double _
                     , disc_amt As Double, disc_perc As Double _
                     , remarks As String, vat_amt As Double, store_acc_ref As String, dst_doc As DataSet,
                     Posted_From_Doc_Ref As String, curr_rate As Double, supp_invoice_no As String, curr As String) As Boolean

        ' The Using block disposes the caller's connection when Save ends, whether it succeeds or
        ' fails, so the caller cannot reuse it afterwards. The connection must already be open,
        ' because BeginTransaction is called on it directly.
        Using cn
            Dim doc_type As String = "GRN"
            Dim sql As String
            Dim cmd As SqlCommand = cn.CreateCommand
            Dim trn As SqlTransaction
            ' Every statement below runs through cmd, which is bound to this transaction, so a
            ' failure at any step undoes the header, the detail lines and the purchase-order
            ' quantity changes together.
            trn = cn.BeginTransaction("grn")
            cmd.Connection = cn
            cmd.Transaction = trn

            Try
                ' Created only when the first expiry-tracked row is met, then reused for the rest
                ' of the loop.
                Dim expiry_item As cls_expiry_item
                ' Header upsert keyed only on doc_ref: a count of 0 inserts a new row and anything
                ' above 0 updates the existing one. The whole batch runs in a single round trip.
                sql = "declare @counter int ; set @counter = (select count(*) from pO_grn_HEADER where doc_ref=@doc_ref);"
                sql = sql & "if @counter=0 " &
                                " begin " &
                                "INSERT INTO [pO_grn_HEADER] (  supp_invoice_no,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     supp_CODE,     supp_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,      " &
                                "    locn_code,     supp_ref,     supp_Date,      " &
                                "    CURR,     RATE,     supp_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,      " &
                                "    USR,     ROLE,      loc_curr, fax ,vat_amt,from_doc_ref) " &
                                "VALUES (  @supp_invoice_no,   @COMPANY,     @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @supp_CODE,     @supp_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,    " &
                                "     @locn_code,     @supp_ref,     @supp_Date,      " &
                                "    @CURR,     convert(decimal(20,6),@RATE),     convert(money,@supp_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     " &
                               " @ANAL1,     @ANAL2,     @ANAL3,      " &
                                "    @USR,     @ROLE,      @loc_curr, @fax,@vat_amt,@from_doc_ref) end ;"
                sql = sql & "if @counter>0 " &
                               " begin " &
                                " UPDATE [pO_grn_HEADER] SET  supp_invoice_no=@supp_invoice_no,  " &
                                "  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     supp_CODE = @supp_CODE,     supp_NAME = @supp_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     locn_code = @locn_code,     supp_ref = @supp_ref,     supp_Date = @supp_Date,       " &
                                        "        CURR = @CURR,     RATE = @RATE,     supp_AMT = @supp_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,  " &
                                  "  USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax ,vat_amt=@vat_amt,from_doc_ref=@from_doc_ref Where      DOC_REF = @DOC_REF end ; "

                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@supp_invoice_no", supp_invoice_no)
                ' The company code is fixed at "01", and the supplier and base amounts both
                ' receive the same net amount.
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                ' doc_date arrives as text, is parsed with CDate and is reformatted with
                ' GlobalDatedFromat; text that does not parse throws, which rolls the save back.
                ' The due date is set to the same formatted date.
                cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@supp_CODE", supp_code)
                cmd.Parameters.AddWithValue("@supp_NAME", supp_name)
                cmd.Parameters.AddWithValue("@TEL", "")
                cmd.Parameters.AddWithValue("@MOBILE", "")
                cmd.Parameters.AddWithValue("@ADDRESS", "")
                cmd.Parameters.AddWithValue("@Term_code", "")
                cmd.Parameters.AddWithValue("@locn_code", store_code)
                cmd.Parameters.AddWithValue("@supp_ref", other_ref)
                cmd.Parameters.AddWithValue("@supp_Date", "")
                cmd.Parameters.AddWithValue("@CURR", curr)
                cmd.Parameters.AddWithValue("@RATE", curr_rate)
                cmd.Parameters.AddWithValue("@supp_AMT", net_amt)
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
                cmd.Parameters.AddWithValue("@fax", "")
                cmd.Parameters.AddWithValue("@vat_amt", vat_amt)
                ' A missing source reference is stored as an empty string.
                cmd.Parameters.AddWithValue("@from_doc_ref", mycon.IsNull(Posted_From_Doc_Ref, ""))
                cmd.ExecuteNonQuery()
                ''''''''''grn_detail''''''''''''''''''''
                sql = Nothing
                ' Reads the detail lines saved by an earlier run of this method so their effect on
                ' the purchase order can be reversed before they are deleted.
                cmd.Parameters.Clear()
                cmd.CommandText = "select from_doc_ref,from_trn,item_qty,item_factor from po_grn_detail where doc_ref=@doc_ref;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim dt_po_detail As New DataTable
                dt_po_detail.Load(cmd.ExecuteReader)
                ' Suffixes each parameter name with a counter so that all the reversing updates
                ' can share one command: the first row uses @qty0, @from_doc_ref0 and @from_trn0,
                ' the second uses @qty1, and so on.
                Dim line_no As Integer = 0
                For Each r As DataRow In dt_po_detail.Rows
                    sql = sql & "update po_po_detail set  " &
                        "pending=isnull(pending,0) + ( @qty" & line_no & "), " &
                        "received_qty = isnull(received_qty,0) - ( @qty" & line_no & ")  " &
                        "Where doc_ref=@from_doc_ref" & line_no & " and trn=@from_trn" & line_no & ";"
                    ' The quantity is counted in base units. A stored line of 2 units with a
                    ' factor of 12 gives 24, which adds 24 back to pending and takes 24 from
                    ' received on that purchase-order line.
                    cmd.Parameters.AddWithValue("@qty" & line_no, r("item_qty") * r("item_factor"))
                    cmd.Parameters.AddWithValue("@from_doc_ref" & line_no, r("from_doc_ref"))
                    cmd.Parameters.AddWithValue("@from_trn" & line_no, mycon.IsNull(r("from_trn"), 0))
                    line_no += 1
                Next
                ' sql stays Nothing when no detail rows exist yet, as on a first save, and then no
                ' reversing batch is sent.
                If IsNothing(sql) = False Then
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End If
                sql = Nothing
                cmd.Parameters.Clear()
                ' Clears the old detail lines and GRN serials for this document. Only batch
                ' transactions whose status is null or 'O' are removed, so rows with any other
                ' status survive a re-save.
                cmd.CommandText = "delete from po_grn_detail where doc_ref=@doc_ref;" &
                                   "delete po_grn_serialS where doc_ref=@doc_ref;" &
                                                             "delete from sc_batch_item_trans where doc_ref=@doc_ref And isnull(status,'O') = 'O' ;"


                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                Dim tr_trn As Integer
                ' An empty filter selects every item row, and the rows are handled in ascending
                ' trn order.
                For Each row As DataRow In dst_doc.Tables("items").Select("", "trn asc")
                    ' Rows without a unit are skipped here, so they get no detail line, serials,
                    ' specifications or optical rows.
                    If mycon.IsNull(row("unit"), "") <> "" Then
                        sql = "insert into po_grn_detail (barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,from_doc_ref,from_trn,total_line_discount" _
                     + ",taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "

                        sql = sql & "values(@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @single_price,@vat_amt,@comment,@local_price,@from_doc_ref,@from_trn,@total_line_discount" _
                               + ",@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);"
                        ' SCOPE_IDENTITY returns the identity of the detail row inserted earlier
                        ' in the same batch and hands it back through @tran_trn. The batch then
                        ' subtracts qty × factor from the purchase-order line's pending quantity
                        ' and adds it to received, mirroring the reversal above, so re-saving an
                        ' unchanged note leaves the purchase order as it was.
                        sql = sql & "set @tran_trn = (SELECT SCOPE_IDENTITY())  ; "
                        ''''''''''update po_po_detail received and pending ''''''''''''
                        sql = sql & "update po_po_detail set pending=isnull(pending,0) - (@ITEM_QTY*@factor),received_qty = isnull(received_qty,0)+(@ITEM_QTY*@factor)  where doc_ref=@from_doc_ref and trn=@from_trn;  "
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                        cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", row("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_DESCR", row("Name"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", row("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_UNIT", row("unit"))
                        cmd.Parameters.AddWithValue("@FACTOR", row("factor"))

                        cmd.Parameters.AddWithValue("@ITEM_PRICE", mycon.IsNull(row("price"), 0))
                        ' The stored discount is per unit, the line discount divided by qty: a
                        ' discount of 6 on a qty of 3 gives 2. A qty of 0 gives 0 to avoid
                        ' dividing by zero, and a null qty counts as 1.
                        cmd.Parameters.AddWithValue("@DISC_AMT", If(mycon.IsNull(row("qty"), 1) = 0, 0, mycon.IsNull(row("discount"), 0) / mycon.IsNull(row("qty"), 1)))
                        cmd.Parameters.AddWithValue("@total_line_discount", mycon.IsNull(row("discount"), 0))
                        cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                        cmd.Parameters.AddWithValue("@LOC_TOT_AMT", mycon.IsNull(row("Total"), 0))
                        cmd.Parameters.AddWithValue("@FOR_TOT_AMT", mycon.IsNull(row("Total"), 0))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", mycon.IsNull(row("price"), 0))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@trn", mycon.IsNull(row("trn"), 0))
                        cmd.Parameters.AddWithValue("@tran_trn", 0)
                        ' InputOutput lets the batch's SET @tran_trn hand the new detail row's
                        ' identity back to the client after ExecuteNonQuery.
                        cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@tran_trn").Size = 1000
                        cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@vat_amt", mycon.IsNull(row("vat_amt"), 0))
                        ' This is computed as price × qty − line discount: a price of 5, a qty
                        ' of 3 and a line discount of 1 give 14.
                        cmd.Parameters.AddWithValue("@single_price", CDec(mycon.IsNull(row("price"), 0) * mycon.IsNull(row("qty"), 0) - mycon.IsNull(row("discount"), 0)))
                        cmd.Parameters.AddWithValue("@comment", row("comment"))
                        ' Converts the foreign price with the document rate: a price of 10 at a
                        ' rate of 3.75 stores 37.5.
                        cmd.Parameters.AddWithValue("@local_price", mycon.IsNull(row("price"), 0) * curr_rate)
                        cmd.Parameters.AddWithValue("@from_doc_ref", row("from_doc_ref"))
                        cmd.Parameters.AddWithValue("@from_trn", row("from_trn"))
                        cmd.Parameters.AddWithValue("@taxHeaderID", row("taxHeaderID"))
                        cmd.Parameters.AddWithValue("@taxPercentage", row("taxPercentage"))
                        cmd.Parameters.AddWithValue("@taxList", row("taxList"))
                        cmd.Parameters.AddWithValue("@taxValues", row("taxValues"))
                        cmd.Parameters.AddWithValue("@vatCategory", row("vatCategory"))
                        cmd.ExecuteNonQuery()
                        ' tr_trn, the database identity of this detail line, is what links
                        ' specifications, serials, optical rows and expiry batches to the line.
                        ' The in-memory trn is used only to find the matching child rows in the
                        ' DataSet.
                        tr_trn = cmd.Parameters("@tran_trn").Value
                        If dst_doc.Tables.Contains("sc_jewelery_specifications") Then
                            ' The caller's "serial" table is emptied for each item row when
                            ' specifications exist, so it is rebuilt only from this row's
                            ' specifications. Serials entered by other means are dropped, and the
                            ' caller's DataSet is changed.
                            dst_doc.Tables("serial").Rows.Clear()
                            ' Specifications are matched to the item row through its in-memory
                            ' trn, but they are stored against tr_trn, the new database identity.
                            For Each r As DataRow In dst_doc.Tables("sc_jewelery_specifications").Select("grn_doc_tran_id=" & mycon.IsNull(row("trn"), 0))
                                ' A stored specification row is updated in place, so its product
                                ' number stays; that number becomes the serial code for the item line.
                                sql = "if exists (select 1 from sc_jewelery_specifications where product_no=@product_no) update sc_jewelery_specifications set item_code=@item_code, certification_no=@certification_no, total_weight=@total_weight, gold_weight=@gold_weight, gold_type=@gold_type, gold_cost=@gold_cost, no_of_pearls=@no_of_pearls, pearls_weight=@pearls_weight, pearls_cost=@pearls_cost, chain=@chain, carat=@carat, chew=@chew, working_charge=@working_charge, baladyia=@baladyia, lab=@lab, diamond_cost=@diamond_cost, other=@other, grn_doc_ref=@grn_doc_ref, grn_doc_tran_id=@grn_doc_tran_id where product_no=@product_no else begin "
                                sql = sql & "insert into sc_jewelery_specifications (item_code, certification_no, total_weight, gold_weight, gold_type, " &
                    "gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, " &
                    "diamond_cost, other,grn_doc_ref,grn_doc_tran_id) values  (@item_code, @certification_no, @total_weight, " &
        "@gold_weight, @gold_type, @gold_cost, @no_of_pearls, @pearls_weight, @pearls_cost, @chain, @carat, @chew, @working_charge, " &
    "@baladyia, @lab, @diamond_cost, @other,@grn_doc_ref,@grn_doc_tran_id) ;"
                                ' A new row takes the identity of the row just inserted as its
                                ' product number.
                                sql = sql & "set @product_no = (SELECT SCOPE_IDENTITY())  ;"
                                sql = sql & " end "
                                cmd.Parameters.Clear()
                                cmd.CommandText = sql
                                cmd.CommandType = CommandType.Text
                                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                                cmd.Parameters.AddWithValue("@product_no", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                                cmd.Parameters("@product_no").Value = r("product_no")
                                cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                                cmd.Parameters.AddWithValue("@certification_no", r("certification_no"))
                                cmd.Parameters.AddWithValue("@total_weight", r("total_weight"))
                                cmd.Parameters.AddWithValue("@gold_weight", r("gold_weight"))
                                cmd.Parameters.AddWithValue("@gold_type", r("gold_type"))
                                cmd.Parameters.AddWithValue("@gold_cost", r("gold_cost"))
                                cmd.Parameters.AddWithValue("@no_of_pearls", r("no_of_pearls"))
                                cmd.Parameters.AddWithValue("@pearls_weight", r("pearls_weight"))
                                cmd.Parameters.AddWithValue("@pearls_cost", r("pearls_cost"))
                                cmd.Parameters.AddWithValue("@chain", r("chain"))
                                cmd.Parameters.AddWithValue("@carat", r("carat"))
                                cmd.Parameters.AddWithValue("@chew", r("chew"))
                                cmd.Parameters.AddWithValue("@working_charge", r("working_charge"))
                                cmd.Parameters.AddWithValue("@baladyia", r("baladyia"))
                                cmd.Parameters.AddWithValue("@lab", r("lab"))
                                cmd.Parameters.AddWithValue("@diamond_cost", r("diamond_cost"))
                                cmd.Parameters.AddWithValue("@other", r("other"))
                                cmd.Parameters.AddWithValue("@grn_doc_ref", doc_ref)
                                ' Points the specification at the newly inserted detail line,
                                ' replacing any link it had to the line deleted earlier.
                                cmd.Parameters.AddWithValue("@grn_doc_tran_id", tr_trn)
                                cmd.ExecuteNonQuery()
                                ' The product number, whether kept from an update or newly
                                ' generated, is added as a serial row with status 1 and the item's
                                ' trn. The serial loop below then picks it up.
                                Dim pno As Integer = cmd.Parameters("@product_no").Value
                                Dim rr = dst_doc.Tables("serial").Rows.Add()
                                rr("code") = pno
                                rr("status") = 1
                                rr("trn") = mycon.IsNull(row("trn"), 0)
                                ' AcceptChanges marks the added serial row as unchanged so the
                                ' caller's DataSet does not report it as a pending insert.
                                dst_doc.Tables("serial").AcceptChanges()
                            Next
                        End If
                        ' Serials are matched to the item row by its in-memory trn. A row with a
                        ' null trn is matched as trn 0.
                        Dim serials As DataRow() = dst_doc.Tables("serial").Select("trn=" & mycon.IsNull(row("trn"), 0))
                        If serials.Length > 0 Then
                            For Each serial As DataRow In serials
                                ' A serial that is not yet recorded for this item and document is
                                ' inserted as 'Available' with warranty '0'. Otherwise its doc_ref
                                ' is reassigned, matching on code and item code only. The GRN
                                ' serial link is then inserted only if missing; the earlier delete
                                ' usually makes that check pass unless the same code appears
                                ' twice.
                                sql = "declare @counter int ; set @counter =(select count(*) from  sc_serial where code=@code and item_code=@item_code and doc_ref=@doc_ref);"
                                sql = sql & "if @counter = 0 begin " &
                                    " insert into sc_serial (item_code,code,status,warranty,doc_ref,doc_type,branch_code) values (@item_code,@code,'Available','0',@doc_ref ,@doc_type,@branch_code) ; " &
                                       " end "
                                sql = sql & "if @counter > 0 begin " &
                                    " update sc_serial set doc_ref=@doc_ref  where CODE=@CODE AND ITEM_CODE=@ITEM_CODE  ; " &
                                       " end "

                                sql = sql & "set @counter =(select count(*) from  po_grn_serials where code=@code and item_code=@item_code and doc_ref=@doc_ref);"
                                sql = sql & "if @counter = 0 begin " &
                                        " INSERT INTO po_grn_serials (DOC_rEF,CODE,ITEM_CODE,TR_TRN) values (@doc_ref,@code,@item_code,@tr_trn) ; " &
                                       " end "

                                cmd.Parameters.Clear()
                                cmd.CommandText = sql
                                cmd.CommandType = CommandType.Text
                                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                                cmd.Parameters.AddWithValue("@code", serial("code"))
                                cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                                cmd.Parameters.AddWithValue("@status", serial("Select"))
                                cmd.Parameters.AddWithValue("@tr_trn", tr_trn)
                                cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                                cmd.ExecuteNonQuery()
                                ' Only posted documents pass the serial to mdl_serial_item.Insert.
                                ' It receives the same command, which still carries this
                                ' transaction.
                                If doc_status = "P" Then
                                    mdl_serial_item.Insert(cmd, row("item_code"), serial("code"), doc_ref, doc_type, "", store_code)
                                End If
                            Next
                        End If
                        ' Optical readings are optional. When the table exists, each matching
                        ' reading is upserted under the new detail identity and the document
                        ' reference.
                        If dst_doc.Tables.Contains("optical") Then
                            Dim optical As DataRow() = dst_doc.Tables("optical").Select("trn=" & mycon.IsNull(row("trn"), 0))
                            If optical.Length > 0 Then
                                For Each optic As DataRow In optical
                                    sql = "declare @counter int ; set @counter =(select count(*) from  sc_optical_tran where trn=@trn and  doc_ref=@doc_ref);"
                                    sql = sql & "if @counter = 0 begin " &
                                " insert into sc_optical_tran (item_code,barcode,doc_ref, trn, sph, cyl, adds, doc_type, branch_code) values (@item_code,@barcode,@doc_ref, @trn, @sph, @cyl, @adds, @doc_type, @branch_code) ; " &
                                       " end "
                                    sql = sql & "if @counter > 0 begin " &
                    " update sc_optical_tran set  item_code=@item_code,barcode=@barcode,sph=@sph, cyl=@cyl, adds=@adds, doc_type=@doc_type, branch_code=@branch_code   where trn=@trn and  doc_ref=@doc_ref ; " &
                                       " end "
                                    cmd.Parameters.Clear()
                                    cmd.CommandText = sql
                                    cmd.CommandType = CommandType.Text
                                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                                    cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                                    cmd.Parameters.AddWithValue("@trn", tr_trn)
                                    cmd.Parameters.AddWithValue("@sph", optic("sph"))
                                    cmd.Parameters.AddWithValue("@cyl", optic("cyl"))
                                    cmd.Parameters.AddWithValue("@adds", optic("adds"))
                                    cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                                    cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                                    cmd.ExecuteNonQuery()
                                Next
                            End If
                        End If
                    End If

                    ' Expiry handling sits outside the unit check above, so it repeats that check:
                    ' a row with no unit has no detail line to link to.
                    If Convert.ToString(row("stock_type")) = "ExpiryItem" AndAlso mycon.IsNull(row("unit"), "") <> "" Then
                        ' The expiry quantity is counted in base units, with a null qty treated as
                        ' 0 and a null factor as 1. For example, a qty of 4 with a factor of 6
                        ' gives 24.
                        Dim quantity = If(IsDBNull(row("qty")), 0, CDbl(row("qty"))) * If(IsDBNull(row("factor")), 1, CDbl(row("factor")))
                        If expiry_item Is Nothing Then
                            expiry_item = New cls_expiry_item
                        End If
                        ' Empty expiry or production date text becomes a null Date?, and a null
                        ' batch reference becomes an empty string. tr_trn is the identity of the
                        ' detail line inserted for this row.
                        expiry_item.Update_Expiry_Item(cmd, Convert.ToString(row("item_code")), Convert.ToString(row("barcode")),
                                                  If(Convert.ToString(row("expire_date")) = "", New Date?(), New Date?(CDate(row("expire_date").ToString))),
                                                  If(IsDBNull(row("batch_ref")), String.Empty, row("batch_ref").ToString),
                                                  doc_ref, tr_trn, doc_type, quantity, store_code, doc_status,
                                                  If(Convert.ToString(row("production_date")) = "", New Date?(), New Date?(CDate(row("production_date").ToString))))
                    End If
                Next
                cmd.Parameters.Clear()
                ' Status is written only after all detail work succeeds. The item master's modify
                ' date is touched for every item code now on this document's detail lines.
                sql = "update po_grn_header set modifiy_date =(getdate()),status=@status where doc_ref=@doc_ref;"
                sql = sql & "update sc_mast set modifiy_date = getdate() where code  in (select  item_code from po_grn_detail where doc_ref=@doc_ref );"
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@status", doc_status)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' Only posting ("P") runs cost calculation and the stock transaction update;
                ' saving under any other status stores the document without them.
                If doc_status = "P" Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "calculatcost"
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@usr", usr_id)
                    ' Passes the current time as 24-hour HH:mm:ss text.
                    cmd.Parameters.AddWithValue("@ttime", Format(Now(), "HH:mm:ss"))
                    cmd.ExecuteNonQuery()

                    ' The period is passed as a two-digit month and a four-digit year, so a March
                    ' document date gives "03".
                    Dim prd As String = Format(CDate(doc_date).Month, "00")
                    Dim year As String = Format(CDate(doc_date).Year, "0000")


                    cmd.Parameters.Clear()
                    cmd.CommandText = "UPDATESC_TRAN_GRN"
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
                    cmd.Parameters.AddWithValue("@prd", prd)
                    cmd.Parameters.AddWithValue("@year", year)
                    cmd.ExecuteNonQuery()
                End If

                If doc_status = "P" Then
                    ' The log entry is written on the same transactional command, so it is
                    ' committed or rolled back together with the document.
                    User_Log(cmd, User_Logs.Post_GRN, doc_ref)
                Else
                    User_Log(cmd, User_Logs.Save_GRN, doc_ref)
                End If
                trn.Commit()
                Return True
            Catch ex As Exception
                ' The original error is shown first, then a rollback is attempted. If the rollback
                ' also fails, its message is shown and False is still returned.
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Try
                    trn.Rollback()
                Catch exp As Exception
                    MsgBox(exp.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
                Return False
            End Try
        End Using
    End Function
End Class
