' Shows a borderless, top-most "Please wait" dialog that the user cannot close. It closes itself
' after ten seconds, or earlier when a caller invokes SafeClose. The one-shot timer fires on a
' worker thread, so SafeClose marshals the close onto the UI thread. It sets _isClosing, which
' OnFormClosing checks to let a programmatic close through. OnFormClosed detaches and disposes the
' timer.
Imports System.Timers
Public Class frm_wait
    ''' <summary>
    ''' 10000 ms is 10 seconds. The timer fires only once because AutoReset is set to False on load.
    ''' </summary>
    Private ReadOnly t As New Timers.Timer(10000)
    ''' <summary>
    ''' Set only by SafeClose, just before it calls Close.
    ''' </summary>
    Dim _isClosing As Boolean = False

    Private Sub frm_wait_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.ControlBox = False
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.TopMost = True
            Label1.Text = "Please wait..."
            t.AutoReset = False
            AddHandler t.Elapsed, AddressOf OnElapsed
            t.Start()
        Catch ex As Exception
            MsgBox("frm_wait_Load: " & ex.Message, vbCritical, "frm_wait_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Try
            ' منع إغلاق الفورم يدويًا (مثلاً عبر Alt+F4 أو من زر إغلاق)
            If e.CloseReason = CloseReason.UserClosing AndAlso Not _isClosing Then
                e.Cancel = True
            End If
            MyBase.OnFormClosing(e)
        Catch ex As Exception
            MsgBox("frm_wait_OnFormClosing: " & ex.Message, vbCritical, "frm_wait_OnFormClosing", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub OnElapsed(sender As Object, e As ElapsedEventArgs)
        Try
            ' نستدعي SafeClose لإغلاق آمن
            SafeClose()

        Catch ex As Exception
            MsgBox("frm_wait_OnElapsed: " & ex.Message, vbCritical, "frm_wait_OnElapsed", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub SafeClose()
        Try
            If Me.IsDisposed Then Exit Sub
            ' Elapsed runs on a thread-pool thread because no SynchronizingObject is set.
            ' BeginInvoke re-enters this method on the UI thread, where the checks below then run.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(AddressOf SafeClose))
                Exit Sub
            End If
            ' This stops a second close when both a caller and the timer reach SafeClose.
            If _isClosing Then Exit Sub
            _isClosing = True
            Me.Close()
        Catch ex As Exception
            MsgBox("frm_wait_SafeClose: " & ex.Message, vbCritical, "frm_wait_SafeClose", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Try
            ' تنظيف التايمر
            Try
                ' Detaching and stopping the timer keeps a later Elapsed from touching the closed
                ' form. The IsDisposed check in SafeClose covers a call that was already queued.
                RemoveHandler t.Elapsed, AddressOf OnElapsed
                t.Stop()
                t.Dispose()
            Catch ex As Exception
                MsgBox("frm_wait_OnFormClosed: " & ex.Message, vbCritical, "frm_wait_OnFormClosed", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        Finally
            ' Finally makes sure the base class still raises FormClosed, even if the cleanup
            ' fails.
            MyBase.OnFormClosed(e)
        End Try
    End Sub
End Class
