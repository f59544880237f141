''' <summary>
''' Starts the setup wizard. The constructor first checks for a running application process, then
''' shows either the upgrade form or the welcome form. Failures set a command-line exit code, 3 when
''' the running process stays open and 1 on an exception. They then ask the thread to exit through
''' ExitWhenRunning. Closing either shown form ends the whole process.
''' </summary>
Public Class StartupContext
    Inherits ApplicationContext

    Public Sub New()
        Try
            ' Passing False always takes the interactive path, so the user is asked before the
            ' running process is killed.
            If Not EnsureSingleInstance(False) Then
                ' Return skips building any form, so the message loop has nothing to show before
                ' the deferred exit runs.
                code.SetCliExitCode(3)
                ExitWhenRunning()
                Return
            End If

            InitializeConnectionScreens()
        Catch ex As Exception
            Console.WriteLine("StartupContext.New: " & ex.Message)
            code.SetCliExitCode(1)
            ExitWhenRunning()
        End Try
    End Sub

    ''' <summary>
    ''' Application.Run listens for ThreadExit only once its loop starts, so an exit asked for in
    ''' the constructor waits for the loop's first idle moment.
    ''' </summary>
    Private Sub ExitWhenRunning()
        ' The handler variable is declared before the lambda so the lambda can remove itself,
        ' which makes ExitThread run on the first Idle only.
        Dim handler As EventHandler = Nothing
        handler = Sub(s As Object, e As EventArgs)
                      RemoveHandler Application.Idle, handler
                      ExitThread()
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ''' <summary>
    ''' Returns True when no matching process is found or it was killed. Returns False when the user
    ''' declines or Kill throws. The non-interactive path kills the process without asking.
    ''' </summary>
    Private Shared Function EnsureSingleInstance(nonInteractive As Boolean) As Boolean
        Dim proc = code.Get_Runing_Process("MAX Solutions")

        If proc Is Nothing Then
            Return True
        End If

        If nonInteractive Then
            Try
                proc.Kill()
                Return True
            Catch
                Return False
            End Try
        End If

        If MsgBox(
            "Please, close running PrisaVex to continue setup. Press 'Yes' to close running PrisaVex and continue setup.",
            MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Try
                proc.Kill()
                Return True
            Catch
                Return False
            End Try
        End If

        Return False
    End Function

    Private Shared Sub InitializeConnectionScreens()
        Try
            code.InitializeForms()

            ' The result picks the screen: True shows the upgrade form, anything else shows the
            ' welcome form.
            If mycon.load_connection_file(True) Then
                ' An existing form is reused unless it is missing or already disposed.
                If code.frmupgrade Is Nothing OrElse code.frmupgrade.IsDisposed Then
                    code.frmupgrade = New frm_upgrade
                End If
                code.frmupgrade.Show()
                CultureBootstrap.NormalizeControlTree(code.frmupgrade)

                ' End stops the whole process at once instead of leaving the application context
                ' to finish.
                AddHandler code.frmupgrade.FormClosed,
                    Sub()
                        End
                    End Sub
            Else
                If code.frmwelcome Is Nothing OrElse code.frmwelcome.IsDisposed Then
                    code.frmwelcome = New frm_welcome
                End If
                code.frmwelcome.Show()
                CultureBootstrap.NormalizeControlTree(code.frmwelcome)

                AddHandler code.frmwelcome.FormClosed,
                    Sub()
                        End
                    End Sub
            End If
        Catch ex As Exception
            ' Errors are written to the console and rethrown, so the constructor's catch
            ' sets the exit code and ends the thread.
            Console.WriteLine("InitializeConnectionScreens: " & ex.Message)
            Throw
        End Try
    End Sub
End Class
