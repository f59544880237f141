' Collects the install folder and desktop-shortcut choice, then runs the file-creation step.
' CreateFiles copies these choices, the Is_Upgrade and Application_Version fields, and the shared
' connection in mycon.con and frmserver into a CreateFilesProcessOptions object. It passes that
' object to CreateFilesProcessor.Run with two callbacks: HandleCreateFilesProgress drives the
' progress bar and UpdateConnectionRegistration registers the connection. On success the finish
' form is shown; otherwise any error message is reported.
Imports System.IO
Public Class frm_create_files
    Public Application_path As String
    Public Is_Upgrade As Boolean = False
    Public Application_Version As String
    ''' <summary>
    ''' Closing is handed to HandleWizardFormClosing, with the Cancel handler passed as a callback.
    ''' </summary>
    Private Sub frm_welcome_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        HandleWizardFormClosing(e, Sub() btn_cancel_Click(sender, EventArgs.Empty), False)
    End Sub
    Private Sub frm_create_files_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                'ACCEPT BUTTON
                btn_next_Click(sender, New EventArgs())
            Case Keys.Escape
                'ESC
                btn_cancel_Click(sender, New EventArgs())
        End Select
    End Sub

    Private Sub frm_create_files_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Application folder"
        CheckBox1.Text = "Create desktop shortcut"
        btn_next.Text = "Install"

        ' The default is used only when the box is empty, so a path set before the form loads is
        ' kept.
        If TextBox1.Text = "" Then
            TextBox1.Text = SetupWizardBranding.DefaultInstallFolder()
        End If

        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ' A fixed two-level subfolder is appended to whatever folder the user picks.
            TextBox1.Text = Path.Combine(FolderBrowserDialog1.SelectedPath, "Fabrikam Traders\Contoso Business Suite")

        End If
    End Sub

    ''' <summary>
    ''' Blocks re-entry, because the DoEvents call in the progress handler can process a second
    ''' Install click while files are still being created.
    ''' </summary>
    Private _isCreatingFiles As Boolean = False

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        If _isCreatingFiles Then
            Return
        End If
        _isCreatingFiles = True
        btn_next.Enabled = False
        Try
            CreateFiles()
        Finally
            _isCreatingFiles = False
            btn_next.Enabled = True
        End Try
    End Sub

    Public Sub CreateFiles()
        Dim options As New CreateFilesProcessOptions()
        options.InstallPath = TextBox1.Text
        options.CreateDesktopShortcut = CheckBox1.Checked
        options.IsUpgrade = Is_Upgrade
        options.ApplicationVersion = Application_Version
        ' The connection details are filled in only when a connection exists; otherwise those
        ' options keep their defaults.
        If Not IsNothing(mycon.con) Then
            options.ConnectionName = mycon.con.Connectionname
            options.ServerName = mycon.con.servername
            options.DatabaseName = mycon.con.databasename
            options.UserId = mycon.con.userid
            options.Password = mycon.con.password
        End If
        options.TrustedConnection = (frmserver IsNot Nothing AndAlso frmserver.CheckBox1.Checked)
        options.ConnectionUpdater = AddressOf UpdateConnectionRegistration

        Dim result As CreateFilesProcessResult = CreateFilesProcessor.Run(options, AddressOf HandleCreateFilesProgress)
        ' Stored whether or not the run succeeded.
        Application_path = result.ApplicationPath

        If result.Succeeded Then
            My.Forms.frm_finish.Show()
            My.Forms.frm_finish.BringToFront()
            My.Forms.frm_finish.Activate()
        ElseIf Not String.IsNullOrWhiteSpace(result.ErrorMessage) Then
            If Not IsNothing(mycon.con) Then
                frm_conn.Update_Connection(options.ConnectionName, options.ServerName, options.DatabaseName, options.UserId, options.Password, options.ApplicationVersion, options.InstallPath, "RETA")
            End If
            MsgBox("Setup Error: " & result.ErrorMessage, MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub HandleCreateFilesProgress(info As Object)
        Dim progressInfo As CreateFilesProgressInfo = TryCast(info, CreateFilesProgressInfo)
        If progressInfo Is Nothing Then
            Return
        End If

        ' A zero or negative total keeps the current maximum, and falls back to 1 so the bar never
        ' has a maximum of zero.
        If progressInfo.TotalSteps > 0 Then
            ProgressBar1.Maximum = progressInfo.TotalSteps
        ElseIf ProgressBar1.Maximum <= 0 Then
            ProgressBar1.Maximum = 1
        End If

        ' The step is clamped into range before it is assigned, so step 7 with a maximum of 5
        ' shows 5, and step -1 shows 0.
        Dim nextStep As Integer = progressInfo.CurrentStep
        If nextStep < 0 Then
            nextStep = 0
        End If
        If nextStep > ProgressBar1.Maximum Then
            nextStep = ProgressBar1.Maximum
        End If
        ProgressBar1.Value = nextStep

        If Not String.IsNullOrWhiteSpace(progressInfo.Message) Then
            Label2.Text = progressInfo.Message
        End If
        ' Lets the form repaint while the run is still going.
        Application.DoEvents()
    End Sub
    Private Sub UpdateConnectionRegistration(connectionName As String, serverName As String, databaseName As String, userId As String, password As String, applicationVersion As String, installPath As String)
        ' Without a connection name there is nothing to register.
        If String.IsNullOrWhiteSpace(connectionName) Then
            Return
        End If

        frm_conn.Ensure_Connection_Registration(connectionName, serverName, databaseName, userId, password, applicationVersion, installPath, "RETA")
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' When there is no server form, Cancel does nothing.
        If frmserver IsNot Nothing Then
            frmserver.Show()
            Me.Hide()
        End If
    End Sub
End Class
