' Deletes saved business documents in a SQL Server database, or reopens them. Sales, purchase,
' stock-movement, manpower and voucher documents are flagged 'D', or 'O' when reopened, and their
' ledger lines, stock balances and linked records are rolled back. Delete is the main path: it
' runs one header batch chosen by document type, then one batch per item row from dst_items, then
' logs the deletion, commits, and may call itself for a linked document. The voucher routines work
' on a SqlCommand passed in by the caller, so several deletions can share the one transaction that
' the public overloads open. Delete, Delete_Vouchers and Delete_ManPower_Document wrap the
' connection passed to them in Using, so callers must pass an open connection that they no longer
' need afterwards.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports GreenTechDataLib
Imports LanriDex.LanriDex

''' <summary>
''' Holds no fields; every method works only through the connection or command passed to it.
''' </summary>
Public Class cls_delete_document


    ''' <summary>
    ''' Reads the header row from SO_so_HEADER for DT or BS, or from po_grn_header for GRN, matching
    ''' both doc_ref and doc_type. The result table is named SO_IN_HEADER whichever table it came
    ''' from, so callers read it by that name. On a database error it shows the exception in a
    ''' message box and returns Nothing.
    ''' </summary>
    Public Function Load_Document(ByVal cn As SqlConnection, ByVal doc_ref As String, ByVal doc_type As String) As DataSet
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Dim dst As New DataSet
        Dim head As String
        Try
            Select Case doc_type
                Case "DT", "BS"
                    head = "select * from SO_so_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"

                Case "GRN"
                    head = "select * from po_grn_header where doc_ref=@doc_ref and doc_type=@doc_type;"

            End Select

            cmd = New SqlCommand(head, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            da = New SqlDataAdapter(cmd)
            da.Fill(dst, "SO_IN_HEADER")
            Return dst
        Catch ex As Exception
            MsgBox(ex)
        End Try

    End Function
    ''' <summary>
    ''' Returns the distinct receipt voucher refs whose detail lines collect from doc_ref. It reuses
    ''' the caller's command, and therefore any transaction that command carries.
    ''' </summary>
    Public Function Get_All_Receipt_Voucher(ByVal cmd As SqlCommand, ByVal doc_ref As String) As DataTable
        Try
            Dim dst As New DataSet
            Dim head As String
            head = "select distinct doc_ref from acc_receipt_voucher_details where collect_from_doc_ref= @doc_ref"

            ' Clearing first drops any parameters the caller left on the shared command, so
            ' @doc_ref is the only one bound.
            cmd.Parameters.Clear()
            cmd.CommandText = head
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dt As New DataTable
            ' The DataTable is filled from a reader on the shared command. On error a message box
            ' shows the exception and the function returns Nothing.
            dt.Load(cmd.ExecuteReader)
            Return dt
        Catch ex As Exception
            MsgBox(ex)
        End Try

    End Function
    ''' <summary>
    ''' Same as Get_All_Receipt_Voucher but for payment vouchers, matching detail lines by
    ''' pay_for_doc_ref. It clears and reuses the caller's command in the same way and returns
    ''' Nothing after showing any error.
    ''' </summary>
    Public Function Get_All_Payment_Voucher(ByVal cmd As SqlCommand, ByVal doc_ref As String) As DataTable
        Try
            Dim dst As New DataSet
            Dim head As String
            head = "select distinct doc_ref from acc_payment_voucher_details where pay_for_doc_ref= @doc_ref"

            cmd.Parameters.Clear()
            cmd.CommandText = head
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            Return dt
        Catch ex As Exception
            MsgBox(ex)
        End Try

    End Function
    Private Shared Function AddParameter(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As Object) As String
        ' Nothing becomes an empty string, so AddWithValue never gets a null reference. DBNull
        ' values are not Nothing and pass through unchanged.
        If value Is Nothing Then value = String.Empty
        ' The Contains check lets one row's SQL use the same placeholder several times while
        ' binding it once. For example, "@item_code" & n appears in four statements of a row.
        If Not cmd.Parameters.Contains(name) Then
            cmd.Parameters.AddWithValue(name, value)
        End If
        Return name
    End Function
    ''' <summary>
    ''' Marks the document deleted, or reopened when Re_Open is True, and reverses its effects
    ''' inside one transaction named delete_document. dst_full_doc must hold the header in
    ''' Tables(0).Rows(0) with doc_date and status. dst_items must hold a table named items whose
    ''' rows carry trn, qty, factor, item_code and the columns each type reads. Returns True after
    ''' commit. An unlisted doc_type or any error gives False; on error it first rolls back and
    ''' shows a message box.
    ''' </summary>
    Public Function Delete(ByVal cn As SqlConnection, ByVal doc_ref As String, ByVal doc_type As String, dst_full_doc As DataSet, dst_items As DataSet, Optional Re_Open As Boolean = False) As Boolean


        ' The connection passed in is disposed when the method ends, on success or failure, so
        ' callers cannot reuse it.
        Using cn
            Dim LogAccess As Code.User_Logs
            Dim cmd As SqlCommand = cn.CreateCommand
            ' BeginTransaction needs cn already open. Every later statement issued through cmd,
            ' including the User_Log calls, joins this transaction.
            Dim tra As SqlTransaction = cn.BeginTransaction("delete_document")
            cmd.Connection = cn
            cmd.Transaction = tra
            Try
                Dim str As String
                ' Month and year of the document date are formatted once and passed as @stat_prd
                ' and @stat_year to every Update_SC_STAT call below. Month 3 becomes "03", and
                ' years are padded to four digits.
                Dim selectedDate As Date = dst_full_doc.Tables(0).Rows(0)("doc_date")
                Dim month As String = Format(selectedDate.Month, "00")
                Dim year As String = Format(selectedDate.Year, "0000")
                ' status is read from the header as loaded, before anything changes. The jewellery
                ' branch below acts only when it is P.
                Dim status As String = dst_full_doc.Tables(0).Rows(0)("status")
                Dim loc_code As String
                ' Each document type picks its header table and sets the flag to O when reopening
                ' or D when deleting; mp_register_header keeps the flag in a column named state.
                ' The shared ledger and SC_TRAN statements are appended after this Select.
                Select Case doc_type
                    Case "IN", "SR", "CN", "DN"
                        If Re_Open = True Then
                            str = "update SO_in_header set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update SO_in_header set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If

                        ' Business_type adds cleanup of records that point back at the invoice.
                        ' Dental lab job orders found through this invoice's from_doc_ref lines,
                        ' or clinic appointments holding this invoice ref, get their inv_doc_ref
                        ' cleared.
                        Select Case Business_type
                            Case BusinessType.Dental_Lab
                                str &= " update lab_job_order_master set inv_doc_ref=NULL where doc_ref in (select  from_doc_ref  from so_in_detail where doc_ref=@doc_ref);"
                            Case BusinessType.Dental_Cinic
                                str &= " update cl_appointment_master set inv_doc_ref =null where inv_doc_ref=@doc_ref;"
                            Case BusinessType.Jewellery
                                ' For jewellery, product specification rows change only when the
                                ' loaded status is P, and only for IN and SR. CN and DN add
                                ' nothing here.
                                If status = "P" Then
                                    Select Case doc_type
                                        Case "IN"
                                            ' Every product on the invoice is flagged not sold and
                                            ' its sales_invoice is cleared. The per-row jewellery
                                            ' update in the item loop runs later and sets these
                                            ' same two columns to null.
                                            str &= " update sc_jewelery_specifications set sold_out=0,sales_invoice='' where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                                            ' sold_amount takes LOC_TOT_AMT from this invoice's
                                            ' line for the product. When a product appears on
                                            ' several lines, TOP(1) picks one, and with no ORDER
                                            ' BY the server decides which.
                                            str &= " update sc_jewelery_specifications set sold_amount=(select top(1) LOC_TOT_AMT from SO_IN_DETAIL where SO_IN_DETAIL.item_code=product_no and   doc_ref=@doc_ref) where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                                        Case "SR"
                                            ' For a sales return, products on the return are
                                            ' marked sold again only if they also appear on some
                                            ' invoice whose header status is P.
                                            str &= " update sc_jewelery_specifications set sold_out=1 where product_no in (SELECT SO_IN_DETAIL.ITEM_CODE FROM  SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF Where SO_IN_HEADER.status='P') and product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                                            ' sales_invoice here, and sold_amount on the next
                                            ' line, are taken from one posted invoice line for the
                                            ' product. With several matches, TOP(1) without ORDER
                                            ' BY leaves the choice to the server.
                                            str &= " update sc_jewelery_specifications set sales_invoice=(SELECT top(1) SO_IN_DETAIL.doc_ref FROM  SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF Where SO_IN_HEADER.status='P' and SO_IN_DETAIL.item_code=product_no) where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                                            str &= " update sc_jewelery_specifications set sold_amount=(SELECT top(1) SO_IN_DETAIL.sales_amoun FROM  SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF Where SO_IN_HEADER.status='P' and SO_IN_DETAIL.item_code=product_no) where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                                    End Select

                                End If
                        End Select
                    ' DT, BS, SO and QU all write the same SO_SO_HEADER statement. They differ in
                    ' the item loop, where DT and BS rows get stock statements and SO and QU rows
                    ' get none.
                    Case "DT", "BS"
                        If Re_Open = True Then
                            str = "update SO_SO_HEADER set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update SO_SO_HEADER set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If
                    Case "SO", "QU"
                        If Re_Open = True Then
                            str = "update SO_SO_HEADER set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update SO_SO_HEADER set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If

                    Case "GRN"
                        If Re_Open = True Then
                            str = "update po_grn_header set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update po_grn_header set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If
                    ' PINV, PO and PI update PO_PO_header. They also zero a linked point-of-sale
                    ' cash-out when supp_ref starts with POS-.
                    Case "PINV", "PO", "PI"

                        If Re_Open = True Then
                            str = "update PO_PO_header set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update PO_PO_header set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If

                        ' Convert.ToString turns DBNull into an empty string, so a missing
                        ' supp_ref skips the block.
                        Dim Note As String = Convert.ToString(dst_full_doc.Tables(0).Rows(0)("supp_ref")).Trim()
                        If Not String.IsNullOrWhiteSpace(Note) Then
                            ' The prefix test ignores case. With supp_ref " pos-77 ", the trimmed
                            ' note is "pos-77", and Substring(4) leaves "77", which is bound as
                            ' @pos_note.
                            If Note.StartsWith("POS-", StringComparison.OrdinalIgnoreCase) Then
                                Note = Note.Substring(4)
                                ' The pos_pay_trans amount and the matching Cash Out row in
                                ' pos_bill_payment are zeroed, not deleted. @pos_note is bound
                                ' here, before @doc_ref, and both travel in the same batch.
                                str += "update  pos_pay_trans   set amt=0 where doc_id=" & AddParameter(cmd, "@pos_note", Note) & ";"
                                str += "update pos_bill_payment  set PAYFCAMT=0, PAYamt=0, PAYMENTGIVEN=0 where PAYTYPE='Cash Out' and card_no=@pos_note "

                            End If

                        End If
                    Case "PR"
                        If Re_Open = True Then
                            str = "update PO_PR_header set modifiy_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update PO_PR_header set modifiy_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If
                    Case "LT", "DI"
                        If Re_Open = True Then
                            str = "update SC_TRHD set modifiy_date=GETDATE(),status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update SC_TRHD set modifiy_date=GETDATE(),status = 'D' where doc_ref=@doc_ref;"
                        End If
                    Case "RV"
                        If Re_Open = True Then
                            str = "update acc_receipt_voucher_header set modify_date=GETDATE(), status = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update acc_receipt_voucher_header set modify_date=GETDATE(), status = 'D' where doc_ref=@doc_ref;"
                        End If

                    Case "MN"
                        If Re_Open = True Then
                            str = "update mp_register_header set modifiy_date=GETDATE(), state = 'O' where doc_ref=@doc_ref;"
                        Else
                            str = "update mp_register_header set modifiy_date=GETDATE(), state = 'D' where doc_ref=@doc_ref;"
                        End If

                    ' Any other doc_type jumps to exit_routine with no SQL run and no commit, so
                    ' the function returns False.
                    Case Else
                        GoTo exit_routine
                End Select
                ' Ledger reversal: every acc_trans_master line under a transaction whose
                ' from_doc_ref is this document gets zero amounts, and the rows themselves are
                ' kept.
                str &= "update  acc_trans_master set amt = 0, drAmt = 0, crAmt = 0  where tran_ref in (select tran_ref from  acc_tran_header where from_doc_ref=@doc_ref) ;"
                ' This must come after the zeroing. amt is recomputed as the sum of positive
                ' debits, which is now 0, so a header whose lines were debit 100 and credit 100
                ' ends with amt 0.
                str &= "update acc_tran_header set amt = (select isnull(sum(isnull(drAmt,0)),0) from acc_trans_master where acc_trans_master.tran_ref=acc_tran_header.tran_ref and isnull(acc_trans_master.drAmt,0)>0) where  acc_tran_header.from_doc_ref=@doc_ref;"

                ' SC_TRAN rows for the document are deleted outright, unlike the ledger rows.
                str &= "delete SC_TRAN where doc_ref=@doc_ref;"

                ' @doc_ref is bound just before execution; if the POS branch ran, @pos_note is
                ' already bound too. This one ExecuteNonQuery runs the whole header batch.
                AddParameter(cmd, "@doc_ref", doc_ref)
                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.ExecuteNonQuery()
                ' row_no advances only for rows that pass the trn test, so the first such row gets
                ' suffix _0, the next _1, and so on.
                Dim row_no As Integer = 0
                For Each row As DataRow In dst_items.Tables("items").Rows
                    ' Rows whose trn, passed through IsNull with 0, is not above 0 are skipped and
                    ' leave stock untouched.
                    If IsNull(row("trn"), 0) > 0 Then

                        Dim n As String = "_" & row_no.ToString()
                        row_no += 1
                        Dim qty As Double
                        ' qty is in base units. A row with qty 2 and factor 12 moves 24 in
                        ' sc_batch_item_master, while sc_barcode_state below changes by the raw
                        ' row qty of 2.
                        qty = row("qty") * row("factor")

                        Select Case doc_type
                            ' Each stock-moving case starts a fresh statement and clears the
                            ' parameters. That way the row batch does not carry the header SQL or
                            ' values bound for earlier rows.
                            Case "IN", "PINV"
                                str = ""
                                cmd.Parameters.Clear()
                                loc_code = IsNull(row("locn_code"), "")
                                ' For IN and PINV, Update_SC_STAT and the jewellery reset are
                                ' issued only for jewellery businesses. The batch and barcode
                                ' updates below apply to every business type.
                                Select Case Business_type
                                    Case BusinessType.Jewellery
                                        str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                        str = str & " update sc_jewelery_specifications set sold_out= null,sales_invoice=null where product_no=" & AddParameter(cmd, "@product_no" & n, Convert.ToString(IsNull(row("item_code"), ""))) & " "

                                End Select
                                ' The batch transaction row is kept with qty set to 0. It is
                                ' matched by both tranid and the row's own doc_ref.
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                ' IN and PINV add the base quantity back to the batch's on_hand. A
                                ' DBNull batch_ref is matched as an empty string.
                                str = str & "update  sc_batch_item_master set on_hand = on_hand +" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                                ' The barcode balance at the row's location gets the raw qty
                                ' added, starting from 0 when on_hand is null.
                                str = str & " update sc_barcode_state set on_hand = isnull(on_hand,0) + (" & AddParameter(cmd, "@row_qty" & n, row("qty")) & ") where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and barcode=" & AddParameter(cmd, "@barcode" & n, Convert.ToString(row("barcode"))) & " and loc_code=" & AddParameter(cmd, "@barcode_loc" & n, loc_code) & ";"

                            ' PO rows only read the location; no stock statements are added for
                            ' them.
                            Case "PO"
                                loc_code = IsNull(row("locn_code"), "")
                            ' A sales return uses the opposite sign to IN: batch and barcode
                            ' on_hand are reduced rather than increased.
                            Case "SR"
                                str = ""
                                cmd.Parameters.Clear()
                                loc_code = IsNull(row("locn_code"), "")
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                str = str & "update  sc_batch_item_master set on_hand = on_hand -" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                                str = str & " update sc_barcode_state set on_hand = isnull(on_hand,0) - (" & AddParameter(cmd, "@row_qty" & n, row("qty")) & ") where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and barcode=" & AddParameter(cmd, "@barcode" & n, Convert.ToString(row("barcode"))) & " and loc_code=" & AddParameter(cmd, "@barcode_loc" & n, loc_code) & ";"
                            ' DT and BS rows call Update_SC_STAT for every business type and add
                            ' the quantities back, like IN.
                            Case "DT", "BS"

                                loc_code = IsNull(row("locn_code"), "")
                                str = ""
                                cmd.Parameters.Clear()
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                str = str & "update  sc_batch_item_master set on_hand = on_hand +" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                                str = str & " update sc_barcode_state set on_hand = isnull(on_hand,0) + (" & AddParameter(cmd, "@row_qty" & n, row("qty")) & ") where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and barcode=" & AddParameter(cmd, "@barcode" & n, Convert.ToString(row("barcode"))) & " and loc_code=" & AddParameter(cmd, "@barcode_loc" & n, loc_code) & ";"

                            ' Damage issues take the location from the header's f_locn, not from
                            ' the row. They adjust sc_batch_item_master but not sc_barcode_state.
                            Case "DI"
                                loc_code = dst_full_doc.Tables(0).Rows(0)("f_locn")
                                str = ""
                                cmd.Parameters.Clear()
                                loc_code = IsNull(dst_full_doc.Tables(0).Rows(0)("f_locn"), "")
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                str = str & "update  sc_batch_item_master set on_hand = on_hand +" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                            ' A location transfer reads both locations from the header and calls
                            ' Update_SC_STAT twice: once for the source with DOC_TYPE LO and once
                            ' for the destination with LI.
                            Case "LT"
                                str = ""
                                cmd.Parameters.Clear()
                                Dim locn_from As String
                                Dim locn_to As String


                                locn_from = dst_full_doc.Tables(0).Rows(0)("f_locn")
                                locn_to = dst_full_doc.Tables(0).Rows(0)("t_locn")
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@locn_from" & n, locn_from) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE='LO',@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@locn_to" & n, locn_to) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE='LI',@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"

                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                ' For transfers, only batch on_hand is increased; sc_barcode_state
                                ' is not adjusted.
                                str = str & "update  sc_batch_item_master set on_hand = on_hand +" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"

                            ' Deleting a GRN removes the received stock and gives the quantity
                            ' back to the purchase order line.
                            Case "GRN"
                                loc_code = IsNull(row("locn_code"), "")
                                str = ""
                                cmd.Parameters.Clear()
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                ' on_hand and grn_qty both drop by the base qty. The @qty
                                ' placeholder appears twice and AddParameter binds it once.
                                str = str & "update  sc_batch_item_master set on_hand = isnull(on_hand,0) -" & AddParameter(cmd, "@qty" & n, qty) & ",grn_qty = isnull(grn_qty,0) -" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                                ' The source PO line, found by the row's from_doc_ref and
                                ' from_trn, gets pending raised and received_qty lowered by qty.
                                ' Deleting a receipt of 24 moves 24 back to pending.
                                str = str & "update po_po_detail set  pending=isnull(pending,0) + (" & AddParameter(cmd, "@qty" & n, qty) & "), received_qty = isnull(received_qty,0)-(" & AddParameter(cmd, "@qty" & n, qty) & ") " & " Where doc_ref=" & AddParameter(cmd, "@from_doc_ref" & n, Convert.ToString(row("from_doc_ref"))) & " and trn=" & AddParameter(cmd, "@from_trn" & n, IsNull(row("from_trn"), 0)) & ";"
                                str = str & " update sc_barcode_state set on_hand = isnull(on_hand,0) -   (" & AddParameter(cmd, "@row_qty" & n, row("qty")) & ") where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and barcode=" & AddParameter(cmd, "@barcode" & n, Convert.ToString(row("barcode"))) & " and loc_code=" & AddParameter(cmd, "@barcode_loc" & n, loc_code) & ";"
                            ' A purchase return runs the GRN steps with the opposite sign: stock
                            ' is added back, the PO line's pending falls, and its received_qty
                            ' rises.
                            Case "PR"
                                loc_code = IsNull(row("locn_code"), "")
                                str = ""
                                cmd.Parameters.Clear()
                                str = str & "exec Update_SC_STAT @LOCN_CODE=" & AddParameter(cmd, "@loc_code" & n, loc_code) & ",@prd=" & AddParameter(cmd, "@stat_prd", month) & ",@year=" & AddParameter(cmd, "@stat_year", year) & ",@ITEM=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & ",@DOC_TYPE=" & AddParameter(cmd, "@stat_doc_type", doc_type) & ",@USR=" & AddParameter(cmd, "@usr_id", Convert.ToString(usr_id)) & " ;"
                                str = str & "update  sc_batch_item_trans set qty = 0 where tranid=" & AddParameter(cmd, "@trn" & n, row("trn")) & " and doc_ref=" & AddParameter(cmd, "@row_doc_ref" & n, Convert.ToString(row("doc_ref"))) & ";"
                                str = str & "update  sc_batch_item_master set on_hand = on_hand +" & AddParameter(cmd, "@qty" & n, qty) & " where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and batch_ref=" & AddParameter(cmd, "@batch_ref" & n, Convert.ToString(IsNull(row("batch_ref"), ""))) & ";"
                                str = str & "update po_po_detail set  pending=isnull(pending,0) - (" & AddParameter(cmd, "@qty" & n, qty) & "), received_qty = isnull(received_qty,0)+(" & AddParameter(cmd, "@qty" & n, qty) & ") " & " Where doc_ref=" & AddParameter(cmd, "@from_doc_ref" & n, Convert.ToString(row("from_doc_ref"))) & " and trn=" & AddParameter(cmd, "@from_trn" & n, IsNull(row("from_trn"), 0)) & ";"

                                str = str & " update sc_barcode_state set on_hand = isnull(on_hand,0) +   (" & AddParameter(cmd, "@row_qty" & n, row("qty")) & ") where item_code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & " and barcode=" & AddParameter(cmd, "@barcode" & n, Convert.ToString(row("barcode"))) & " and loc_code=" & AddParameter(cmd, "@barcode_loc" & n, loc_code) & ";"

                            Case Else
                        End Select
                        ' Every row that passes the trn test stamps its item's sc_mast
                        ' modifiy_date. The placeholder reuses "@item_code" & n when a case
                        ' already bound it, and each row's batch runs in its own ExecuteNonQuery.
                        str = str & "update sc_mast set modifiy_date = getdate()  where code=" & AddParameter(cmd, "@item_code" & n, Convert.ToString(row("item_code"))) & "; "
                        cmd.CommandText = str
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                    End If

                Next
                ' After the rows, a final batch looks for a document made from this one: a GRN for
                ' a purchase invoice, or a sales order header for an invoice.
                str = ""
                Select Case doc_type
                    Case "PINV"
                        str = str & "select * from po_grn_header where from_doc_ref=@doc_ref;"
                    Case "IN"
                        str = str & "select * from so_so_header where from_doc_ref=@doc_ref;"
                End Select
                ' Serial history rows for the document are deleted in the same batch, after the
                ' SELECT.
                str = str & "delete sc_serial_item_history where doc_ref=@doc_ref ;"
                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim ds As New DataSet
                ' Fill runs the batch, so the delete executes and any SELECT result lands in the
                ' table named header. When the batch has no SELECT, ds gets no table, and the
                ' checks after commit allow for that.
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                da.Fill(ds, "header")
                cmd.Parameters.Clear()
                ' The deletion is logged with the User_Logs value for doc_type. BS, CN, DN, PI, RV
                ' and MN have no entry here.
                Select Case doc_type
                    Case "GRN"
                        Code.User_Log(cmd, Code.User_Logs.DeleteGRN, doc_ref)
                    Case "PINV"
                        Code.User_Log(cmd, Code.User_Logs.DeletePurchaseInvoice, doc_ref)
                    Case "PO"
                        Code.User_Log(cmd, Code.User_Logs.DeletePO, doc_ref)
                    Case "PR"
                        Code.User_Log(cmd, Code.User_Logs.DeletePurchaseReturn, doc_ref)
                    Case "IN"
                        Code.User_Log(cmd, Code.User_Logs.DeleteSalesInvoice, doc_ref)
                    Case "SR"
                        Code.User_Log(cmd, Code.User_Logs.DeleteSalesReturn, doc_ref)
                    Case "SO"
                        Code.User_Log(cmd, Code.User_Logs.DeleteSalesOrder, doc_ref)
                    Case "QU"
                        Code.User_Log(cmd, Code.User_Logs.DeleteSalesQutation, doc_ref)
                    Case "DT"
                        Code.User_Log(cmd, Code.User_Logs.DeleteSalesDelivery, doc_ref)
                    Case "LT"
                        Code.User_Log(cmd, Code.User_Logs.DeleteLocationTransfere, doc_ref)
                    Case "DI"
                        Code.User_Log(cmd, Code.User_Logs.DeleteDamageIssue, doc_ref)

                End Select
                ' Commit makes all header, row and log changes permanent together. Anything that
                ' throws before this point leaves none of them.
                tra.Commit()
                ' Only the first linked row found is handled.
                If Not IsNothing(ds) Then
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            Dim dr As New usr_sales
                            dr.doc_type = ds.Tables(0).Rows(0)("doc_type")
                            ' The linked document's item rows are loaded through
                            ' usr_sales.Fill_Grid on a fresh connection. doc_type is taken from
                            ' the linked header.
                            Dim mysds As DataSet = dr.Fill_Grid(ds.Tables(0).Rows(0)("doc_ref"), GetConnection(60), False)
                            ' The linked document is deleted, not reopened, in its own transaction
                            ' on another new connection, after this one has committed. A failure
                            ' there does not undo the parent, and its Boolean result is not
                            ' checked.
                            Me.Delete(GetConnection(60), ds.Tables(0).Rows(0)("doc_ref"), dr.doc_type, ds.Copy, mysds, False)
                        End If

                    End If
                End If
                Return True
