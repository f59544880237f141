' Saves double-entry accounting transactions to SQL Server as one header row in acc_tran_header
' and its detail lines in acc_trans_master. Update_Tran opens its own transaction or joins the
' caller's, then DoUpdate runs four steps in order: upsert the header, clear opening-balance rows
' if needed, save the detail lines, and recompute the header total. DeleteManualDoubleEntries
' zeroes the lines of given transactions and writes an audit record for each one. Every step
' returns False instead of throwing, and LogError records the failure text in a per-thread field
' that GetLastFailureMessage reads.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Windows.Forms

Namespace Accounts
	Public Class Transactions
		''' <summary>
		''' A SqlCommand timeout of zero means no limit, so long saves wait instead of timing out;
		''' every command here applies this value.
		''' </summary>
		Private Const CmdTimeoutSeconds As Integer = 0

		Public Enum EnteryMode
			NormalEntery
			''' <summary>
			''' Only this mode clears acc_tran_openBalance for the transaction and writes a fresh
			''' row there for each detail line.
			''' </summary>
			OpenBalance
			''' <summary>The journal screen's mode for an entry loaded by tran_ref; Update_Tran posts it as a normal entry.</summary>
			Edit
		End Enum

		''' <summary>
		''' Owns the transaction it opens: it commits only when DoUpdate returns True and rolls back
		''' otherwise, so the header and its lines are saved together or not at all.
		''' </summary>
		Public Shared Function Update_Tran(header As DoubleEntery, cn As SqlConnection, userId As String, ByVal Default_Currency_Code As String, Optional ScreenMode As EnteryMode = EnteryMode.NormalEntery) As Boolean
			' Cleared first so GetLastFailureMessage reports only errors from this call.
			_lastFailureMessage = Nothing
			If header Is Nothing Then Return False
			If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False

			Using trn = cn.BeginTransaction("update_acc_tran")
				Try
					Using cmd = cn.CreateCommand()
						cmd.Transaction = trn
						cmd.CommandTimeout = CmdTimeoutSeconds

						' DoUpdate logs its own failures, so this path only rolls back.
						If Not DoUpdate(header, cmd, ScreenMode, userId, Default_Currency_Code) Then
							Try
								' Rollback errors are swallowed so that the False result still
								' reaches the caller.
								trn.Rollback()
							Catch
							End Try
							Return False
						End If
					End Using

					trn.Commit()
					Return True
				Catch ex As Exception
					Try
						trn.Rollback()
					Catch
					End Try
					LogError("Update_Tran", ex, BuildDoubleEntryDebugText(header))
					Return False
				End Try
			End Using
		End Function

		''' <summary>
		''' Runs inside the caller's transaction and never commits or rolls it back, so the caller
		''' must act on the result. With no transaction it hands off to the overload that opens one.
		''' </summary>
		Public Shared Function Update_Tran(header As DoubleEntery, cn As SqlConnection, trn As SqlTransaction, userId As String, ByVal Default_Currency_Code As String, Optional ScreenMode As EnteryMode = EnteryMode.NormalEntery) As Boolean
			_lastFailureMessage = Nothing
			If header IsNot Nothing Then
				' Logs the whole header as JSON at Warning level on every call, before the null
				' check.
				GreenTechEventViewer.GreenTechEvent.Message(header.ToJson(False), EventLogEntryType.Warning, Nothing)
			End If
			If header Is Nothing Then Return False
			If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False

			Try
				If trn Is Nothing Then
					Return Update_Tran(header, cn, userId, Default_Currency_Code, ScreenMode)
				End If
				Using cmd = cn.CreateCommand()
					cmd.Transaction = trn
					cmd.CommandTimeout = CmdTimeoutSeconds
					Return DoUpdate(header, cmd, ScreenMode, userId, Default_Currency_Code)
				End Using
			Catch ex As Exception
				LogError("Update_Tran(cn+trn)", ex, BuildDoubleEntryDebugText(header))
				Return False
			End Try
		End Function

		''' <summary>
		''' The steps share cmd and must stay in this order: the header must exist to get tran_ref,
		''' and the header total is computed from the lines written just before it. A False from any
		''' step stops the rest.
		''' </summary>
		Private Shared Function DoUpdate(header As DoubleEntery, cmd As SqlCommand, screenMode As EnteryMode, userId As String, ByVal Default_Currency_Code As String) As Boolean
			If header Is Nothing Then Return False
			If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then Return False

			cmd.CommandTimeout = CmdTimeoutSeconds

			Try
				Dim tranRef = UpsertTranHeader(header, cmd, userId)
				If tranRef <= 0 Then Return False
				' Writes the new id back so the caller sees it after an insert.
				header.tran_ref = tranRef

				' Old opening-balance rows are removed because SaveDetailLines inserts a new row
				' per line and never updates one. With no entries nothing is removed.
				If screenMode = EnteryMode.OpenBalance AndAlso header.Enteries IsNot Nothing AndAlso header.Enteries.Count > 0 Then
					If Not CleanupOpenBalance(tranRef, cmd) Then Return False
				End If

				If Not SaveDetailLines(header, tranRef, cmd, screenMode, userId, Default_Currency_Code) Then Return False

				If Not RecalculateHeaderAmount(tranRef, cmd) Then Return False

				Return True
			Catch ex As Exception
				LogError("DoUpdate", ex, BuildDoubleEntryDebugText(header))
				Return False
			End Try
		End Function

		Private Shared Function UpsertTranHeader(header As DoubleEntery, cmd As SqlCommand, userID As String) As Integer
			If header Is Nothing Then Return 0
			Try
				cmd.Parameters.Clear()

				' UPDLOCK with HOLDLOCK keeps the checked key locked until the transaction ends,
				' so two saves of the same tran_ref cannot both decide to insert. On update,
				' user_id is left as it was.
				Dim sql As String =
					"DECLARE @counter INT;
