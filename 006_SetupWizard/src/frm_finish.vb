''' <summary>
''' final setup wizard completed form
''' </summary>
Public Class frm_finish
    Private Sub frm_finish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupWizardBranding.Apply(Me)
    End Sub

    ''' <summary>
    ''' Runs when the button is clicked, and also when Enter or Escape is pressed. If the checkbox
    ''' is ticked, it starts the application, then tears down every open form and ends the
    ''' installation.
    ''' </summary>
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        Try
            If CheckBox1.Checked Then
                Dim appPath = code.frmcreatefiles.Application_path
                ' A blank or missing path throws here. The catch below shows the message and skips
                ' the form disposal and exit, so the wizard stays open.
                If String.IsNullOrWhiteSpace(appPath) OrElse Not IO.File.Exists(appPath) Then
                    Throw New IO.FileNotFoundException("Application path is invalid or not found.", appPath)
                End If
                ' Shell execution launches the file as the desktop would, with the working
                ' directory set to the application's own folder.
                Dim psi As New ProcessStartInfo With {.FileName = appPath, .UseShellExecute = True, .WorkingDirectory = IO.Path.GetDirectoryName(appPath)}
                Process.Start(psi)
            End If
            ' Hard-kill any remaining forms
            For idx = Application.OpenForms.Count - 1 To 0 Step -1
                Try
                    ' Disposing a form removes it from OpenForms, so the loop walks indexes
                    ' downward. Each form has its own Try so that one failure does not stop the
                    ' rest.
                    Application.OpenForms(idx).Dispose()
                Catch
                End Try
            Next
            code.ExitInstallation()
        Catch ex As Exception
            MsgBox("frm_finish.btn_next_Click: " & ex.Message, MsgBoxStyle.Critical, "frm_finish.btn_next_Click")
        End Try
    End Sub

    Private Sub frm_finish_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Closes requested by the application, a Windows shutdown or Task Manager proceed
            ' without asking for confirmation.
            If e.CloseReason = CloseReason.ApplicationExitCall OrElse e.CloseReason = CloseReason.WindowsShutDown OrElse e.CloseReason = CloseReason.TaskManagerClosing Then
                e.Cancel = False
                Exit Sub
            End If
            If code.ConfirmCancelInstallation() Then
                e.Cancel = False
                code.ExitInstallation()
            Else
                ' Declining the confirmation cancels the close and keeps the form open.
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox("frm_finish.FormClosing: " & ex.Message, MsgBoxStyle.Critical, "frm_finish.FormClosing")
        End Try
    End Sub

    Private Sub frm_finish_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Escape
                    btn_next_Click(sender, EventArgs.Empty)
            End Select
        Catch ex As Exception
            MsgBox("frm_finish.KeyDown: " & ex.Message, MsgBoxStyle.Critical, "frm_finish.KeyDown")
        End Try
    End Sub

    Private Sub frm_finish_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Lets the form's KeyDown handler receive Enter and Escape even while a child control
            ' has focus.
            Me.KeyPreview = True
            Me.BringToFront()
            Me.Activate()
        Catch ex As Exception
            MsgBox("frm_finish.Shown: " & ex.Message, MsgBoxStyle.Critical, "frm_finish.Shown")
        End Try
    End Sub
End Class
