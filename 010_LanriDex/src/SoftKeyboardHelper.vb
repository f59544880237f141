Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' Shared state: one tracked keyboard process for the whole application. A second OpenKeyboard call
''' replaces the reference, so CloseKeyboard only reaches the most recent one.
''' </summary>
Public Class SoftKeyboardHelper

    ' Track OSK process so we can close it later
    Private Shared oskProcess As Process = Nothing

    ''' <summary>
    ''' Opens the on-screen keyboard and optionally restores focus
    ''' back to a specific control.
    ''' </summary>
    Public Shared Sub OpenKeyboard(Optional refocusControl As Control = Nothing)
        Try
            Dim osVersion = Environment.OSVersion.Version
            Dim keyboardPath As String

            '' Step 1: Kill existing keyboard instances
            For Each p In Process.GetProcessesByName("TabTip")
                Try
                    p.Kill()
                Catch
                Finally
                    p.Dispose()
                End Try
            Next
            For Each p In Process.GetProcessesByName("osk")
                Try
                    p.Kill()
                Catch
                Finally
                    p.Dispose()
                End Try
            Next

            '' Step 2: Wait briefly for the OS to clean up
            Thread.Sleep(500)

            '' Step 3: Detect correct keyboard path
            If osVersion.Major = 6 AndAlso osVersion.Minor <= 1 Then
                ' A 32-bit process on 64-bit Windows reaches the 64-bit system folder through Sysnative.
                Dim sysPath = If(Environment.Is64BitOperatingSystem AndAlso Not Environment.Is64BitProcess,
                                 IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Sysnative"),
                                 Environment.GetFolderPath(Environment.SpecialFolder.System))
                keyboardPath = IO.Path.Combine(sysPath, "osk.exe")
            Else
                ' On 64-bit Windows, CommonProgramW6432 points at the 64-bit Common Files folder
                ' even from a 32-bit process. CommonProgramFiles would give the x86 folder there.
                Dim progPath = If(Environment.Is64BitOperatingSystem,
                              Environment.GetEnvironmentVariable("CommonProgramW6432"),
                              Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles))
                keyboardPath = IO.Path.Combine(progPath, "Microsoft Shared\ink\TabTip.exe")
            End If

            '' Step 4: Launch keyboard
            If IO.File.Exists(keyboardPath) Then
                oskProcess = Process.Start(keyboardPath)
            Else
                MsgBox("Keyboard not found at: " & keyboardPath, MsgBoxStyle.Critical, "ForceShowKeyboard")
            End If

            '' Step 5: Optionally refocus input control after delay
            If refocusControl IsNot Nothing Then
                ' A Windows Forms timer ticks on the UI thread, so Focus runs there. It stops and
                ' disposes itself after the first tick, giving one refocus about 500 ms later.
                Dim refocusTimer As New System.Windows.Forms.Timer()
                refocusTimer.Interval = 500
                AddHandler refocusTimer.Tick, Sub()
                                                  Try
                                                      refocusControl.Focus()
                                                  Catch
                                                  End Try
                                                  refocusTimer.Stop()
                                                  refocusTimer.Dispose()
                                              End Sub
                refocusTimer.Start()
            End If

        Catch ex As Exception
            MsgBox("ForceShowKeyboard: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the on-screen keyboard if it was opened by this helper.
    ''' </summary>
    Public Shared Sub CloseKeyboard()
        Try
            ' Only the process started by OpenKeyboard is killed. Keyboards started elsewhere stay
            ' open, and nothing happens when none is tracked.
            If oskProcess IsNot Nothing Then
                If Not oskProcess.HasExited Then
                    oskProcess.Kill()
                End If
                oskProcess.Close()
                oskProcess = Nothing
            End If
        Catch ex As Exception
            MsgBox("CloseKeyboard: " & ex.Message, MsgBoxStyle.Critical, "CloseKeyboard")
        End Try
    End Sub

End Class
