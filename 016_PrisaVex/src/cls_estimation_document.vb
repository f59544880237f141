' Saves an estimation document as one header row in pO_pO_HEADER and its item lines in
' po_po_detail on SQL Server. The command-based Save inserts or updates the header, then deletes
' the document's old detail and serial rows, then reinserts one row per item from the dataset, and
' finally stamps the status and modify date. If anything fails, it shows a message and returns
' False. The connection-based Save opens a transaction, runs the command-based Save inside it, and
' commits on True or rolls back otherwise. Both overloads dispose the object passed in, and DocRef
' holds the reference of the last successful save.
Imports System.Data.SqlClient
Public Class cls_estimation_document 
    ''' <summary>
    ''' Written to the DOC_TYPE column, passed to Code.Auto_Generate for new references, and
    ''' appended to the transaction name.
    ''' </summary>
    Public Property doc_type As String = "ES"


    ''' <summary>
    ''' Runs on whatever connection and transaction the caller set on cmd, and swallows its own
    ''' errors, so the result is the only failure signal.
    ''' </summary>
    Public Function Save(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal doc_status As String, doc_date As String, supp_code As String, supp_name As String, store_code As String, other_ref As String,
                         ByVal net_amt As Double, ByVal doc_amt As Double,
                         ByVal disc_amt As Double, ByVal disc_perc As Double, ByVal remarks As String, ByVal vat_amt As Double,
                         ByVal store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String,
                         ByVal price_list As String,
                         ByVal currenty_code As String, ByVal currency_rate As Double, ByVal freight_amt As Double,
                         ByVal freight_perc As Double, ByVal profit_margin As Double) As Boolean
        ' The command is disposed when this method returns, on success or failure, so a caller
        ' cannot reuse it afterwards.
        Using cmd
            Try


                ' In Visual Basic, Nothing compares equal to "", so a null reference also gets a
                ' generated one here.
                If doc_ref = "" Then
                    doc_ref = Code.Auto_Generate(cmd, doc_type)

                End If
                Dim sql As String
                ' Counting existing rows in the same batch decides between insert and update, so
                ' saving an existing reference overwrites its header instead of duplicating it.
                sql = "declare @counter int ; set @counter  = (select count(doc_ref) from pO_pO_HEADER where doc_ref=@doc_ref) ;"
                sql += "if @counter = 0  begin INSERT INTO [pO_pO_HEADER] (     COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     supp_CODE,     supp_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     supp_ref,     supp_Date,          CURR,     RATE,     supp_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,          USR,     ROLE,      loc_curr, fax ,Posted_From_Doc_Ref,freight_amt,freight_perc,profit_margin)"
                ' Only the insert path converts RATE to decimal(20,6), the amounts to money and
                ' the discounts to decimal(20,3); the update path assigns the parameters directly.
                sql += " VALUES (     @COMPANY,      @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @supp_CODE,     @supp_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @supp_ref,     @supp_Date,          @CURR,     convert(decimal(20,6),@RATE),     convert(money,@supp_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,          @USR,     @ROLE,      @loc_curr, @fax,@Posted_From_Doc_Ref,@freight_amt,@freight_perc,@profit_margin) end "
                sql += "if @counter > 0  begin  UPDATE [pO_pO_HEADER] SET     COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     supp_CODE = @supp_CODE,     supp_NAME = @supp_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     supp_ref = @supp_ref,     supp_Date = @supp_Date,          CURR = @CURR,     RATE = @RATE,     supp_AMT = @supp_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax ,Posted_From_Doc_Ref=@Posted_From_Doc_Ref,freight_amt=@freight_amt,freight_perc=@freight_perc,profit_margin=@profit_margin  Where      DOC_REF = @DOC_REF end "

                ' The command may still carry parameters from earlier use, so the collection is
                ' emptied before this batch's names are added.
                cmd.Parameters.Clear()

                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text

                ' Company is fixed at "01", and contact, address, term and analysis fields other
                ' than ANAL1 are stored blank.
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
                ' doc_date also fills supp_Date and DUEDATE, so all three dates on the header are
                ' equal.
                cmd.Parameters.AddWithValue("@supp_Date", doc_date)

                cmd.Parameters.AddWithValue("@CURR", currenty_code)
                cmd.Parameters.AddWithValue("@RATE", currency_rate)
                ' net_amt is stored in both supp_AMT and BASE_AMT, while doc_amt goes to TRAN_AMT.
                cmd.Parameters.AddWithValue("@supp_AMT", net_amt)
                cmd.Parameters.AddWithValue("@BASE_AMT", net_amt)
                cmd.Parameters.AddWithValue("@DUEDATE", doc_date)
                cmd.Parameters.AddWithValue("@TRAN_AMT", doc_amt)
                cmd.Parameters.AddWithValue("@DISC_AMT", disc_amt)
                cmd.Parameters.AddWithValue("@DISC_PER", disc_perc)
                cmd.Parameters.AddWithValue("@ANAL1", remarks)
                cmd.Parameters.AddWithValue("@ANAL2", "")
                cmd.Parameters.AddWithValue("@ANAL3", "")


                cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                cmd.Parameters.AddWithValue("@ROLE", Code.role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date(), "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@TRN", 0)
                cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
                cmd.Parameters.AddWithValue("@fax", "")
                cmd.Parameters.AddWithValue("@Posted_From_Doc_Ref", Posted_From_Doc_Ref)
                cmd.Parameters.AddWithValue("@freight_amt", freight_amt)
                cmd.Parameters.AddWithValue("@freight_perc", freight_perc)
                cmd.Parameters.AddWithValue("@profit_margin", profit_margin)
                cmd.ExecuteNonQuery()
                sql = Nothing
                cmd.Parameters.Clear()
                ' Lines are replaced wholesale: deleting first means an item removed from the
                ' dataset does not survive from an earlier save.
                cmd.CommandText = "delete from po_po_detail where doc_ref=@doc_ref;delete po_grn_serialS where doc_ref=@doc_ref;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                ' The filter drops the row whose description is 'Total'. It needs the IS NULL
                ' branch because a null description makes the comparison unknown, which Select
                ' would exclude. Sorting by trn inserts lines in sequence order. The "items" table
                ' must supply item_code, item_descr, item_qty, item_price, trn, comment and
                ' doc_ref.
                For Each dr As DataRow In dst_doc.Tables("items").Select("ITEM_descr <> 'Total' OR ITEM_descr IS NULL", "trn asc")


                    ' IDENTITY_INSERT lets this insert write an explicit value into the table's
                    ' identity column, and the batch switches it off again so the setting does not
                    ' linger on the session.
                    sql = "SET IDENTITY_INSERT PO_PO_DETAIL ON   ; insert into po_po_detail (barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,trn,from_doc_ref)  "
                    ' item_cost is fixed at 0, and single_price reuses @LOC_TOT_AMT, which is
                    ' bound to 0 below.
                    sql += "values(@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@trn,@from_doc_ref);"
                    sql += "SET IDENTITY_INSERT PO_PO_DETAIL OFF "

                    cmd.Parameters.Clear()

                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text


                    ' The item code doubles as the barcode.
                    cmd.Parameters.AddWithValue("@barcode", dr.Item("item_code"))
                    cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                    cmd.Parameters.AddWithValue("@LOCN_CODE", store_code)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", dr.Item("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", dr.Item("item_descr"))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", dr.Item("item_qty"))
                    ' Every line is stored as unit PCS with factor 1 and zero discounts, totals
                    ' and VAT. The item price is written to ITEM_PRICE, ITEM_PRICE_FOR and
                    ' local_price alike.
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", "PCS")
                    cmd.Parameters.AddWithValue("@FACTOR", 1)
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", dr.Item("item_price"))
                    cmd.Parameters.AddWithValue("@DISC_AMT", 0)
                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", 0)
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", 0)
                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", dr.Item("item_price"))

                    cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                    ' trn goes through mycon.IsNull with 0 as the fallback argument.
                    cmd.Parameters.AddWithValue("@trn", mycon.IsNull(dr.Item("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", 0)
                    cmd.Parameters.AddWithValue("@comment", dr.Item("comment"))
                    cmd.Parameters.AddWithValue("@local_price", dr.Item("item_price"))
                    ' The row's own doc_ref column becomes from_doc_ref, tying the line to the
                    ' document it was taken from.
                    cmd.Parameters.AddWithValue("@from_doc_ref", dr.Item("doc_ref"))
                    cmd.ExecuteNonQuery()
                Next
                cmd.Parameters.Clear()
                ' Status and modify date are set last, after the header and all lines have been
                ' written.
                cmd.CommandText = "update po_po_header set modifiy_date =(getdate()),status=@status where doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                ' A null doc_status is stored as an empty string.
                cmd.Parameters.AddWithValue("@status", If(doc_status, ""))
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)

                cmd.ExecuteNonQuery()

                ' DocRef is set only on success, so a caller can read the generated reference
                ' after a save with an empty doc_ref.
                DocRef = doc_ref
                Return True
            Catch ex As Exception

                ' The exception is not rethrown; the transactional overload turns this False into
                ' a rollback.
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End Try
        End Using


    End Function

    ''' <summary>
    ''' Reference of the most recent successful save, including one produced by Code.Auto_Generate.
    ''' </summary>
    Public Property DocRef As String

    ''' <summary>
    ''' Wraps the command-based Save in a local transaction on cn, which must already be open for
    ''' BeginTransaction to succeed.
    ''' </summary>
    Public Function Save(ByVal cn As SqlConnection, ByVal doc_ref As String, ByVal doc_status As String, doc_date As String, supp_code As String, supp_name As String, store_code As String, other_ref As String,
                         ByVal net_amt As Double, ByVal doc_amt As Double,
                         ByVal disc_amt As Double, ByVal disc_perc As Double, ByVal remarks As String, ByVal vat_amt As Double,
                         ByVal store_acc_ref As String, dst_doc As DataSet, Posted_From_Doc_Ref As String,
                         ByVal price_list As String,
                         ByVal currenty_code As String, ByVal currency_rate As Double, ByVal freight_amt As Double,
                         ByVal freight_perc As Double, ByVal profit_margin As Double) As Boolean
        ' Disposing cn at the end closes the connection, so the caller cannot use it after this
        ' call.
        Using cn
            Dim cmd As SqlCommand = cn.CreateCommand
            Dim trans As SqlTransaction

            ' With the default doc_type, the transaction is named "CreateDocumentESES".
            trans = cn.BeginTransaction("CreateDocumentES" & doc_type)
            cmd.Connection = cn
            ' SqlCommand requires Transaction to be set while the connection has a pending local
            ' transaction, or every statement in the inner Save would throw.
            cmd.Transaction = trans
            Try
                ' The inner Save catches its own exceptions, so this False branch is the usual
                ' failure path and rolls back the header and line writes together.
                If Not Save(cmd, doc_ref, doc_status, doc_date, supp_code, supp_name, store_code, other_ref, net_amt, doc_amt, disc_amt, disc_perc, remarks, vat_amt, store_acc_ref, dst_doc, Posted_From_Doc_Ref, price_list, currenty_code, currency_rate, freight_amt, freight_perc, profit_margin) Then
                    trans.Rollback()
                    Return False
                End If
                ' The commit runs after the inner Using has already disposed cmd; only the
                ' transaction object is needed here.
                trans.Commit()
                Return True
            Catch ex As Exception
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ' The rollback is wrapped separately because it can itself throw, for example if
                ' the connection has broken; its message is shown instead of escaping the method.
                Try
                    trans.Rollback()

                Catch exx As Exception
                    Code.MsgBox(exx.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
                Return False

            End Try

        End Using

    End Function
End Class
