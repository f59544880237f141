' Saves a double-entry transaction, meaning one header row plus its signed account lines, to SQL
' Server, and zeroes manual entries on request. Update_Tran either runs its own transaction or
' joins one the caller supplies. Both paths hand a single command to DoUpdate, which runs the
' private steps in a fixed order on that one command: header upsert, optional open-balance
' cleanup, detail lines, then header total. Every step clears the command's parameters before it
' sets its own SQL, so the steps can share the command. Failures surface as a message box and a
' False or 0 result rather than an exception.
Imports System.Text

Namespace Accounts
    ''' <summary>
    ''' Stateless helpers; all members are Shared and take their connection or command from the
    ''' caller.
    ''' </summary>
    Public Class Transactions

        ''' <summary>
        ''' Runs the whole save inside a transaction owned by this method, so a False from DoUpdate
        ''' or any exception leaves no partial header or lines behind.
        ''' </summary>
        Public Shared Function Update_Tran(
    header As DoubleEntery,
    cn As SqlClient.SqlConnection,
    Optional ScreenMode As frm_double_entery_tran.EnteryMode = frm_double_entery_tran.EnteryMode.NormalEntery) As Boolean

            Dim conn As SqlClient.SqlConnection = cn
            ' Marks whether this method created the connection, so the Finally block disposes only
            ' a connection it opened and never the caller's.
            Dim opened As Boolean = False

            Try

                ' A connection that is missing or not open is replaced by a new one from
                ' GetConnection; if that also fails, nothing has been written yet.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    conn = GetConnection(60)
                    opened = True
                    If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                        MsgBox("Update_Tran failed: SQL connection not available.", Nothing, Nothing, MsgBoxStyle.Critical)
                        Return False
                    End If
                End If

                Using trn As SqlClient.SqlTransaction = conn.BeginTransaction("update_acc_tran")
                    Using cmd = conn.CreateCommand()
                        cmd.Transaction = trn
                        ' Zero removes the command timeout, so large saves wait for the server
                        ' instead of failing after the default limit.
                        cmd.CommandTimeout = 0

                        If Not DoUpdate(header, cmd, ScreenMode) Then
                            trn.Rollback()
                            Return False
                        End If

                        ' Commit is reached only when every step in DoUpdate reported success.
                        trn.Commit()
                        Return True
                    End Using
                End Using

            Catch ex As Exception
                MsgBox("Update_Tran failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            Finally
                ' Runs after the Using blocks, so an uncommitted transaction has already been
                ' rolled back by its disposal before a self-opened connection is closed.
                If opened AndAlso conn IsNot Nothing Then conn.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Joins a transaction the caller already holds. Commit and rollback stay with the caller,
        ''' and a False result here does not roll anything back.
        ''' </summary>
        Public Shared Function Update_Tran(
    header As DoubleEntery,
    cn As SqlClient.SqlConnection,
    trn As SqlClient.SqlTransaction,
    Optional ScreenMode As frm_double_entery_tran.EnteryMode = frm_double_entery_tran.EnteryMode.NormalEntery) As Boolean

            Try
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Return False
                End If

                If trn Is Nothing Then
                    ' With no transaction to join, the call falls through to the overload that
                    ' opens, commits and rolls back its own transaction on this open connection.
                    Return Update_Tran(header, cn, ScreenMode)
                End If

                Using cmd = cn.CreateCommand()
                    cmd.Transaction = trn
                    cmd.CommandTimeout = 0
                    Return DoUpdate(header, cmd, ScreenMode)
                End Using

            Catch ex As Exception
                MsgBox("Update_Tran (cn+trn) failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Order matters: the header must exist first so its tran_ref is known to the later steps,
        ''' and the header total is recalculated last so it reflects the lines just saved.
        ''' </summary>
        Private Shared Function DoUpdate(
    header As DoubleEntery,
    cmd As SqlClient.SqlCommand,
    screenMode As frm_double_entery_tran.EnteryMode) As Boolean

            If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then
                Return False
            End If

            cmd.CommandTimeout = 0

            Try
                Dim tran_ref = UpsertTranHeader(header, cmd)
                ' A ref of zero or less is UpsertTranHeader's failure signal, so the later steps
                ' never run against an unknown header.
                If tran_ref <= 0 Then Return False
                ' Writing the ref back means a second save of the same object takes the update
                ' branch instead of inserting a new header.
                header.tran_ref = tran_ref

                If screenMode = frm_double_entery_tran.EnteryMode.OpenBalance Then
                    ' Open-balance rows for this ref are removed before the lines are saved,
                    ' because SaveDetailLines inserts a fresh one for every line in this mode.
                    If Not CleanupOpenBalance(tran_ref, cmd) Then Return False
                End If

                If Not SaveDetailLines(header, tran_ref, cmd, screenMode) Then
                    Return False
                End If

                If Not RecalculateHeaderAmount(tran_ref, cmd) Then
                    Return False
                End If

                Return True

            Catch ex As Exception
                MsgBox("DoUpdate failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns the header's tran_ref: the existing value after an update, or the new identity
        ''' after an insert. Returns 0 on any error.
        ''' </summary>
        Private Shared Function UpsertTranHeader(header As DoubleEntery, cmd As SqlClient.SqlCommand) As Integer
            Try
                cmd.Parameters.Clear()

                ' UPDLOCK with HOLDLOCK keeps the checked ref locked until the transaction ends,
                ' so two concurrent saves cannot both see a count of 0 and both insert. A tran_ref
                ' of 0, for a new header, matches no row and takes the insert branch. user_id is
                ' written only on insert, so updates keep the original user.
                Const headerSql As String = "DECLARE @counter INT;
SET @counter = (SELECT COUNT(*) FROM acc_tran_header WITH (UPDLOCK, HOLDLOCK) WHERE tran_ref = @tran_ref);
IF @counter = 0 BEGIN
   INSERT INTO acc_tran_header (tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr, user_id)
   VALUES (@tran_date, @from_doc_ref, @from_doc_type, @sub_code, @sub_name, @descr, @user_id);
   SET @tran_ref = SCOPE_IDENTITY();
END
ELSE BEGIN
   UPDATE acc_tran_header
   SET tran_date    = @tran_date,
       from_doc_ref = @from_doc_ref,
       from_doc_type= @from_doc_type,
       sub_code     = @sub_code,
       sub_name     = @sub_name,
       descr        = @descr
   WHERE tran_ref   = @tran_ref;
END;"

                Dim refParam = cmd.Parameters.Add("@tran_ref", SqlDbType.Int)
                ' InputOutput lets the batch's SET @tran_ref = SCOPE_IDENTITY() travel back to the
                ' caller. For example, ref 0 goes in and a new identity such as 57 comes out.
                refParam.Direction = ParameterDirection.InputOutput
                refParam.Value = header.tran_ref

                cmd.Parameters.Add("@tran_date", SqlDbType.Date).Value = header.tran_date
                ' Null text fields are stored as empty strings, because a Nothing value would
                ' leave the parameter without a value.
                cmd.Parameters.AddWithValue("@from_doc_ref", If(header.from_doc_ref, String.Empty))
                cmd.Parameters.AddWithValue("@from_doc_type", If(header.from_doc_type, String.Empty))
                cmd.Parameters.AddWithValue("@sub_code", If(header.sub_code, String.Empty))
                cmd.Parameters.AddWithValue("@sub_name", If(header.sub_name, String.Empty))
                cmd.Parameters.AddWithValue("@descr", If(header.Description, String.Empty))
                cmd.Parameters.AddWithValue("@user_id", usr_id)

                cmd.CommandType = CommandType.Text
                cmd.CommandText = headerSql
                cmd.ExecuteNonQuery()
                Return CInt(cmd.Parameters("@tran_ref").Value)

            Catch ex As Exception
                MsgBox("Header update failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return 0
            End Try
        End Function

        Private Shared Function CleanupOpenBalance(tranRef As Integer, cmd As SqlClient.SqlCommand) As Boolean
            Try
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "DELETE FROM acc_tran_openBalance WHERE tran_ref = @tran_ref;"
                cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                cmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                MsgBox("Cleanup open balance failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Synchronises stored lines with header.Enteries. Lines no longer in the list are deleted,
        ''' lines with tran_id 0 are inserted and the rest are updated. An empty or missing list
        ''' returns True and leaves the stored lines as they are.
        ''' </summary>
        Private Shared Function SaveDetailLines(
    header As DoubleEntery,
    tranRef As Integer,
    cmd As SqlClient.SqlCommand,
    screenMode As frm_double_entery_tran.EnteryMode) As Boolean

            Try
                If header.Enteries Is Nothing OrElse header.Enteries.Count = 0 Then
                    Return True
                End If

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                ' Builds the keep-list from ids already stored. For entries with ids 12, 0 and 15
                ' the text is "12,15", so any other stored line of this ref (say id 13) is
                ' deleted. With no positive ids, every line of the ref is removed before the
                ' inserts.
                Dim tranIds = String.Join(",",
            header.Enteries _
                .Where(Function(x) x.tran_id > 0) _
                .Select(Function(x) x.tran_id))
                If String.IsNullOrWhiteSpace(tranIds) Then
                    cmd.CommandText = "DELETE FROM acc_trans_master WHERE tran_ref=@ref;"
                Else
                    cmd.CommandText =
                        "DELETE FROM acc_trans_master WHERE tran_ref=@ref AND tran_id NOT IN (" & tranIds & ");"
                End If
                cmd.Parameters.AddWithValue("@ref", tranRef)
                cmd.ExecuteNonQuery()

                For Each entry As AccountEntery In header.Enteries
                    If entry Is Nothing Then Continue For

                    Dim drAmt As Decimal
                    Dim crAmt As Decimal

                    ' Sign decides the side: amt 100 gives drAmt 100 and crAmt 0, while amt -250
                    ' gives drAmt 0 and crAmt 250. The signed amt itself is stored unchanged.
                    If entry.amt >= 0 Then
                        drAmt = entry.amt
                        crAmt = 0D
                    Else
                        drAmt = 0D
                        crAmt = Math.Abs(entry.amt)
                    End If

                    Dim sb As New StringBuilder()
                    ' An unknown account raises a severity-16 error, which reaches the client as
                    ' an exception and ends the loop in the Catch below. Lines written earlier
                    ' stay in the transaction until the caller rolls it back.
                    sb.AppendLine("IF NOT EXISTS (SELECT 1 FROM acc_master WITH (NOLOCK) WHERE acc_ref=@acc_ref)")
                    sb.AppendLine("BEGIN")
                    sb.AppendLine("    RAISERROR('Invalid acc_ref: %s', 16, 1, @acc_ref);")
                    sb.AppendLine("END")
                    sb.AppendLine("ELSE")
                    sb.AppendLine("BEGIN")

                    sb.AppendLine("    DECLARE @new_tran_id INT;")

                    ' @new_tran_id carries the line's id to the open-balance insert: the new
                    ' identity after an insert, or the existing id after an update.
                    If entry.tran_id = 0 Then
                        sb.AppendLine("    INSERT INTO acc_trans_master (tran_ref,tran_date,user_id,curr_code,rate,amt,drAmt,crAmt,acc_ref,descr)")
                        sb.AppendLine("    VALUES (@tran_ref,@tran_date,@user_id,@curr_code,@rate,@amt,@drAmt,@crAmt,@acc_ref,@descr);")
                        sb.AppendLine("    SET @new_tran_id = SCOPE_IDENTITY();")
                    Else
                        sb.AppendLine("    UPDATE acc_trans_master")
                        sb.AppendLine("    SET amt=@amt, drAmt=@drAmt, crAmt=@crAmt, acc_ref=@acc_ref, descr=@descr,")
                        sb.AppendLine("        tran_date=@tran_date, user_id=@user_id, curr_code=@curr_code, rate=@rate")
                        sb.AppendLine("    WHERE tran_id=@tran_id;")
                        sb.AppendLine("    SET @new_tran_id = @tran_id;")
                    End If

                    If screenMode = frm_double_entery_tran.EnteryMode.OpenBalance Then
                        ' These statements sit inside the ELSE block, so an open-balance row is
                        ' added only after the line itself was written.
                        sb.AppendLine("INSERT INTO acc_tran_openBalance (period,tran_ref,tran_id,acc_ref,amt)")
                        sb.AppendLine("VALUES (@period,@tran_ref,@new_tran_id,@acc_ref,@amt);")
                    End If

                    sb.AppendLine("END;")

                    ' Parameters are rebuilt on every pass, because the SQL text changes between
                    ' insert and update lines.
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = sb.ToString()
                    cmd.CommandTimeout = 0

                    cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                    cmd.Parameters.Add("@tran_date", SqlDbType.Date).Value = header.tran_date
                    cmd.Parameters.AddWithValue("@user_id", usr_id)
                    ' Every line is saved in the default currency at rate 1.
                    cmd.Parameters.AddWithValue("@curr_code", Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@rate", 1D)
                    cmd.Parameters.AddWithValue("@amt", entry.amt)
                    cmd.Parameters.AddWithValue("@drAmt", drAmt)
                    cmd.Parameters.AddWithValue("@crAmt", crAmt)
                    cmd.Parameters.AddWithValue("@acc_ref", entry.acc_ref)
                    cmd.Parameters.AddWithValue("@descr", If(entry.descr, String.Empty))
                    ' Also supplied on inserts, where the batch never reads it, so one parameter
                    ' set serves both branches.
                    cmd.Parameters.AddWithValue("@tran_id", entry.tran_id)

                    ' The period is the four-digit year of the header date, added for every line
                    ' but read only by the open-balance insert.
                    Dim period = header.tran_date.ToString("yyyy")
                    cmd.Parameters.AddWithValue("@period", period)

                    cmd.ExecuteNonQuery()
                Next

                Return True

            Catch ex As Exception
                ' The error message carries a dump of the header and all entries, so the failing
                ' line can be found.
                Dim dbg = BuildDoubleEntryDebugText(header)
                MsgBox("Save detail lines failed: " & ex.Message & vbCrLf & vbCrLf & dbg, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Zeroes amounts instead of deleting rows: every line of each listed ref gets amt, drAmt
        ''' and crAmt of 0, and the header total is recalculated to 0. All refs succeed or fail
        ''' together in one transaction.
        ''' </summary>
        Public Shared Function DeleteManualDoubleEntries(
    tranRefs As IEnumerable(Of String),
    reasonText As String
) As Boolean

            ' A null list returns False, while an empty list commits nothing and returns True.
            If tranRefs Is Nothing Then Return False

            Try
                Using rCn = GetConnection(60)
                    If rCn Is Nothing OrElse rCn.State <> ConnectionState.Open Then Return False

                    Using rTrn = rCn.BeginTransaction()
                        Try
                            Dim del =
"UPDATE acc_trans_master
 SET amt = 0, crAmt = 0, drAmt = 0
 WHERE tran_ref = @tran_ref;

UPDATE acc_tran_header
 SET amt = (
     SELECT ISNULL(SUM(amt),0)
     FROM acc_trans_master
     WHERE acc_trans_master.tran_ref = acc_tran_header.tran_ref
       AND acc_trans_master.amt > 0
 )
 WHERE tran_ref = @tran_ref;"

                            Using rcmd As New SqlClient.SqlCommand(del, rCn, rTrn)
                                rcmd.CommandType = CommandType.Text
                                rcmd.CommandTimeout = 0
                                ' One command is reused for every ref, and only the parameter
                                ' value changes per iteration.
                                rcmd.Parameters.Add("@tran_ref", SqlDbType.VarChar, 50)

                                For Each tranRef In tranRefs
                                    ' Blank refs are skipped silently and do not abort the batch.
                                    If String.IsNullOrWhiteSpace(tranRef) Then Continue For
                                    rcmd.Parameters("@tran_ref").Value = tranRef
                                    rcmd.ExecuteNonQuery()

                                    ' The log call gets a command bound to the same connection and
                                    ' transaction, so it is issued inside the transaction that
                                    ' also holds the zeroing.
                                    Using cmd As New SqlClient.SqlCommand("", rCn, rTrn)
                                        cmd.CommandTimeout = 0
                                        User_Log(cmd, User_Logs.Delete_Account_Double_Entery, "Delete Manual Double Entery No." & tranRef & " " & reasonText)
                                    End Using
                                Next
                            End Using

                            rTrn.Commit()
                            Return True
                        Catch
                            ' Any failure, including a logging failure, rolls back every ref in
                            ' the batch. Throw then passes the error to the outer Catch, which
                            ' reports it.
                            rTrn.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                MsgBox("DeleteManualDoubleEntries failed: " & ex.Message & vbCrLf, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Builds plain text listing the header fields and each entry, numbered from 1. Used only
        ''' in the message when saving lines fails.
        ''' </summary>
        Private Shared Function BuildDoubleEntryDebugText(header As DoubleEntery) As String
            Dim sb As New StringBuilder()

            sb.AppendLine("=== DOUBLE ENTRY DEBUG ===")
            sb.AppendLine("tran_ref      : " & header.tran_ref)
            sb.AppendLine("tran_date     : " & header.tran_date.ToString("yyyy-MM-dd HH:mm:ss"))
            sb.AppendLine("from_doc_ref  : " & header.from_doc_ref)
            sb.AppendLine("from_doc_type : " & header.from_doc_type)
            sb.AppendLine("sub_code      : " & header.sub_code)
            sb.AppendLine("sub_name      : " & header.sub_name)
            sb.AppendLine("Description   : " & header.Description)
            sb.AppendLine("-----------------------------------------")

            If header.Enteries Is Nothing OrElse header.Enteries.Count = 0 Then
                sb.AppendLine("NO ENTRIES FOUND")
                Return sb.ToString()
            End If

            Dim i As Integer = 1

            For Each entry In header.Enteries
                sb.AppendLine("Entry #" & i)
                sb.AppendLine("  acc_ref : " & entry.acc_ref)
                sb.AppendLine("  amt     : " & entry.amt)
                sb.AppendLine("  descr   : " & entry.descr)
                sb.AppendLine("  tran_id : " & entry.tran_id)
                sb.AppendLine("-----------------------------------------")
                i += 1
            Next

            Return sb.ToString()
        End Function
        Private Shared Function RecalculateHeaderAmount(tranRef As Integer, cmd As SqlClient.SqlCommand) As Boolean
            Try
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "UPDATE acc_tran_header " & _
                                  "SET amt = " & _
                                  "   (SELECT ISNULL(SUM(amt), 0) " & _
                                  "   FROM acc_trans_master " & _
                                  "   WHERE tran_ref = @tran_ref AND amt > 0) " & _
                              "WHERE tran_ref = @tran_ref;"
                cmd.Parameters.AddWithValue("@tran_ref", tranRef)
                cmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                MsgBox("Recalculate header failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function

    End Class

    ''' <summary>
    ''' In-memory shape of one double-entry transaction. tran_ref 0 means the header is not saved
    ''' yet, and Transactions.DoUpdate sets it after the first save.
    ''' </summary>
    Public Class DoubleEntery
        Public Property tran_ref As Integer
        Public Property tran_date As Date
        Public Property Description As String
        ''' <summary>
        ''' Not read or written by Transactions; the stored header amount is always recomputed from
        ''' the lines.
        ''' </summary>
        Public Property Amount As Double
        Public Property from_doc_ref As String
        Public Property from_doc_type As String
        Public Property sub_code As String
        Public Property sub_name As String
        ''' <summary>
        ''' Each entry's sign selects debit or credit, and tran_id 0 marks a line that is not stored
        ''' yet.
        ''' </summary>
        Public Property Enteries As List(Of AccountEntery)

    End Class
End Namespace
