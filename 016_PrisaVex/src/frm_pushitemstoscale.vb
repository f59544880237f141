' Starts the external scale program Scale\AITScale.exe from the application folder as soon as the
' form loads, then closes. The form stays hidden and only shows a message if launching fails, and
' it never waits for the program to finish.
Imports System.IO
Imports System.Data.SqlClient
Public Class frm_pushitemstoscale
    Dim myProcess As System.Diagnostics.Process
    Dim backupapp As String = Application.StartupPath & "\Scale\AITScale.exe"
    Private Sub BackUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Hide()
            If System.IO.File.Exists(backupapp) Then

                myProcess = New System.Diagnostics.Process()
                myProcess.StartInfo.FileName = backupapp
                myProcess.StartInfo.UseShellExecute = True
                myProcess.StartInfo.CreateNoWindow = True
                ' With shell execute, the "runas" verb asks Windows to start the program elevated;
                ' if the user declines, Start throws and the handler below reports it.
                myProcess.StartInfo.Verb = "runas"
                myProcess.EnableRaisingEvents = True
                myProcess.Start()

            End If
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.Close()
        End Try
    End Sub


End Class
