''' <summary>
''' A fixed-size, topmost wait dialog with no control box that the user cannot close, and that
''' closes itself after ten seconds or when SafeClose is called. The one-shot timer and SafeClose
''' share the _isClosing flag. OnFormClosing cancels user closes until SafeClose sets that flag, and
''' OnFormClosed detaches and disposes the timer.
''' </summary>
Public Class frm_wait
    Private ReadOnly t As New System.Timers.Timer(10000) ' 10s
    Private _isClosing As Boolean = False

    Private Sub frm_wait_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ControlBox = False
            FormBorderStyle = FormBorderStyle.FixedDialog
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            TopMost = True
            Label1.Text = "Please wait..."

            ' AutoReset False makes the timer fire only once.
            t.AutoReset = False
            AddHandler t.Elapsed, AddressOf OnElapsed
            t.Start()
        Catch ex As Exception
            MsgBox("frm_wait_Load: " & ex.Message, MsgBoxStyle.Critical, "frm_wait_Load")
        End Try
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Try
            ' Close() called from code also reports UserClosing, so only the flag set in SafeClose
            ' lets that close through.
            If e.CloseReason = CloseReason.UserClosing AndAlso Not _isClosing Then
                e.Cancel = True
            End If
            MyBase.OnFormClosing(e)
        Catch ex As Exception
            MsgBox("frm_wait_OnFormClosing: " & ex.Message, MsgBoxStyle.Critical, "frm_wait_OnFormClosing")
        End Try
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so the close goes through
    ''' SafeClose, which moves it to the UI thread.
    ''' </summary>
    Private Sub OnElapsed(sender As Object, e As System.Timers.ElapsedEventArgs)
        Try
            SafeClose()
        Catch ex As Exception
            MsgBox("frm_wait_OnElapsed: " & ex.Message, MsgBoxStyle.Critical, "frm_wait_OnElapsed")
        End Try
    End Sub

    Public Sub SafeClose()
        Try
            If Me.IsDisposed Then Return
            ' BeginInvoke queues the call on the UI thread without waiting, and the re-entered
            ' call passes the same checks.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(AddressOf SafeClose))
                Return
            End If
            ' Makes repeated calls, such as the timer's and a caller's, close the form only once.
            If _isClosing Then Return
            _isClosing = True
            Me.Close()
        Catch ex As Exception
            MsgBox("frm_wait_SafeClose: " & ex.Message, MsgBoxStyle.Critical, "frm_wait_SafeClose")
        End Try
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Try
            Try
                ' Unhooks and disposes the timer so that no later tick reaches the closed form.
                RemoveHandler t.Elapsed, AddressOf OnElapsed
                t.Stop()
                t.Dispose()
            Catch ex As Exception
                MsgBox("frm_wait_OnFormClosed: " & ex.Message, MsgBoxStyle.Critical, "frm_wait_OnFormClosed")
            End Try
        Finally
            MyBase.OnFormClosed(e)
        End Try
    End Sub


End Class
