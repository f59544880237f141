' Runs setup on an application message loop. The constructor first deals with a process found by
' name, asking the user whether to kill it. It then shows either the upgrade form or the welcome
' form, depending on whether the connection file loads. If startup cannot go on, the loop is ended
' once it becomes idle; otherwise closing the chosen form ends the process.
Option Explicit On
Option Infer On
Option Strict On

Public Class StartupContext
    Inherits ApplicationContext

    Public Sub New()
        Try
            If Not EnsureSingleInstance() Then
                ExitWhenRunning()
                Exit Sub
            End If

            InitializeConnectionScreens()
        Catch ex As Exception
            MsgBox("StartupContext.New: " & ex.Message, MsgBoxStyle.Critical)
            ExitWhenRunning()
        End Try
    End Sub

    Private Sub ExitWhenRunning()
        Dim handler As EventHandler = Nothing
        ' ExitThread is deferred to the first Idle event because Application.Run attaches to this
        ' context only after the constructor returns. The handler removes itself, so it runs once.
        handler = Sub(s As Object, e As EventArgs)
                      RemoveHandler Application.Idle, handler
                      ExitThread()
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    Private Shared Function EnsureSingleInstance() As Boolean
        Dim p As Process = code.Get_Runing_Process("MAX Solutions")

        ' A Nothing result means there is nothing to close, and setup goes straight on.
        If p Is Nothing Then
            Return True
        End If

        Dim ans As MsgBoxResult = MsgBox("Please, close running PrisaVex to continue setup. Press 'Yes' to close running PrisaVex and continue setup.", MsgBoxStyle.YesNo)

        If ans = MsgBoxResult.Yes Then
            Try
                ' Answering Yes kills the found process. A Win32Exception stops setup, while any
                ' other exception is ignored and setup continues.
                p.Kill()
            Catch ex As System.ComponentModel.Win32Exception
                MsgBox("Could not close running PrisaVex: " & ex.Message, MsgBoxStyle.Critical)
                Return False
            Catch
            End Try
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Sub InitializeConnectionScreens()
        Try
            ' Load the connection file and show the appropriate form
            If mycon.load_connection_file(True) Then
                code.frmupgrade.Show()
                CultureBootstrap.NormalizeControlTree(code.frmupgrade)
                ' End stops the whole process as soon as this form closes, so closing it also ends
                ' the message loop.
                AddHandler code.frmupgrade.FormClosed, Sub()
                                                           End
                                                       End Sub
            Else
                code.frmwelcome.Show()
                CultureBootstrap.NormalizeControlTree(code.frmwelcome)
                AddHandler code.frmwelcome.FormClosed, Sub()
                                                           End
                                                       End Sub
            End If
        Catch ex As Exception
            MsgBox("InitializeConnectionScreens: " & ex.Message, MsgBoxStyle.Critical)
            End
        End Try
    End Sub

End Class