' exit_routine sits inside the Try, so the GoTo for unlisted types lands here and falls through to
' the end, giving the default False.
exit_routine:
            Catch ex As Exception
                ' Rollback undoes every statement since BeginTransaction. If Rollback itself
                ' throws, the inner handler tries once more and shows that message.
                Try
                    tra.Rollback()

                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                Catch ex1 As Exception

                    tra.Rollback()
                    MsgBox(ex1.Message)

                End Try
            End Try
        End Using

    End Function
    ''' <summary>
    ''' Marks a receipt (RV) or payment (PV) voucher deleted and reverses its ledger and balance
    ''' effects on the caller's command, and therefore inside the caller's transaction. It neither
    ''' commits nor handles errors; they propagate to the caller. Returns True on success and
    ''' Nothing for any other doc_type, because no return type is declared.
    ''' </summary>
    Public Function Delete_Vouchers(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal doc_type As String)
        Try
            Dim str As String
            Select Case doc_type
                Case "RV"

                    str = "update acc_receipt_voucher_header set status = 'D' where doc_ref=@doc_ref ;"
                    str &= "update acc_receipt_voucher_details set status = 'D' where doc_ref=@doc_ref ;"
                    ' @cust_code is read from the voucher header before the later statements use
                    ' it for CUST_STAT and acc_master.
                    str &= "declare @cust_code varchar(50) ; set @cust_code = (select cust_code from acc_receipt_voucher_header where doc_ref=@doc_ref) ;"
                    str &= "declare @credit_amt decimal(18,3) ;"
                    ' @credit_amt is the CUST_TRAN amt whose branch_code|recipt_no key matches a
                    ' detail line of this voucher that collected a BILL. The two columns are
                    ' joined into one string so IN can compare them as a single key, and isnull
                    ' turns no match into 0.
                    str &= "set @credit_amt = isnull((select amt from CUST_TRAN where CUST_TRAN.branch_code+ '|' + convert(varchar(50),CUST_TRAN.recipt_no) in (SELECT        CUST_TRAN_DETAILS.branch_code+ '|' + convert(varchar(50),CUST_TRAN_DETAILS.recipt_no) FROM            acc_receipt_voucher_details INNER JOIN   CUST_TRAN_DETAILS ON acc_receipt_voucher_details.collect_from_doc_ref = CUST_TRAN_DETAILS.bill_no AND  acc_receipt_voucher_details.branch_code = CUST_TRAN_DETAILS.branch_code WHERE        (acc_receipt_voucher_details.collect_from_doc_type = 'BILL') and (acc_receipt_voucher_details.doc_ref=@doc_ref))),0)"
                    ' The customer's credit in CUST_STAT grows by that amount; with amt 50 and
                    ' cridit 200 it becomes 250.
                    str &= "update CUST_STAT set cridit=(cridit+@credit_amt),modifiy_date=(getdate()) where code=@cust_code ;"
                    ' The credit amount was read above, before this delete removes the CUST_TRAN
                    ' rows it came from.
                    str &= "delete CUST_TRAN where " &
                               "			CUST_TRAN.branch_code+ '|' + convert(varchar(50),CUST_TRAN.recipt_no) in (SELECT        CUST_TRAN_DETAILS.branch_code+ '|' + convert(varchar(50),CUST_TRAN_DETAILS.recipt_no) FROM            acc_receipt_voucher_details INNER JOIN  CUST_TRAN_DETAILS ON acc_receipt_voucher_details.collect_from_doc_ref = CUST_TRAN_DETAILS.bill_no AND   acc_receipt_voucher_details.branch_code = CUST_TRAN_DETAILS.branch_code WHERE        (acc_receipt_voucher_details.collect_from_doc_type = 'BILL') and (acc_receipt_voucher_details.doc_ref=@doc_ref));"
                    ' CUST_TRAN_DETAILS is deleted after CUST_TRAN because the CUST_TRAN delete
                    ' finds its rows through these detail rows.
                    str &= "delete CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.branch_code+ '|' + convert(varchar(50),CUST_TRAN_DETAILS.recipt_no) in (	SELECT        CUST_TRAN_DETAILS.branch_code+ '|' + convert(varchar(50),CUST_TRAN_DETAILS.recipt_no) FROM            acc_receipt_voucher_details INNER JOIN  CUST_TRAN_DETAILS ON acc_receipt_voucher_details.collect_from_doc_ref = CUST_TRAN_DETAILS.bill_no AND   acc_receipt_voucher_details.branch_code = CUST_TRAN_DETAILS.branch_code WHERE        (acc_receipt_voucher_details.collect_from_doc_type = 'BILL') and (acc_receipt_voucher_details.doc_ref=@doc_ref));"
                    ' Ledger lines of transactions raised from this voucher with from_doc_type RV
                    ' are zeroed, and the next statement relabels their headers with the voucher
                    ' ref.
                    str &= "update acc_trans_master set amt = 0, drAmt = 0, crAmt = 0 where tran_ref in(select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='RV') ;"
                    str &= "update acc_tran_header set descr = 'Deleted Receipt Voucher No.' + @doc_ref where tran_ref in(select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='RV') ;"

                    ' Post-dated cheque rows tied to those ledger transactions are removed.
                    str &= "delete from acc_pdc_master where  acc_tran_ref in (select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='RV');"
                    ' The customer's account balance in acc_master rises by the same @credit_amt,
                    ' with the account found through cust_master.acc_ref.
                    str &= "update acc_master set balance=(isnull(balance,0)+@credit_amt) where acc_ref = (select acc_ref from cust_master where code =@cust_code);"
                    ' As in Delete, header amt is recomputed after the lines were zeroed, giving
                    ' 0.
                    str &= "update acc_tran_header set amt = (select isnull(sum(isnull(drAmt,0)),0) from acc_trans_master where acc_trans_master.tran_ref=acc_tran_header.tran_ref and isnull(acc_trans_master.drAmt,0)>0) where  acc_tran_header.from_doc_ref=@doc_ref;"

                ' Payment vouchers follow the same steps without the customer credit bookkeeping.
                ' @supp_code is read from the voucher header.
                Case "PV"

                    str = "update acc_payment_voucher_header set status = 'D' where doc_ref=@doc_ref ;"
                    str &= "update acc_payment_voucher_details set status = 'D' where doc_ref=@doc_ref ;"
                    str &= "declare @supp_code varchar(50) ; set @supp_code = (select supp_code from acc_payment_voucher_header where doc_ref=@doc_ref) ;"
                    str &= "declare @credit_amt decimal(18,3) ;"
                    ' @credit_amt here is the header amount times rate, so amount 100 at rate 3.5
                    ' adds 350 to the supplier account balance below.
                    str &= "set @credit_amt = (select amount*rate from acc_payment_voucher_header where doc_ref=@doc_ref )"


                    str &= "update acc_trans_master set amt = 0, drAmt = 0, crAmt = 0 where tran_ref in(select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='PV') ;"
                    str &= "update acc_tran_header set descr = 'Deleted Payment Voucher No.' + @doc_ref where tran_ref in(select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='PV') ;"

                    str &= "delete from acc_pdc_master where  acc_tran_ref in (select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='PV');"
                    ' The supplier's ledger account is found through dbo.vw_supplier_party by
                    ' @supp_code.
                    str &= "update acc_master set balance=(isnull(balance,0)+@credit_amt) where acc_ref = (select acc_ref from dbo.vw_supplier_party where code =@supp_code);"
                    str &= "update acc_tran_header set amt = (select isnull(sum(isnull(drAmt,0)),0) from acc_trans_master where acc_trans_master.tran_ref=acc_tran_header.tran_ref and isnull(acc_trans_master.drAmt,0)>0) where  acc_tran_header.from_doc_ref=@doc_ref;"
                ' Unlisted types skip all SQL, and the function then returns Nothing.
                Case Else
                    GoTo exit_routine
            End Select
            ' Shared tail for both voucher types: stock transactions and serial history for the
            ' ref are deleted, and discounts that pointed at the voucher get voucher_ref set to
            ' null.
            str &= "delete SC_TRAN where doc_ref=@doc_ref;"

            str &= "delete sc_serial_item_history where doc_ref=@doc_ref ;"
            str &= " update so_in_discount set voucher_ref = null where voucher_ref=@doc_ref ;"

            ' Parameters are cleared so only @doc_ref is bound. The T-SQL variables declared above
            ' exist only within this one batch.
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            ' Logging goes through the same command, so it stays inside the caller's transaction.
            Select Case doc_type
                Case "RV"
                    Code.User_Log(cmd, Code.User_Logs.Delete_Receipt_Voucher, doc_ref)
                Case "PV"
                    Code.User_Log(cmd, Code.User_Logs.Delete_Payment_Voucher, doc_ref)

            End Select
            cmd.ExecuteNonQuery()
            Return True
