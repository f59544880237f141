''' <summary>
''' A startup splash form that shows progress and status text, with an optional timeout that ends
''' the application if startup is not marked complete in time. Worker threads report through
''' UpdateProgress, which forwards the call to the UI thread. The close methods set the private
''' closing flag and the shared LoadingCompleted flag, and the timeout tick reads that shared flag.
''' Closing goes through PrepareForClose and then BeginCloseAndDispose, while
''' DismissForDeferredDispose only hides the form.
''' </summary>
Public Class frmLoader
    Inherits MyFrmStyle

    Public Shared LoadingCompleted As Boolean = False
    Private loaderClosing As Boolean = False

    ''' <summary>
    ''' The timer only runs when this is positive, and the value is read in Load, so set it before
    ''' showing the form; 30000 allows 30 seconds.
    ''' </summary>
    Public Property StartupTimeoutMilliseconds As Integer = 0

    Private Sub frmLoader_Load(sender As Object, e As EventArgs) Handles Me.Load
        loaderClosing = False
        Me.TopMost = False
        ShowInTaskbar = False
        lblStatus.Text = "Initializing POS system..."
        ProgressBar1.Value = 0
        TimerTimeout.Stop()
        If StartupTimeoutMilliseconds > 0 Then
            TimerTimeout.Interval = StartupTimeoutMilliseconds
            TimerTimeout.Start()
        End If
    End Sub

    Public Sub UpdateProgress(percent As Integer, Optional message As String = "")
        If loaderClosing OrElse Me.IsDisposed Then
            Return
        End If

        ' The call is posted asynchronously and dropped if no handle exists yet; an
        ' InvalidOperationException from a handle torn down mid-call is ignored.
        If Me.InvokeRequired Then
            Try
                If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then
                    Me.BeginInvoke(New MethodInvoker(Sub() UpdateProgress(percent, message)))
                End If
            Catch ex As InvalidOperationException
            End Try
            Return
        End If

        ' Checked again because the posted call can run after closing has begun.
        If loaderClosing OrElse Me.IsDisposed Then
            Return
        End If

        ' Clamping shows -5 as 0 and 140 as 100 instead of letting the progress bar throw.
        ProgressBar1.Value = Math.Min(Math.Max(percent, 0), 100)
        If Not String.IsNullOrWhiteSpace(message) Then
            lblStatus.Text = message
        End If
    End Sub

    Public Sub PrepareForClose(Optional markCompleted As Boolean = True)
        loaderClosing = True
        ' Once this is set, a later timeout tick skips the error message and exit.
        LoadingCompleted = True
        If TimerTimeout.Enabled Then
            TimerTimeout.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Hides and disables the form without closing or disposing it, and any error from the controls
    ''' is ignored.
    ''' </summary>
    Public Sub DismissForDeferredDispose()
        loaderClosing = True
        LoadingCompleted = True

        If Me.IsDisposed Then
            Return
        End If

        If TimerTimeout.Enabled Then
            TimerTimeout.Stop()
        End If

        Try
            Me.TopMost = False
            Me.ShowInTaskbar = False
            Me.Enabled = False
            Me.UseWaitCursor = False
            PictureBox1.Visible = False
            PictureBox1.Image = Nothing
            ProgressBar1.Visible = False
            lblStatus.Visible = False
            Me.Opacity = 0
            Me.SendToBack()
        Catch
        End Try
    End Sub

    Public Sub MarkCompletedAndClose()
        PrepareForClose(True)
        BeginCloseAndDispose()
    End Sub

    Public Sub CancelAndClose()
        PrepareForClose(False)
        BeginCloseAndDispose()
    End Sub

    ''' <summary>
    ''' Posts the action to the form's thread when a live handle exists; otherwise, or if posting
    ''' fails, runs it on the caller's thread. The Finally block still disposes the form if Close
    ''' throws.
    ''' </summary>
    Private Sub BeginCloseAndDispose()
        Dim closeAction As MethodInvoker =
            Sub()
                Try
                    If Not Me.IsDisposed Then
                        Me.Close()
                    End If
                Finally
                    Try
                        If Not Me.IsDisposed Then
                            Me.Dispose()
                        End If
                    Catch
                    End Try
                End Try
            End Sub

        Try
            If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then
                Me.BeginInvoke(closeAction)
            Else
                closeAction.Invoke()
            End If
        Catch ex As InvalidOperationException
            closeAction.Invoke()
        End Try
    End Sub

    Private Sub TimerTimeout_Tick(sender As Object, e As EventArgs) Handles TimerTimeout.Tick
        ' Stopping first keeps this from running more than once.
        TimerTimeout.Stop()
        If Not LoadingCompleted Then
            Code.MsgBox("System took too long to load. Please try again.", MsgBoxStyle.Critical, "Timeout", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Application.Exit()
        End If
    End Sub
End Class
