' Edits the name, server, SQL login and database of one saved connection, using a master
' connection string built from the typed login. The server list can be filled from frmloadservers,
' and the database list by querying master. Save requires a name, a server and a database, and
' connects again before closing with OK. The caller then reads the values straight from the
' controls.
Imports System.Data.SqlClient

''' <summary>
''' Edits one saved connection: name, server, login and database. Save closes with OK once the
''' server accepts the login; the caller stores the values.
''' </summary>
Public Class frmaddnewconnection

    Private Function MasterConnectionString() As String
        ' Always uses SQL Server authentication with a 15-second timeout; there is no
        ' Windows-authentication option here.
        Dim builder As New SqlConnectionStringBuilder() With {
            .DataSource = cmb_server.Text.Trim(),
            .InitialCatalog = "master",
            .UserID = txt_user.Text.Trim(),
            .Password = txt_password.Text,
            .ConnectTimeout = 15}
        Return builder.ConnectionString
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Fills in the "sa" login and moves the cursor to the password.
        txt_user.Text = "sa"
        txt_password.Focus()
    End Sub

    ''' <summary>
    ''' Lists the server's databases; returns False after showing why it could not connect.
    ''' </summary>
    Private Function LoadDatabases() As Boolean
        Try
            Using cn As New SqlConnection(MasterConnectionString())
                cn.Open()
                ' database_id above 4 skips the system databases, the same filter frm_server uses.
                Using cmd As New SqlCommand("SELECT name FROM sys.databases WHERE database_id > 4 ORDER BY name", cn)
                    Using reader = cmd.ExecuteReader()
                        ' The database list is cleared only after a successful query, so a failed
                        ' connection leaves the old entries.
                        cmb_database.Items.Clear()
                        While reader.Read()
                            cmb_database.Items.Add(reader.GetString(0))
                        End While
                    End Using
                End Using
            End Using
            Return True
        Catch ex As Exception
            MsgBox("Connection failed: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        LoadDatabases()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using finder As New frmloadservers
            ' The server list is replaced only when the finder returns OK with a server table.
            If finder.ShowDialog(Me) = DialogResult.OK AndAlso finder.dst_servers IsNot Nothing Then
                cmb_server.Items.Clear()
                For Each row As DataRow In finder.dst_servers.Rows
                    cmb_server.Items.Add(Convert.ToString(row("InstanceName")))
                Next
                If cmb_server.Items.Count > 0 Then cmb_server.SelectedIndex = 0
            End If
        End Using
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If txt_connection_name.Text.Trim() = "" OrElse cmb_server.Text.Trim() = "" OrElse cmb_database.Text.Trim() = "" Then
            MsgBox("Please, enter connection name, server and database")
            Return
        End If
        ' Save succeeds only if the server accepts the login; as a side effect, the database list
        ' is refreshed.
        If Not LoadDatabases() Then Return
        ' Setting DialogResult closes the modal form with OK.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub frmaddnewconnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupWizardBranding.Apply(Me)
    End Sub
End Class
