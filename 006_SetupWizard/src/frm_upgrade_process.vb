' Collects SQL Server connection details for an upgrade, checks them, and proves they work before
' starting the upgrade wizard. A server entry containing "@" is read as a server and an .mdf file
' path, giving an attached-file connection string with integrated security. Any other entry uses
' the typed database, user and password. btn_next_Click runs Check_Value, then Test_Connection,
' which builds its string through GetCOnnectString, and then hands upgradeDate and
' Selected_Version to frm_upgrade_wizard. connect keeps one form-level SqlConnection and reuses it
' while it is open.
Imports System.Data.SqlClient
Imports System.IO

Public Class frm_upgrade_process
    Public Property upgradeDate As DateTime?

    Public Selected_Version As String
    Public Property _filepath As String
    Private Sub frm_upgrade_process_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window goes through the same path as Cancel, so frmupgrade is shown again
        ' and this form is hidden.
        HandleWizardFormClosing(e, Sub() btn_cancel_Click(sender, EventArgs.Empty), False)
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        frmupgrade.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Stops at the first empty field, so only one message appears. All four fields are required,
    ''' even for the "@" form, which ignores database, user and password.
    ''' </summary>
    Public Function Check_Value() As Boolean

        If Me.cmbServer.Text = "" Then
            MsgBox("Please,enter server name")
            Return False
        End If

        If Me.ComboBox2.Text = "" Then
            MsgBox("Please,enter database name")
            Return False
        End If

        If Me.txt_user_id.Text = "" Then
            MsgBox("Please,enter login user name")
            Return False
        End If

        If Me.txt_password.Text = "" Then
            MsgBox("Please,enter login user password")
            Return False
        End If
        Return True
    End Function
    Public Function GetCOnnectString() As String
        Try
            Dim con_string As String

            con_string = Nothing
            ' For example, "srv@C:\data\app.mdf" splits into server "srv" and file path
            ' "C:\data\app.mdf".
            If Me.cmbServer.Text.Contains("@") Then
                Dim chk() = Me.cmbServer.Text.Split("@")

                Dim Chk_server As String = chk(0)
                Dim Chk_Database As String = chk(1)
                ' A file picked earlier replaces the typed path, so later calls do not ask again.
                If Not IsNothing(_filepath) Then
                    Chk_Database = _filepath
                End If
                ' Shows the file dialog again until an existing file is chosen. Cancelling returns
                ' Nothing, which Test_Connection and connect treat as failure.
                Do While Not File.Exists(Chk_Database)
                    Dim openFileDialog As New OpenFileDialog()
                    openFileDialog.Filter = "MDF Files|*.mdf"
                    If openFileDialog.ShowDialog() = DialogResult.OK Then
                        ' Use openFileDialog.FileName as the selected file's path
                        Chk_Database = openFileDialog.FileName
                        _filepath = openFileDialog.FileName
                    Else
                        MsgBox("database file does not exist")
                        Return Nothing
                    End If
                Loop
                con_string = "Data Source=" & Chk_server & ";AttachDbFilename=" & Chk_Database & ";Integrated Security=True;Connect Timeout=30;User Instance=True"

            Else
                ' Builds a SQL-authentication string straight from the four input controls.
                con_string = "Data Source=" & Me.cmbServer.Text & ";Initial Catalog=" & Me.ComboBox2.Text & ";Password=" & Me.txt_password.Text & ";User Id=" & Me.txt_user_id.Text & ";"
            End If


            Return con_string

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    Function Test_Connection() As Boolean
        Try
            Dim connectionString As String = GetCOnnectString()
            If String.IsNullOrWhiteSpace(connectionString) Then
                Return False
            End If

            Using connection As SqlConnection = New SqlConnection(connectionString)
                ' A newly constructed connection is Closed, so this branch runs and Open throws on
                ' failure, which the catch reports. Returning inside Using still disposes the
                ' connection.
                If connection.State <> ConnectionState.Open AndAlso connection.State <> ConnectionState.Connecting Then
                    connection.Open()
                    Return True
                End If
            End Using
            Return False
        Catch ex As Exception
            MsgBox("Connection failed: " & ex.Message)
            Return False
        End Try
    End Function

    ' Track the current open connection
    Private current_connection As New SqlConnection()

    ''' <summary>
    ''' Hands back the shared connection if it is open or connecting. Otherwise it rebuilds the
    ''' connection string and opens it. Only SqlException is caught here.
    ''' </summary>
    Function connect() As SqlConnection
        Try
            If current_connection.State = ConnectionState.Open OrElse current_connection.State = ConnectionState.Connecting Then
                Return current_connection
            End If
            current_connection.ConnectionString = GetCOnnectString()
            If String.IsNullOrWhiteSpace(current_connection.ConnectionString) Then
                Return Nothing
            End If

            current_connection.Open()

            Return current_connection
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps at most the first four digit runs and pads with zeros. For example, "v2.10-beta3"
    ''' gives 2, 10 and 3, which becomes Version 2.10.3.0.
    ''' </summary>
    Private Function NormalizeVersionString(raw As String) As Version
        If String.IsNullOrWhiteSpace(raw) Then Return Nothing

        Dim matches As Object = System.Text.RegularExpressions.Regex.Matches(raw, "\d+")
        If matches.Count = 0 Then Return Nothing

        Dim parts As New List(Of Integer)
        For i As Integer = 0 To Math.Min(3, matches.Count - 1)
            parts.Add(Integer.Parse(matches(i).Value))
        Next

        While parts.Count < 4
            parts.Add(0)
        End While

        Return New Version(parts(0), parts(1), parts(2), parts(3))
    End Function

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click

        If Check_Value() Then

            If Not Test_Connection() Then
                MsgBox("Connection Faild")
                Exit Sub
            End If
            Dim frm_upgrade_wizard As New frm_upgrade_wizard
            frm_upgrade_wizard.upgradeDate = upgradeDate
            frm_upgrade_wizard.Old_Version = Selected_Version
            ' If the wizard closes without OK, this form stays visible. Otherwise it is hidden.
            If frm_upgrade_wizard.ShowDialog() <> DialogResult.OK Then
                Me.Show()
                Exit Sub
            End If
            Me.Hide()
        End If
    End Sub

    Private Sub frm_upgrade_process_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupWizardBranding.Apply(Me)
    End Sub
End Class
