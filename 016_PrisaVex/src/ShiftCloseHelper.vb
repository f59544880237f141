' Closes a POS shift in three database steps and reports the outcome as a ShiftCloseResult.
' CloseShiftDetailed opens one connection, stamps the shift's bill payments with the shift's POS
' id, runs close_shift, then posts the shift's sales to accounting on the same connection. A local
' stage label is advanced before each step, so a failure is reported against the step that threw.
' Every return goes through SuccessResult or FailureResult, which write event log entries for
' failures and accounting warnings. CloseShift is a Boolean wrapper over the same path.
Imports System.Data.SqlClient
Imports System.Text
Imports GreenTechEventViewer

Public Class ShiftCloseResult

    Public Property Success As Boolean
    Public Property Stage As String
    Public Property UserMessage As String
    Public Property TechnicalDetails As String
    Public Property ShiftId As Integer
    Public Property BranchCode As String
    ''' <summary>
    ''' Defaults to True, so a result that never reached accounting, such as a failure, shows no
    ''' accounting warning unless accounting details are set.
    ''' </summary>
    Public Property AccountingPosted As Boolean = True
    Public Property AccountingWarning As String
    Public Property AccountingTechnicalDetails As String

    Public ReadOnly Property HasAccountingWarning As Boolean
        Get
            ' True when posting did not happen, when a warning text is present, or when accounting
            ' details are present. With the defaults (posted True, blank warning, blank details)
            ' it is False, while posted False with both texts blank still gives True.
            Return Not (AccountingPosted AndAlso String.IsNullOrWhiteSpace(AccountingWarning)) OrElse Not String.IsNullOrWhiteSpace(AccountingTechnicalDetails)
        End Get
    End Property

    ''' <summary>
    ''' Skips blank fields and a non-positive ShiftId, and adds the accounting section only when
    ''' HasAccountingWarning holds. The final Trim drops the leading and trailing line breaks. The
    ''' same text is used for display and for the event log.
    ''' </summary>
    Public Function ToDisplayText() As String
        Dim sb As New StringBuilder()

        If Not String.IsNullOrWhiteSpace(Stage) Then
            sb.AppendLine("Stage: " & Stage)
        End If

        If ShiftId > 0 Then
            sb.AppendLine("Shift ID: " & ShiftId.ToString())
        End If

        If Not String.IsNullOrWhiteSpace(BranchCode) Then
            sb.AppendLine("Branch Code: " & BranchCode)
        End If

        If Not String.IsNullOrWhiteSpace(UserMessage) Then
            sb.AppendLine("Message: " & UserMessage)
        End If

        If Not String.IsNullOrWhiteSpace(TechnicalDetails) Then
            sb.AppendLine()
            sb.AppendLine("Details:")
            sb.AppendLine(TechnicalDetails)
        End If

        If HasAccountingWarning Then
            sb.AppendLine()
            sb.AppendLine("Accounting Warning:")
            If Not String.IsNullOrWhiteSpace(AccountingWarning) Then
                sb.AppendLine(AccountingWarning)
            End If
            If Not String.IsNullOrWhiteSpace(AccountingTechnicalDetails) Then
                sb.AppendLine()
                sb.AppendLine("Accounting Details:")
                sb.AppendLine(AccountingTechnicalDetails)
            End If
        End If

        Return sb.ToString().Trim()
    End Function

End Class

Public NotInheritable Class ShiftCloseHelper

    ''' <summary>
    ''' Only the flag is returned, but the event log entry written on the detailed path still
    ''' records why a close failed.
    ''' </summary>
    Public Shared Function CloseShift(ByVal shiftId As Integer, ByVal branchCode As String) As Boolean
        Dim result = CloseShiftDetailed(shiftId, branchCode)
        Return result.Success
    End Function

    Public Shared Function CloseShiftDetailed(ByVal shiftId As Integer, ByVal branchCode As String) As ShiftCloseResult
        ' Reassigned before each step so the outer Catch names the step that was running when the
        ' exception was thrown.
        Dim stage As String = "Open database connection"

        Try
            Using conn As SqlConnection = GetConnection(60)
                ' A Nothing or non-open connection stops the close before any database change is
                ' made.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Return FailureResult(stage, "Database connection is not open for shift close.", BuildContext(stage, shiftId, branchCode), shiftId, branchCode)
                End If

                stage = "Update bill payment POS reference"
                ' Copies the shift master's POS id onto every bill payment of this shift, so those
                ' rows already carry it by the time close_shift is called.
                Using cmdUpdate As SqlCommand = New SqlCommand("UPDATE p" & vbLf &
                                                               "SET p.bill_pos_id = s.pos_id" & vbLf &
                                                               "FROM pos_bill_payment p" & vbLf &
                                                               "JOIN Shift_Master s ON s.shiftid = p.shift_id" & vbLf &
                                                               "WHERE p.shift_id = @shift_id;", conn)
                    cmdUpdate.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command run without a time limit, here and for
                    ' close_shift.
                    cmdUpdate.CommandTimeout = 0
                    cmdUpdate.Parameters.Add("@shift_id", SqlDbType.Int).Value = shiftId
                    cmdUpdate.ExecuteNonQuery()
                End Using

                stage = "Run close_shift stored procedure"
                Using cmd As SqlCommand = New SqlCommand("close_shift", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@shift_id", SqlDbType.Int).Value = shiftId
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, String.Empty)
                    cmd.ExecuteNonQuery()
                End Using

                stage = "Post POS sales to accounting"
                ' Runs on the same connection after close_shift. A failed posting, or an exception
                ' here, still returns Success = True with an accounting warning, since close_shift
                ' has already run.
                Try
                ' Posting gets the already open connection. When it fails, its ToDisplayText
                ' output becomes the accounting details.
                Dim accountingResult = LanriDex.Accounts.PosSalesPosting.PostSalesByShiftDetailed(conn, shiftId, usr_id, Default_Currency_Code)
                If accountingResult Is Nothing Then
                    ' A Nothing result has nothing to describe, so the details fall back to the
                    ' stage, shift, branch and user context.
                    Return SuccessResult("Shift close helper completed with accounting warning", shiftId, branchCode, False, "Shift was closed, but POS sales were not posted to accounting because posting returned no result.", BuildContext(stage, shiftId, branchCode))
                End If

                If Not accountingResult.Success Then
                    Return SuccessResult("Shift close helper completed with accounting warning", shiftId, branchCode, False, "Shift was closed, but POS sales were not posted to accounting. No unbalanced accounting entry was saved.", accountingResult.ToDisplayText())
                End If

                Return SuccessResult("Shift close helper completed", shiftId, branchCode)
                Catch postEx As Exception
                    Return SuccessResult("Shift close helper completed with accounting warning", shiftId, branchCode, False, "Shift was closed, but POS sales were not posted to accounting because posting raised an error.", BuildExceptionDetails(stage, postEx, shiftId, branchCode))
                End Try
            End Using
        Catch ex As Exception
            ' Reached for exceptions from opening the connection, the update or close_shift.
            ' Posting errors are caught by the inner handler instead.
            Return FailureResult(stage, ex.Message, BuildExceptionDetails(stage, ex, shiftId, branchCode), shiftId, branchCode)
        End Try
    End Function

    ''' <summary>
    ''' Success is always True, and missing accounting texts become empty strings. A Warning event
    ''' is written only when HasAccountingWarning holds, so a fully posted close logs nothing here.
    ''' The stage argument carries the completion label.
    ''' </summary>
    Private Shared Function SuccessResult(ByVal stage As String, ByVal shiftId As Integer, ByVal branchCode As String, Optional ByVal accountingPosted As Boolean = True, Optional ByVal accountingWarning As String = Nothing, Optional ByVal accountingTechnicalDetails As String = Nothing) As ShiftCloseResult
        Dim result As New ShiftCloseResult With {
            .Success = True,
            .Stage = stage,
            .UserMessage = "Shift close completed.",
            .ShiftId = shiftId,
            .BranchCode = branchCode,
            .AccountingPosted = accountingPosted,
            .AccountingWarning = If(accountingWarning, String.Empty),
            .AccountingTechnicalDetails = If(accountingTechnicalDetails, String.Empty)
        }

        If result.HasAccountingWarning Then
            GreenTechEvent.Message("Shift close completed with accounting warning" & Environment.NewLine & result.ToDisplayText(), EventLogEntryType.Warning, "Shift Close")
        End If

        Return result
    End Function

    ''' <summary>
    ''' The accounting fields stay at their defaults, so the text shows no accounting section. Every
    ''' failure writes an Error event.
    ''' </summary>
    Private Shared Function FailureResult(ByVal stage As String, ByVal userMessage As String, ByVal technicalDetails As String, ByVal shiftId As Integer, ByVal branchCode As String) As ShiftCloseResult
        Dim result As New ShiftCloseResult With {
            .Success = False,
            .Stage = stage,
            .UserMessage = userMessage,
            .TechnicalDetails = If(technicalDetails, String.Empty),
            .ShiftId = shiftId,
            .BranchCode = branchCode
        }

        GreenTechEvent.Message("Shift close failed" & Environment.NewLine & result.ToDisplayText(), EventLogEntryType.Error, "Shift Close")
        Return result
    End Function

    ''' <summary>
    ''' Used as failure details and as the accounting details when posting returns nothing. The user
    ''' id comes from usr_id.
    ''' </summary>
    Private Shared Function BuildContext(ByVal stage As String, ByVal shiftId As Integer, ByVal branchCode As String) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("Stage: " & stage)
        sb.AppendLine("Shift ID: " & shiftId.ToString())
        sb.AppendLine("Branch Code: " & If(branchCode, String.Empty))
        sb.AppendLine("User ID: " & If(usr_id, String.Empty))
        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' Appends the exception type and message to the context. For a SqlException it also adds the
    ''' SQL error number, procedure and line, and it ends with the full ToString text, which
    ''' includes the stack trace.
    ''' </summary>
    Private Shared Function BuildExceptionDetails(ByVal stage As String, ByVal ex As Exception, ByVal shiftId As Integer, ByVal branchCode As String) As String
        Dim sb As New StringBuilder()
        sb.AppendLine(BuildContext(stage, shiftId, branchCode))
        sb.AppendLine("Exception Type: " & ex.[GetType]().Name)
        sb.AppendLine("Exception Message: " & ex.Message)

        Dim sqlEx = TryCast(ex, SqlException)
        If sqlEx IsNot Nothing Then
            sb.AppendLine("SQL Number: " & sqlEx.Number.ToString())
            sb.AppendLine("SQL Procedure: " & If(sqlEx.Procedure, String.Empty))
            sb.AppendLine("SQL Line: " & sqlEx.LineNumber.ToString())
        End If

        sb.AppendLine()
        sb.AppendLine("Full Exception:")
        sb.AppendLine(ex.ToString())
        Return sb.ToString().Trim()
    End Function

End Class
