' Runs the last step of a setup wizard. When the form is shown, it prints a summary of the newest
' baseline package and builds install options from values entered on earlier wizard forms. It then
' hands those options to FreshInstallProcessor.Run, which reports progress back through
' HandleInstallProgress. Every progress message goes to the text box, and messages that look like
' errors are also buffered with a timestamp and written to a log file under the startup folder.
' The stop_install flag reaches the processor through a cancellation callback. Cancelling drops
' the target database only when databaseCreated is set, then disposes the form.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Public Class frm_apply_wizard
    ''' <summary>
    ''' Set by the cancel button or by closing the form without OK. The processor reads it through
    ''' CancellationRequested, and RunSeedCommand checks it too. Run does not reset it.
    ''' </summary>
    Dim stop_install As Boolean = False
    Private hadFailure As Boolean = False
    ''' <summary>
    ''' Copied from the install result, then raised by one when Run catches a general exception.
    ''' </summary>
    Private errorCount As Integer = 0
    ''' <summary>
    ''' Gates both DropNewDatabaseIfCreated and RegisterNewConnection, so nothing is dropped or
    ''' registered unless the processor reported creating the database.
    ''' </summary>
    Private databaseCreated As Boolean = False
    Private connectionRegistered As Boolean = False
    ''' <summary>
    ''' Empty until the first flush of a run picks a name. Later flushes in the same run rewrite
    ''' that same file.
    ''' </summary>
    Private logFilePath As String = String.Empty
    ''' <summary>
    ''' Holds only the error-like lines, each with a timestamp, not every progress message.
    ''' </summary>
    Private ReadOnly logBuffer As New List(Of String)()

    Private Sub frm_apply_wizard_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetupWizardBranding.Apply(Me)
    End Sub


    Private Sub frm_welcome_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The next button sets OK before the form closes, so any other way of closing counts as a
        ' cancel.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            stop_install = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    Private Sub AppendLog(message As String)
        ' A Nothing message still adds an empty line to the text box.
        Dim lineText As String = If(message, String.Empty)
        RichTextBox1.AppendText(lineText & Environment.NewLine)
    End Sub

    Private Sub BufferErrorLog(message As String)
        ' Blank messages are dropped, so the log never gets a timestamp with no text.
        If Not String.IsNullOrWhiteSpace(message) Then
            logBuffer.Add(String.Format("[{0}] {1}", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), message))
        End If
    End Sub

    Private Function IsErrorLogMessage(message As String) As Boolean
        If String.IsNullOrWhiteSpace(message) Then
            Return False
        End If

        ' Keyword check on a trimmed, lowercased copy. "Script FAILED on step 3" matches "failed".
        ' "cannot " needs a trailing space, so a trimmed message ending in "cannot" does not match
        ' on that keyword.
        Dim normalized As String = message.Trim().ToLowerInvariant()
        Return normalized.Contains("error") OrElse
               normalized.Contains("failed") OrElse
               normalized.Contains("invalid") OrElse
               normalized.Contains("could not") OrElse
               normalized.Contains("cannot ") OrElse
               normalized.Contains("exception") OrElse
               normalized.Contains("already has") OrElse
               normalized.Contains("not found")
    End Function

    Private Sub FlushLogToFile()
        ' No log file is created for a run that buffered no errors.
        If logBuffer.Count = 0 Then
            Return
        End If

        If String.IsNullOrWhiteSpace(logFilePath) Then
            ' The file name is chosen once per run, from the target database name and the time of
            ' the first flush.
            Dim logDirectory As String = Path.Combine(Application.StartupPath, "Logs")
            Directory.CreateDirectory(logDirectory)
            Dim databaseName As String = code.frmserver.Selected_Database
            If String.IsNullOrWhiteSpace(databaseName) Then
                databaseName = "database"
            End If

            ' Replaces characters the file system rejects, so a name such as "Sales/2" becomes
            ' "Sales_2".
            For Each invalidChar As Char In Path.GetInvalidFileNameChars()
                databaseName = databaseName.Replace(invalidChar, "_"c)
            Next

            logFilePath = Path.Combine(logDirectory, String.Format("SetupWizard_{0}_{1}.log", databaseName, DateTime.Now.ToString("yyyyMMdd_HHmmss")))
        End If

        ' The whole buffer is written every time, so a second flush rewrites earlier entries
        ' rather than appending duplicates. The "Started" line takes the time of the current
        ' flush.
        Dim builder As New StringBuilder()
        builder.AppendLine("Setup Wizard Log")
        builder.AppendLine("Started: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))

        For Each entry As String In logBuffer
            builder.AppendLine(entry)
        Next

        File.WriteAllText(logFilePath, builder.ToString(), Encoding.UTF8)
    End Sub

    Private Sub HandleInstallProgress(info As UpgradeProgressInfo)
        If info Is Nothing Then
            Return
        End If

        ' A zero or negative TotalSteps keeps the previous maximum but never lets it stay below 1.
        If info.TotalSteps > 0 Then
            ProgressBar1.Maximum = info.TotalSteps
        ElseIf ProgressBar1.Maximum <= 0 Then
            ProgressBar1.Maximum = 1
        End If

        ' Clamped because setting Value outside 0..Maximum throws. With Maximum 10, a CurrentStep
        ' of 12 shows 10 and -1 shows 0.
        Dim currentStepValue As Integer = info.CurrentStep
        If currentStepValue < 0 Then currentStepValue = 0
        If currentStepValue > ProgressBar1.Maximum Then currentStepValue = ProgressBar1.Maximum
        ProgressBar1.Value = currentStepValue

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            AppendLog(info.Message)
            If IsErrorLogMessage(info.Message) Then
                BufferErrorLog(info.Message)
            End If
        End If

        ' The install runs on the UI thread, so this lets the bar and text box repaint, and lets
        ' pending clicks and close requests run in the middle of the install.
        Application.DoEvents()
    End Sub

    Private Sub LoadInstallSummary()
        ' Only the file-bound error lines survive from the summary. Clearing here starts each run
        ' with an empty text box.
        RichTextBox1.Clear()

        Try
            Dim packageRoot As String = UpgradePackageRunner.GetDefaultPackageRoot()
            If UpgradePackageRunner.HasBaselinePackage(packageRoot) Then
                Dim baselinePackagePath As String = UpgradePackageRunner.FindLatestBaselinePackage(packageRoot)
                Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(baselinePackagePath)
                ' Stored globally before BuildFreshInstallOptions is called, so the options pass
                ' the manifest's version.
                code.frmcreatefiles.Application_Version = manifest.PackageVersion

                AppendLog("Install Mode: New database")
                AppendLog("Selection Mode: Latest baseline package + pending migrations")
                AppendLog("Package Manifest: " & baselinePackagePath)
                AppendLog("Target Database: " & code.frmserver.Selected_Database)
                AppendLog("Application Version: " & code.frmcreatefiles.Application_Version)
                AppendLog("")

                ' Counts are case-insensitive: "Table" and "table" share one entry, kept under
                ' whichever spelling appeared first.
                Dim scriptTypeCounts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                If manifest.Scripts IsNot Nothing Then
                    For Each packageScript As UpgradePackageScript In manifest.Scripts
                        Dim scriptType As String = If(String.IsNullOrWhiteSpace(packageScript.ScriptType), "(unknown)", packageScript.ScriptType)
                        If Not scriptTypeCounts.ContainsKey(scriptType) Then
                            scriptTypeCounts.Add(scriptType, 0)
                        End If
                        scriptTypeCounts(scriptType) += 1
                    Next
                End If

                AppendLog("Summary By Type")
                AppendLog(New String("-"c, 60))
                Dim sortedTypes As New List(Of String)(scriptTypeCounts.Keys)
                ' Uses the default culture-aware string comparison to order the type names.
                sortedTypes.Sort()
                For Each scriptType As String In sortedTypes
                    AppendLog(scriptType & ": " & scriptTypeCounts(scriptType).ToString())
                Next
                AppendLog("")

                AppendLog("Please Wait ...")
            Else
                AppendLog("Install Mode: New database")
                AppendLog("Selection Mode: Baseline package required")
                AppendLog("Target Database: " & code.frmserver.Selected_Database)
                AppendLog("Package Root: " & packageRoot)
                AppendLog("Error: " & UpgradePackageRunner.BuildMissingBaselinePackageMessage(packageRoot))
                AppendLog("")
            End If
        Catch ex As Exception
            Dim errorMessage As String = "Failed to load install summary: " & ex.Message
            AppendLog(errorMessage)
            BufferErrorLog(errorMessage)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the other wizard forms at call time. The lambda reads the stop_install field each time
    ''' it is invoked, so it sees a cancel set later.
    ''' </summary>
    Private Function BuildFreshInstallOptions() As FreshInstallOptions
        Return New FreshInstallOptions() With {
            .MasterConnectionString = code.frmserver.selected_master_connection_string,
            .TargetConnectionString = code.frmserver.Selected_Connection_String,
            .TargetDatabaseName = code.frmserver.Selected_Database,
            .PackageRoot = UpgradePackageRunner.GetDefaultPackageRoot(),
            .InstallPath = code.frmcreatefiles.TextBox1.Text,
            .CreateDesktopShortcut = True,
            .ApplicationVersion = code.frmcreatefiles.Application_Version,
            .ConnectionName = "PrisaVex",
            .ServerName = code.frmserver.cmbServer.Text,
            .UserId = code.frmserver.txt_user_id.Text,
            .Password = code.frmserver.txt_password.Text,
            .CompanyName = code.frmcompany.txt_company_name.Text,
            .AdminId = code.frmcompany.txt_id.Text,
            .AdminUserName = code.frmcompany.txt_user_name.Text,
            .AdminPassword = code.frmcompany.txt_password.Text,
            .CurrencyCode = Convert.ToString(code.frmcompany.cmb_currency.SelectedValue),
            .CurrencyDigits = GetSelectedCurrencyDigits(),
            .CountryCode = GetSelectedCountryCode(),
            .Phone2 = code.frmcompany.txt_phone2.Text,
            .Mobile = code.frmcompany.txt_mobile.Text,
            .CancellationRequested = Function() stop_install,
            .ConnectionUpdater = AddressOf RegisterFreshConnection}
    End Function

    ''' <summary>
    ''' Falls back to 3 when nothing is selected, the row has no curr_digit column, or the
    ''' conversion throws, because the empty Catch swallows the error.
    ''' </summary>
    Private Function GetSelectedCurrencyDigits() As Integer
        Try
            If code.frmcompany.cmb_currency.SelectedItem IsNot Nothing Then
                Dim selectedRow As DataRowView = TryCast(code.frmcompany.cmb_currency.SelectedItem, DataRowView)
                If selectedRow IsNot Nothing AndAlso selectedRow.Row.Table.Columns.Contains("curr_digit") Then
                    Return CInt(selectedRow("curr_digit"))
                End If
            End If
        Catch
        End Try

        Return 3
    End Function

    ''' <summary>
    ''' Reads a Code property by reflection, so any item type that exposes Code works. Otherwise the
    ''' preset default is returned, and a failure is only buffered.
    ''' </summary>
    Private Function GetSelectedCountryCode() As String
        Dim countryCode As String = "BH"

        Try
            If code.frmcompany.cmb_country.SelectedItem IsNot Nothing Then
                Dim selectedCountry As Object = code.frmcompany.cmb_country.SelectedItem
                If selectedCountry IsNot Nothing AndAlso selectedCountry.GetType().GetProperty("Code") IsNot Nothing Then
                    countryCode = Convert.ToString(selectedCountry.GetType().GetProperty("Code").GetValue(selectedCountry, Nothing))
                End If
            End If
        Catch ex As Exception
            BufferErrorLog("Country selection failed: " & ex.Message)
        End Try

        Return countryCode
    End Function

    Private Sub RegisterFreshConnection(connectionName As String, serverName As String, databaseName As String, userId As String, password As String, applicationVersion As String, installPath As String)
        ' The connection is added at most once per Run, and Run resets the flag. When the name is
        ' taken it is registered under a new one (PrisaVex1...), which the file step then updates.
        If connectionRegistered Then
            Return
        End If

        ' The name the helper actually used is stored globally so later steps address the same
        ' connection entry.
        mycon.con.Connectionname = code.frm_conn.Add_New_Connection_Verified(connectionName, serverName, databaseName, userId, password, applicationVersion, "RETA", installPath, True).Connection_Name
        connectionRegistered = True
    End Sub

    ''' <summary>
    ''' Checks the flag before each command, so a cancel takes effect between statements, not during
    ''' one.
    ''' </summary>
    Private Sub RunSeedCommand(cn As SqlConnection, sql As String)
        If stop_install Then
            Throw New OperationCanceledException("Process canceled by user.")
        End If

        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
        End Using
    End Sub
    ''' <summary>
    ''' Registers at most once, and only after the database was created. It takes the database name
    ''' from ComboBox2 and the version from Application.ProductVersion.
    ''' </summary>
    Private Sub RegisterNewConnection()
        If connectionRegistered OrElse Not databaseCreated Then
            Return
        End If

        code.frm_conn.Add_New_Connection_Verified(
            "PrisaVex",
            code.frmserver.cmbServer.Text,
            code.frmserver.ComboBox2.Text,
            code.frmserver.txt_user_id.Text,
            code.frmserver.txt_password.Text,
            Application.ProductVersion,
            "RETA",
            code.frmcreatefiles.TextBox1.Text,
            True)
        connectionRegistered = True
    End Sub

    Public Sub Run()
        ' Resets all per-run state so the flags and log path describe only this attempt.
        hadFailure = False
        errorCount = 0
        databaseCreated = False
        connectionRegistered = False
        logFilePath = String.Empty
        logBuffer.Clear()

        Try
            ' Disabled during the install so the buttons cannot restart or leave it. The Finally
            ' block turns them back on.
            btn_next.Enabled = False
            btn_cancel.Enabled = False
            ProgressBar1.Value = 0

            LoadInstallSummary()

            Dim installResult As FreshInstallResult = FreshInstallProcessor.Run(
                BuildFreshInstallOptions(),
                AddressOf HandleInstallProgress)
            ' Copied before the cancel check, so DropNewDatabaseIfCreated knows whether a database
            ' exists to drop.
            databaseCreated = installResult.DatabaseCreated
            hadFailure = installResult.HadFailure
            errorCount = installResult.ErrorCount
            If Not String.IsNullOrWhiteSpace(installResult.ApplicationVersion) Then
                code.frmcreatefiles.Application_Version = installResult.ApplicationVersion
            End If

            FlushLogToFile()

            ' Cancellation is checked before success, so a cancelled run cleans up and closes
            ' rather than reporting an error.
            If stop_install Then
                cancel_setup(Nothing)
                Return
            End If

            If Not installResult.Succeeded Then
                ' Thrown so the general handler below logs the message, flushes the file and
                ' re-enables the buttons.
                Throw New ApplicationException(installResult.ErrorMessage)
            End If

            ProgressBar1.Value = 0
            AppendLog("Database Created Successfully ...")
            If installResult.HadFailure Then
                AppendLog("Warning: Setup completed with script warnings. Review the setup log file for details.")
            End If
            ' Rewrites the log with any lines buffered since the first flush. It creates nothing
            ' if the buffer is still empty.
            FlushLogToFile()

            If Not String.IsNullOrWhiteSpace(logFilePath) Then
                AppendLog("Log File: " & logFilePath)
            End If

            btn_next.Enabled = True
            btn_cancel.Enabled = True
        Catch ex As OperationCanceledException
            ' Raised by the processor or by RunSeedCommand once stop_install is set.
            AppendLog(ex.Message)
            FlushLogToFile()
            cancel_setup(Nothing)
        Catch ex As Exception
            hadFailure = True
            errorCount += 1
            AppendLog("Connection registration skipped because fresh install did not complete successfully.")
            Dim errorMessage As String = "Error: " & ex.Message
            AppendLog(errorMessage)
            BufferErrorLog(errorMessage)
            FlushLogToFile()
            If Not String.IsNullOrWhiteSpace(logFilePath) Then
                AppendLog("Log File: " & logFilePath)
            End If
            btn_next.Enabled = True
            btn_cancel.Enabled = True
        Finally
            ' cancel_setup disposes the form, so its controls are touched only while it still
            ' exists.
            If Not Me.IsDisposed Then
                btn_next.Enabled = True
                btn_cancel.Enabled = True
            End If
        End Try

    End Sub

    Public Sub cancel_setup(cn As SqlConnection)

        ' Closes a connection passed in, then drops the new database, then disposes the form.
        ' Callers here pass Nothing.
        RichTextBox1.AppendText(vbCrLf & "Process Canceled Created  ...")
        If Not IsNothing(cn) Then
            cn.Close()
            cn.Dispose()
        End If
        DropNewDatabaseIfCreated()
        Me.Dispose()
    End Sub

    Private Sub DropNewDatabaseIfCreated()
        If Not databaseCreated OrElse String.IsNullOrWhiteSpace(code.frmserver.Selected_Database) Then
            Return
        End If

        Try
            Dim databaseName As String = code.frmserver.Selected_Database.Trim()
            Dim quotedDatabaseName As String = QuoteSqlIdentifier(databaseName)
            ' DB_ID can take a parameter, but ALTER and DROP DATABASE cannot, so the name is
            ' spliced in as a bracket-quoted identifier. SINGLE_USER WITH ROLLBACK IMMEDIATE ends
            ' other sessions so the drop is not blocked by open connections.
            Dim dropSql As String =
                "IF DB_ID(@DatabaseName) IS NOT NULL " &
                "BEGIN " &
                "ALTER DATABASE " & quotedDatabaseName & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; " &
                "DROP DATABASE " & quotedDatabaseName & "; " &
                "END"

            Using cn As SqlConnection = code.frmserver.connect(True)
                ' When connect returns Nothing, no cleanup is attempted and nothing is logged.
                If cn Is Nothing Then
                    Return
                End If

                Using cmd As New SqlCommand(dropSql, cn)
                    cmd.Parameters.Add("@DatabaseName", SqlDbType.NVarChar, 128).Value = databaseName
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' Cleanup failures are only buffered. Cancellation still proceeds to dispose the form.
            BufferErrorLog("Database cleanup after cancellation failed: " & ex.Message)
        End Try
    End Sub

    Private Shared Function QuoteSqlIdentifier(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Throw New ArgumentException("Database name is required.", NameOf(value))
        End If

        ' Closing brackets are doubled so the name cannot end the identifier early: "a]b" becomes
        ' "[a]]b]".
        Return "[" & value.Replace("]", "]]") & "]"
    End Function


    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click

        ' Flag set first so FormClosing and any running install see the cancel. The server form is
        ' shown again after this form is disposed.
        stop_install = True
        cancel_setup(Nothing)
        code.frmserver.Show()

    End Sub
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        code.frmcreatefiles.Show()
        ' Setting OK closes the form without FormClosing treating it as a cancel.
        MyClass.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frm_apply_wizard_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The install starts on Shown, not Load, so the form is visible before the long-running
        ' work blocks the UI thread.
        Run()
    End Sub
End Class
