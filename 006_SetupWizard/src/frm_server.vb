' Collects the SQL Server name, the login mode and the database name, and builds connection
' strings from the controls as they are at each call. Next validates the fields and test-opens a
' connection: to master for a server install, or to the chosen database for a client workstation.
' It then copies the values into mycon.con and moves on to the shared file screen, or to a new
' apply wizard. Back returns to the agreement or company screen, depending on the same client
' choice. The window's close button acts as Back, and Enter and Escape act as Next and Back.
Imports System.Data.SqlClient

''' <summary>
''' SQL Server step: the server, the login and the database the install works on. A server install
''' creates the database next (frm_apply_wizard); a client workstation uses an existing one and
''' goes on to the files.
''' </summary>
Public Class frm_server

    Public ReadOnly Property Selected_Database As String
        Get
            Return ComboBox2.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property Selected_Connection_String As String
        Get
            Return BuildConnectionString(Selected_Database)
        End Get
    End Property

    Public ReadOnly Property selected_master_connection_string As String
        Get
            Return BuildConnectionString("master")
        End Get
    End Property

    ''' <summary>
    ''' When CheckBox1 is checked, the string uses Integrated Security=True and leaves out the user
    ''' and password fields, even if they hold text. Otherwise it uses the typed SQL login.
    ''' </summary>
    Private Function BuildConnectionString(database As String) As String
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = cmbServer.Text.Trim()
        builder.InitialCatalog = database
        ' This is the connection timeout in seconds.
        builder.ConnectTimeout = 30
        If CheckBox1.Checked Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = txt_user_id.Text.Trim()
            builder.Password = txt_password.Text
        End If
        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' An open connection to master (or to the selected database), or Nothing after showing why
    ''' it failed. The caller closes it.
    ''' </summary>
    Public Function connect(master As Boolean) As SqlConnection
        ' On failure the connection is disposed here. On success the caller owns the open
        ' connection and must dispose it.
        Dim cn As New SqlConnection(If(master, selected_master_connection_string, Selected_Connection_String))
        Try
            cn.Open()
            Return cn
        Catch ex As Exception
            cn.Dispose()
            MsgBox("Connection failed: " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists this machine's SQL Server instances in the server box and returns how many there are.
    ''' </summary>
    Public Function PopulateComboBoxes(showErrors As Boolean) As Integer
        Try
            Dim instances As DataView = New SQLServiceList().Instances()
            cmbServer.Items.Clear()
            ' Each row of the instance view is read from its InstanceName column.
            For Each row As DataRowView In instances
                cmbServer.Items.Add(Convert.ToString(row("InstanceName")))
            Next
            ' Text the user has already typed is kept; the first instance is chosen only when the
            ' box is empty.
            If cmbServer.Items.Count > 0 AndAlso cmbServer.Text = "" Then cmbServer.SelectedIndex = 0
            Return cmbServer.Items.Count
        Catch ex As Exception
            If showErrors Then MsgBox("Unable to list SQL Server instances: " & ex.Message)
            Return 0
        End Try
    End Function

    Private Function Check_Value() As Boolean
        If cmbServer.Text.Trim() = "" Then
            MsgBox("Please, enter server name")
            cmbServer.Focus()
            Return False
        End If
        If Selected_Database = "" Then
            MsgBox("Please, enter database name")
            ComboBox2.Focus()
            Return False
        End If
        ' A SQL login needs a user and a non-empty password; the password is not trimmed, so
        ' spaces count.
        If Not CheckBox1.Checked AndAlso (txt_user_id.Text.Trim() = "" OrElse txt_password.Text = "") Then
            MsgBox("Please, enter login user name and password")
            txt_user_id.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        If Not Check_Value() Then Return

        ' A client workstation must reach its existing database; a server install only needs
        ' master, where the new database is created.
        Using cn As SqlConnection = connect(Not frmwelcome.rd_client.Checked)
            ' The connection only proves the server and login work; End Using closes it right
            ' away.
            If cn Is Nothing Then Return
        End Using

        ' The saved name is always "PrisaVex". User and password are copied even when Windows
        ' authentication is used.
        mycon.con = New mycon.Connection_details() With {
            .Connectionname = "PrisaVex",
            .servername = cmbServer.Text.Trim(),
            .databasename = Selected_Database,
            .userid = txt_user_id.Text.Trim(),
            .password = txt_password.Text}

        Me.Hide()
        If frmwelcome.rd_client.Checked Then
            frmcreatefiles.Show()
        Else
            ' A new apply-wizard form is created on each Next, unlike the shared screens in the
            ' code module.
            Dim applyWizard As New frm_apply_wizard
            applyWizard.Show()
        End If
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' This mirrors btn_next_Click: client workstations came from the agreement screen, server
        ' installs from the company screen.
        If frmwelcome.rd_client.Checked Then
            frmagreement.Show()
        Else
            frmcompany.Show()
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The existing databases of the server, for a client workstation to pick from.
    ''' </summary>
    Private Sub ComboBox2_DropDown(sender As Object, e As EventArgs) Handles ComboBox2.DropDown
        If cmbServer.Text.Trim() = "" Then Return
        Try
            Using cn As New SqlConnection(selected_master_connection_string)
                cn.Open()
                ' database_id above 4 leaves out the system databases master, tempdb, model and
                ' msdb.
                Using cmd As New SqlCommand("SELECT name FROM sys.databases WHERE database_id > 4 ORDER BY name", cn)
                    Using reader = cmd.ExecuteReader()
                        ' The old list is cleared only after the query succeeds, so a failed
                        ' connection leaves the previous entries.
                        ComboBox2.Items.Clear()
                        While reader.Read()
                            ComboBox2.Items.Add(reader.GetString(0))
                        End While
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The login group is disabled while Windows authentication is selected.
        grp_users.Enabled = Not CheckBox1.Checked
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Setup_SQLServer()
        ' After the SQL Server install dialog closes, the instances are listed again, with errors
        ' shown this time.
        PopulateComboBoxes(True)
    End Sub

    Private Sub frm_server_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window goes Back, with no prompt to leave setup.
        HandleWizardFormClosing(e, Sub() btn_cancel_Click(sender, EventArgs.Empty), False)
    End Sub

    Private Sub frm_server_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_next_Click(sender, EventArgs.Empty)
            Case Keys.Escape
                btn_cancel_Click(sender, EventArgs.Empty)
        End Select
    End Sub

    Private Sub frm_server_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' On load, a failure to list instances is silent and leaves the box empty.
        PopulateComboBoxes(False)
        SetupWizardBranding.Apply(Me)
    End Sub
End Class
