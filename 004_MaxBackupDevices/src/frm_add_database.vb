' Collects the settings for a scheduled database backup: server instance, SQL login, database,
' backup folder, company name and one or more times. The server list comes from a service list
' bound to cmbServer. The database list is filled only when its drop-down opens, by querying
' sys.databases with the current login. Every edit to server, user or password raises
' Connection_Changed, which empties that list so it reloads with the new credentials. The pick
' button copies a stored connection into the fields and looks up the company name in that
' database. OK closes the dialog only after Check validates the fields and a test connection
' opens.
Imports System.Data.SqlClient
Imports GreenTechEventViewer
Imports DeviceInfo
Public Class frm_add_database
    ''' <summary>
    ''' Holds the password box's designer value, captured at Load; Button1 puts it back together
    ''' with the user sa.
    ''' </summary>
    Private Default_password As String
    ''' <summary>
    ''' Replaced on each PopulateComboBoxes call; its Instances list is the combo's DataSource.
    ''' </summary>
    Private sl As New DeviceInfo.SQLServiceList
    Private currentinstance As String
    ''' <summary>
    ''' The machine name, so an instance listed under exactly that name is preselected over the
    ''' first entry.
    ''' </summary>
    Private defaultinstance As String = Environment.MachineName

    ''' <summary>
    ''' Connects to master with the server, user and password currently typed and adds each user
    ''' database name to cmb_database. Names already in the list are skipped, so opening the
    ''' drop-down repeatedly adds nothing twice. Any error is logged and shown, and the list keeps
    ''' whatever it had.
    ''' </summary>
    Public Sub load_Database()

        Try
            Dim _connection_string = "Data Source=" & Me.cmbServer.Text & ";Initial Catalog=" & "master" & ";Password=" & txt_password.Text & ";User Id=" & txt_user_id.Text & ";"
            Dim _sql_connection As New SqlClient.SqlConnection
            Dim _sql_command As SqlClient.SqlCommand
            Dim _sql_adapter As SqlClient.SqlDataAdapter
            Dim _dataset As DataSet
            Dim _query As String
            _sql_connection.ConnectionString = _connection_string

            If _sql_connection.State <> ConnectionState.Open And _sql_connection.State <> ConnectionState.Connecting Then
                _sql_connection.Open()
                ' Leaves out the four system databases and the two reporting databases, so only
                ' user databases are offered.
                _query = "select * from [sys].[databases] where name not in ('master','tempdb','model','msdb','ReportServer','ReportServerTempDB')"
                _sql_command = New SqlCommand(_query, _sql_connection)
                _dataset = New DataSet
                _sql_adapter = New SqlClient.SqlDataAdapter(_sql_command)
                _sql_adapter.Fill(_dataset, "master")

                For Each _row As DataRow In _dataset.Tables(0).Rows
                    If Not cmb_database.Items.Contains(_row("name")) Then cmb_database.Items.Add(_row("name"))
                Next
                _sql_connection.Close()
            End If

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(ex.Message, EventLogEntryType.Error)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the server list, selects an entry and returns the item count. When no instances are
    ''' found, the body is skipped and the function yields the Integer default 0.
    ''' </summary>
    Public Function PopulateComboBoxes() As Integer
        sl = New DeviceInfo.SQLServiceList
        cmbServer.DataSource = sl.Instances

        ' Display and value both use InstanceName, so SelectedValue is the instance name string.
        cmbServer.DisplayMember = "InstanceName"
        cmbServer.ValueMember = "InstanceName"

        If cmbServer.Items.Count > 0 Then

            If Not defaultinstance Is Nothing Then
                ' FindStringExact ignores case but needs the whole text. Machine SRV01 matches
                ' "SRV01" but not "SRV01\SQLEXPRESS", so a list holding only the latter falls back
                ' to index 0.
                Dim _index As Integer = cmbServer.FindStringExact(defaultinstance)
                If _index > -1 Then
                    cmbServer.SelectedIndex = _index
                Else
                    cmbServer.SelectedIndex = 0
                End If
            End If

            ' get the current instance
            currentinstance = cmbServer.SelectedValue.ToString
            Return cmbServer.Items.Count
        End If
    End Function

    ''' <summary>
    ''' Re-enumerates instances, then raises Connection_Changed so databases from the old server are
    ''' dropped.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        PopulateComboBoxes()
        RaiseEvent Connection_Changed()
    End Sub

    ''' <summary>
    ''' Setting both boxes also fires their TextChanged handlers, and each of those clears the
    ''' database list as well.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        txt_user_id.Text = "sa"
        txt_password.Text = Default_password
        RaiseEvent Connection_Changed()
    End Sub

    ''' <summary>
    ''' The only handler here for Connection_Changed; clearing the items makes the next drop-down
    ''' query again with the current credentials.
    ''' </summary>
    Private Sub frm_add_database_Connection_Changed() Handles Me.Connection_Changed
        cmb_database.Items.Clear()
    End Sub

    ''' <summary>
    ''' Runs before the user can type, so the designer password is what gets saved.
    ''' </summary>
    Private Sub frm_add_database_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Default_password = txt_password.Text
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)
        RaiseEvent Connection_Changed()
    End Sub

    ''' <summary>
    ''' Raised with no arguments by edits to server text, user id and password, and by the refresh
    ''' and reset buttons.
    ''' </summary>
    Public Event Connection_Changed()

    Private Sub cmbServer_TextChanged(sender As Object, e As EventArgs) Handles cmbServer.TextChanged
        RaiseEvent Connection_Changed()
    End Sub

    Private Sub txt_user_id_TextChanged(sender As Object, e As EventArgs) Handles txt_user_id.TextChanged
        RaiseEvent Connection_Changed()
    End Sub

    Private Sub txt_password_TextChanged(sender As Object, e As EventArgs) Handles txt_password.TextChanged
        RaiseEvent Connection_Changed()
    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure returns False. An empty path fails silently, with
    ''' no message. A missing folder is created before the other fields are checked, so it can exist
    ''' even if a later check fails. Last, a connection to the chosen database is opened and closed.
    ''' Any exception, whether from creating the folder or from the login, is logged, shown and
    ''' returns False.
    ''' </summary>
    Private Function Check() As Boolean

        Try

            Dim _path As String = txt_path.Text.Trim
            If String.IsNullOrWhiteSpace(_path) Then
                Return False
            End If

            If Not System.IO.Directory.Exists(_path) Then
                System.IO.Directory.CreateDirectory(_path)
            End If


            If String.IsNullOrWhiteSpace(cmb_database.Text) Then
                MsgBox("Please, choose database name you want to create auto backup!", MsgBoxStyle.Critical, "Check")
                Return False
            End If

            If String.IsNullOrWhiteSpace(txt_company_name.Text) Then
                MsgBox("Please, enter company name!", MsgBoxStyle.Critical, "Check")
                txt_company_name.Focus()
                Return False
            End If

            If lst_timing.Items.Count = 0 Then
                MsgBox("Please, enter schedule time for auto backup!", MsgBoxStyle.Critical, "Check")
                Return False
            End If


            ' The catalog is the chosen database, so the login must be able to open that database,
            ' not just master.
            Dim _connection As String = "Data Source=" & Me.cmbServer.Text & ";Initial Catalog=" & cmb_database.Text & ";Password=" & txt_password.Text & ";User Id=" & txt_user_id.Text & ";"
            Using _con As New SqlConnection(_connection)
                _con.Open()
            End Using
            Return True

        Catch ex As Exception
            GreenTechEvent.Message("Check: " & ex.Message, EventLogEntryType.Error)
            MsgBox("Check: " & ex.Message, MsgBoxStyle.Critical, "Check")
            Return False
        End Try
    End Function
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Setting DialogResult closes the modal form; when Check fails the form stays open so the
        ' user can correct the fields.
        If Check() Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        load_Database()
    End Sub

    ''' <summary>
    ''' Derives a backup folder from where the selected database stores its first file: the path is
    ''' cut at the first "\DATA\" and "\Backup" is appended. For example, D:\SQL\MSSQL\DATA\shop.mdf
    ''' gives D:\SQL\MSSQL\Backup. Nothing is returned when the database list is empty or no file
    ''' row comes back.
    ''' </summary>
    Public Function Get_Default_BackupPath() As String

        Try
            ' The list holds items only if load_Database has run since the last
            ' Connection_Changed.
            If cmb_database.Items.Count > 0 Then

                Dim _database As String = cmb_database.Text

                Dim _connection_string = "Data Source=" & Me.cmbServer.Text & ";Initial Catalog=" & _database & ";Password=" & txt_password.Text & ";User Id=" & txt_user_id.Text & ";"
                Dim _sql_connection As New SqlClient.SqlConnection
                Dim _sql_command As SqlClient.SqlCommand
                Dim _sql_adapter As SqlClient.SqlDataAdapter
                Dim _dataset As DataSet

                Dim _query As String
                _sql_connection.ConnectionString = _connection_string

                If _sql_connection.State <> ConnectionState.Open And _sql_connection.State <> ConnectionState.Connecting Then
                    _sql_connection.Open()

                    ' Wrapping the name in brackets and doubling any "]" keeps a name such as a]b
                    ' a single identifier in the three-part name.
                    _query = "select top(1) physical_name from [" & _database.Replace("]", "]]") & "].[sys].[database_files];"
                    _sql_command = New SqlCommand(_query, _sql_connection)
                    _dataset = New DataSet
                    _sql_adapter = New SqlClient.SqlDataAdapter(_sql_command)
                    _sql_adapter.Fill(_dataset, _database)

                    If _dataset.Tables(0).Rows.Count > 0 Then
                        Dim _path As String = _dataset.Tables(0).Rows(0).Item("physical_name")
                        ' The match is case-sensitive. A path without "\DATA\" gives -1, so Remove
                        ' throws; the catch shows the message and the function yields Nothing.
                        Dim _index As Integer = _path.IndexOf("\DATA\", 0)
                        _path = _path.Remove(_index, (_path.Length - _index))
                        _path += "\Backup"
                        Return _path
                    End If
                End If
            End If
            Return Nothing

        Catch ex As Exception
            GreenTechEvent.Message(ex.Message, EventLogEntryType.Error)
            MsgBox(ex.Message)
        End Try

    End Function

    Private Sub rd_server_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmbServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbServer.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Queries on every opening; the Contains check in load_Database prevents duplicate entries.
    ''' </summary>
    Private Sub cmb_database_DropDown(sender As Object, e As EventArgs) Handles cmb_database.DropDown
        load_Database()
    End Sub

    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click
        Dim _form As New frm_select_time
        If _form.ShowDialog = DialogResult.OK Then
            ' Stores the picker's displayed text, so the format follows the picker's settings; the
            ' same time can be added twice.
            lst_timing.Items.Add(_form.DateTimePicker1.Text)
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        lst_timing.Items.Remove(lst_timing.SelectedItem)
    End Sub

    Private Sub btn_path_Click(sender As Object, e As EventArgs) Handles btn_path.Click
        Dim _form As New FolderBrowserDialog
        If _form.ShowDialog = DialogResult.OK Then
            If Not IsNothing(_form.SelectedPath) Then
                txt_path.Text = _form.SelectedPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' A plain copy of a stored connection's fields, filled by Load_Connection_File.
    ''' </summary>
    Public Structure Connection_details
        Public userid As String
        Public password As String
        Public servername As String
        Public databasename As String
        Public license_type As String
    End Structure

    ''' <summary>
    ''' Read by GetConnection and the pick button, so GetCompanyName queries the stored connection,
    ''' not the text boxes.
    ''' </summary>
    Public con As Connection_details

    ''' <summary>
    ''' Returns True only when the stored connection has a non-empty server name and con has been
    ''' refilled. An empty name, or an exception after its message is shown, reaches the end and
    ''' yields False.
    ''' </summary>
    Public Function Load_Connection_File() As Boolean
        Try

            Dim _gtc As GreenTechConnections.GreenTechConnection = GreenTechConnections.MyRegistryConnection.Get_Connection(False, Nothing)
            If Not IsNothing(_gtc.Server_Name) Then
                If _gtc.Server_Name <> "" Then
                    con = New Connection_details
                    With con
                        .servername = _gtc.Server_Name
                        .databasename = _gtc.Database_Name
                        .password = _gtc.Password
                        .userid = _gtc.User
                        .license_type = _gtc.License_Type
                    End With
                    Return True
                End If
            Else
                Return False
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Private Sub btn_pick_connection_Click(sender As Object, e As EventArgs) Handles btn_pick_connection.Click
        ' Any failing statement is skipped and the next one runs, so one bad assignment does not
        ' stop the rest of the fill.
        On Error Resume Next
        If Load_Connection_File() Then
            If Not IsNothing(con) Then
                ' Each of these assignments raises Connection_Changed, clearing the database
                ' items; the database text typed here stays in the box.
                cmbServer.Text = con.servername
                cmb_database.Text = con.databasename
                txt_password.Text = con.password
                txt_user_id.Text = con.userid

                ' Codes map to fixed indexes 1 and 2, and anything else to 0, so
                ' cmb_system_type_id needs at least three items.
                Select Case con.license_type

                    Case "RETA"
                        cmb_system_type_id.SelectedIndex = 1

                    Case "REST"
                        cmb_system_type_id.SelectedIndex = 2

                    Case Else
                        cmb_system_type_id.SelectedIndex = 0

                End Select

                Dim _comname As String = GetCompanyName()
                If Not String.IsNullOrWhiteSpace(_comname) Then txt_company_name.Text = _comname

            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a connection from the fields of con with MARS enabled; the caller owns and must
    ''' dispose it. On failure a message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetConnection() As SqlConnection

        Try

            Dim sqlConnectionString As String = String.Format("Data Source={0};", con.servername) +
                                                String.Format("Initial Catalog={0};", con.databasename) +
                                                String.Format("User ID={0};", con.userid) +
                                                String.Format("Password={0};", con.password) +
                                                "Persist Security Info=True;MultipleActiveResultSets=True;"
            Dim sqlCon As New SqlConnection(sqlConnectionString)
            sqlCon.Open()
            Return sqlCon
        Catch ex As Exception
            MsgBox("GetConnection: " & ex.Message, MsgBoxStyle.Critical, "GetConnection")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Tries COMPANY_MASTER first and posmsg second, and returns an empty string when neither gives
    ''' a usable name or no connection opens. Using accepts Nothing, so a failed GetConnection falls
    ''' to the state check.
    ''' </summary>
    Public Function GetCompanyName() As String
        Try
            Using con As SqlConnection = GetConnection()
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return String.Empty
                End If
                Dim companyName As String = TryGetCompanyNameFromCompanyMaster(con)
                If Not String.IsNullOrWhiteSpace(companyName) Then
                    Return companyName
                End If
                companyName = TryGetCompanyNameFromPosMsg(con)
                If Not String.IsNullOrWhiteSpace(companyName) Then
                    Return companyName
                End If
                Return String.Empty
            End Using
        Catch ex As Exception
            MsgBox("GetCompanyName: " & ex.Message, MsgBoxStyle.Critical, "GetCompanyName")
            Return String.Empty
        End Try
    End Function

    Private Function TryGetCompanyNameFromCompanyMaster(con As SqlConnection) As String
        Try
            ' Takes one trimmed, non-blank name other than the placeholder 'Company Name'; without
            ' ORDER BY, the row picked among several matches is not fixed.
            Using cmd As New SqlClient.SqlCommand("
                SELECT TOP 1 LTRIM(RTRIM([name])) 
                FROM dbo.COMPANY_MASTER 
                WHERE [name] IS NOT NULL 
                  AND LTRIM(RTRIM([name])) <> '' 
                  AND LTRIM(RTRIM([name])) <> 'Company Name'
            ", con)

                ' Zero removes the command timeout, so a slow query waits indefinitely.
                cmd.CommandTimeout = 0
                Dim result = cmd.ExecuteScalar()
                ' ExecuteScalar gives Nothing when no row matches; a DBNull converts to an empty
                ' string, so both cases return empty.
                Dim companyName As String = If(result Is Nothing, Nothing, Convert.ToString(result))
                If String.IsNullOrWhiteSpace(companyName) Then
                    Return String.Empty
                End If

                Return companyName
            End Using

        Catch ex As Exception
            ' A missing table or column ends here with an empty result, which lets GetCompanyName
            ' try posmsg next.
            MsgBox("TryGetCompanyNameFromCompanyMaster: " & ex.Message, MsgBoxStyle.Critical, "TryGetCompanyNameFromCompanyMaster")
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Same filters and conversions as the COMPANY_MASTER lookup, applied to the HdLine1 column of
    ''' posmsg.
    ''' </summary>
    Private Function TryGetCompanyNameFromPosMsg(con As SqlConnection) As String
        Try
            Using cmd As New SqlClient.SqlCommand("
                SELECT TOP 1 LTRIM(RTRIM([HdLine1])) 
                FROM dbo.posmsg 
                WHERE [HdLine1] IS NOT NULL 
                  AND LTRIM(RTRIM([HdLine1])) <> '' 
                  AND LTRIM(RTRIM([HdLine1])) <> 'Company Name'
            ", con)

                cmd.CommandTimeout = 0
                Dim result = cmd.ExecuteScalar()
                Dim companyName As String = If(result Is Nothing, Nothing, Convert.ToString(result))
                If String.IsNullOrWhiteSpace(companyName) Then
                    Return String.Empty
                End If
                Return companyName
            End Using

        Catch ex As Exception
            MsgBox("TryGetCompanyNameFromPosMsg: " & ex.Message, MsgBoxStyle.Critical, "TryGetCompanyNameFromPosMsg")
            Return String.Empty
        End Try
    End Function


End Class