exit_routine:
        Catch ex As Exception
            ' The callers roll back and show the message.
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Deletes one voucher in its own delete_document transaction. When note contains POS-, it also
    ''' zeroes the linked point-of-sale payment records in the same transaction before commit.
    ''' Returns the voucher routine's result, which is False for unlisted types because Nothing
    ''' converts to False. On error it rolls back, shows the message and returns False.
    ''' </summary>
    Public Function Delete_Vouchers(ByVal cn As SqlConnection, ByVal doc_ref As String, ByVal doc_type As String, note As String) As Boolean
        Using cn
            Dim LogAccess As Code.User_Logs
            Dim str As String
            Dim cmd As SqlCommand = cn.CreateCommand

            Dim tra As SqlTransaction
            tra = cn.BeginTransaction("delete_document")
            cmd.Connection = cn
            cmd.Transaction = tra
            Try
                ' Delete_Vouchers rethrows, so any failure there jumps to the Catch below and
                ' rolls back.
                Dim result As Boolean = Delete_Vouchers(cmd, doc_ref, doc_type)

                ' This test is case-sensitive and matches POS- anywhere in note, unlike the prefix
                ' test in Delete. Replace removes every POS- occurrence, so "POS-77" gives "77".
                If (note.Contains("POS-")) Then
                    Dim get_note As String = note.Replace("POS-", "")


                    str &= "update pos_pay_trans   set amt=0 where doc_id=@pos_note;"
                    str &= "update pos_bill_payment  set PAYFCAMT=0, PAYamt=0, PAYMENTGIVEN=0 where PAYTYPE='Cash Out' and card_no=@pos_note"
                    cmd.Parameters.Clear()
                    cmd.CommandText = str
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@pos_note", get_note)
                    cmd.ExecuteNonQuery()


                End If

                ' Commit comes before the explicit Close; the Using block disposes cn in any case.
                tra.Commit()
                cn.Close()
                cmd.Dispose()
                Return result
            Catch ex As Exception
                Try
                    tra.Rollback()

                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                Catch ex1 As Exception

                    tra.Rollback()
                    MsgBox(ex1.Message)

                End Try
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Marks a manpower register and the sales invoice header with the same ref as D. It then
    ''' deletes every receipt voucher that collected from this ref, all in one transaction. Returns
    ''' True on commit; on error it rolls back, shows the message and returns False.
    ''' </summary>
    Public Function Delete_ManPower_Document(ByVal cn As SqlConnection, ByVal doc_ref As String, ByVal doc_type As String) As Boolean
        Using cn
            Dim LogAccess As Code.User_Logs
            Dim str As String
            Dim cmd As SqlCommand = cn.CreateCommand

            Dim tra As SqlTransaction
            tra = cn.BeginTransaction("delete_document")
            cmd.Connection = cn
            cmd.Transaction = tra
            Try
                ' mp_register_header stores the flag in state while so_in_header uses status; both
                ' rows are found by the same doc_ref.
                str = "update mp_register_header set modifiy_date=getdate(), state = 'D' where doc_ref=@doc_ref ;"
                str &= " update so_in_header set modifiy_date=getdate(), status = 'D' where doc_ref=@doc_ref ;"

                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' Clearing before binding again keeps @doc_ref from being added twice.
                cmd.Parameters.Clear()
                str = "Select distinct doc_ref from acc_receipt_voucher_details where collect_from_doc_ref =@doc_ref ; "

                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim dt As New DataTable
                ' The voucher list is loaded fully into dt before the loop sends more commands on
                ' the same connection.
                dt.Load(cmd.ExecuteReader)
                ' Each voucher is reversed through the command-based Delete_Vouchers, so all of
                ' them share this transaction. A failure in any voucher rolls back the register
                ' change too.
                For Each dr As DataRow In dt.Rows
                    Delete_Vouchers(cmd, dr("doc_ref"), "RV")
                Next
                tra.Commit()
                cn.Close()
                cmd.Dispose()
                Return True
            Catch ex As Exception
                Try
                    tra.Rollback()

                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                Catch ex1 As Exception

                    tra.Rollback()
                    MsgBox(ex1.Message)

                End Try
            End Try
        End Using
    End Function


End Class
