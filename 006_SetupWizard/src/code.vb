''' <summary>
''' Shared state of the wizard: one instance of each wizard screen, the saved-connection store, the
''' SQL Server instance name setup installs, and the exit code the command line returns.
''' </summary>
Module code

    Public frmwelcome As frm_welcome
    Public frmagreement As frm_agreement
    Public frmcompany As frm_company_configuration
    Public frmserver As frm_server
    Public frmcreatefiles As frm_create_files
    Public frmupgrade As frm_upgrade
    Public frmupgradeprocess As frm_upgrade_process
    Public frm_conn As New MyRegistery

    ''' <summary>
    ''' Instance name for a SQL Server Express that setup installs; frm_install_requerment picks
    ''' another when this one is taken.
    ''' </summary>
    Public instance_name As String = "GrapesServer1"

    Public CliUpgradeMode As Boolean
    Private _cliExitCode As Integer

    Public ReadOnly Property CliExitCode As Integer
        Get
            Return _cliExitCode
        End Get
    End Property

    Public Sub SetCliExitCode(exitCode As Integer)
        _cliExitCode = exitCode
    End Sub

    ''' <summary>
    ''' The first process with this name (without ".exe"), or Nothing.
    ''' </summary>
    Public Function Get_Runing_Process(processName As String) As Process
        For Each proc As Process In Process.GetProcesses()
            Try
                If proc.ProcessName = processName Then Return proc
            Catch
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates each wizard screen once; screens hide rather than close, so the values typed on one
    ''' stay for the next.
    ''' </summary>
    Public Sub InitializeForms()
        If frmwelcome Is Nothing OrElse frmwelcome.IsDisposed Then frmwelcome = New frm_welcome
        If frmagreement Is Nothing OrElse frmagreement.IsDisposed Then frmagreement = New frm_agreement
        If frmcompany Is Nothing OrElse frmcompany.IsDisposed Then frmcompany = New frm_company_configuration
        If frmserver Is Nothing OrElse frmserver.IsDisposed Then frmserver = New frm_server
        If frmcreatefiles Is Nothing OrElse frmcreatefiles.IsDisposed Then frmcreatefiles = New frm_create_files
        If frmupgrade Is Nothing OrElse frmupgrade.IsDisposed Then frmupgrade = New frm_upgrade
        If frmupgradeprocess Is Nothing OrElse frmupgradeprocess.IsDisposed Then frmupgradeprocess = New frm_upgrade_process
    End Sub

    ''' <summary>
    ''' The setup icon embedded in the program, on every wizard screen.
    ''' </summary>
    Public Sub ApplyFormIcon(target As Form)
        If target Is Nothing Then Return
        Try
            Using stream = GetType(code).Assembly.GetManifestResourceStream("Setup_Wizard.Asset-2-100.ico")
                If stream IsNot Nothing Then target.Icon = New Icon(stream)
            End Using
        Catch
        End Try
    End Sub

    Public Function ConfirmCancelInstallation() As Boolean
        Return MsgBox("Are you sure you want to cancel the setup?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
    End Function

    Public Sub ExitInstallation()
        Application.Exit()
        End
    End Sub

    ''' <summary>
    ''' A window closed by the user stays open: backAction runs when given (Back), else with
    ''' confirmExit the user is asked whether to leave setup. Closes by the program or Windows pass.
    ''' </summary>
    Public Sub HandleWizardFormClosing(e As FormClosingEventArgs, backAction As Action, confirmExit As Boolean)
        If e Is Nothing OrElse e.CloseReason <> CloseReason.UserClosing Then Return
        e.Cancel = True
        If backAction IsNot Nothing Then
            backAction.Invoke()
        ElseIf confirmExit AndAlso ConfirmCancelInstallation() Then
            ExitInstallation()
        End If
    End Sub

    ''' <summary>
    ''' Installs SQL Server Express from the System Requirements folder.
    ''' </summary>
    Public Sub Setup_SQLServer()
        Using installer As New frm_install_requerment
            installer.Install_Sqlserver2014 = True
            installer.ShowDialog()
        End Using
    End Sub

End Module
