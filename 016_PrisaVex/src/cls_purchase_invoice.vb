' Saves a purchase invoice header into pO_pO_HEADER, inserting or updating it by reference and
' branch, then stamps its status and rolls VAT totals up from the detail rows. When the status is
' "P", it also posts a balanced double entry for the invoice through
' LanriDex.Accounts.Transactions. Every step runs on the caller's SqlCommand, so all the
' statements share its connection and any transaction attached to it. The steps must run in order:
' header save, then status and VAT update, then reading totals back for posting. Any failure is
' shown in a message box instead of being raised to the caller.
Imports System.Data.SqlClient

Public Class cls_purchase_invoice
    Inherits PrisaVex.Max_documents
    Public Property doc_type As String

    Sub New()
        ' The document type "PINV" is written to DOC_TYPE and is also passed to Code.Auto_Generate
        ' when no reference is supplied.
        doc_type = "PINV"
    End Sub


    ''' <summary>
    ''' Disposed both in the Catch and in the Finally whenever it holds a transaction object.
    ''' </summary>
    Private doc_Transactions As System.Data.SqlClient.SqlTransaction = Nothing

    ''' <summary>
    ''' Returns a DocumentStatus with Status True and the final reference on success. On any
    ''' exception the function ends without returning the status object, so the caller gets the
    ''' type's default value.
    ''' </summary>
    Public Function Save_Document(ByVal cmd As SqlCommand, doc_status As String, ByVal doc_ref As String, ByVal doc_date As String, ByVal supp_code As String, ByVal supp_name As String, ByVal price_code As String, ByVal inventory_code As String, ByVal other_doc_ref As String, ByVal curr_code As String, ByVal curr_rate As String, ByVal supp_AMT As Double, ByVal BASE_AMT As Double, ByVal TRAN_AMT As Double, ByVal DISC_AMT As Double, ByVal DISC_PER As Double, ByVal ANAL1 As String) As Max_documents.DocumentStatus
        Try
            Dim doc_result As Max_documents.DocumentStatus
            doc_result = New Max_documents.DocumentStatus
            ' The generated reference is used both for the header save and for the accounting
            ' entry's from_doc_ref. Because generation uses the same cmd, its parameters are
            ' cleared again before the save.
            If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)

            Dim Str_SQL As String
            ' A single batch holds both an INSERT and an UPDATE branch, and only one runs, chosen
            ' by @trn. The INSERT converts RATE to decimal(20,6), the amounts to money, and the
            ' discounts to decimal(20,3) on the server.
            Str_SQL = "If @trn=0  begin INSERT INTO [pO_pO_HEADER] ( " & " branch_code,  " & " COMPANY,  " & "  " & "DOC_REF,  " & "DOC_TYPE,  " & "DOC_DATE,  " & "supp_CODE,  " & "supp_NAME,  " & "TEL,  " & "MOBILE,  " & "ADDRESS,  " & "Term_code,  " & "Price_code,  " & "locn_code,  " & "supp_ref,  " & "supp_Date,   " & "  " & "CURR,  " & "RATE,  " & "supp_AMT,  " & "BASE_AMT,  " & "DUEDATE,  " & "TRAN_AMT,  " & "DISC_AMT,  " & "DISC_PER,  " & "ANAL1,  " & "ANAL2,  " & "ANAL3,   " & "  " & "USR,  " & "ROLE,   " & "loc_curr, fax )"
            Str_SQL = Str_SQL & " VALUES (@branch_code,  " & "  @COMPANY,  " & "  " & "  @DOC_REF,  " & "  @DOC_TYPE,  " & "  @DOC_DATE,  "
            Str_SQL = Str_SQL & "  @supp_CODE,  " & "  @supp_NAME,  " & "  @TEL,  " & "  @MOBILE,  " & "  @ADDRESS,  " & "  @Term_code,  " & "  @Price_code,  " & "  @locn_code,  "
            Str_SQL = Str_SQL & "  @supp_ref,  " & "  @supp_Date,   " & "  " & "  @CURR,  " & "  convert(Decimal(20,6),@RATE),  " & "  convert(money,@supp_AMT),  " & "  convert(money,@BASE_AMT),  "
            Str_SQL = Str_SQL & "  @DUEDATE,  " & "  convert(money,@TRAN_AMT),  " & "  convert(Decimal(20,3),@DISC_AMT),  " & "  convert(Decimal(20,3),@DISC_PER),  " & "  @ANAL1,  " & "  @ANAL2,  "
            Str_SQL = Str_SQL & "  @ANAL3,   " & "  " & "  @USR,  " & "  @ROLE,   " & "  @loc_curr, @fax) End "

            ' DOC_REF and branch_code are left out of SET because they form the key. If more than
            ' one row matches, every matching row is updated.
            Str_SQL = Str_SQL & "If @trn>0  begin  UPDATE [pO_pO_HEADER] Set " & "   " & "COMPANY = @COMPANY,  " & "  " & "DOC_TYPE = @DOC_TYPE,  " & "DOC_DATE = @DOC_DATE,  " & "supp_CODE = @supp_CODE,  " & "supp_NAME = @supp_NAME,  " & "TEL = @TEL,  " & "MOBILE = @MOBILE,  " & "ADDRESS = @ADDRESS,  " & "Term_code = @Term_code,  " & "Price_code = @Price_code,  " & "locn_code = @locn_code,  " & "supp_ref = @supp_ref,  " & "supp_Date = @supp_Date,   " & "  " & "CURR = @CURR,  " & "RATE = @RATE,  " & "supp_AMT = @supp_AMT,  " & "BASE_AMT = @BASE_AMT,  " & "DUEDATE = @DUEDATE,  " & "TRAN_AMT = @TRAN_AMT,  " & "DISC_AMT = @DISC_AMT,  " & "DISC_PER = @DISC_PER,  " & "ANAL1 = @ANAL1,  " & "ANAL2 = @ANAL2,  " & "ANAL3 = @ANAL3,  " & "  " & "USR = @USR,  " & "ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax  Where  " & "   DOC_REF = @DOC_REF   And branch_code=@branch_code  End "

            ' The row count is placed ahead of both branches so that @trn is known before either
            ' IF is tested. For example, a count of 0 inserts and a count of 1 updates.
            Str_SQL = "Set @trn = (Select count(*) From [pO_pO_HEADER] Where DOC_REF = @DOC_REF And branch_code=@branch_code) " & Str_SQL

            With cmd
                ' cmd is reused for every statement in this method, so parameters left over from
                ' earlier calls must be removed first.
                .Parameters.Clear()
                .CommandText = Str_SQL
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@branch_code", mycon.IsNull(Code.Branch_Code, Code.Branch_Code))
                .Parameters.AddWithValue("@COMPANY", "01")
                .Parameters.AddWithValue("@DOC_REF", doc_ref)
                .Parameters.AddWithValue("@DOC_TYPE", doc_type)
                ' doc_date arrives as a string and is parsed with CDate. Unparsable text throws
                ' here and lands in the Catch.
                .Parameters.AddWithValue("@DOC_DATE", Format(CDate(doc_date), Code.GlobalDatedFromat))

                .Parameters.AddWithValue("@supp_CODE", supp_code)
                .Parameters.AddWithValue("@supp_NAME", supp_name)
                .Parameters.AddWithValue("@TEL", "")
                .Parameters.AddWithValue("@MOBILE", "")
                .Parameters.AddWithValue("@ADDRESS", "")
                .Parameters.AddWithValue("@Term_code", "")
                .Parameters.AddWithValue("@Price_code", price_code)
                .Parameters.AddWithValue("@locn_code", inventory_code)
                .Parameters.AddWithValue("@supp_ref", other_doc_ref)
                ' The supplier date and, further down, the due date both take the document date,
                ' so all three columns hold the same value.
                .Parameters.AddWithValue("@supp_Date", Format(CDate(doc_date), Code.GlobalDatedFromat))

                .Parameters.AddWithValue("@CURR", mycon.IsNull(curr_code, Code.Default_Currency_Code))
                ' The rate stays a string at this point and is converted in SQL.
                .Parameters.AddWithValue("@RATE", mycon.IsNull(curr_rate, 1))
                .Parameters.AddWithValue("@supp_AMT", mycon.IsNull(supp_AMT, 0))
                .Parameters.AddWithValue("@BASE_AMT", mycon.IsNull(BASE_AMT, 0))
                .Parameters.AddWithValue("@DUEDATE", Format(CDate(doc_date), Code.GlobalDatedFromat))
                .Parameters.AddWithValue("@TRAN_AMT", mycon.IsNull(TRAN_AMT, 0))
                .Parameters.AddWithValue("@DISC_AMT", mycon.IsNull(DISC_AMT, 0))
                ' Discount percentage as passed in by the caller, for example 50 / 1000 * 100 = 5.
                .Parameters.AddWithValue("@DISC_PER", mycon.IsNull(DISC_PER, 0))
                .Parameters.AddWithValue("@ANAL1", ANAL1)
                .Parameters.AddWithValue("@ANAL2", "")
                .Parameters.AddWithValue("@ANAL3", "")
                .Parameters.AddWithValue("@USR", Code.usr_id)
                .Parameters.AddWithValue("@ROLE", Code.role)
                .Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                ' The batch sets @TRN from whether the header already exists; at 0 it takes the INSERT branch.
                .Parameters.AddWithValue("@TRN", 0)
                .Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
                .Parameters.AddWithValue("@fax", "")
                .ExecuteNonQuery()
            End With
            Str_SQL = Nothing


            With cmd
                .Parameters.Clear()
                ' The first statement stamps the modify time and status. The second sums detail
                ' VAT into the header and sets vated_amt to the net of the VAT-bearing rows. For
                ' example, a row with loc_tot_amt 115 and vat_amt 15 plus a row with 50 and 0
                ' gives vat_amt 15 and vated_amt 100. With no detail rows, both sums are NULL.
                .CommandText = "update po_po_header set modifiy_date =(getdate()),status=@status where doc_ref=@doc_ref;update PO_PO_header set vat_amt=(select sum(PO_PO_detail.vat_amt) from PO_PO_detail where PO_PO_detail.doc_ref=PO_PO_header.doc_ref ),vated_amt = (select sum(loc_tot_amt-vat_amt) from po_po_detail where isnull(vat_amt,0) <> 0 and po_po_detail.doc_ref=@doc_Ref) where doc_ref=@doc_ref;"
                ' A Nothing status is stored as an empty string, so only a status of exactly "P"
                ' leads to posting below.
                .Parameters.AddWithValue("@status", If(doc_status, ""))
                .Parameters.AddWithValue("@doc_ref", doc_ref)
                .CommandType = CommandType.Text
                .ExecuteNonQuery()
            End With
            ' Accounting is posted only for status "P". Other statuses stop after the header
            ' updates.
            If doc_status = "P" Then
                Dim trn_date As DateTime = CDate(doc_date)
                Dim doc_curr_code As String = curr_code
                Dim doc_rate As Decimal = CDec(curr_rate)
                Dim doc_desc As String = ANAL1

                Dim purchase_amt As Decimal = 0D
                Dim vat_amt As Decimal = 0D
                ' Fetch supplier payable account
                cmd.Parameters.Clear() : cmd.CommandType = CommandType.Text
                ' The supplier's payable account comes from vw_supplier_party. Both a NULL result
                ' and a missing row become an empty string, which aborts posting.
                cmd.CommandText = "SELECT ISNULL(acc_ref,'') FROM dbo.vw_supplier_party WHERE code=@code"
                cmd.Parameters.AddWithValue("@code", supp_code)
                Dim o As Object = cmd.ExecuteScalar()
                Dim supp_payable_acc As String = If((o IsNot Nothing AndAlso Not IsDBNull(o)), CStr(o), "")
                If supp_payable_acc = "" Then Throw New ApplicationException("Supplier account not found.")

                ' Fetch purchase totals
                cmd.Parameters.Clear() : cmd.CommandType = CommandType.Text
                ' Totals are read back after the VAT roll-up above, so vat_amt reflects the detail
                ' rows and not any value passed in.
                cmd.CommandText = "SELECT ISNULL(base_amt,0), ISNULL(vat_amt,0) FROM PO_PO_header WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    ' If no header row is found, purchase_amt stays 0 and the next check throws.
                    If rdr.Read() Then
                        purchase_amt = rdr.GetDecimal(0)
                        vat_amt = rdr.GetDecimal(1)
                    End If
                End Using
                If purchase_amt <= 0D Then Throw New ApplicationException("Purchase amount is zero.")

                ' COA accounts
                Dim purchase_acc As String = CStr(mycon.IsNull(Code.get_system_parameter_value("payable_Acc_ref"), ""))
                cmd.Parameters.Clear() : cmd.CommandType = CommandType.Text
                ' The VAT account is looked up per POS from posmaster using Code.pos_id.
                cmd.CommandText = "SELECT pos_purchase_vat_acc_ref FROM posmaster WHERE pos_id=@pos_id"
                cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)
                o = cmd.ExecuteScalar()
                Dim vat_payable_acc As String = If((o IsNot Nothing AndAlso Not IsDBNull(o)), CStr(o), "")
                ' Posting requires both accounts to be set, so it stops here before any entry is
                ' built.
                If purchase_acc = "" OrElse vat_payable_acc = "" Then
                    Throw New ApplicationException("Purchase or VAT accounting accounts not configured.")
                End If

                ' Build double entry
                Dim dbl As New LanriDex.Accounts.DoubleEntery() With {
            .tran_ref      = 0,
            .tran_date     = trn_date,
            .from_doc_ref  = doc_ref,
            .from_doc_type = "PINV",
            .sub_code      = supp_code,
            .sub_name      = supp_name,
            .Description   = doc_desc,
            .Enteries      = New List(Of LanriDex.Accounts.AccountEntery)()
        }

                ' Debit: Purchase Account (expense/stock)
                dbl.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
            .user_id   = Code.usr_id,
            .curr_code = doc_curr_code,
            .rate      = CDbl(doc_rate),
            .amt       = purchase_amt,
            .acc_ref   = purchase_acc,
            .descr     = doc_desc
        })

                ' Debit: VAT Input (Recoverable)
                If vat_amt > 0D Then
                    ' A VAT line is added only when VAT is positive. Zero or NULL VAT yields a
                    ' two-line entry.
                    dbl.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
                .user_id   = Code.usr_id,
                .curr_code = doc_curr_code,
                .rate      = CDbl(doc_rate),
                .amt       = vat_amt,
                .acc_ref   = vat_payable_acc,
                .descr     = doc_desc
            })
                End If

                ' Credit: Accounts Payable (total purchase + VAT)
                Dim total As Decimal = purchase_amt + vat_amt
                ' The credit is negative and equals the sum of the debits, so the entry balances
                ' to zero. For example, base 1000 and VAT 150 give debits of 1000 and 150 and a
                ' credit of -1150.
                dbl.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {
            .user_id   = Code.usr_id,
            .curr_code = doc_curr_code,
            .rate      = CDbl(doc_rate),
            .amt       = -total,
            .acc_ref   = supp_payable_acc,
            .descr     = doc_desc
        })

                ' The posting uses cmd's connection and transaction, so it commits or rolls back
                ' together with the header writes. A False return is turned into an exception.
                If Not LanriDex.Accounts.Transactions.Update_Tran(
            dbl, cmd.Connection, cmd.Transaction, Code.usr_id, Code.Default_Currency_Code,
            LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) Then
                    Throw New ApplicationException("Failed to post Purchase Invoice accounting (PINV).")
                End If
            End If
            ' Status True is set only after every step above completes without an exception.
            doc_result.Status = True
            doc_result.Doc_Ref = doc_ref
            Return doc_result
        Catch ex As Exception
            ' Only a SqlException raised while handling the error is swallowed. Any other
            ' exception from this block propagates.
            Try
                If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException

            End Try
        Finally
            ' Runs on both success and failure, after the Catch.
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            GC.Collect()
        End Try
    End Function
End Class
