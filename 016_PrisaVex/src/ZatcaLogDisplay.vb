' Watches a device export folder for new zip archives, reads the log JSON inside each one, and
' shows a colour-coded summary in this control, which slides open to show it. A FileSystemWatcher
' fires OnZipCreated on a worker thread. That method reads the entry with retries, then marshals
' to the UI thread for DisplayZatcaSummary, which classifies the result, raises ZatcaStatus and
' keeps the last invoice or parsed JSON for the details dialog. StartWatching must be called to
' create the watcher, the slide timer and a ten-minute timer that restarts the background service
' if it has stopped; StopWatching tears all three down on dispose or before re-watching.
Imports System.IO
Imports System.IO.Compression
Imports System.ServiceProcess
Imports System.Text
Imports System.Threading
Imports FendaVex
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ZatcaLogDisplay

    Private slideTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Final height in pixels of the slide-in animation.
    ''' </summary>
    Private targetHeight As Integer = 220
    ''' <summary>
    ''' Pixels added per slide tick. With the 15 ms interval, growing from 0 to 220 takes 11 ticks,
    ''' and a twelfth tick clamps the height and stops the timer.
    ''' </summary>
    Private animationSpeed As Integer = 20

    Private watcher As FileSystemWatcher
    Private svcTimer As System.Threading.Timer
    ''' <summary>
    ''' Folder the current watcher was built for, compared case-insensitively so StartWatching can
    ''' reuse it.
    ''' </summary>
    Private watchedFolder As String = ""

    ''' <summary>
    ''' Result of the last displayed log, reset by each DisplayZatcaSummary and read by btnLog_Click
    ''' to build the details view.
    ''' </summary>
    Private invoice As InvoiceResponse = Nothing
    ''' <summary>
    ''' Set only when the log failed to deserialize but still parsed as a JSON object.
    ''' </summary>
    Private parsed As JObject = Nothing

    ''' <summary>
    ''' Raised once for each DisplayZatcaSummary call; the parse-error and raw-JSON paths pass an
    ''' empty docRef.
    ''' </summary>
    Public Event ZatcaStatus(docRef As String, e As _ZatcaStatus)
    Public Enum _ZatcaStatus
        Success = 0
        Success_With_Warnings = 1
        Error_ = 2
    End Enum

    ''' <summary>
    ''' Puts the control in its idle state before any log arrives.
    ''' </summary>
    Private Sub ZatcaLogDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DoubleBuffered = True
        ApplyVisualState("⌛", "Waiting", Color.FromArgb(33, 73, 102), Color.FromArgb(247, 250, 252))
        If messageLabel IsNot Nothing Then messageLabel.Text = "Waiting for new invoice log..."
    End Sub

    ''' <summary>
    ''' Returns without action in the designer or when no folder resolves. Calling again for the
    ''' same folder only re-enables events instead of rebuilding the watcher and timers.
    ''' </summary>
    Public Sub StartWatching()
        If DesignMode Then Return
        Try
            Dim folder = ResolveWatchFolder()
            If String.IsNullOrWhiteSpace(folder) Then Return

            EnsureFolder(folder)

            If watcher IsNot Nothing AndAlso String.Equals(watchedFolder, folder, StringComparison.OrdinalIgnoreCase) Then
                watcher.EnableRaisingEvents = True
                Return
            End If

            ' Clears the old watcher and both timers so repeated calls do not stack handlers or
            ' service checks.
            StopWatching()

            ' Includes subdirectories so archives written into nested folders are still seen. Only
            ' Created is handled, so an archive overwritten in place is not re-read.
            watcher = New FileSystemWatcher(folder, "*.zip") With {
                .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.LastWrite Or NotifyFilters.CreationTime,
                .IncludeSubdirectories = True,
                .EnableRaisingEvents = True
            }
            AddHandler watcher.Created, AddressOf OnZipCreated

            slideTimer = New System.Windows.Forms.Timer() With {.Interval = 15}
            AddHandler slideTimer.Tick, AddressOf SlideInStep

            ' The first check runs ten minutes after watching starts and then every ten minutes,
            ' on a thread-pool thread.
            svcTimer = New System.Threading.Timer(AddressOf CheckAndRestartService, Nothing, TimeSpan.FromMinutes(10), TimeSpan.FromMinutes(10))


            watchedFolder = folder
            Me.DoubleBuffered = True
        Catch ex As Exception
            ShowError("Watch Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each resource is released in its own Try so a failure disposing one does not leave the
    ''' others running.
    ''' </summary>
    Private Sub StopWatching()
        Try
            If watcher IsNot Nothing Then
                RemoveHandler watcher.Created, AddressOf OnZipCreated
                watcher.EnableRaisingEvents = False
                watcher.Dispose()
                watcher = Nothing
            End If
        Catch
        End Try
        Try
            If slideTimer IsNot Nothing Then
                RemoveHandler slideTimer.Tick, AddressOf SlideInStep
                slideTimer.Stop()
                slideTimer.Dispose()
                slideTimer = Nothing
            End If
        Catch
        End Try
        Try
            If svcTimer IsNot Nothing Then
                svcTimer.Dispose() : svcTimer = Nothing
            End If
        Catch
        End Try
        watchedFolder = ""
    End Sub

    Private Sub ZatcaLogDisplay_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        StopWatching()
    End Sub

    ''' <summary>
    ''' Prefers the selected device's export path and falls back to zatca\synced under the
    ''' application folder. It returns an empty string when no device is selected or lookup throws,
    ''' which StartWatching treats as nothing to watch.
    ''' </summary>
    Private Function ResolveWatchFolder() As String
        Try
            If FendaVex Is Nothing Then Return ""
            Dim dev = FendaVex.GetSelectedDevice()
            If dev Is Nothing Then Return ""
            If Not String.IsNullOrWhiteSpace(dev.exportPath) Then Return dev.exportPath
            Return Path.Combine(Application.StartupPath, "zatca", "synced")
        Catch
            Return ""
        End Try
    End Function

    Private Shared Sub EnsureFolder(folderPath As String)
        If String.IsNullOrWhiteSpace(folderPath) Then Return
        If Not Directory.Exists(folderPath) Then Directory.CreateDirectory(folderPath)
    End Sub

    ''' <summary>
    ''' Starts the named service if it is not running and waits up to one minute for it. Any
    ''' exception, such as a missing service, no permission or the wait timing out, is discarded,
    ''' and the next timer tick tries again.
    ''' </summary>
    Private Sub CheckAndRestartService(state As Object)
        Try
            Using sc As New ServiceController("FendaVexService")
                sc.Refresh()
                If sc.Status <> ServiceControllerStatus.Running Then
                    sc.Start()
                    sc.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromMinutes(1))
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through the Forms timer. DisplayZatcaSummary resets the height to 0
    ''' before restarting it.
    ''' </summary>
    Private Sub SlideInStep(sender As Object, e As EventArgs)
        If Me.Height < targetHeight Then
            Me.Height += animationSpeed
        Else
            Me.Height = targetHeight
            slideTimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a watcher thread, so the zip is read off the UI thread and only the display work is
    ''' marshalled with BeginInvoke. An archive with no usable log entry is ignored silently.
    ''' </summary>
    Private Sub OnZipCreated(sender As Object, e As FileSystemEventArgs)
        Try
            Dim jsonString = ReadEntryFromZip(e.FullPath, "_log.json")
            If String.IsNullOrWhiteSpace(jsonString) Then Return
            If Me.InvokeRequired Then
                BeginInvoke(New Action(Sub() DisplayZatcaSummary(jsonString)))
            Else
                DisplayZatcaSummary(jsonString)
            End If
        Catch ex As Exception
            If Me.InvokeRequired Then
                BeginInvoke(New Action(Sub() ShowReadError(ex.Message)))
            Else
                ShowReadError(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Retries because the archive may still be open by its writer when Created fires. Each failed
    ''' open waits 250 ms, for at most six tries, about 1.5 s. The first entry whose name ends with
    ''' the suffix, ignoring case, is returned. An archive that opens but has no match is reopened
    ''' on each remaining attempt without a pause, then yields an empty string.
    ''' </summary>
    Private Function ReadEntryFromZip(zipPath As String, entrySuffix As String) As String
        For attempt As Integer = 1 To 6
            Try
                Using zip = ZipFile.OpenRead(zipPath)
                    For Each entry In zip.Entries
                        If entry.Name.EndsWith(entrySuffix, StringComparison.OrdinalIgnoreCase) Then
                            Using sr As New StreamReader(entry.Open())
                                Return sr.ReadToEnd()
                            End Using
                        End If
                    Next
                End Using
            Catch
                Thread.Sleep(250)
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Public, so callers can push a log string directly; the slide timer exists only after
    ''' StartWatching, hence the Nothing check.
    ''' </summary>
    Public Sub DisplayZatcaSummary(jsonString As String)
        Try
            If DesignMode Then Return

            Me.Height = 0
            Me.Visible = True
            Me.BringToFront()
            If slideTimer IsNot Nothing Then slideTimer.Start()

            ' Cleared first so the details dialog never shows data from a previous log if this one
            ' fails.
            invoice = Nothing
            parsed = Nothing

            Dim msg As New StringBuilder()
            ' A deserialization failure leaves invoice as Nothing and routes the text to the
            ' fallback view.
            Try
                invoice = JsonConvert.DeserializeObject(Of InvoiceResponse)(jsonString)
            Catch
            End Try

            If invoice IsNot Nothing Then
                RenderInvoiceSummary(invoice, msg)
            Else
                RenderFallbackSummary(jsonString, msg)
            End If

            If messageLabel IsNot Nothing Then
                messageLabel.ForeColor = Color.Black
                messageLabel.Text = msg.ToString()
            End If
        Catch ex As Exception
            If iconLabel IsNot Nothing Then iconLabel.Text = "⚠️"
            If titleLabel IsNot Nothing Then titleLabel.Text = "Parse Error"
            If messageLabel IsNot Nothing Then messageLabel.Text = ex.Message
            RaiseEvent ZatcaStatus("", _ZatcaStatus.Error_)
        End Try
    End Sub

    ''' <summary>
    ''' A log counts as success only when it was reported or cleared and has no errors; warnings
    ''' then choose between plain success and success with warnings. For example, reportingStatus
    ''' "REPORTED", an empty error list and one warning give the amber "Success with Warnings" state
    ''' and that event value. The other three outcomes all raise Error_ and differ only in
    ''' appearance.
    ''' </summary>
    Private Sub RenderInvoiceSummary(inv As InvoiceResponse, msg As StringBuilder)

        ' Null-conditional access and If defaults let a response missing any level still render,
        ' with empty fields.
        Dim status = If(inv.response?.validationResults?.status, "")
        Dim docRef = If(inv.docRef, "")
        Dim reporting = If(inv.response?.reportingStatus, "")
        Dim clearance = If(inv.response?.clearanceStatus, "")
        Dim signed = If(inv.signing_time, "")

        Dim warnings = inv.response?.validationResults?.warningMessages
        Dim errors = inv.response?.validationResults?.errorMessages

        If (reporting = "REPORTED" OrElse clearance = "CLEARED") AndAlso (errors Is Nothing OrElse errors.Count = 0) Then
            If warnings IsNot Nothing AndAlso warnings.Count > 0 Then
                ApplyVisualState("✅⚠️", "Success with Warnings", Color.FromArgb(160, 130, 0), Color.FromArgb(245, 255, 200))
                RaiseEvent ZatcaStatus(docRef, _ZatcaStatus.Success_With_Warnings)
            Else
                ApplyVisualState("✅", "Success", Color.FromArgb(34, 139, 34), Color.FromArgb(232, 248, 232))
                RaiseEvent ZatcaStatus(docRef, _ZatcaStatus.Success)
            End If
        Else
            If errors IsNot Nothing AndAlso errors.Count > 0 Then
                ApplyVisualState("❌", "Error", Color.FromArgb(178, 34, 34), Color.FromArgb(255, 235, 235))
                RaiseEvent ZatcaStatus(docRef, _ZatcaStatus.Error_)
            ElseIf warnings IsNot Nothing AndAlso warnings.Count > 0 Then
                ApplyVisualState("⚠️", "Warning", Color.FromArgb(218, 165, 32), Color.FromArgb(255, 250, 205))
                RaiseEvent ZatcaStatus(docRef, _ZatcaStatus.Error_)
            Else
                ApplyVisualState("ℹ️", "Info", Color.FromArgb(70, 130, 180), Color.FromArgb(230, 240, 255))
                RaiseEvent ZatcaStatus(docRef, _ZatcaStatus.Error_)
            End If
        End If

        msg.AppendLine($"Doc Ref: {docRef}")
        msg.AppendLine($"Status: {status}")
        msg.AppendLine($"Reporting: {reporting}")
        msg.AppendLine($"Clearance: {clearance}")
        msg.AppendLine($"Signed: {signed}")

        If warnings IsNot Nothing AndAlso warnings.Count > 0 Then
            msg.AppendLine()
            msg.AppendLine("Warnings:")
            ' Null entries in the message lists are skipped rather than printed.
            For Each w In warnings
                If w IsNot Nothing Then msg.AppendLine($" - {w.message}")
            Next
        End If

        If errors IsNot Nothing AndAlso errors.Count > 0 Then
            msg.AppendLine()
            msg.AppendLine("Errors:")
            For Each er In errors
                If er IsNot Nothing Then msg.AppendLine($" - {er.message}")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Pretty-prints the text when it parses as a JSON object. Otherwise, including for a top-level
    ''' array, the raw text is shown, and parsed stays Nothing.
    ''' </summary>
    Private Sub RenderFallbackSummary(jsonString As String, msg As StringBuilder)
        Try

            parsed = JObject.Parse(jsonString)
            msg.AppendLine("Fallback JSON View:")
            msg.AppendLine(parsed.ToString())
        Catch
            msg.AppendLine(jsonString)
        End Try

        ApplyVisualState("ℹ️", "Raw JSON", Color.Black, Color.White)
        RaiseEvent ZatcaStatus("", _ZatcaStatus.Error_)
    End Sub

    ''' <summary>
    ''' Labels are checked for Nothing because this can run before or after the designer controls
    ''' exist.
    ''' </summary>
    Private Sub ApplyVisualState(iconText As String, titleText As String, titleColor As Color, backColor As Color)
        If iconLabel IsNot Nothing Then iconLabel.Text = iconText
        If titleLabel IsNot Nothing Then
            titleLabel.Text = titleText
            titleLabel.ForeColor = titleColor
        End If
        Me.BackColor = backColor
    End Sub

    Private Sub ShowReadError(message As String)
        If iconLabel IsNot Nothing Then iconLabel.Text = "❌"
        If titleLabel IsNot Nothing Then titleLabel.Text = "Read Error"
        If messageLabel IsNot Nothing Then messageLabel.Text = message
    End Sub

    Private Sub ShowError(title As String, message As String)
        Try
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses only the device export path, with no startup-path fallback, and reports an empty path
    ''' instead. Inner exceptions are preferred for the message because they usually carry the
    ''' underlying cause.
    ''' </summary>
    Sub ZatcaLogDisplay_Click(sender As Object, e As EventArgs) Handles MyBase.Click, iconLabel.Click, messageLabel.Click, titleLabel.Click
        Try
            Dim dev = FendaVex.GetSelectedDevice()
            If dev Is Nothing Then Return
            Dim exportPath As String = dev.exportPath
            If String.IsNullOrWhiteSpace(exportPath) Then
                MsgBox("ZatcaLogDisplay_Click: Export path is empty.", Nothing, Nothing, MsgBoxStyle.Critical)
                Return
            End If
            Using viewer As New ZatcaLogViewerForm()
                viewer.folderPath = exportPath
                viewer.ShowDialog()
            End Using
        Catch ex As Exception
            Dim err = ex
            If ex.InnerException IsNot Nothing Then err = ex.InnerException
            MsgBox("ZatcaLogDisplay_Click: " + err.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub closeBtn_Click(sender As Object, e As EventArgs)
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Chooses the richest view available: formatted RTF for a deserialized invoice, then indented
    ''' JSON, then whatever the summary label shows.
    ''' </summary>
    Private Sub btnLog_Click(sender As Object, e As EventArgs) Handles btnLog.Click
        Dim logForm As New System.Windows.Forms.Form With {
            .Text = "ZATCA Log Details",
            .Size = New Size(700, 500),
            .StartPosition = FormStartPosition.CenterParent
        }

        Dim logText As New RichTextBox With {
            .Dock = DockStyle.Fill,
            .ReadOnly = True,
            .Font = New Font("Segoe UI", 10),
            .BackColor = Color.White
        }

        Try
            If invoice IsNot Nothing Then
                logText.Rtf = ConvertInvoiceToRtf(invoice)
            ElseIf parsed IsNot Nothing Then
                logText.Text = parsed.ToString()
            Else
                logText.Text = If(messageLabel IsNot Nothing, messageLabel.Text, "")
            End If
        Catch ex As Exception
            logText.Text = ex.Message
        End Try

        logForm.Controls.Add(logText)
        logForm.ShowDialog()
        ' The Font set on the RichTextBox is owned by this method, so it is disposed separately
        ' after the dialog closes.
        logForm.Dispose()
        logText.Font.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the RTF by hand. Unlike the summary, the warning and error headers appear whenever
    ''' the lists exist, even when empty. Only message texts pass through DetailsForm.EscapeRtf.
    ''' </summary>
    Private Function ConvertInvoiceToRtf(inv As InvoiceResponse) As String
        Dim rtf As New StringBuilder
        rtf.Append("{\rtf1\ansi\deff0{\fonttbl{\f0\fnil\fcharset0 Segoe UI;}}\n")
        rtf.Append("\viewkind4\uc1\pard\f0\fs20 ")

        rtf.AppendLine($"\b DocRef:\b0 {inv.docRef}\par")
        rtf.AppendLine($"\b Status:\b0 {inv.response?.validationResults?.status}\par")
        rtf.AppendLine($"\b Reporting:\b0 {inv.response?.reportingStatus}\par")
        rtf.AppendLine($"\b Clearance:\b0 {inv.response?.clearanceStatus}\par")
        rtf.AppendLine($"\b Signed:\b0 {inv.signing_time}\par")

        If inv.response?.validationResults?.warningMessages IsNot Nothing Then
            rtf.AppendLine("\b\cf2 Warnings:\b0\cf0\par")
            For Each w In inv.response.validationResults.warningMessages
                rtf.AppendLine($"- {DetailsForm.EscapeRtf(w.message)}\par")
            Next
        End If

        If inv.response?.validationResults?.errorMessages IsNot Nothing Then
            rtf.AppendLine("\b\cf3 Errors:\b0\cf0\par")
            For Each er In inv.response.validationResults.errorMessages
                rtf.AppendLine($"- {DetailsForm.EscapeRtf(er.message)}\par")
            Next
        End If

        rtf.Append("}")
        ' Splices a colour table in after \ansi. Its leading semicolon makes entry 0 the default
        ' colour, so \cf2 selects the amber 218,165,32 for warnings and \cf3 the red 178,34,34 for
        ' errors.
        Return rtf.ToString().Replace("\ansi", "\ansi{\colortbl ;\red34\green139\blue34;\red218\green165\blue32;\red178\green34\blue34;}")
    End Function

End Class
