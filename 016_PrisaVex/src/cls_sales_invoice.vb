' Saves a sales invoice through a SqlCommand supplied by the caller. It first inserts or updates
' the header row keyed by document reference, then replaces every detail line, then recomputes the
' header cost and VAT bases and stamps the status and customer balance. When a payment form is
' passed and the invoice is marked paid, it also books a receipt voucher. The same command object
' runs every statement, so its parameters are cleared before each batch, and any connection or
' transaction the caller attached to it covers all the steps. The result reports success and the
' final document reference, which may be newly generated.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex

Public Class cls_sales_invoice
    Inherits Max_documents
    Public property  doc_type As String = "IN"
    ''' <summary>
    ''' Amounts arrive as Double and dates as strings. Both doc_date and lpo_date must convert with
    ''' CDate; if either fails, the exception is caught below and the method returns Nothing instead
    ''' of a status. Saving an existing doc_ref again overwrites its header and all of its lines
    ''' rather than adding to them.
    ''' </summary>
    Public Function Save_Document(
                                 ByVal cmd As SqlCommand,
                                 ByVal doc_status As String,
                                 ByVal frm_payment As frm_invoice_payment,
                                 ByVal doc_ref As String,
                                 ByVal lpo As String,
                                 ByVal lpo_date As String,
                                 ByVal doc_date As String,
                                 ByVal cust_code As String,
                                 ByVal cust_name As String,
                                 ByVal cust_mobile As String,
                                 ByVal cust_address As String,
                                 ByVal price_code As String,
                                 ByVal inventory_code As String,
                                 ByVal other_doc_ref As String,
                                 ByVal curr_code As String,
                                 ByVal curr_rate As String,
                                 ByVal CUST_AMT As Double,
                                 ByVal BASE_AMT As Double,
                                 ByVal TRAN_AMT As Double,
                                 ByVal DISC_AMT As Double,
                                 ByVal DISC_PER As Double,
                                 ByVal ANAL1 As String,
                                 ByVal sales_man_name As String,
                                 ByVal vat_amt As Double,
                                 ByVal branch_code As String,
                                 ByVal items As List(Of Item_Details)
                                 ) As DocumentStatus
    
        ' Stays unfilled until the end; both the success path and the voucher-failure path set
        ' Status and Doc_Ref before returning.
        Dim myDocumentStatus As New DocumentStatus
        Try
            ' An empty reference means a new invoice, so one is generated from the doc_type series
            ' using the same command. A non-empty reference may be new or existing, and the batch
            ' below decides which.
            If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)
            Dim sql As String
            ' Everything runs as one batch: a blank salesman is normalised to '0', then the count
            ' of rows with this reference chooses between insert and update.
            sql = "if @sales_man='' set  @sales_man= '0';"
            sql += " declare @counter int ;"
            ' @counter is 0 for an unseen reference, so the full header is inserted, including
            ' CREATE_DATE. Rate, amounts and discounts are explicitly converted to decimal or
            ' money on insert.
            sql += " set @counter = (select count(doc_ref) from  SO_IN_HEADER where doc_ref=@doc_ref); " &
                "if @counter=0 " &
                " begin " &
                "INSERT INTO [SO_IN_HEADER] " &
                "(lpo_ref,sales_man_name, " &
                " sales_perc,  " &
                " COMPANY,    " &
                " DOC_REF,    " &
                " DOC_TYPE,    " &
                " DOC_DATE,    " &
                " CUST_CODE,    " &
                " CUST_NAME,    " &
                " TEL,    " &
                " MOBILE,    " &
                " ADDRESS,    " &
                " Term_code,    " &
                " Price_code,    " &
                " locn_code,    " &
                " cust_ref,    " &
                " cust_Date,    " &
                " LPO_NO,    " &
                " LPO_DATE,    " &
                " CURR,    " &
                " RATE,    " &
                " CUST_AMT,    " &
                " BASE_AMT,    " &
                " DUEDATE,    " &
                " TRAN_AMT,    " &
                " DISC_AMT,    " &
                " DISC_PER,    " &
                " ANAL1,    " &
                " ANAL2,    " &
                " ANAL3,    " &
                " USR,    " &
                " ROLE,    " &
                " CREATE_DATE, " &
                "loc_curr," &
                "sales_man,vat_amt ," &
                "branch_code) " &
                "VALUES (" &
                "@lpo_ref,@sales_man_name, " &
                "@sales_perc,  " &
                " @COMPANY,    " &
                " @DOC_REF,    " &
                " @DOC_TYPE,    " &
                " @DOC_DATE,    " &
                " @CUST_CODE,    " &
                " @CUST_NAME,    " &
                " @TEL,    " &
                " @MOBILE,    " &
                " @ADDRESS,    " &
                " @Term_code,    " &
                " @Price_code,    " &
                " @locn_code,    " &
                " @cust_ref,    " &
                " @cust_Date,    " &
                " @LPO_NO,    " &
                " @LPO_DATE,    " &
                " @CURR,    " &
                " convert(decimal(20,6),@RATE),    " &
                " convert(money,@CUST_AMT),    " &
                " convert(money,@BASE_AMT),    " &
                " @DUEDATE,    " &
                " convert(money,@TRAN_AMT),    " &
                " convert(decimal(20,3),@DISC_AMT),    " &
                " convert(decimal(20,3),@DISC_PER),    " &
                " @ANAL1,    " &
                " @ANAL2,    " &
                " @ANAL3,    " &
                " @USR,    " &
                " @ROLE,    " &
                " @CREATE_DATE," &
                " @loc_curr," &
                "@sales_man,@vat_amt,@branch_code) end ;"
            ' For an existing reference, every column is overwritten except DOC_REF and
            ' CREATE_DATE, so the original creation date survives later saves. Here RATE and the
            ' amounts are assigned without the explicit conversions used on insert.
            sql += "if @counter > 0 " &
                "begin  " &
                "UPDATE [SO_IN_HEADER] SET  " &
                "lpo_ref=@lpo_ref," &
                "sales_man_name=@sales_man_name," &
                " sales_perc=@sales_perc," &
                " " &
                " COMPANY = @COMPANY,    " &
                " DOC_TYPE = @DOC_TYPE,    " &
                " DOC_DATE = @DOC_DATE,    " &
                " CUST_CODE = @CUST_CODE,    " &
                " CUST_NAME = @CUST_NAME,    " &
                " TEL = @TEL,    " &
                " MOBILE = @MOBILE,   " &
                " ADDRESS = @ADDRESS,    " &
                " Term_code = @Term_code,    " &
                " Price_code = @Price_code,    " &
                " locn_code = @locn_code,    " &
                " cust_ref = @cust_ref,    " &
                " cust_Date = @cust_Date,    " &
                " LPO_NO = @LPO_NO,    " &
                " LPO_DATE = @LPO_DATE,    " &
                " CURR = @CURR,    " &
                " RATE = @RATE,    " &
                " CUST_AMT = @CUST_AMT,    " &
                " BASE_AMT = @BASE_AMT,    " &
                " DUEDATE = @DUEDATE,    " &
                " TRAN_AMT = @TRAN_AMT,    " &
                " DISC_AMT = @DISC_AMT,    " &
                " DISC_PER = @DISC_PER,    " &
                " ANAL1 = @ANAL1,    " &
                " ANAL2 = @ANAL2,    " &
                " ANAL3 = @ANAL3,   " &
                " USR = @USR,    " &
                " ROLE = @ROLE, " &
                "loc_curr=@loc_curr ," &
                "sales_man=@sales_man,vat_amt=@vat_amt,branch_code=@branch_code " &
                " Where     " & " DOC_REF = @DOC_REF end ;"

            ' Document terms for this reference, type and branch are cleared in the same round
            ' trip as the header.
            sql += "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text

            ' Company is fixed at 01. TEL, Term_code, LPO_NO, ANAL2 and ANAL3 are always saved
            ' blank, while the supplied lpo value goes to lpo_ref.
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", lpo)
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' DOC_DATE, cust_Date and DUEDATE all receive the same formatted invoice date, so the
            ' stored due date always equals the invoice date.
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CUST_CODE", cust_code)
            cmd.Parameters.AddWithValue("@CUST_NAME", cust_name)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", cust_mobile)
            cmd.Parameters.AddWithValue("@ADDRESS", cust_address)
            cmd.Parameters.AddWithValue("@Term_code", "")
            cmd.Parameters.AddWithValue("@Price_code", price_code)
            cmd.Parameters.AddWithValue("@locn_code", inventory_code)
            cmd.Parameters.AddWithValue("@cust_ref", other_doc_ref)
            cmd.Parameters.AddWithValue("@cust_Date", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", Format(CDate(lpo_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CURR", IsNull(curr_code, Default_Currency_Code))
            cmd.Parameters.AddWithValue("@RATE", IsNull(curr_rate, 1))
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(CUST_AMT, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(BASE_AMT, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(TRAN_AMT, 0))
            cmd.Parameters.AddWithValue("@DISC_AMT", IsNull(DISC_AMT, 0))
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(DISC_PER, 0))
            cmd.Parameters.AddWithValue("@ANAL1", ANAL1)
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@ROLE", role)
            ' CREATE_DATE uses a fixed day/full-month/year pattern rather than GlobalDatedFromat,
            ' and only takes effect on insert.
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@TRN", 0)
            cmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_man_name", sales_man_name)
            ' @Sales_Man is always "0" here, so the header's sales_man column ends up 0. The
            ' salesman is kept by name on the header and by code on each line.
            cmd.Parameters.AddWithValue("@Sales_Man", "0")
            cmd.Parameters.AddWithValue("@sales_perc", 0)
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(vat_amt,0))
            ' The same branch value also scopes the sc_doc_terms delete in this batch.
            cmd.Parameters.AddWithValue("@branch_code", IsNull(branch_code, Code.Branch_Code))
            cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
            cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
            cmd.Parameters.AddWithValue("@name", DBNull.Value)
            cmd.ExecuteNonQuery()

            sql = Nothing
            cmd.Parameters.Clear()
            ' Before lines are written, all existing detail rows and serials for the reference are
            ' removed. Batch item transactions are removed only when their status is null or 'O';
            ' those with any other status are kept.
            cmd.CommandText = "delete SO_IN_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;" &
                "delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()

            ' Each item becomes one new detail row. An empty list leaves the invoice with no
            ' lines, and the header sums computed below then come out null.
            For Each item In items
                ' single_price is filled from @LOC_TOT_AMT, the line total. SCOPE_IDENTITY copies
                ' the new row's identity into @tran_trn.
                sql = "insert into so_IN_detail (from_trn,from_doc_ref,total_line_discount,total_cost,vat_mode,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,package_trn,sales_man_code,sales_man_perc,sales_man_amt) " &
                " values(@from_trn,@from_doc_ref,@total_line_discount,@total_cost,@vat_mode,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@package_trn,@sales_man_code,@sales_man_perc,@sales_man_amt);" &
                 "Set @tran_trn = (Select SCOPE_IDENTITY()); "

                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@package_trn", item.package_trn)
                cmd.Parameters.AddWithValue("@barcode", item.barcode)
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@LINE_TYPE", IsNull(item.LINE_TYPE, "s"))
                cmd.Parameters.AddWithValue("@LOCN_CODE", item.LOCN_CODE)
                cmd.Parameters.AddWithValue("@ITEM_CODE", item.ITEM_CODE)
                cmd.Parameters.AddWithValue("@ITEM_DESCR", item.ITEM_DESCR)
                cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(item.ITEM_QTY, 1))
                cmd.Parameters.AddWithValue("@ITEM_UNIT", IsNull(item.ITEM_UNIT, "PCS"))
                cmd.Parameters.AddWithValue("@FACTOR", IsNull(item.FACTOR, 1))
                cmd.Parameters.AddWithValue("@ITEM_PRICE", item.price)
                ' The stored discount is per unit. For example, a total_line_discount of 10 on
                ' quantity 4 gives DISC_AMT 2.5, while the full 10 goes to total_line_discount.
                cmd.Parameters.AddWithValue("@DISC_AMT", IsNull(item.total_line_discount, 0) / IsNull(item.ITEM_QTY, 1))
                cmd.Parameters.AddWithValue("@total_line_discount", item.total_line_discount)
                cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                ' Local and foreign totals get the same value, AMT passed through Currency again;
                ' no exchange rate is applied at line level.
                Dim AMT As Double = Currency(item.Total, False)
                cmd.Parameters.AddWithValue("@LOC_TOT_AMT", Currency(AMT, False))
                cmd.Parameters.AddWithValue("@FOR_TOT_AMT", Currency(AMT, False))
                cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", item.price)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@trn", item.trn)
                cmd.Parameters.AddWithValue("@tran_trn", 0)
                ' InputOutput direction lets the batch's SET write the identity back into this
                ' parameter after execution.
                cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                cmd.Parameters("@tran_trn").Size = 1000
                cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@vat_amt", item.vat_amt)
                cmd.Parameters.AddWithValue("@comment", item.comment)
                cmd.Parameters.AddWithValue("@local_price", item.local_price)
                cmd.Parameters.AddWithValue("@vat_mode", item.vat_mode)
                cmd.Parameters.AddWithValue("@total_cost", item.total_cost)

                ' For the TYRES business type with a non-zero total cost, item_cost is stored per
                ' unit: total_cost 400 on quantity 4 stores 100. Otherwise item_cost holds
                ' total_cost as given.
                If Business_type = BusinessType.TYRES AndAlso IsNull(item.total_cost, 0) <> 0 Then
                    cmd.Parameters.AddWithValue("@item_cost", IsNull(item.total_cost, 0) / item.ITEM_QTY)
                Else
                    cmd.Parameters.AddWithValue("@item_cost", IsNull(item.total_cost, 0))
                End If
                cmd.Parameters.AddWithValue("@from_doc_ref", item.from_doc_ref)
                cmd.Parameters.AddWithValue("@from_trn", item.from_trn)
                cmd.Parameters.AddWithValue("@sales_man_code", item.sales_man_code)
                cmd.Parameters.AddWithValue("@sales_man_perc", item.sales_man_perc)
                cmd.Parameters.AddWithValue("@sales_man_amt", item.sales_man_amt)

                cmd.ExecuteNonQuery()
            Next


            cmd.Parameters.Clear()
            ' Header figures are recomputed from the saved lines. avg_cost sums item_cost times
            ' quantity, and vated_amt sums loc_tot_amt minus vat_amt only over lines with VAT. For
            ' example, a line of 115 with 15 VAT adds 100 to vated_amt, while a line with no VAT
            ' adds nothing.
            cmd.CommandText = " update so_in_header set avg_cost = (select sum(isnull(item_cost,0) * isnull(item_qty,0)) from so_in_detail where so_in_detail.doc_ref=@doc_Ref),vated_amt = (select sum(loc_tot_amt-vat_amt) from so_in_detail where isnull(vat_amt,0) <> 0 and so_in_detail.doc_ref=@doc_Ref) where doc_ref=@doc_Ref ;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
            cmd.ExecuteNonQuery()


            cmd.Parameters.Clear()

            ' This runs after the lines exist. Status is set to doc_status (empty when Nothing)
            ' and modifiy_date to server time. customer_balance becomes a snapshot of the
            ' customer's ledger balance, found through cust_master's acc_ref. Every item master
            ' row used on the invoice also has its modifiy_date touched.
            sql = "update so_IN_header set modifiy_date =(getdate()),status=@status ,customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) where doc_ref=@doc_ref ;"
            sql += "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"

            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@status", If(doc_status, ""))
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()


            ' A receipt is booked only when a payment form is supplied, the status is P, and the
            ' payment type selected is not the first entry.
            If IsNothing(frm_payment) = False Then
                If doc_status = "P" Then
                    If frm_payment.cmb_type.SelectedIndex <> 0 Then
                        Dim bank_ref As String = ""
                        ' Cash needs no bank reference; any other type reads bank_ref from the
                        ' selected source row.
                        Select Case frm_payment.cmb_type.Text
                            Case "Cash"
                            Case Else
                                bank_ref = frm_payment.cmb_source.SelectedItem("bank_ref")
                        End Select

                        ' Form text is passed as strings. The balance argument relies on VB
                        ' converting them to numbers, so an invoice amount of "500" with "300"
                        ' paid yields 200.
                        If Generate_Receipt_Voucher(
                                    cmd,
                                    doc_ref,
                                    doc_type,
                                    "",
                                    doc_date,
                                    cust_code,
                                    frm_payment.cmb_source.SelectedValue,
                                    frm_payment.txt_rate.Text,
                                    frm_payment.txt_invoice_amt.Text,
                                    frm_payment.txt_cheques_ref.Text,
                                    frm_payment.dt_cheque_date.Value,
                                    frm_payment.cmb_source.Text,
                                    frm_payment.txt_note.Text,
                                    cust_name,
                                    frm_payment.txt_amt.Text,
                                    frm_payment.cmb_type.Text,
                                    frm_payment.cmb_currency.Text,
                                    frm_payment.txt_amt.Text,
                                    frm_payment.txt_invoice_amt.Text - frm_payment.txt_amt.Text,
                                    branch_code,
                                    curr_code ,bank_ref) = False Then
                            ' The invoice rows are already written by this point; a failed voucher
                            ' only makes the returned status false while keeping the reference.
                            myDocumentStatus.Status = False
                            myDocumentStatus.Doc_Ref = doc_ref
                            Return myDocumentStatus
                        End If

                    End If
                End If
            End If

            myDocumentStatus.Status = True
            myDocumentStatus.Doc_Ref = doc_ref
            Return myDocumentStatus
        Catch ex As Exception
            Try
                ' Any exception is shown in a message box and swallowed. Because no Return follows
                ' the Try, the function then yields Nothing, so callers must check for Nothing as
                ' well as Status.
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException

            End Try
        Finally
            GC.Collect()
        End Try

    End Function
     ''' <summary>
     ''' Holds one payment leg: account code and reference, account type and name, amount, currency
     ''' and rate.
     ''' </summary>
     Class Payment
        Public Property Acc_Code As String
        Public Property Acc_ref As String
        Public Property acc_type As String
        Public Property amt As Double
        Public Property Currency_code As String
        Public Property acc_name As String
        Public Property Rate As Double
    End Class
End Class
