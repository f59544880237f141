' Holds the app's shared connection state and its startup. LoadConnectionFile fills the module
' field con, getconnectionstring builds a SQL Server string from it, and IsSqlServerAvailable and
' Get_Connection open connections with that string. Main loads and probes first, and shows the
' reconnect popup before the scan prompt if either step fails. isnull swaps empty values for a
' fallback and formats dates and numbers.
Imports GreenTechConnections
Imports System.Data.SqlClient
Module MyCode

    Public Structure Connection_details
        Public userid As String
        Public password As String
        Public servername As String
        Public databasename As String
    End Structure
    Public Property GlobalDatedFromat As String = "dd/MMMM/yyyy"
    Public Property DefultCurrencyDecimal As Integer = 3
    ''' <summary>
    ''' Nothing, DBNull, an empty string or "." all return New_value. The date test runs before the
    ''' numeric one, so a value that parses as a date gets the date format. For example, 12.5 gives
    ''' "12.500" under the three-decimal default.
    ''' </summary>
    Public Function isnull(Value, Optional ByVal New_value = "")
        If IsNothing(Value) = True OrElse IsDBNull(Value) = True OrElse Value.ToString = "" OrElse Value.ToString = "." Then
            isnull = New_value
        ElseIf IsDate(Value) = True Then
            isnull = Format(Value, GlobalDatedFromat)
        ElseIf IsNumeric(Value) = True Then
            isnull = FormatNumber(Value, DefultCurrencyDecimal)
        Else
            isnull = Value
        End If
    End Function

    Function IsSqlServerAvailable() As Boolean

        Try

            Dim connString As String = getconnectionstring()
            ' The Using block disposes the connection on the True path too. The 5-second timeout
            ' in the string limits how long an unreachable server blocks.
            Using conn As New SqlConnection(connString)
                conn.Open()
                conn.Close()
                Return True
            End Using
        Catch ex As SqlException
            Return False
        End Try

    End Function

    Public Function LoadConnectionFile() As Boolean
        Try
            Dim MyConnection As GreenTechConnection = MyRegistryConnection.Get_Connection(False, "RETA")

            ' A missing or empty server name returns False and leaves con unchanged.
            If IsNothing(MyConnection.Server_Name) = False AndAlso MyConnection.Server_Name <> "" Then
                con.servername = MyConnection.Server_Name
                con.databasename = MyConnection.Database_Name
                con.password = MyConnection.Password
                con.userid = MyConnection.User
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' This is shared state, written by LoadConnectionFile and read by getconnectionstring and
    ''' Get_Connection. servername stays Nothing until a load succeeds.
    ''' </summary>
    Public con As Connection_details
    Function getconnectionstring() As String
        Dim _connectionstring As String
        _connectionstring = "Data Source=" & con.servername & ";Initial Catalog=" & con.databasename & ";Password=" & con.password & ";User Id=" & con.userid & ";Connection Timeout=5;"
        Return _connectionstring
    End Function
    Dim popup As New frmConnectionPopup

    ''' <summary>
    ''' Start of ObmeVik.exe: loads the saved RETA connection; while there is none, or its server
    ''' cannot be reached, the reconnect popup counts down and retries; then the scan prompt shows
    ''' as a dialog, which Enter closes with OK.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' OrElse skips the probe when loading fails. The popup returns only after a reconnect
        ' succeeds or its button ends the app.
        If Not LoadConnectionFile() OrElse Not IsSqlServerAvailable() Then popup.ShowDialog()
        Call New frmscannow().ShowDialog()
    End Sub

    Public Function Get_Connection(Optional frm As Form = Nothing) As SqlClient.SqlConnection

        Try
            If IsNothing(con.servername) = False Then
                ' This local con shadows the module field. getconnectionstring still reads the
                ' module-level details. The caller gets it open and disposes it.
                Dim con As SqlConnection = New SqlConnection(getconnectionstring())
                con.Open()
                Return con

            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' After the message, execution falls through and the function returns Nothing, which
            ' the popup treats as a failed attempt.
            MessageBox.Show("Connection failed: " & ex.Message)
        End Try
    End Function

End Module
