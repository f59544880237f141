' Implements the shift-end form for this POS. On load it finds the latest open day and open shift
' and shows the shift ID, which enables the start button. Clicking start reloads the open shift,
' opens the cash drawer and requires a cash-out collection record, offering the Collection_Master
' dialog if there is none. It then runs the close off the UI thread, marks the shift row closed,
' prints the shift report and may email it as a PDF. Close failure and warning text is kept in two
' private fields that the Show subs read, so the subs only reflect the most recent call to
' Start_Close_shift_Async.
Imports System.Text
Imports GreenTechEventViewer
Imports maxmail

Public Class Shift_End
    Public Property shift_id As Integer
    Public Property shift_date As String
    Public Property shift_time As String
    ''' <summary>
    ''' When True, the open-shift lookup ignores the current user and takes the newest open shift on
    ''' this POS.
    ''' </summary>
    Public Property ReClosingShift As Boolean = False
    ''' <summary>
    ''' When True, a successful close ends the whole application with End instead of just returning
    ''' OK from the dialog.
    ''' </summary>
    Public From_Pos As Boolean = False
    ''' <summary>
    ''' Set by Start_Close_shift_Async and its helpers, and read by ShowShiftCloseFailureDetails;
    ''' the warning field below is read by ShowShiftCloseWarningIfAny.
    ''' </summary>
    Private LastCloseShiftErrorDetails As String = String.Empty
    Private LastCloseShiftWarningDetails As String = String.Empty

    ''' <summary>
    ''' Loads the newest open day and open shift for pos_id into shift_id, shift_date and
    ''' shift_time, and shows them on the labels; returns False, after a message, when either is
    ''' missing or on any error.
    ''' </summary>
    Function check_Opened_shift() As Boolean

        Try
            ' Reset first so that any early return leaves shift_id at 0 rather than a stale value
            ' from an earlier call.
            shift_id = 0
            shift_date = Nothing
            shift_time = Nothing

            Using MYCONN As SqlClient.SqlConnection = GetConnection(60)
                If IsNothing(MYCONN) OrElse MYCONN.State <> ConnectionState.Open Then
                    Return False
                End If

                ' Read through mycon.IsNull with a default of 0, so a null column behaves as
                ' multi-user not allowed.
                Dim allow_multi_users_on_one_pos As Boolean = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("multi_user_per_shift"), 0)
                Dim sql As New StringBuilder
                ' Two statements in one batch, so ADP.Fill produces Tables(0) for days and
                ' Tables(1) for the shift; only the first row of each is used.
                sql.Append("SELECT day_end_id, day_end_date, status FROM DAY_END_MASTER WHERE pos_id = @pos_id AND status <> 'C' ORDER BY day_end_id DESC;")
                ' The user filter applies only in the default case; reclosing or a POS shared by
                ' several users takes the newest open shift from any user.
                If ReClosingShift OrElse allow_multi_users_on_one_pos Then
                    sql.Append("SELECT TOP(1) user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id = @pos_id AND status <> 'C' ORDER BY Shiftid DESC;")
                Else
                    sql.Append("SELECT TOP(1) user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id = @pos_id AND status <> 'C' AND user_id = @user_id ORDER BY Shiftid DESC;")
                End If

                Using CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(sql.ToString(), MYCONN)
                    CMD.CommandType = CommandType.Text
                    CMD.CommandTimeout = 0
                    CMD.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = pos_id
                    CMD.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = usr_id

                    Using ADP As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(CMD)
                        Dim ds_shift As New DataSet
                        ADP.Fill(ds_shift)

                        ' The day check comes first, so with no open day the user sees the day
                        ' message even if a shift is also open.
                        If ds_shift.Tables.Count < 1 OrElse ds_shift.Tables(0).Rows.Count = 0 Then
                            MsgBox("There is no open day.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If

                        If ds_shift.Tables.Count < 2 OrElse ds_shift.Tables(1).Rows.Count = 0 Then
                            MsgBox("There is no open shift to close.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If

                        Dim day_row As DataRow = ds_shift.Tables(0).Rows(0)
                        Dim shift_row As DataRow = ds_shift.Tables(1).Rows(0)

                        shift_id = Convert.ToInt32(shift_row("Shiftid"))
                        shift_date = Format(CDate(day_row("day_end_date")), GlobalDatedFromat)
                        ' shift_time joins the formatted shift date and the raw tstart value with
                        ' one space, while shift_date comes from the day row, not from the shift
                        ' row.
                        shift_time = Format(CDate(shift_row("shift_date")), GlobalDatedFromat) & " " & shift_row("tstart").ToString

                        ' Setting this label raises lbl_shift_id_TextChanged, which is what
                        ' enables btn_start.
                        lbl_shift_id.Text = shift_id.ToString()
                        lbl_start_time.Text = shift_time

                        Return True
                    End Using
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox("Failed to check opened shift (SQL error): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Catch ex As Exception
            MsgBox("Failed to check opened shift: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when at least one Collection_Master row exists for the current shift_id,
    ''' so check_Opened_shift must have set it first; errors count as no cash-out.
    ''' </summary>
    Function check_cash_out() As Boolean
        Try
            Using MYCONN As SqlClient.SqlConnection = GetConnection(60)
                If IsNothing(MYCONN) OrElse MYCONN.State <> ConnectionState.Open Then Return False

                Using CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT COUNT(shift_id) FROM Collection_Master WHERE shift_id = @shift_id", MYCONN)
                    CMD.CommandType = CommandType.Text
                    CMD.CommandTimeout = 0
                    CMD.Parameters.Add("@shift_id", SqlDbType.Int).Value = shift_id

                    Dim cashoutResult As Object = CMD.ExecuteScalar()
                    ' A null or DBNull scalar counts as 0 rows.
                    Dim countCashOut As Integer = If(cashoutResult Is Nothing OrElse cashoutResult Is DBNull.Value, 0, Convert.ToInt32(cashoutResult))
                    Return countCashOut > 0
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox("Failed to check cash out (SQL error): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Catch ex As Exception
            MsgBox("Failed to check cash out: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the stored failure text, or a fallback pointing to the event log when nothing was
    ''' recorded.
    ''' </summary>
    Private Sub ShowShiftCloseFailureDetails()
        Dim details As String = LastCloseShiftErrorDetails
        If String.IsNullOrWhiteSpace(details) Then
            details = "No additional close-shift details were returned. Check the application event log for Shift Close and Max Accounts entries."
        End If

        MsgBox("Shift close was not successful." & vbCrLf & vbCrLf & details, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Shows nothing unless the close recorded an accounting warning.
    ''' </summary>
    Private Sub ShowShiftCloseWarningIfAny()
        If String.IsNullOrWhiteSpace(LastCloseShiftWarningDetails) Then Return

        MsgBox("Shift close completed and the shift report process continued, but POS sales were not posted to accounting." & vbCrLf & vbCrLf &
               "Action required: ask the accountant or administrator to review POS accounting setup/totals and repost POS sales for this shift." & vbCrLf & vbCrLf &
               "No unbalanced accounting entry was saved." & vbCrLf & vbCrLf &
               LastCloseShiftWarningDetails, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Builds a labelled multi-line report, stores it as the last error and logs it; for example, a
    ''' shift ID of 0 and a blank branch code drop those two lines, leaving only Stage and Message.
    ''' </summary>
    Private Sub SetLastCloseShiftFailure(ByVal stage As String, ByVal message As String, ByVal shiftId As Integer, ByVal branchCode As String, Optional ByVal details As String = Nothing)
        Dim sb As New StringBuilder
        sb.AppendLine("Stage: " & stage)
        If shiftId > 0 Then sb.AppendLine("Shift ID: " & shiftId.ToString())
        If Not String.IsNullOrWhiteSpace(branchCode) Then sb.AppendLine("Branch Code: " & branchCode)
        If Not String.IsNullOrWhiteSpace(message) Then sb.AppendLine("Message: " & message)
        If Not String.IsNullOrWhiteSpace(details) Then
            sb.AppendLine()
            sb.AppendLine("Details:")
            sb.AppendLine(details)
        End If

        ' Trim removes the trailing newline left by the last AppendLine.
        LastCloseShiftErrorDetails = sb.ToString().Trim()
        LogShiftCloseFailure(LastCloseShiftErrorDetails)
    End Sub

    ''' <summary>
    ''' Formats an exception for display and the log, with the same Stage, Shift ID and Branch Code
    ''' lines as SetLastCloseShiftFailure.
    ''' </summary>
    Private Function BuildShiftCloseExceptionDetails(ByVal stage As String, ByVal ex As Exception, ByVal shiftId As Integer, ByVal branchCode As String) As String
        Dim sb As New StringBuilder
        sb.AppendLine("Stage: " & stage)
        If shiftId > 0 Then sb.AppendLine("Shift ID: " & shiftId.ToString())
        If Not String.IsNullOrWhiteSpace(branchCode) Then sb.AppendLine("Branch Code: " & branchCode)
        sb.AppendLine("Exception Type: " & ex.GetType().Name)
        sb.AppendLine("Exception Message: " & ex.Message)

        ' SQL number, procedure and line are added only when the exception is a SqlException.
        Dim sqlEx As SqlClient.SqlException = TryCast(ex, SqlClient.SqlException)
        If sqlEx IsNot Nothing Then
            sb.AppendLine("SQL Number: " & sqlEx.Number.ToString())
            ' Procedure can be Nothing, for example for ad-hoc batches, so it falls back to an
            ' empty string.
            sb.AppendLine("SQL Procedure: " & If(sqlEx.Procedure, String.Empty))
            sb.AppendLine("SQL Line: " & sqlEx.LineNumber.ToString())
        End If

        sb.AppendLine()
        sb.AppendLine("Full Exception:")
        sb.AppendLine(ex.ToString())

        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' The empty Catch keeps a logging failure from replacing the close error being reported; the
    ''' same holds for LogShiftCloseWarning.
    ''' </summary>
    Private Sub LogShiftCloseFailure(ByVal details As String)
        Try
            GreenTechEventViewer.GreenTechEvent.Message("Shift close failed" & Environment.NewLine & If(details, String.Empty), EventLogEntryType.Error, "Shift Close")
        Catch
        End Try
    End Sub

    Private Sub LogShiftCloseWarning(ByVal details As String)
        Try
            GreenTechEventViewer.GreenTechEvent.Message("Shift close completed with warning" & Environment.NewLine & If(details, String.Empty), EventLogEntryType.Warning, "Shift Close")
        Catch
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Property Printer_name As String
    ''' <summary>
    ''' btn_start starts disabled and is enabled only through the label change made by a successful
    ''' check_Opened_shift.
    ''' </summary>
    Private Sub Shift_End_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btn_start.Enabled = False

        Printer_name = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "").ToString()

        If Not check_Opened_shift() Then
            Me.Close()
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Enables start only for a real shift ID; blank text or "0" keeps it disabled.
    ''' </summary>
    Private Sub lbl_shift_id_TextChanged(sender As Object, e As EventArgs) Handles lbl_shift_id.TextChanged
        Dim shift_id_has_value As Boolean = Not String.IsNullOrWhiteSpace(lbl_shift_id.Text) AndAlso lbl_shift_id.Text <> "0"
        btn_start.Enabled = shift_id_has_value
    End Sub

    ''' <summary>
    ''' Runs the full close sequence: reload the shift, open the drawer, ensure cash-out, close,
    ''' print and notify.
    ''' </summary>
    Private Async Sub btn_start_Click(sender As Object, e As EventArgs) Handles btn_start.Click
        ' Reloads shift_id right before closing, so a shift closed elsewhere since the form loaded
        ' is caught here.
        If Not check_Opened_shift() Then Exit Sub
        Try
            Open_Cash_Drawer(Printer_name)

            ' A shift with no cash-out record must get one through the Collection_Master dialog;
            ' anything other than OK aborts the close.
            If Not check_cash_out() Then
                Using frm As New Collection_Master
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Else
                        MsgBox("Shift end process cancelled!", "Shift Close", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                End Using
            End If


            Me.ProgressBar1.Style = ProgressBarStyle.Marquee
            Me.ProgressBar1.Visible = True
            btn_start.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The helper runs on a pool thread; the await resumes here on the UI thread, so the
            ' controls can be updated afterwards.
            Dim closeResult As Boolean = Await Start_Close_shift_Async(shift_id.ToString, Branch_Code)
            If closeResult Then
                ' Printing runs only after a successful close, and a print failure does not undo
                ' the close; it only warns the user.
                Dim Is_printed As Boolean = Await print_shift(shift_id.ToString, Branch_Code)
                If Not Is_printed Then
                    MsgBox("Shift was closed, but the shift report did not print. Please check the printer setup and reprint the shift report from the Shift End report screen.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                ' The accounting warning is shown after printing, because a warning still counts
                ' as a successful close.
                ShowShiftCloseWarningIfAny()
                shift_id = 0
                ' End terminates the process at once, so nothing after it runs when the form was
                ' opened from the POS.
                If From_Pos Then End
                ' Setting DialogResult on a modally shown form closes it with OK.
                DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                ShowShiftCloseFailureDetails()
            End If
        Catch ex As SqlClient.SqlException
            MsgBox("btn_start_Click: " & ex.Message, MsgBoxStyle.Critical, "btn_start_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.ProgressBar1.Visible = False
            Me.ProgressBar1.Style = ProgressBarStyle.Blocks
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btn_start.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the helper succeeds, with or without an accounting warning, and the status
    ''' update runs; every False path leaves details in LastCloseShiftErrorDetails.
    ''' </summary>
    Public Async Function Start_Close_shift_Async(ByVal shift_id As String, ByVal branch_code As String) As Task(Of Boolean)
        Dim currentShiftId As Integer = 0
        Dim currentBranchCode As String = branch_code
        ' Cleared first so the Show subs never report text from an earlier attempt.
        LastCloseShiftErrorDetails = String.Empty
        LastCloseShiftWarningDetails = String.Empty

        Try
            ' The parameter shift_id shadows the class property here; for example, "abc" fails to
            ' parse, leaves currentShiftId at 0 and records a validation failure.
            If Not Integer.TryParse(shift_id, currentShiftId) Then
                SetLastCloseShiftFailure("Validate shift ID", "Invalid shift ID: " & If(shift_id, String.Empty), currentShiftId, currentBranchCode, Nothing)
                Return False
            End If

            ' CloseShiftDetailed runs off the UI thread; its own failures come back through
            ' Success and ToDisplayText, and exceptions are caught below.
            Dim closeResult As ShiftCloseResult = Await Task.Run(Function() ShiftCloseHelper.CloseShiftDetailed(currentShiftId, currentBranchCode))

            If closeResult Is Nothing Then
                SetLastCloseShiftFailure("Run shift close helper", "Shift close returned no result.", currentShiftId, currentBranchCode, Nothing)
                Return False
            End If

            ' Helper failure text is stored and logged as is, without the SetLastCloseShiftFailure
            ' layout.
            If Not closeResult.Success Then
                LastCloseShiftErrorDetails = closeResult.ToDisplayText()
                LogShiftCloseFailure(LastCloseShiftErrorDetails)
                Return False
            End If

            ' A warning does not stop the close; the text is kept for ShowShiftCloseWarningIfAny.
            If closeResult.HasAccountingWarning Then
                LastCloseShiftWarningDetails = closeResult.ToDisplayText()
                LogShiftCloseWarning(LastCloseShiftWarningDetails)
            End If

            If closeResult.Success Then
                Using MYCONN As SqlClient.SqlConnection = GetConnection(60)
                    If MYCONN Is Nothing OrElse MYCONN.State <> ConnectionState.Open Then
                        SetLastCloseShiftFailure("Finalize shift status", "Database connection is not open while finalizing the shift status.", currentShiftId, currentBranchCode, Nothing)
                        Return False
                    End If

                    ' The tend IS NULL condition means a shift that already has an end time keeps
                    ' its original tend and status, and the update affects zero rows.
                    Using CMD As New SqlClient.SqlCommand("UPDATE shift_master SET tend = GETDATE(), status = 'C' WHERE branch_code = @branch_code AND shiftid = @shift_id and tend is null;", MYCONN)
                        CMD.CommandType = CommandType.Text
                        CMD.CommandTimeout = 0
                        CMD.Parameters.Add("@shift_id", SqlDbType.Int).Value = currentShiftId
                        CMD.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(currentBranchCode, String.Empty)
                        CMD.ExecuteNonQuery()
                    End Using
                End Using
            End If

            Return True
        Catch ex As Exception
            ' Any exception, including those from the awaited helper, is turned into the stored
            ' failure text here.
            LastCloseShiftErrorDetails = BuildShiftCloseExceptionDetails("Start_Close_shift_Async", ex, currentShiftId, currentBranchCode)
            LogShiftCloseFailure(LastCloseShiftErrorDetails)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prints the report, then emails it as a PDF when a mail sender row asks for it; returns False
    ''' only when printing or report building fails, since email problems still return True.
    ''' </summary>
    Private Async Function print_shift(ByVal shift_id As String, ByVal branch_code As String) As Task(Of Boolean)
        Try
            Dim shiftPrinter As New PrintShift(shift_id, shift_id, "", "", False, "", branch_code)

            Try
                Dim shiftendcopy As Integer = 1
                ' TryParse sets shiftendcopy to 0 on failure, so a value such as "abc" ends at 0
                ' and the next line raises it back to 1, as it does a stored "0".
                Int32.TryParse(Convert.ToString(mycon.IsNull(Code.get_system_parameter_value("shiftendcopy"), 1)), shiftendcopy)
                If shiftendcopy < 1 Then shiftendcopy = 1

                If Not shiftPrinter.Print(shiftendcopy) Then
                    Return False
                End If

                Dim shiftReportDs As DataSet = shiftPrinter.Get_Shift_Report()
                If shiftReportDs Is Nothing OrElse Not shiftReportDs.Tables.Contains("shift_master") OrElse shiftReportDs.Tables("shift_master").Rows.Count = 0 Then
                    MsgBox("No shift report data found.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If

                ' A language id of 1 selects Arabic and any other value selects English.
                Dim shiftLanguage As PrintShift.ShiftReportLanguage = If(default_language_master_id = 1, PrintShift.ShiftReportLanguage.Arabic, PrintShift.ShiftReportLanguage.English)
                Dim shiftHtml As String = shiftPrinter.BuildShiftHtml(shiftReportDs, shiftLanguage, PrintShift.ShiftReportLayout.Thermal, Nothing)
                If String.IsNullOrWhiteSpace(shiftHtml) Then
                    MsgBox("Failed to generate shift report HTML.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If

                ' Email is attempted only when sender data is loaded and a sender row has
                ' send_shift_report = 1; otherwise printing alone counts as success.
                If dst_mail_sender IsNot Nothing AndAlso dst_mail_sender.Tables.Count > 0 Then
                    Dim selectedMailSender() As DataRow = dst_mail_sender.Tables(0).Select("send_shift_report=1")
                    If selectedMailSender.Length = 0 Then
                        Return True
                    End If
                    Try
                        ' A blank result or a path with no file on disk is treated as a failed
                        ' PDF, but the print still stands.
                        Dim shiftPdfFile As String = GreenTechPrint.WkHtmlToPdfPrinter.RenderPDF(shiftHtml, "", Nothing, 180000)
                        If String.IsNullOrWhiteSpace(shiftPdfFile) OrElse IO.File.Exists(shiftPdfFile) = False Then
                            MsgBox("Shift report printed, but the email PDF could not be generated.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return True
                        Else
                            Dim attachment As Byte() = IO.File.ReadAllBytes(shiftPdfFile)

                            Dim mailto As String = mycon.IsNull(Code.get_system_parameter_value("mail_report_receiver"), "").ToString
                            ' Semicolon-separated receivers become comma-separated, so "a;b"
                            ' becomes "a,b".
                            mailto = mailto.Replace(";", ",")

                            Dim mailService As New maxmail.MaxEmail(companyid)
                            Await mailService.SendMail(DeviceID, "RETA", mailto, "Shift End Report", "Automatic shift-end report from Contoso POS", "Contoso Auto Mail Service", attachment, "pdf")
                        End If
                    Catch ex As Exception
                        ' Email errors are reported but fall through to Return True, because the
                        ' report has already printed.
                        MsgBox("Shift report printed, but sending the shift email failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                End If

                Return True
            Finally
                ' Runs on every exit from the inner block, including the early returns, so the
                ' printer object is always disposed.
                shiftPrinter.Dispose()
            End Try
        Catch ex As Exception
            ' Catches failures from constructing PrintShift and any exception not handled inside.
            MsgBox("Shift printing failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

End Class
