' A Windows Forms viewer for log archives: it shows the folder tree under folderPath, and
' selecting a folder scans every ZIP below it on a background task. From each ZIP it reads the
' first "_log.json" entry into a ZatcaLogRow with a status icon and a row colour. The rows are
' then bound to the grid. The cancelSource field links the Cancel button, form closing and each
' new selection to the running scan. SafeUiInvoke carries every UI update from the worker thread
' back to the form. Double-clicking a row extracts that archive's XML and hash entries and opens
' them in Notepad.
Imports System.IO.Compression
Imports System.Threading
Imports Newtonsoft.Json.Linq
Public Class ZatcaLogViewerForm


    Public Property folderPath As String
    Public Property isLoaded As Boolean = False

    ''' <summary>
    ''' Rebuilds the whole tree each time it is called, with the full path stored in every node's
    ''' Tag so that selection handlers can read it back.
    ''' </summary>
    Private Sub LoadFolderTree(rootPath As String)
        TreeViewFolders.Nodes.Clear()

        Dim rootNode As New TreeNode(IO.Path.GetFileName(rootPath)) With {.Tag = rootPath}
        TreeViewFolders.Nodes.Add(rootNode)

        AddSubFolders(rootNode)
        TreeViewFolders.ExpandAll()
    End Sub

    ''' <summary>
    ''' Recurses depth-first through every subfolder. An exception from GetDirectories, for example
    ''' on a folder that cannot be listed, propagates up to the Load handler.
    ''' </summary>
    Private Sub AddSubFolders(node As TreeNode)
        Dim dirPath As String = node.Tag.ToString()
        Dim subDirs = IO.Directory.GetDirectories(dirPath)

        For Each [sub] In subDirs
            Dim subNode As New TreeNode(IO.Path.GetFileName([sub])) With {.Tag = [sub]}
            node.Nodes.Add(subNode)
            AddSubFolders(subNode)
        Next
    End Sub

    Private Sub SetupDataGridView()
    End Sub
    ''' <summary>
    ''' Runs for each cell, so every cell of a row gets that row's BackColor. Rows with no bound
    ''' item, and header cells (RowIndex -1), are left unchanged.
    ''' </summary>
    Private Sub DgvLogs_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DgvLogs.CellFormatting
        If e.RowIndex >= 0 AndAlso DgvLogs.Rows(e.RowIndex).DataBoundItem IsNot Nothing Then
            Dim row = CType(DgvLogs.Rows(e.RowIndex).DataBoundItem, ZatcaLogRow)
            DgvLogs.Rows(e.RowIndex).DefaultCellStyle.BackColor = row.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Each grid row is bound to one instance of this class. BackColor is read back by
    ''' CellFormatting, and ZipFile by the double-click handler through the column of that name.
    ''' </summary>
    Public Class ZatcaLogRow
        Public Property StatusIcon As String
        Public Property DocRef As String
        Public Property Signed As String
        Public Property ValidationStatus As String
        Public Property StatusDetails As String
        Public Property QR As String
        Public Property ZipFile As String
        Public Property BackColor As Color
    End Class

    ''' <summary>
    ''' Holds one token source per load. LoadLogsAsync creates it, the Cancel button only signals
    ''' it, and CancelCurrentLoad signals, disposes and clears it.
    ''' </summary>
    Private cancelSource As CancellationTokenSource

    ''' <summary>
    ''' Only requests cancellation; the worker notices it at the next ZIP. The "Canceled" text is
    ''' set later by LoadLogsAsync. Disabling the button stops the request from being sent twice.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        If cancelSource IsNot Nothing Then
            cancelSource.Cancel()
            BtnCancel.Enabled = False
            LblStatus.Text = "Canceling..."
        End If
    End Sub
    Private Sub DgvLogs_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvLogs.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub

        Dim zipPath = DgvLogs.Rows(e.RowIndex).Cells("ZipFile").Value.ToString()

        Try
            Using archive As ZipArchive = ZipFile.OpenRead(zipPath)
                For Each entry As ZipArchiveEntry In archive.Entries
                    ' Every matching entry is extracted to the temp folder under its bare name,
                    ' overwriting an earlier file with that name. One Notepad process is started
                    ' per entry.
                    If entry.Name.ToLower().EndsWith(".xml") OrElse entry.Name.ToLower().Contains("hash") Then
                        Dim tempPath As String = IO.Path.Combine(IO.Path.GetTempPath(), entry.Name)
                        entry.ExtractToFile(tempPath, True)

                        ' Open with Notepad
                        Process.Start("notepad.exe", tempPath)
                    End If
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show("Failed to extract: " & ex.Message)
        End Try
    End Sub
    Private Sub ZatcaLogViewerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tree is built before isLoaded is set, so the AfterSelect handler ignores selections
        ' raised before the form has finished loading.
        LoadFolderTree(folderPath)
        SetupDataGridView()
        isLoaded = True
    End Sub
    Private Sub ZatcaLogViewerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops a running scan at its next check. Later SafeUiInvoke calls then return without
        ' touching the disposed form.
        CancelCurrentLoad()
    End Sub
    ''' <summary>
    ''' Any exception from Cancel or Dispose is swallowed. Setting the field to Nothing is what
    ''' tells an older LoadLogsAsync that its source has been replaced or closed.
    ''' </summary>
    Private Sub CancelCurrentLoad()
        Try
            If cancelSource IsNot Nothing Then
                cancelSource.Cancel()
                cancelSource.Dispose()
                cancelSource = Nothing
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' BeginInvoke posts the action without waiting, so worker-thread updates are queued in the
    ''' order they are sent. Calls made on the UI thread run at once.
    ''' </summary>
    Private Sub SafeUiInvoke(action As System.Action)
        If action Is Nothing Then Exit Sub
        Try
            If Me.IsDisposed OrElse Me.Disposing OrElse Not Me.IsHandleCreated Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(action)
            Else
                action()
            End If
        Catch ex As ObjectDisposedException
            ' Form or handle is gone; ignore
        Catch ex As InvalidOperationException
            ' Handle teardown race; ignore
        End Try
    End Sub

    Private Async Sub TreeViewFolders_AfterSelectAsync(sender As Object, e As TreeViewEventArgs) Handles TreeViewFolders.AfterSelect
        If isLoaded = True Then
            Dim folderPath As String = e.Node.Tag.ToString()
            Await LoadLogsAsync(folderPath)
        End If
    End Sub

    ''' <summary>
    ''' Cancels and replaces any previous scan, resets the progress controls, then does the file
    ''' work inside Task.Run. Partial results are never shown: the grid is bound only when the loop
    ''' ends without cancellation.
    ''' </summary>
    Private Async Function LoadLogsAsync(folderPath As String) As Task
        ' Cancel any previous load
        CancelCurrentLoad()

        ' Create a new token source
        cancelSource = New CancellationTokenSource()
        Dim token = cancelSource.Token

        ' Skips the whole load if the form is closing or already closed.
        If Not IsDisposed AndAlso Not Disposing Then
            DgvLogs.DataSource = Nothing
            SetupDataGridView()

            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0
            LblStatus.Visible = True
            BtnCancel.Visible = True
            LblStatus.Text = "Loading ZIP files..."

            ' Reading files and parsing JSON run off the UI thread. Every control change inside
            ' this lambda goes through SafeUiInvoke.
            Await Task.Run(
            Sub()
                Dim zipFiles As String()
                Try
                    zipFiles = IO.Directory.GetFiles(folderPath, "*.zip", IO.SearchOption.AllDirectories)
                Catch ex As Exception
                    ' The message is copied into a local so the posted lambda does not depend on
                    ' the exception object.
                    Dim errorText = ex.Message
                    SafeUiInvoke(Sub()
                                     ProgressBar1.Visible = False
                                     BtnCancel.Visible = False
                                     BtnCancel.Enabled = True
                                     LblStatus.Text = "Failed to read folder: " & errorText
                                 End Sub)
                    Exit Sub
                End Try
                ' Newest files come first, ordered by creation time, so the grid lists recent
                ' archives at the top.
                Dim sortedZipFiles = zipFiles.OrderByDescending(Function(f) IO.File.GetCreationTime(f)).ToArray()
                Dim total = sortedZipFiles.Length
                Dim displayData As New List(Of ZatcaLogRow)()

                ' Binding an empty list clears any rows left from a previous folder before
                ' reporting that nothing was found.
                If total = 0 Then
                    SafeUiInvoke(Sub()
                                     DgvLogs.DataSource = displayData
                                     ProgressBar1.Visible = False
                                     BtnCancel.Visible = False
                                     BtnCancel.Enabled = True
                                     LblStatus.Text = "No ZIP files found."
                                 End Sub)
                    Exit Sub
                End If

                Dim failedCount As Integer = 0
                For i = 0 To total - 1
                    ' Cancellation is checked once per archive, so the archive being read is
                    ' finished before the loop stops.
                    If token.IsCancellationRequested Then Exit For

                    Dim zipFilePath = sortedZipFiles(i)

                    Try
                        Using archive As ZipArchive = ZipFile.OpenRead(zipFilePath)
                            For Each entry As ZipArchiveEntry In archive.Entries
                                ' Only the first matching entry is used; the Exit For below leaves
                                ' the entry loop. An archive without one adds no row and does not
                                ' count as failed.
                                If entry.Name.EndsWith("_log.json", StringComparison.OrdinalIgnoreCase) Then
                                    Using reader As New IO.StreamReader(entry.Open())
                                        Dim json = reader.ReadToEnd()
                                        Dim obj = JObject.Parse(json)

                                        Dim docRef = obj("docRef")?.ToString()
                                        Dim qr = obj("qr_value")?.ToString()
                                        Dim validationStatus = obj("response")?("validationResults")?("status")?.ToString()
                                        Dim reportingStatus = obj("response")?("reportingStatus")?.ToString()
                                        Dim clearanceStatus = obj("response")?("clearanceStatus")?.ToString()
                                        Dim signed = obj("signing_time")?.ToString()

                                        ' Extract and flatten warnings and errors
                                        Dim warnings As List(Of String) = obj("response")?("validationResults")?("warningMessages")?.Select(Function(w) w("message").ToString()).ToList()
                                        Dim errors = obj("response")?("validationResults")?("errorMessages")?.Select(Function(er) er("message").ToString()).ToList()

                                        ' Ensure non-null lists
                                        If warnings Is Nothing Then warnings = New List(Of String)()
                                        If errors Is Nothing Then errors = New List(Of String)()

                                        Dim row As New ZatcaLogRow With {
                                                  .DocRef = docRef,
                                                  .Signed = signed,
                                                  .ValidationStatus = validationStatus,
                                                  .StatusDetails = reportingStatus & " / " & clearanceStatus,
                                                  .QR = qr,
                                                  .ZipFile = zipFilePath
                                              }

                                        ' ✅ Reported or cleared without errors
                                        If (reportingStatus = "REPORTED" OrElse clearanceStatus = "CLEARED") AndAlso errors.Count = 0 Then
                                            If warnings.Count > 0 Then
                                                row.StatusIcon = "⚠️✅" ' Cleared with warnings
                                                row.BackColor = Color.FromArgb(255, 255, 210) ' Light yellow
                                            Else
                                                row.StatusIcon = "✅" ' Clean cleared
                                                row.BackColor = Color.FromArgb(220, 255, 220) ' Light green
                                            End If
                                        ElseIf errors.Count > 0 Then
                                            row.StatusIcon = "❌" ' Errors
                                            row.BackColor = Color.FromArgb(255, 220, 220) ' Light red
                                        ElseIf warnings.Count > 0 Then
                                            row.StatusIcon = "⚠️" ' Warnings
                                            row.BackColor = Color.FromArgb(255, 250, 200) ' Light orange
                                        Else
                                            row.StatusIcon = "ℹ️" ' Unknown
                                            row.BackColor = Color.FromArgb(230, 240, 255) ' Light blue
                                        End If

                                        displayData.Add(row)
                                    End Using
                                    Exit For
                                End If
                            Next
                        End Using
                    Catch
                        failedCount += 1
                    End Try

                    ' The decimal division keeps the fraction until truncation. For example, i = 2
                    ' and total = 8 gives 3/8 × 100 = 37.5, so the bar shows 37.
                    Dim currentProgress = CInt(Math.Truncate(((i + 1D) / total) * 100))
                    If currentProgress < ProgressBar1.Minimum Then currentProgress = ProgressBar1.Minimum
                    If currentProgress > ProgressBar1.Maximum Then currentProgress = ProgressBar1.Maximum
                    Dim processed = i + 1
                    SafeUiInvoke(Sub()
                                     ProgressBar1.Value = currentProgress
                                     LblStatus.Text = "Processing " & processed.ToString() & " of " & total.ToString() & "..."
                                 End Sub)
                Next

                If Not token.IsCancellationRequested Then
                    SafeUiInvoke(Sub()
                                     DgvLogs.DataSource = displayData
                                     DgvLogs.ClearSelection()

                                     ProgressBar1.Value = ProgressBar1.Maximum
                                     ProgressBar1.Visible = False
                                     BtnCancel.Visible = False
                                     BtnCancel.Enabled = True
                                     ' The count reports ZIP files scanned, not rows added, since
                                     ' archives without a log entry add no row.
                                     LblStatus.Text = "✔ Loaded " & total.ToString() & " ZIP files." & If(failedCount > 0, " " & failedCount.ToString() & " could not be read.", "")
                                 End Sub)
                End If

            End Sub)

            ' Shows "Canceled" only if no newer load has replaced the token source. A newer load
            ' has a different token, so an older scan does not overwrite its status. After
            ' CancelCurrentLoad the field is Nothing, so the message is still shown.
            If token.IsCancellationRequested AndAlso (cancelSource Is Nothing OrElse cancelSource.Token = token) Then
                SafeUiInvoke(Sub()
                                 ProgressBar1.Visible = False
                                 BtnCancel.Visible = False
                                 BtnCancel.Enabled = True
                                 LblStatus.Text = "⛔ Canceled."
                             End Sub)
            End If
        End If
    End Function

End Class