SET @counter = (SELECT COUNT(*) FROM acc_tran_header WITH (UPDLOCK, HOLDLOCK) WHERE tran_ref = @tran_ref);
IF @counter = 0
BEGIN
    INSERT INTO acc_tran_header (tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr, user_id)
    VALUES (@tran_date, @from_doc_ref, @from_doc_type, @sub_code, @sub_name, @descr, @user_id);
    SET @tran_ref = SCOPE_IDENTITY();
END
ELSE
BEGIN
    UPDATE acc_tran_header
    SET tran_date     = @tran_date,
        from_doc_ref  = @from_doc_ref,
        from_doc_type = @from_doc_type,
        sub_code      = @sub_code,
        sub_name      = @sub_name,
        descr         = @descr
    WHERE tran_ref    = @tran_ref;
END;"

				Dim pTranRef = cmd.Parameters.Add("@tran_ref", SqlDbType.Int)
				' InputOutput lets the SQL overwrite the value with SCOPE_IDENTITY after an
				' insert; after an update the value passed in comes back unchanged.
				pTranRef.Direction = ParameterDirection.InputOutput
				pTranRef.Value = header.tran_ref

				cmd.Parameters.Add("@tran_date", SqlDbType.DateTime).Value = header.tran_date
				Dim pFromDocRef = cmd.Parameters.Add("@from_doc_ref", SqlDbType.VarChar, 50)
				pFromDocRef.Value = If(header.from_doc_ref, String.Empty)
				Dim pFromDocType = cmd.Parameters.Add("@from_doc_type", SqlDbType.VarChar, 50)
				pFromDocType.Value = If(header.from_doc_type, String.Empty)
				Dim pSubCode = cmd.Parameters.Add("@sub_code", SqlDbType.VarChar, 50)
				pSubCode.Value = If(header.sub_code, String.Empty)
				Dim pSubName = cmd.Parameters.Add("@sub_name", SqlDbType.NVarChar, 250)
				pSubName.Value = If(header.sub_name, String.Empty)
				' A size of -1 maps to NVARCHAR(MAX).
				Dim pDescr = cmd.Parameters.Add("@descr", SqlDbType.NVarChar, -1)
				pDescr.Value = If(header.Description, String.Empty)
				Dim pUserId = cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50)
				pUserId.Value = If(userID, String.Empty)

				cmd.CommandType = CommandType.Text
				cmd.CommandText = sql
				cmd.CommandTimeout = CmdTimeoutSeconds
				cmd.ExecuteNonQuery()

				Return Convert.ToInt32(cmd.Parameters("@tran_ref").Value)
			Catch ex As Exception
				LogError("UpsertTranHeader", ex, BuildDoubleEntryDebugText(header))
				Return 0
			End Try
		End Function

		''' <summary>
		''' Deletes every opening-balance row for the transaction so that the rows inserted later
		''' are not duplicated.
		''' </summary>
		Private Shared Function CleanupOpenBalance(tranRef As Integer, cmd As SqlCommand) As Boolean
			Try
				cmd.Parameters.Clear()
				cmd.CommandType = CommandType.Text
				cmd.CommandText = "DELETE FROM acc_tran_openBalance WHERE tran_ref = @tran_ref;"
				cmd.CommandTimeout = CmdTimeoutSeconds

				cmd.Parameters.Add("@tran_ref", SqlDbType.Int).Value = tranRef
				cmd.ExecuteNonQuery()
				Return True
			Catch ex As Exception
				LogError("CleanupOpenBalance", ex, "tran_ref=" & tranRef.ToString())
				Return False
			End Try
		End Function

		''' <summary>
		''' Makes the stored lines match header.Enteries. Lines whose tran_id is not listed are
		''' deleted, lines with tran_id 0 are inserted, and the other lines are updated by tran_id.
		''' An empty or null list returns True and leaves the existing lines in place.
		''' </summary>
		Private Shared Function SaveDetailLines(header As DoubleEntery, tranRef As Integer, cmd As SqlCommand, screenMode As EnteryMode, userID As String, ByVal Default_Currency_Code As String) As Boolean
			Try
				If header Is Nothing Then Return False
				If header.Enteries Is Nothing OrElse header.Enteries.Count = 0 Then Return True
				' Collects the positive tran_ids, for example ids 12 and 15 give "12,15". Only
				' integers come through, so placing them straight into the SQL text cannot change
				' the statement.
				Dim arr As String = String.Join(",", header.Enteries.
				Where(Function(x) x IsNot Nothing AndAlso x.tran_id > 0).
				Select(Function(x) x.tran_id.ToString()).ToArray())
				' A separate command leaves cmd's parameters alone, and sharing cmd.Transaction
				' keeps the delete inside the same unit of work.
				Using cleanupCmd = cmd.Connection.CreateCommand()
					cleanupCmd.Transaction = cmd.Transaction
					cleanupCmd.CommandType = CommandType.Text
					cleanupCmd.CommandTimeout = CmdTimeoutSeconds

					' When every entry is new, all existing lines of the transaction are deleted
					' before the inserts.
					If String.IsNullOrWhiteSpace(arr) Then
						cleanupCmd.CommandText = "DELETE FROM acc_trans_master WHERE tran_ref=@ref;"
					Else
						cleanupCmd.CommandText = $"DELETE FROM acc_trans_master WHERE tran_ref=@ref AND tran_id NOT IN ({arr});"
					End If

					cleanupCmd.Parameters.Add("@ref", SqlDbType.Int).Value = tranRef
					cleanupCmd.ExecuteNonQuery()
				End Using
				' An unknown acc_ref raises a severity-16 error, which throws a SqlException. The
				' catch below then returns False, which rolls back the whole save. New lines get
				' their tran_id from SCOPE_IDENTITY, but the id is not written back to the entry.
				Dim sql As String =
					"IF NOT EXISTS (SELECT 1 FROM acc_master WITH (NOLOCK) WHERE acc_ref=@acc_ref)
BEGIN
    RAISERROR('Invalid acc_ref: %s', 16, 1, @acc_ref);
END
ELSE
BEGIN
    DECLARE @new_tran_id INT;

    IF @tran_id = 0
    BEGIN
        INSERT INTO acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref, descr)
        VALUES (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @amt, @drAmt, @crAmt, @acc_ref, @descr);

        SET @new_tran_id = SCOPE_IDENTITY();
    END
    ELSE
    BEGIN
        UPDATE acc_trans_master
        SET amt=@amt,
            drAmt=@drAmt,
            crAmt=@crAmt,
            acc_ref=@acc_ref,
            descr=@descr,
            tran_date=@tran_date,
            user_id=@user_id,
            curr_code=@curr_code,
            rate=@rate
        WHERE tran_id=@tran_id;

        SET @new_tran_id = @tran_id;
    END

    IF @isOpenBalance = 1
    BEGIN
        INSERT INTO acc_tran_openBalance (period, tran_ref, tran_id, acc_ref, amt)
        VALUES (@period, @tran_ref, @new_tran_id, @acc_ref, @amt);
    END
END;"

				Using detailCmd = cmd.Connection.CreateCommand()
					detailCmd.Transaction = cmd.Transaction
					detailCmd.CommandType = CommandType.Text
					detailCmd.CommandText = sql
					detailCmd.CommandTimeout = CmdTimeoutSeconds

					' Parameters are defined once and only their values change per line. The
					' transaction-wide values below are set once before the loop.
					PrepareDetailLineParameters(detailCmd)

					' The opening-balance period is the four-digit year of the transaction date.
					Dim periodStr = header.tran_date.ToString("yyyy")
					Dim isOpenBalance = (screenMode = EnteryMode.OpenBalance)

					detailCmd.Parameters("@tran_ref").Value = tranRef
					detailCmd.Parameters("@tran_date").Value = header.tran_date
					detailCmd.Parameters("@user_id").Value = If(userID, String.Empty)
					detailCmd.Parameters("@curr_code").Value = If(Default_Currency_Code, String.Empty)
					' Every line uses the default currency at a rate of 1.
					detailCmd.Parameters("@rate").Value = 1D
					detailCmd.Parameters("@period").Value = periodStr
					detailCmd.Parameters("@isOpenBalance").Value = If(isOpenBalance, 1, 0)

					For Each entry In header.Enteries
						If entry Is Nothing Then Continue For

						Dim amt = entry.amt
						' The sign of amt picks the side: 100 gives drAmt 100 and crAmt 0, -250.5
						' gives drAmt 0 and crAmt 250.5, and 0 gives 0 on both.
						Dim drAmt = If(amt >= 0D, amt, 0D)
						Dim crAmt = If(amt < 0D, Math.Abs(amt), 0D)

						detailCmd.Parameters("@amt").Value = amt
						detailCmd.Parameters("@drAmt").Value = drAmt
						detailCmd.Parameters("@crAmt").Value = crAmt
						detailCmd.Parameters("@acc_ref").Value = If(entry.acc_ref, String.Empty)
						detailCmd.Parameters("@descr").Value = If(entry.descr, String.Empty)
						detailCmd.Parameters("@tran_id").Value = entry.tran_id

						' Lines run one at a time, so the first failing line ends the loop and
						' lines already written rely on the rollback.
						detailCmd.ExecuteNonQuery()
					Next
				End Using

				Return True
			Catch ex As Exception
				LogError("SaveDetailLines", ex, BuildDoubleEntryDebugText(header))
				Return False
			End Try
		End Function

		''' <summary>
		''' All decimal amounts are declared as decimal(18,3).
		''' </summary>
		Private Shared Sub PrepareDetailLineParameters(cmd As SqlCommand)
			cmd.Parameters.Clear()
			cmd.Parameters.Add("@tran_ref", SqlDbType.Int)
			cmd.Parameters.Add("@tran_date", SqlDbType.DateTime)
			cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50)
			cmd.Parameters.Add("@curr_code", SqlDbType.VarChar, 50)
			Dim prmRate = cmd.Parameters.Add("@rate", SqlDbType.Decimal)
			prmRate.Precision = 18
			prmRate.Scale = 3
			Dim prmAmt = cmd.Parameters.Add("@amt", SqlDbType.Decimal)
			prmAmt.Precision = 18
			prmAmt.Scale = 3
			Dim prmDrAmt = cmd.Parameters.Add("@drAmt", SqlDbType.Decimal)
			prmDrAmt.Precision = 18
			prmDrAmt.Scale = 3
			Dim prmCrAmt = cmd.Parameters.Add("@crAmt", SqlDbType.Decimal)
			prmCrAmt.Precision = 18
			prmCrAmt.Scale = 3
			cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50)
			Dim prmDescr = cmd.Parameters.Add("@descr", SqlDbType.NVarChar, -1)
			cmd.Parameters.Add("@tran_id", SqlDbType.Int)
			cmd.Parameters.Add("@period", SqlDbType.VarChar, 10)
			cmd.Parameters.Add("@isOpenBalance", SqlDbType.Int)
		End Sub

		''' <summary>
		''' Zeroes every line of each listed transaction and then its header total; no rows are
		''' deleted. Blank or non-integer refs are skipped, and the result is True even if nothing
		''' matched.
		''' </summary>
		Public Shared Function DeleteManualDoubleEntries(ByVal con As SqlClient.SqlConnection,
														 ByVal tranRefs As IEnumerable(Of String),
														 ByVal reasonText As String,
														 ByVal userId As String,
														 ByVal userName As String,
														 ByVal posId As String,
														 ByVal version As String,
														 Optional ByVal trn As SqlClient.SqlTransaction = Nothing) As Boolean

			If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False
			If tranRefs Is Nothing Then Return False

			' A transaction from another connection cannot be used with con, so the call fails
			' before any work is done.
			If trn IsNot Nothing AndAlso trn.Connection IsNot con Then Return False

			' Only a transaction opened here is committed, rolled back or disposed; a transaction
			' passed in is left to the caller.
			Dim ownTransaction As Boolean = False

			Try
				If trn Is Nothing Then
					trn = con.BeginTransaction()
					ownTransaction = True
				End If

				' After the lines are zeroed, the header total is the sum of positive amounts,
				' which gives 0.
				Using cmd As New SqlClient.SqlCommand(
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
WHERE tran_ref = @tran_ref;", con, trn)

					cmd.CommandType = CommandType.Text
					cmd.CommandTimeout = CmdTimeoutSeconds

					cmd.Parameters.Add("@tran_ref", SqlDbType.Int)

					For Each raw As String In tranRefs
						If String.IsNullOrWhiteSpace(raw) Then Continue For
						Dim refValue As Integer
						If Not Integer.TryParse(raw.Trim(), refValue) Then Continue For

						cmd.Parameters("@tran_ref").Value = refValue
						cmd.ExecuteNonQuery()

						' An audit failure is logged and skipped, so the zeroing for that ref
						' still counts toward the result.
						Try
							Using auditCmd As New SqlCommand("", con, trn)
								auditCmd.CommandTimeout = CmdTimeoutSeconds
								' The original text of the ref, not the parsed number, goes into
								' the audit message.
								SolviLorSecurity.UserTracking.User_Log(
									auditCmd,
									SolviLorSecurity.UserTracking.User_Logs.Delete_Account_Double_Entery,
									"Delete Manual Double Entery No." & raw & " " & reasonText,
									userId,
									userName,
									posId,
									version)
							End Using
						Catch ex As Exception
							LogError("DeleteManualDoubleEntries(User_Log)", ex, "tran_ref=" & raw)
						End Try
					Next
				End Using

				If ownTransaction Then
					trn.Commit()
				End If

				Return True
			Catch ex As Exception
				If ownTransaction Then
					Try
						trn.Rollback()
					Catch
					End Try
				End If
				LogError("DeleteManualDoubleEntries", ex, Nothing)
				Return False
			Finally
				If ownTransaction AndAlso trn IsNot Nothing Then
					Try
						trn.Dispose()
					Catch

					End Try
				End If
			End Try
		End Function

		''' <summary>
		''' Builds a readable dump of the header and its entries for error logs, numbering entries
		''' from 1 and marking null headers and null entries.
		''' </summary>
		Private Shared Function BuildDoubleEntryDebugText(header As DoubleEntery) As String

			Dim sb As New Text.StringBuilder(512)

			sb.AppendLine("=== DOUBLE ENTRY DEBUG ===")

			If header Is Nothing Then
				sb.AppendLine("HEADER IS NULL")
				Return sb.ToString()
			End If

			sb.AppendLine("tran_ref      : " & header.tran_ref.ToString())
			sb.AppendLine("tran_date     : " & header.tran_date.ToString("yyyy-MM-dd HH:mm:ss"))
			sb.AppendLine("from_doc_ref  : " & If(header.from_doc_ref, String.Empty))
			sb.AppendLine("from_doc_type : " & If(header.from_doc_type, String.Empty))
			sb.AppendLine("sub_code      : " & If(header.sub_code, String.Empty))
			sb.AppendLine("sub_name      : " & If(header.sub_name, String.Empty))
			sb.AppendLine("Description   : " & If(header.Description, String.Empty))

			sb.AppendLine("-----------------------------------------")

			If header.Enteries Is Nothing OrElse header.Enteries.Count = 0 Then
				sb.AppendLine("NO ENTRIES FOUND")
				Return sb.ToString()
			End If

			Dim i As Integer = 1

			For Each x In header.Enteries

				If x Is Nothing Then
					sb.AppendLine("Entry #" & i & " : NULL")
				Else
					sb.AppendLine("Entry #" & i)
					sb.AppendLine("  acc_ref : " & If(x.acc_ref, String.Empty))
					sb.AppendLine("  amt     : " & x.amt.ToString())
					sb.AppendLine("  descr   : " & If(x.descr, String.Empty))
					sb.AppendLine("  tran_id : " & x.tran_id.ToString())
				End If

				sb.AppendLine("-----------------------------------------")
				i += 1
			Next

			Return sb.ToString()
		End Function

		''' <summary>
		''' Sets the header amt to the sum of positive line amounts, which is the debit total. For
		''' example, lines of 100, 50 and -150 give 150. With no positive lines the total is 0.
		''' </summary>
		Private Shared Function RecalculateHeaderAmount(tranRef As Integer, cmd As SqlCommand) As Boolean
			Try
				cmd.Parameters.Clear()
				cmd.CommandType = CommandType.Text
				cmd.CommandText =
							"UPDATE acc_tran_header
SET amt =
(
    SELECT ISNULL(SUM(amt), 0)
    FROM acc_trans_master
    WHERE tran_ref = @tran_ref AND amt > 0
)
WHERE tran_ref = @tran_ref;"

				cmd.CommandTimeout = CmdTimeoutSeconds
				cmd.Parameters.Add("@tran_ref", SqlDbType.Int).Value = tranRef

				cmd.ExecuteNonQuery()
				Return True

			Catch ex As Exception
				LogError("RecalculateHeaderAmount", ex, "tran_ref=" & tranRef.ToString())
				Return False
			End Try
		End Function

		''' <summary>
		''' Kept per thread so that concurrent saves do not read each other's errors. Only the
		''' Update_Tran overloads reset it.
		''' </summary>
		<ThreadStatic> Private Shared _lastFailureMessage As String

		''' <summary>
		''' The caller's text, followed by the error the last save on this thread logged, if any.
		''' </summary>
		Public Shared Function GetLastFailureMessage(defaultMessage As String) As String
			' Example: "Save failed" with a stored "DoUpdate failed: timeout" returns "Save failed
			' DoUpdate failed: timeout".
			If String.IsNullOrEmpty(_lastFailureMessage) Then Return defaultMessage
			Return defaultMessage & " " & _lastFailureMessage
		End Function

		''' <summary>
		''' Never throws, so callers can use it inside their own catch blocks.
		''' </summary>
		Private Shared Sub LogError(fn As String, ex As Exception, Optional extra As String = Nothing)
			Try
				Dim msg As String = fn & " failed: " & ex.Message
				' The message is stored before the debug dump is added, so the text the user sees
				' leaves out the dump.
				_lastFailureMessage = msg

				If Not String.IsNullOrWhiteSpace(extra) Then
					msg &= Environment.NewLine & extra
				End If

				' The event source is this class's full type name.
				GreenTechEventViewer.GreenTechEvent.Message(msg, EventLogEntryType.Error,
				System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
			Catch
			End Try
		End Sub
	End Class
End Namespace
