' Saves a stock transfer between two locations as a header with item lines. When the status is
' "P", it also runs cost and stock procedures and posts a balancing two-line accounting entry. The
' parameterless-connection overload opens a connection, starts a transaction and delegates to the
' command overload. It then commits or rolls back on the returned status. The command overload
' does all the SQL on the caller's command, so every step shares one transaction. Errors are shown
' in a message box rather than rethrown.
Imports System.Data.SqlClient
Public Class cls_location_transfere
    Inherits Max_documents

    ''' <summary>
    ''' Used as the header and line document type, and as the prefix for generating a new reference.
    ''' </summary>
    Public Property doc_type As String = "LT"
    ''' <summary>
    ''' Instance field overwritten on each call of the connection-owning overload; the same instance
    ''' is not meant for overlapping saves.
    ''' </summary>
    Private doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Save Header with line and Post document
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String, ByVal from_loc As DataRowView, ByVal to_loc As DataRowView, ByVal doc_ref As String, ByVal doc_date As String, ByVal branch_code As String, ByVal items As List(Of Item_Details)) As DocumentStatus
        ' The connection is used without an open check, so GetConnection must return it open for
        ' BeginTransaction to succeed.
        Dim con As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Dim rst As New DocumentStatus
        Try
            doc_Transactions = con.BeginTransaction
            cmd.Connection = con
            ' This is the command that actually runs the work, now enlisted in the transaction.
            cmd = con.CreateCommand
            cmd.Transaction = doc_Transactions
            ' The command overload does not commit; this caller decides commit or rollback from
            ' the returned Status.
            rst = Save_Document(cmd, doc_status, from_loc, to_loc, doc_ref, doc_date, branch_code, items)
            If rst.Status Then
                doc_Transactions.Commit()
            Else
                doc_Transactions.Rollback()
            End If
            ' The connection is closed and every connection pool is cleared before returning, and
            ' the Finally block disposes the objects again.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    con.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            con.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return rst
        Catch ex As Exception
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex_inner As SqlException
            End Try
        Finally
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            If Not IsNothing(cmd) Then cmd.Dispose()
            If Not IsNothing(con) Then con.Dispose()
            GC.Collect()
        End Try

    End Function

    ''' <summary>
    ''' Requires a command whose connection is open and whose transaction is set when posting, since
    ''' the accounting call reuses both. from_loc and to_loc must expose "code" and "name", and
    ''' "acc_ref" as well when posting.
    ''' </summary>
    Public Function Save_Document(cmd As SqlCommand, ByVal doc_status As String, ByVal from_loc As DataRowView, ByVal to_loc As DataRowView, ByVal doc_ref As String, ByVal doc_date As String, ByVal branch_code As String, ByVal items As List(Of Item_Details)) As DocumentStatus
        Dim rst As New DocumentStatus

        Try
            ' Only an exactly empty string triggers generation; the generated reference is
            ' returned in Doc_Ref.
            If doc_ref = "" Then
                doc_ref = Auto_Generate(cmd, doc_type)
            End If
            ' Header upsert keyed on doc_ref: a new reference inserts, an existing one rewrites
            ' every field except the reference and type.
            Dim SQL As String = "declare @counter int ;set @counter = (select count(*) from SC_TRHD where doc_ref=@doc_ref);"
            SQL = SQL & "if @counter = 0 begin insert into SC_TRHD (t_locn,t_locn_name,COMPANY, doc_ref, doc_date, doc_type,  othr_date, F_LOCN,  ANAL1,  F_LOCN_NAME,  CURR, TOT_COST,       STATUS) values (@t_locn,@t_locn_name,@COMPANY, @doc_ref, @doc_date, @doc_type,  @othr_date, @F_LOCN,  @ANAL1,  @F_LOCN_NAME,  @CURR, @TOT_COST,  @STATUS)  end ;"
            SQL = SQL & "if @counter > 0 begin update SC_TRHD set t_locn=@t_locn,t_locn_name=@t_locn_name,COMPANY=@COMPANY, doc_date=@doc_date,   othr_date=@othr_date, F_LOCN=@F_LOCN,  ANAL1=@ANAL1,  F_LOCN_NAME=@F_LOCN_NAME,  CURR=@CURR, TOT_COST=@TOT_COST,  STATUS=@STATUS where doc_ref=@doc_ref end ;"
            cmd.Parameters.Clear()
            cmd.CommandText = SQL
            cmd.CommandType = CommandType.Text
            ' Company is fixed to "01" and the header total starts at 0 on every save.
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            cmd.Parameters.AddWithValue("@DOC_DATE", doc_date)
            cmd.Parameters.AddWithValue("@F_LOCN", from_loc("code"))
            cmd.Parameters.AddWithValue("@F_LOCN_NAME", from_loc("name"))
            cmd.Parameters.AddWithValue("@CURR", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@ANAL1", "")
            cmd.Parameters.AddWithValue("@TRN", 0)
            cmd.Parameters.AddWithValue("@othr_date", doc_date)
            cmd.Parameters.AddWithValue("@TOT_COST", 0)
            cmd.Parameters.AddWithValue("@STATUS", doc_status)
            cmd.Parameters.AddWithValue("@t_locn", to_loc("code"))
            cmd.Parameters.AddWithValue("@t_locn_name", to_loc("name"))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Existing lines and serials for this reference are removed first, so re-saving
            ' replaces all lines instead of appending.
            cmd.CommandText = "delete from SC_TRLN where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            ' Each line insert also stamps the item's modifiy_date in sc_mast. COST_PER_UNIT and
            ' item_tot both take total_cost.
            For Each item As Item_Details In items
                SQL = "insert into SC_TRLN (DOC_REF,DOC_TYPE,ITEM,QTY,FACTOR,UNIT,UNIT_COST,COST_PER_UNIT,item_tot,ITEM_NAME,barcode,comment) values (@DOC_REF,@DOC_TYPE,@ITEM,@QTY,@FACTOR,@UNIT,@UNIT_COST,@COST_PER_UNIT,@item_tot,@ITEM_NAME,@barcode,@comment);"
                SQL = SQL & "set @tran_trn = (select max(trn) from  SC_TRLN); "
                SQL = SQL & "update sc_mast set modifiy_date =getdate() where code=@item;"
                cmd.Parameters.Clear()
                cmd.CommandText = SQL
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@barcode", item.barcode)
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@LOCN_CODE", from_loc("code"))
                cmd.Parameters.AddWithValue("@ITEM", item.ITEM_CODE)
                cmd.Parameters.AddWithValue("@ITEM_NAME", item.ITEM_DESCR)
                cmd.Parameters.AddWithValue("@QTY", item.ITEM_QTY)
                cmd.Parameters.AddWithValue("@UNIT", IsNull(item.ITEM_UNIT, "PCS"))
                cmd.Parameters.AddWithValue("@FACTOR", item.FACTOR)
                cmd.Parameters.AddWithValue("@COST_PER_UNIT", IsNull(item.total_cost, 0))
                cmd.Parameters.AddWithValue("@UNIT_COST", IsNull(item.ITEM_PRICE, 0))
                cmd.Parameters.AddWithValue("@item_tot", IsNull(item.total_cost, 0))
                cmd.Parameters.AddWithValue("@comment", IsNull(item.comment, ""))
                cmd.Parameters.AddWithValue("@tran_trn", 0)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.ExecuteNonQuery()

            Next
            ' Only status "P" moves stock and posts accounts; any other status saves the document
            ' alone.
            If doc_status = "P" Then
                ' Period and year come from the document date, e.g. month 3 becomes "03" and the
                ' year is padded to four digits; doc_date must parse with CDate.
                Dim prd As String = Format(CDate(doc_date).Month, "00")
                Dim year As String = Format(CDate(doc_date).Year, "0000")
                cmd.Parameters.Clear()
                ' The average cost procedure runs before the transaction update procedure, and
                ' both receive the same reference, period and year.
                cmd.CommandText = "LT_AVG_COST_INSERT"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
                cmd.Parameters.AddWithValue("@prd", prd)
                cmd.Parameters.AddWithValue("@year", year)
                cmd.ExecuteNonQuery()

                cmd.Parameters.Clear()
                cmd.CommandText = "UPDATESC_TRAN_LT"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
                cmd.Parameters.AddWithValue("@prd", prd)
                cmd.Parameters.AddWithValue("@year", year)
                cmd.ExecuteNonQuery()

                ' Location Transfer Accounting
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The header was written with TOT_COST 0, so a positive amount here depends on
                ' what the preceding procedures stored.
                cmd.CommandText = "SELECT ISNULL(tot_cost,0) FROM SC_TRHD WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim objTotCost As Object = cmd.ExecuteScalar()
                Dim transfer_amount As Decimal
                If objTotCost Is Nothing OrElse IsDBNull(objTotCost) Then
                    transfer_amount = 0D
                Else
                    transfer_amount = CDec(objTotCost)
                End If

                ' A zero or negative total aborts posting, and the exception takes the failure
                ' path.
                If transfer_amount <= 0D Then
                    Throw New ApplicationException("Location transfer amount is zero.")
                End If

                Dim doc_details As String = ""
                ' One description shared by the entry and both lines, naming the source and
                ' destination stores.
                Dim sub_name As String = "Location Transfer For Store : " & CStr(from_loc("name")) & " To Store : " & CStr(to_loc("name"))
                Dim tran_acc As New LanriDex.Accounts.DoubleEntery With {
                    .tran_ref = 0,
                    .tran_date = CDate(doc_date),
                    .from_doc_ref = doc_ref,
                    .from_doc_type = "LT",
                    .sub_code = doc_ref,
                    .sub_name = sub_name,
                    .Description = doc_details,
                    .Enteries = New List(Of LanriDex.Accounts.AccountEntery)
                }

                Dim tran_currency_code As String = Default_Currency_Code
                Dim tran_currency_rate As Double = 1D
                Dim from_location_acc_ref As String = CStr(from_loc("acc_ref"))
                Dim to_location_acc_ref As String = CStr(to_loc("acc_ref"))
                ' Both locations need a ledger account before anything is posted.
                If String.IsNullOrWhiteSpace(from_location_acc_ref) OrElse String.IsNullOrWhiteSpace(to_location_acc_ref) Then
                    Throw New ApplicationException("From/To location accounts not configured for LT.")
                End If

                ' The two lines always sum to zero, e.g. a total of 250 credits the source account
                ' -250 and debits the destination +250, at rate 1 in the default currency.
                tran_acc.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = usr_id,
                    .curr_code = tran_currency_code,
                    .rate = tran_currency_rate,
                    .amt = -transfer_amount,
                    .acc_ref = from_location_acc_ref,
                    .descr = sub_name
                })

                tran_acc.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = usr_id,
                    .curr_code = tran_currency_code,
                    .rate = tran_currency_rate,
                    .amt = transfer_amount,
                    .acc_ref = to_location_acc_ref,
                    .descr = sub_name
                })

                ' Posted on the same connection and transaction, so the entry is undone if the
                ' caller rolls back.
                Dim isPosted As Boolean = LanriDex.Accounts.Transactions.Update_Tran(
                    tran_acc,
                    cmd.Connection,
                    cmd.Transaction,
                    usr_id,
                    Default_Currency_Code,
                    LanriDex.Accounts.Transactions.EnteryMode.NormalEntery)

                If Not isPosted Then
                    Throw New ApplicationException("Failed to post location transfer accounting (LT).")
                End If
            End If
            ' Success is signalled only after every step, including posting when status is "P",
            ' has completed.
            rst.Status = True
            rst.Doc_Ref = doc_ref
            Return rst

        Catch ex As Exception
            ' Failures are reported to the user here instead of being rethrown, and Status is not
            ' set to true.
            Try

                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex_inner As SqlException
            End Try

        Finally
            GC.Collect()
        End Try

    End Function

End Class
