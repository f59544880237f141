''' <summary>
''' Hides itself while loading, starts the backup executable from the application's folder, and then
''' closes itself on success, on a missing file and on any error.
''' </summary>
Public Class BackUp
    Private Sub BackUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Hide()
            ' Resolve the exe relative to the current app's base directory.
            Dim exeDir As String = System.AppDomain.CurrentDomain.BaseDirectory
            Dim exePath As String = System.IO.Path.Combine(exeDir, "Max_Backup_Devices.exe")
            ' If the file is missing, the full path is reported and nothing is started.
            If Not System.IO.File.Exists(exePath) Then
                Code.MsgBox("Max_Backup_Devices.exe not found: " & exePath, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Me.Close()
                Exit Sub
            End If

            Dim startInfo As New System.Diagnostics.ProcessStartInfo With {
                .FileName = exePath,
                .WorkingDirectory = exeDir,
                .UseShellExecute = True
            }
            ' The form doesn't wait for the started process; it closes at once.
            System.Diagnostics.Process.Start(startInfo)
            Me.Close()
        Catch ex As Exception
            ' Any exception, including one from Process.Start, is shown by message and still ends
            ' with the form closing.
            Code.MsgBox("BackUp_Load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Me.Close()
        End Try
    End Sub
End Class
