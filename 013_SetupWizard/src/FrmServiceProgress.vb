' Shows progress while a background task installs each entry of
' ServiceInstallerHelper.ServiceList, one after another, from the folder passed to the
' constructor. The Load handler sizes the bar and starts RunWork on the thread pool. RunWork
' reports through UpdateStatus and UpdateProgress, which marshal to the UI thread with
' BeginInvoke. The Cancel button and form closing both signal the shared token source, and RunWork
' finally closes the form with a DialogResult telling how it ended.
Option Explicit On
Option Infer On

Imports System.IO
Imports System.Threading
Public Class FrmServiceProgress

    Private ReadOnly _filePath As String
    ''' <summary>
    ''' Shared by the UI handlers that cancel and by RunWork, which polls its token between
    ''' services.
    ''' </summary>
    Private ReadOnly _cts As New CancellationTokenSource()

    Public Sub New(filepth As String)
        InitializeComponent()
        _filePath = filepth
    End Sub

    Private Sub FrmServiceProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ProgressBar1.Minimum = 0
            ' One step per service: with three entries the bar runs from 0 to 3, matching the
            ' counter RunWork reports after each install.
            ProgressBar1.Maximum = ServiceInstallerHelper.ServiceList.Count
            ProgressBar1.Value = 0
            Label1.Text = "Starting..."

            ' Run work on a background thread
            Task.Run(Sub() RunWork(_cts.Token))
        Catch ex As Exception
            MsgBox("FrmServiceProgress_Load: " & ex.Message, MsgBoxStyle.Critical, "FrmServiceProgress_Load")
            ' If preparing the form fails, the caller gets Abort and no install is started.
            Me.DialogResult = DialogResult.Abort
            Me.Close()
        End Try
    End Sub

    Private Sub RunWork(token As CancellationToken)
        Dim counter As Integer = 0
        Dim result As DialogResult = DialogResult.OK
        Try
            For Each _sv In ServiceInstallerHelper.ServiceList
                ' Cancellation is checked only here, so an install already begun runs to its end
                ' before the loop stops.
                If token.IsCancellationRequested Then
                    result = DialogResult.Cancel
                    Exit For
                End If
                ' Each entry is read as file name, service name and display name, in that order.
                Dim _fullpth = Path.Combine(_filePath, _sv(0))
                Dim _sername = _sv(1)
                Dim _dispname = _sv(2)
                UpdateStatus($"Installing {_dispname}...")
                Dim ok = ServiceInstallerHelper.InstallSolviLorService(_fullpth, _sername, _dispname, "")
                ' Counted before the result is checked, so a failed service still advances the
                ' bar.
                counter += 1
                UpdateProgress(counter)
                If Not ok Then
                    UpdateStatus($"Failed: {_dispname}")
                    MsgBox($"Failed: {_dispname}", MsgBoxStyle.Critical, "FrmServiceProgress.RunWork")
                    result = DialogResult.Abort
                    Exit For
                End If
            Next
            ' Completion closes with OK, cancel with Cancel and failure with Abort.
            If Me.IsHandleCreated Then
                ' BeginInvoke needs a window handle, so without one the result is not posted and
                ' the form is not closed from here.
                BeginInvoke(New Action(Sub()
                                           Me.DialogResult = result
                                           Me.Close()
                                       End Sub))
            End If
        Catch ex As Exception
            MsgBox("FrmServiceProgress.RunWork: " & ex.Message, MsgBoxStyle.Critical, "FrmServiceProgress.RunWork")
            If Me.IsHandleCreated Then
                BeginInvoke(New Action(Sub()
                                           Me.DialogResult = DialogResult.Abort
                                           Me.Close()
                                       End Sub))
            End If
        End Try
    End Sub

    Private Sub UpdateStatus(text As String)
        Try
            If Me.IsHandleCreated Then
                BeginInvoke(New Action(Sub() Label1.Text = text))
            End If
        Catch ex As Exception
            MsgBox("FrmServiceProgress.UpdateStatus: " & ex.Message, MsgBoxStyle.Critical, "FrmServiceProgress.UpdateStatus")
        End Try
    End Sub

    Private Sub UpdateProgress(value As Integer)
        Try
            If Me.IsHandleCreated Then
                ' Clamped into the bar's range when applied, because the ProgressBar.Value setter
                ' throws on values outside Minimum..Maximum.
                BeginInvoke(New Action(Sub() ProgressBar1.Value = Math.Min(Math.Max(value, ProgressBar1.Minimum), ProgressBar1.Maximum)))
            End If
        Catch ex As Exception
            MsgBox("FrmServiceProgress.UpdateProgress: " & ex.Message, MsgBoxStyle.Critical, "FrmServiceProgress.UpdateProgress")
        End Try
    End Sub

    Private Sub FrmServiceProgress_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing by any route also stops the worker before its next service.
        _cts.Cancel()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' Disabled so repeated clicks do nothing more; the form closes only once RunWork
            ' reaches its next check.
            btnCancel.Enabled = False
            _cts.Cancel()
            Label1.Text = "Cancelling..."
        Catch ex As Exception
            MsgBox("FrmServiceProgress.btnCancel_Click: " & ex.Message, MsgBoxStyle.Critical, "FrmServiceProgress.btnCancel_Click")
        End Try
    End Sub
End Class
