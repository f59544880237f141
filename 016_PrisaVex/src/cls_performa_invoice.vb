' Saves a proforma invoice, header and item lines, to the po_po_header and po_po_detail tables.
' The connection overload opens a transaction and hands its command to the command overload, which
' does all the writing, so a failure in any step rolls back the whole document. Order matters: the
' header is inserted or updated first, then the old detail and serial rows for the reference are
' deleted and the item rows are reinserted. Only after that are the status and modify date stamped
' and a user log written. The reference actually used is left in DocRef for the caller.
Imports System.Data.SqlClient
Public Class cls_performa_invoice

    ''' <summary>
    ''' Document type written to the header, passed to Code.Auto_Generate when a reference is
    ''' needed, and appended to the transaction name.
    ''' </summary>
    Public Property doc_type As String = "PI"


    ''' <summary>
    ''' Runs every statement on the given command and relies on the caller's connection and
    ''' transaction. Errors are shown in a message box and reported as False rather than thrown. The
    ''' Using block disposes the command when this returns, so a caller must not reuse it
    ''' afterwards.
    ''' </summary>
    Public Function Save(cmd As SqlCommand, doc_ref As String, doc_status As String, doc_date As String, supp_code As String,
                            supp_name As String,
                            store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double, disc_perc As Double, remarks As String,
                            vat_amt As Double, store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, price_list As String, currenty_code As String, currency_rate As Double, freight_amt As Double, freight_perc As Double, profit_margin As Double) As Boolean
        Using cmd
            Try

                ' An empty reference means a new document, so one is generated for this type
                ' before anything is written. The header, lines and DocRef all receive that
                ' generated value.
                If doc_ref = "" Then
                    doc_ref = Code.Auto_Generate(cmd, doc_type)

                End If

                ' One batch chooses between insert and update by counting headers with this
                ' reference. Saving the same reference again therefore rewrites the existing
                ' header rather than adding a second one.
                Dim str As String = "declare @counter int ; set @counter  = (select count(doc_ref) from pO_pO_HEADER where doc_ref=@doc_ref) ;"
                str &= "if @counter = 0  begin INSERT INTO [pO_pO_HEADER] (     COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     supp_CODE,     supp_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     supp_ref,     supp_Date,          CURR,     RATE,     supp_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,          USR,     ROLE,      loc_curr, fax ,Posted_From_Doc_Ref,freight_amt,freight_perc,profit_margin)"
                str &= " VALUES (     @COMPANY,      @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @supp_CODE,     @supp_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @supp_ref,     @supp_Date,          @CURR,     convert(decimal(20,6),@RATE),     convert(money,@supp_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,          @USR,     @ROLE,      @loc_curr, @fax,@Posted_From_Doc_Ref,@freight_amt,@freight_perc,@profit_margin) end "
                str &= "if @counter > 0  begin  UPDATE [pO_pO_HEADER] SET     COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     supp_CODE = @supp_CODE,     supp_NAME = @supp_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     supp_ref = @supp_ref,     supp_Date = @supp_Date,          CURR = @CURR,     RATE = @RATE,     supp_AMT = @supp_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax ,Posted_From_Doc_Ref=@Posted_From_Doc_Ref,freight_amt=@freight_amt,freight_perc=@freight_perc,profit_margin=@profit_margin  Where      DOC_REF = @DOC_REF end "
                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = System.Data.CommandType.Text
                ' Company is fixed at 01, and telephone, mobile, address, term code, fax and the
                ' second and third analysis fields are always saved blank.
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
                ' Supplier date and due date both take the document date, and supplier and base
                ' amounts below both take net_amt.
                cmd.Parameters.AddWithValue("@supp_Date", doc_date)
                cmd.Parameters.AddWithValue("@CURR", currenty_code)
                cmd.Parameters.AddWithValue("@RATE", currency_rate)
                cmd.Parameters.AddWithValue("@supp_AMT", net_amt)
                cmd.Parameters.AddWithValue("@BASE_AMT", net_amt)
                cmd.Parameters.AddWithValue("@DUEDATE", doc_date)
                cmd.Parameters.AddWithValue("@TRAN_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@DISC_AMT", disc_amt)
                cmd.Parameters.AddWithValue("@DISC_PER", disc_perc)
                ' Remarks are stored in the first analysis field.
                cmd.Parameters.AddWithValue("@ANAL1", remarks)
                cmd.Parameters.AddWithValue("@ANAL2", "")
                cmd.Parameters.AddWithValue("@ANAL3", "")
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@TRN", 0)
                ' The local currency comes from Default_Currency_Code, while CURR and RATE hold
                ' the document's own currency and rate.
                cmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
                cmd.Parameters.AddWithValue("@fax", "")
                cmd.Parameters.AddWithValue("@Posted_From_Doc_Ref", Posted_From_Doc_Ref)
                cmd.Parameters.AddWithValue("@freight_amt", freight_amt)
                cmd.Parameters.AddWithValue("@freight_perc", freight_perc)
                cmd.Parameters.AddWithValue("@profit_margin", profit_margin)
                cmd.ExecuteNonQuery()
                str = Nothing

                ' Existing lines and serial rows for this reference are removed first so that the
                ' items table fully replaces them. Without this step, saving an edited document
                ' would add its lines a second time.
                cmd.Parameters.Clear()
                cmd.CommandText = "delete from po_po_detail where doc_ref=@doc_ref;delete po_grn_serialS where doc_ref=@doc_ref;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' Rows are taken in ascending trn order. A row whose unit is empty or null is
                ' skipped entirely, neither looked up nor inserted.
                For Each row As DataRow In dst_doc.Tables("items").Select("", "trn asc")
                    If IsNull(row("unit"), "") <> "" Then
                        ' The publisher column is added to the caller's items table on first use,
                        ' then filled per row from the supplier code of the matching sc_mast item.
                        If Not dst_doc.Tables("items").Columns.Contains("publisher") Then
                            dst_doc.Tables("items").Columns.Add("publisher", GetType(String))
                        End If
                        str = "select supp_code from sc_mast where code=@sc_item_code;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = str
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@sc_item_code", row.Item("item_code"))
                        row.Item("publisher") = cmd.ExecuteScalar
                        str = ""
                        Dim tran As Integer
                        ' A row that already has a trn reinserts it through identity insert, so
                        ' the line keeps its number after the delete above. A row without one
                        ' leaves trn out and takes a new identity value.
                        If IsNull(row.Item("trn"), 0) <> 0 Then
                            str = "SET IDENTITY_INSERT [dbo].[po_po_detail] ON "
                        End If

                        ' The same trn test decides the identity-insert switch, the trn column and
                        ' the @trn value. These three must stay in step, since naming trn requires
                        ' identity insert to be on.
                        str &= "insert into po_po_detail (From_Doc_Ref," & If(IsNull(row.Item("trn"), 0) <> 0, "trn,", "") & "barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,total_line_discount)  "
                        str &= "values(@From_Doc_Ref," & If(IsNull(row.Item("trn"), 0) <> 0, "@trn,", "") & "@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@total_line_discount);set @tran_trn = (select max(trn) from  po_po_detail); "
                        If IsNull(row.Item("trn"), 0) <> 0 Then
                            str &= "SET IDENTITY_INSERT [dbo].[po_po_detail] OFF "
                        End If
                        cmd.Parameters.Clear()
                        cmd.CommandText = str
                        cmd.CommandType = CommandType.Text
                        ' Both the local and foreign totals take the row Total, and single_price
                        ' is also filled from that total. item_cost is always written as 0.
                        cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                        cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", row("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_DESCR", row("Name"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", row("qty"))
                        cmd.Parameters.AddWithValue("@ITEM_UNIT", row("unit"))
                        cmd.Parameters.AddWithValue("@FACTOR", row("factor"))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE", row("price"))

                        ' The per-unit discount is the line discount divided by quantity, or 0
                        ' when quantity is 0. For example, a discount of 12 on qty 4 stores 3,
                        ' while total_line_discount keeps the 12.
                        cmd.Parameters.AddWithValue("@DISC_AMT", If(IsNull(row.Item("qty"), 1) = 0, 0, row("discount") / row.Item("qty")))
                        cmd.Parameters.AddWithValue("@total_line_discount", row("discount"))
                        cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                        cmd.Parameters.AddWithValue("@LOC_TOT_AMT", IsNull(row("Total"), 0))
                        cmd.Parameters.AddWithValue("@FOR_TOT_AMT", IsNull(row("Total"), 0))
                        cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", row("price"))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@trn", IsNull(row("trn"), 0))
                        ' @tran_trn is sent as 0 and read back after execution, because the batch
                        ' assigns it the highest trn in po_po_detail.
                        cmd.Parameters.AddWithValue("@tran_trn", 0)
                        cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@tran_trn").Size = 1000
                        cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@vat_amt", row("vat_amt"))
                        cmd.Parameters.AddWithValue("@comment", row("comment"))
                        cmd.Parameters.AddWithValue("@local_price", row("local_price"))
                        cmd.Parameters.AddWithValue("@From_Doc_Ref", row("From_Doc_Ref"))
                        cmd.ExecuteNonQuery()
                        ' Rows flagged isnew take their number from the value the batch returned,
                        ' and other rows keep their own trn.
                        If IsNull(row.Item("isnew"), 0) = True Then


                            tran = cmd.Parameters("@tran_trn").Value
                        Else
                            tran = row.Item("trn")
                        End If

                    End If
                Next

                ' Status and modify date are set in a separate statement, only after every line
                ' has been written.
                cmd.Parameters.Clear()
                cmd.CommandText = "update po_po_header set modifiy_date =(getdate()),status=@status where doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@status", doc_status)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()
                ' DocRef receives the reference actually used, including a generated one.
                DocRef = doc_ref
                ' Status P is logged as a post, and any other status as a save.
                If doc_status = "P" Then

                    User_Log(cmd, User_Logs.Post_Proforma_Invoice, doc_ref)
                Else
                    User_Log(cmd, User_Logs.Save_Proforma_Invoice, doc_ref)
                End If
                Return True
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
                Return False
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Wraps the command overload in a transaction on cn, which must already be open for
    ''' BeginTransaction to succeed. A False result rolls back and success commits. The Using block
    ''' disposes cn when this returns.
    ''' </summary>
    Public Function Save(cn As SqlConnection, doc_ref As String, doc_status As String, doc_date As String, supp_code As String,
                            supp_name As String,
                            store_code As String, other_ref As String, net_amt As Double, doc_amt As Double, disc_amt As Double, disc_perc As Double, remarks As String,
                            vat_amt As Double, store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String, price_list As String, currenty_code As String, currency_rate As Double, freight_amt As Double, freight_perc As Double, profit_margin As Double) As Boolean
        Using cn

            Dim cmd As SqlCommand = cn.CreateCommand
            Dim Trans As SqlTransaction = cn.BeginTransaction("CreateDocument" & doc_type)
            cmd.Connection = cn
            cmd.Transaction = Trans
            Try
                If Not Me.Save(cmd, doc_ref, doc_status, doc_date, supp_code, supp_name, store_code, other_ref, net_amt, doc_amt, disc_amt, disc_perc, remarks, vat_amt, store_acc_ref, dst_doc, Posted_From_Doc_Ref, price_list, currenty_code, currency_rate, freight_amt, freight_perc, profit_margin) Then
                    Trans.Rollback()
                    Return False
                End If
                Trans.Commit()

                Return True
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)

                Try
                    Trans.Rollback()
                Catch ex2 As Exception
                    MsgBox(ex2.Message)
                End Try
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Holds the reference of the last document saved by this instance, and stays unset until a
    ''' save reaches that step.
    ''' </summary>
    Public Property DocRef As String
End Class
