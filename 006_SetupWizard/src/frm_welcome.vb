''' <summary>
''' Welcome step of a setup wizard, where the user chooses a server or client installation and which
''' prerequisite components to install. Pressing Next copies the checked components onto the
''' requirements dialog as flags and shows that dialog modally. The wizard moves on to the agreement
''' form only if the dialog returns OK and, for a server install, a local SQL Server instance is
''' found. Switching the radio buttons rebuilds the component list, and a flag stops that rebuild
''' from running while Load sets the default choice.
''' </summary>
Public Class frm_welcome
    ''' <summary>
    ''' Set to True only inside Load, so the CheckedChanged handlers skip LoadTasks when the default
    ''' radio button is set, and Load then builds the list exactly once.
    ''' </summary>
    Private isInitializing As Boolean = False

    Private Sub btn_next_Click(sender As System.Object, e As System.EventArgs) Handles btn_next.Click
        Using mf As New frm_install_requerment

            ApplySelectedTasks(mf)
            ' Any result other than OK keeps the user on this form, and the Using block disposes
            ' the dialog either way.
            If mf.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
        End Using

        If rd_server.Checked AndAlso Not EnsureSqlServerAvailable() Then Return

        frmagreement.Show()
        Me.Hide()
    End Sub

    Private Sub ApplySelectedTasks(targetForm As frm_install_requerment)
        For Each taskName In CheckedListBox1.CheckedItems
            Dim taskOption = TryCast(taskName, InstallTaskOption)
            ' Items that are not InstallTaskOption are skipped, and unchecked items leave their
            ' flag as the dialog already has it.
            If taskOption Is Nothing Then Continue For

            Select Case taskOption.Id
                Case 1
                    targetForm.Install_Visual_C = True
                Case 2
                    targetForm.Install_Sqlserver2014 = True
                Case 3
                    targetForm.Install_Crystal_report = True
                Case 4
                    targetForm.Install_AccessDatabaseEngine = True
            End Select
        Next
    End Sub

    Private Function EnsureSqlServerAvailable() As Boolean
        ' A count above zero means at least one local instance was found, so the server path may
        ' continue.
        If frmserver.PopulateComboBoxes(False) > 0 Then Return True

        If MsgBox("No local SQL Server instance was found. Do you want setup to start SQL Server installation now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Setup_SQLServer()
        End If

        ' False is returned even when installation was started, so the click ends here and the
        ' user has to press Next again afterwards.
        Return False
    End Function

    Private Function ConfirmCancel() As Boolean
        Return ConfirmCancelInstallation()
    End Function

    Private Sub btn_cancel_Click(sender As System.Object, e As System.EventArgs) Handles btn_cancel.Click
        If ConfirmCancel() Then Application.Exit()
    End Sub

    Private Sub frm_welcome_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        HandleWizardFormClosing(e, Nothing, True)
    End Sub

    Private Sub frm_welcome_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape call the button handlers directly, so keyboard and mouse follow
                ' the same path.
                btn_next_Click(sender, New System.EventArgs)
            Case Keys.Escape
                btn_cancel_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub frm_welcome_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Welcome to ZendeTix ERP Softwares setup"
        GroupBox3.Text = "Installation type"
        GroupBox2.Text = "Required components"
        rd_server.Text = "Server installation"
        rd_client.Text = "Client workstation"

        isInitializing = True
        rd_server.Checked = True
        LoadTasks(False)
        isInitializing = False

        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub LoadTasks(isClient As Boolean)
        Dim availableTasks As New List(Of InstallTaskOption)

        ' A server install lists the database engine (Id 2) and the report runtime (Id 3), while a
        ' client install lists only Id 3.
        If Not isClient Then
            availableTasks.Add(New InstallTaskOption With {.Id = 2, .Name = "Microsoft SQL Server 2014 Express"})
        End If

        availableTasks.Add(New InstallTaskOption With {.Id = 3, .Name = "SAP Crystal Reports runtime"})

        CheckedListBox1.BeginUpdate()
        Try
            ' Any data binding is cleared first, because Items cannot be edited while a DataSource
            ' is set.
            CheckedListBox1.DataSource = Nothing
            CheckedListBox1.Items.Clear()
            For Each t In availableTasks
                ' Add each task and mark it checked by default
                CheckedListBox1.Items.Add(t, True)
            Next
        Finally
            CheckedListBox1.EndUpdate()
        End Try
    End Sub

    Private Sub rd_client_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rd_client.CheckedChanged
        If Not isInitializing AndAlso rd_client.Checked Then
            LoadTasks(True)
        End If
    End Sub

    Private Sub rd_server_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rd_server.CheckedChanged
        If Not isInitializing AndAlso rd_server.Checked Then
            LoadTasks(False)
        End If
    End Sub

    ''' <summary>
    ''' ToString returns Name, which is the text the CheckedListBox shows for each item.
    ''' </summary>
    Private NotInheritable Class InstallTaskOption
        Property Id As Integer
        Property Name As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

End Class
