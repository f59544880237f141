''' <summary>
''' First screen when a saved connection exists: upgrade it, install a new workstation, or remove
''' the installed files.
''' </summary>
Public Class frm_upgrade

    Private Function SavedConnection() As MyRegistery.SolviLorConnection
        ' Looks up the saved entry by the name already held in mycon.con, so mycon.con must be
        ' loaded before this screen is used.
        Return frm_conn.Get_Connection_By_Name(mycon.con.Connectionname)
    End Function

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        If rdinstallnew.Checked Then
            frmwelcome.Show()
            Me.Hide()
        ElseIf rdupgrade.Checked Then
            ' The saved entry supplies the installed version and application path.
            Dim saved = SavedConnection()
            ' The upgrade runs on the saved connection, and its files go back where they were.
            frmupgradeprocess.cmbServer.Text = mycon.con.servername
            frmupgradeprocess.ComboBox2.Text = mycon.con.databasename
            frmupgradeprocess.txt_user_id.Text = mycon.con.userid
            frmupgradeprocess.txt_password.Text = mycon.con.password
            frmupgradeprocess.Selected_Version = saved.Version
            ' A blank saved path keeps the file screen's current folder.
            If Not String.IsNullOrWhiteSpace(saved.App_Path) Then frmcreatefiles.TextBox1.Text = saved.App_Path
            frmupgradeprocess.Show()
            Me.Hide()
        ElseIf rdremove.Checked Then
            RemoveInstallation()
        End If
    End Sub

    Private Sub RemoveInstallation()
        Dim saved = SavedConnection()
        ' Nothing is deleted unless the user answers Yes.
        If MsgBox("Remove the installed files in " & saved.App_Path & " and the saved connection " & mycon.con.Connectionname & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return
        Try
            If Not String.IsNullOrWhiteSpace(saved.App_Path) AndAlso IO.Directory.Exists(saved.App_Path) Then
                ' The whole application folder is deleted recursively.
                IO.Directory.Delete(saved.App_Path, True)
            End If
            ' The saved connection is removed only after the folder deletion succeeds. If deletion
            ' fails, the catch shows the error and leaves the entry.
            frm_conn.Delete_Connections(mycon.con.Connectionname)
            MsgBox("The installation was removed.")
            ExitInstallation()
        Catch ex As Exception
            MsgBox("Remove failed: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        If ConfirmCancelInstallation() Then ExitInstallation()
    End Sub

    Private Sub frm_upgrade_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' There is no earlier screen, so closing the window asks whether to leave setup.
        HandleWizardFormClosing(e, Nothing, True)
    End Sub

    Private Sub frm_upgrade_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_next_Click(sender, EventArgs.Empty)
            Case Keys.Escape
                btn_cancel_Click(sender, EventArgs.Empty)
        End Select
    End Sub

    Private Sub frm_upgrade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupWizardBranding.Apply(Me)
    End Sub
End Class
