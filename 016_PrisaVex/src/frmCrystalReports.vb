' Lists stored Crystal Report files in a grid and lets the user add .rpt files, delete reports and
' extract all reports to a folder, with every storage call going to CrystalReportStore.
' LoadGridAsync binds the table returned by the store and then rebuilds the layout and the delete
' button column. The add and delete handlers run their store calls on worker threads, come back to
' the UI thread and reload the grid. One CancellationTokenSource is shared by all these calls:
' Load creates it, btnReload replaces it, and closing the form cancels and disposes it.
Imports System.IO
Imports System.Threading

Public Class frmCrystalReports

    ''' <summary>
    ''' Cache folder under the application's startup folder; only DeleteReportAsync receives it
    ''' here.
    ''' </summary>
    Private ReadOnly _cacheFolder As String = Path.Combine(Application.StartupPath, "CrystalReportsCache")

    ''' <summary>
    ''' Read each time a token is needed, so an operation uses whichever source is current when it
    ''' reads the field; it is Nothing after the form starts closing.
    ''' </summary>
    Private _cts As CancellationTokenSource
    Private _extractTask As Task = Nothing
    ''' <summary>
    ''' Guards the check-then-start in StartExtractReportsBackground so two calls cannot both see no
    ''' running task and start two extractions.
    ''' </summary>
    Private _extractLock As New Object()

    Private Sub frmCrystalReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Created in Load so LoadGridAsync, first called from Shown, can read _cts.Token.
            _cts = New CancellationTokenSource()
        Catch ex As Exception
            Code.MsgBox("frmCrystalReports_Load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Starts at most one background extraction into the selected connection's report path. Every
    ''' exception, cancellation included, is swallowed inside the task, so the task always ends
    ''' without a fault.
    ''' </summary>
    Private Sub StartExtractReportsBackground()
        SyncLock _extractLock
            ' A completed task (finished, canceled or faulted) does not block a new start.
            If _extractTask IsNot Nothing AndAlso Not _extractTask.IsCompleted Then
                Return
            End If

            ' Resolved on the calling thread before Task.Run; a relative path is resolved against
            ' the current directory.
            Dim folderPath As String = Path.GetFullPath(mycon.selectedConnectionDetails.Report_Path)

            ' Progress captures the synchronization context of the thread that constructs it, and
            ' the guard stops BeginInvoke from throwing once the form is disposed or has no
            ' handle. The value is clamped to 0..100, so 130 shows as 100 and -5 as 0.
            Dim reportProgress As IProgress(Of Integer) = New Progress(Of Integer)(
            Sub(p)
                If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
                Me.BeginInvoke(
                Sub()
                    Try
                        ProgressBar1.Minimum = 0
                        ProgressBar1.Maximum = 100
                        ProgressBar1.Value = Math.Max(0, Math.Min(100, p))
                    Catch
                    End Try
                End Sub)
            End Sub)

            ' If the token is already canceled, Task.Run cancels the task without running the
            ' delegate; otherwise the delegate reads _cts.Token only when it runs.
            _extractTask = Task.Run(
                Async Function()
                    Try
                        Await CrystalReportStore.ExtractAllToFolderAsync(
                            folderPath,
                            reportProgress,
                            _cts.Token
                        ).ConfigureAwait(False)
                    Catch ex As OperationCanceledException
                    Catch
                    End Try
                End Function,
                _cts.Token
            )
        End SyncLock
    End Sub

    ''' <summary>
    ''' Adds the button column at index 0 only when no colDelete exists. In LoadGridAsync,
    ''' SetupGridUi has normally already added it at the end, so this call returns early.
    ''' </summary>
    Private Sub EnsureDeleteButtonColumn()
        Try
            If DataGridView1 Is Nothing Then Return
            If DataGridView1.Columns.Contains("colDelete") Then Return

            Dim btn As New DataGridViewButtonColumn() With {
            .Name = "colDelete",
            .HeaderText = "",
            .Text = "Delete",
            .UseColumnTextForButtonValue = True,
            .Width = 70
        }

            DataGridView1.Columns.Insert(0, btn)
            ' Turns off the new-row placeholder so it never shows a Delete button.
            DataGridView1.AllowUserToAddRows = False
        Catch ex As Exception
            Code.MsgBox("EnsureDeleteButtonColumn failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the grid layout after each bind. It ends by moving the delete column to the last
    ''' position.
    ''' </summary>
    Private Sub SetupGridUi()
        Try
            If DataGridView1 Is Nothing Then Return

            DataGridView1.AllowUserToAddRows = False
            DataGridView1.AllowUserToResizeRows = False
            DataGridView1.RowHeadersVisible = False
            DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DataGridView1.MultiSelect = False
            DataGridView1.ReadOnly = True

            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            DataGridView1.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

            ' The row template height applies only to rows created later; the final AllCells
            ' setting then sizes rows to their content.
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            DataGridView1.RowTemplate.Height = 32
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            EnsureDeleteButtonLastColumn()
        Catch ex As Exception
            Code.MsgBox("SetupGridUi failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Removes and re-adds colDelete so it ends last whatever position the rebind left it in. It
    ''' has a fixed width of 80 and is kept out of Fill sizing.
    ''' </summary>
    Private Sub EnsureDeleteButtonLastColumn()
        Try
            If DataGridView1 Is Nothing Then Return

            Dim name As String = "colDelete"

            If DataGridView1.Columns.Contains(name) Then
                DataGridView1.Columns.Remove(name)
            End If

            Dim btn As New DataGridViewButtonColumn() With {
            .Name = name,
            .HeaderText = "",
            .Text = "Delete",
            .UseColumnTextForButtonValue = True,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
            .Width = 80
        }

            DataGridView1.Columns.Add(btn)

            DataGridView1.Columns(name).Frozen = False

            ' ID and size columns fit their content, so Fill mode gives the remaining width to the
            ' other columns.
            If DataGridView1.Columns.Contains("report_id") Then
                DataGridView1.Columns("report_id").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End If
            If DataGridView1.Columns.Contains("file_size") Then
                DataGridView1.Columns("file_size").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End If

        Catch ex As Exception
            Code.MsgBox("EnsureDeleteButtonLastColumn failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the shared token so running store calls can stop, then disposes it. Errors are
    ''' ignored so the base closing logic always runs.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Try
            If _cts IsNot Nothing Then
                _cts.Cancel()
                _cts.Dispose()
                _cts = Nothing
            End If
        Catch
        End Try

        MyBase.OnFormClosing(e)
    End Sub

    Private Async Sub frmCrystalReports_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' LoadGridAsync shows its own errors, so this catch only resets the status label.
            Await LoadGridAsync().ConfigureAwait(True)
        Catch ex As Exception
            lblStatus.Text = "Ready"
        End Try
    End Sub

    ''' <summary>
    ''' Cancels operations that use the old source, installs a new one, pauses 150 ms and starts
    ''' extraction. If the earlier extraction task has not completed by then,
    ''' StartExtractReportsBackground returns without starting a new one.
    ''' </summary>
    Private Async Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        Try
            btnReload.Enabled = False

            If _cts IsNot Nothing Then
                Try
                    _cts.Cancel()
                Catch
                End Try
                Try
                    _cts.Dispose()
                Catch
                End Try
            End If

            _cts = New CancellationTokenSource()

            Await Task.Delay(150).ConfigureAwait(True)

            StartExtractReportsBackground()
        Catch ex As Exception
            Code.MsgBox("btnReload_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            btnReload.Enabled = True
        End Try
    End Sub

    Private Async Function LoadGridAsync() As Task
        Try
            Dim dt As DataTable = Await CrystalReportStore.GetReportsAsync(_cts.Token).ConfigureAwait(True)
            DataGridView1.AutoGenerateColumns = True
            DataGridView1.DataSource = dt

            SetupGridUi()
            EnsureDeleteButtonColumn()

            If DataGridView1.Columns.Contains("report_id") Then
                DataGridView1.Columns("report_id").HeaderText = "ID"
            End If
            If DataGridView1.Columns.Contains("report_name") Then
                DataGridView1.Columns("report_name").HeaderText = "Report Name"
            End If
            If DataGridView1.Columns.Contains("file_size") Then
                DataGridView1.Columns("file_size").HeaderText = "Size"
            End If
        Catch ex As Exception
            Code.MsgBox("LoadGridAsync failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Private Async Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Try
            ' Header cells give an index of -1.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If DataGridView1.Columns(e.ColumnIndex).Name <> "colDelete" Then Return

            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            If row Is Nothing Then Return

            Dim reportId As Integer = 0
            Dim reportName As String = ""

            ' A missing or non-numeric id leaves reportId at 0.
            If row.Cells("report_id") IsNot Nothing AndAlso row.Cells("report_id").Value IsNot Nothing Then
                Integer.TryParse(row.Cells("report_id").Value.ToString(), reportId)
            End If

            If row.Cells("report_name") IsNot Nothing AndAlso row.Cells("report_name").Value IsNot Nothing Then
                reportName = row.Cells("report_name").Value.ToString()
            End If

            ' Proceeds when either value identifies the report; for example id 0 with name "Sales"
            ' still goes on, and only id 0 with a blank name stops.
            If reportId <= 0 AndAlso String.IsNullOrWhiteSpace(reportName) Then Return

            Dim ans As MsgBoxResult = Code.MsgBox("Delete report: " & reportName & " ?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
            If ans <> MsgBoxResult.Yes Then Return

            ProgressBar1.Value = 0
            lblStatus.Text = "Deleting..."

            ' The store call runs on a worker thread, and ConfigureAwait(True) returns to the UI
            ' thread for the label and grid updates.
            Dim okDelete As Boolean = Await Task.Run(Async Function() Await CrystalReportStore.DeleteReportAsync(reportId, reportName, _cacheFolder, _cts.Token).ConfigureAwait(False)).ConfigureAwait(True)

            If Not okDelete Then
                lblStatus.Text = "Failed"
                Code.MsgBox("Failed to delete report.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return
            End If

            lblStatus.Text = "Deleted"
            ' Reloading rebinds the grid, so the deleted row disappears.
            Await LoadGridAsync().ConfigureAwait(True)
            lblStatus.Text = "Ready"
            ProgressBar1.Value = 0

        Catch ex As Exception
            Code.MsgBox("DataGridView1_CellContentClick failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Async Sub btnAddReport_Click(sender As Object, e As EventArgs) Handles btnAddReport.Click
        Dim ofd As New OpenFileDialog() With {
            .Filter = "Crystal Report (*.rpt)|*.rpt",
            .Title = "Select Crystal Report File(s)",
            .Multiselect = True,
            .CheckFileExists = True
        }

        Try
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If ofd.FileNames Is Nothing OrElse ofd.FileNames.Length = 0 Then Exit Sub

            btnAddReport.Enabled = False
            ProgressBar1.Value = 0

            Dim filesCount As Integer = ofd.FileNames.Length
            Dim filesDone As Integer = 0

            ' Combines finished files with the current file's percent. For example, 4 files, 1
            ' done and p = 50 gives (100 + 50) / 4 = 37.5, truncated to 37.
            Dim progInc As Action(Of Integer) = Sub(p)
                                                    Dim overall As Integer = CInt(Math.Truncate((CDec(filesDone) * 100D + CDec(p)) / CDec(filesCount)))
                                                    If overall < 0 Then overall = 0
                                                    If overall > 100 Then overall = 100

                                                    ProgressBar1.Value = overall
                                                End Sub

            Dim ok As Integer = 0
            Dim fail As Integer = 0

            For Each src As String In ofd.FileNames
                ' Checked between files only; a cancel jumps to the OperationCanceledException
                ' handler.
                _cts.Token.ThrowIfCancellationRequested()

                lblStatus.Text = $"Saving ({filesDone + 1}/{filesCount}) {Path.GetFileName(src)} ..."

                ' Created on the UI thread, so progInc runs there and reads filesDone as it stood
                ' after the previous file.
                Dim reportProgress As Progress(Of Integer) = New Progress(Of Integer)(progInc)

                Dim success As Boolean = Await Task.Run(Async Function() Await CrystalReportStore.SaveRptFileAsync(src, reportProgress, _cts.Token).ConfigureAwait(False)).ConfigureAwait(True)

                ' Incremented after the await, so the next file's progress starts from this file's
                ' share.
                filesDone += 1

                If success Then
                    ok += 1
                Else
                    fail += 1
                End If
            Next

            ProgressBar1.Value = 0
            lblStatus.Text = $"Saved: {ok}, Failed: {fail}"

            Await LoadGridAsync().ConfigureAwait(True)

        Catch ex As OperationCanceledException
            btnAddReport.Enabled = True
            ProgressBar1.Value = 0
            lblStatus.Text = "Canceled"
        Catch ex As Exception
            btnAddReport.Enabled = True
            ProgressBar1.Value = 0
            lblStatus.Text = "Ready"
            Code.MsgBox("btnAddReport_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Runs on every path, including the early Exit Sub lines, so the button is re-enabled
            ' and the dialog disposed.
            btnAddReport.Enabled = True
            ofd.Dispose()
        End Try
    End Sub

End Class
