Imports GreenTechConnections
Imports System.Data.SqlClient

''' <summary>
''' Holds the SQL Server settings that load_connection_file fills and Get_Connection reads.
''' </summary>
Module mycon

    ''' <summary>
    ''' Connection Values
    ''' </summary>
    Public con As Connection_details = Nothing

    Public license_details As LicenseDetails
    '' We create a Structure to store the Connection Information
    Public Structure Connection_details
        Public userid As String
        Public password As String
        Public servername As String
        Public databasename As String
    End Structure
    Public Structure LicenseDetails
        Public client_ref As String ''    Code for Client
        Public client_name As String ''    Name for Client
        Public company_ref As String ''    Code for Company
        Public start_date As Date ''    From first date of Subscription
        Public end_date As Date ''    End Date of Subscription
        Public count_of_user As Integer ''    Count of user of this company
        Public pc_ref As String ''    Code for PC 
        Public key As String ''    License key
        Public pos_id As String ''    Code of device
        Public Remaining_days As Integer ''        Calculated Date
    End Structure

    ''' <summary>
    ''' Returns New_value for Nothing, DBNull, or text that is blank or "." after trimming; any
    ''' other value comes back unchanged and untrimmed.
    ''' </summary>
    Function IsNull(ByVal Value As Object, Optional ByVal New_value As Object = "") As Object
        If Value Is Nothing OrElse IsDBNull(Value) OrElse Value.ToString.Trim = "" OrElse Value.ToString.Trim = "." Then
            Return New_value
        Else
            Return Value
        End If
    End Function
    Public Property SelectedConnectionDetails As GreenTechConnection

    Public Function load_connection_file() As Boolean
        Try

            Dim conn As GreenTechConnection = MyRegistryConnection.Get_Connection(False, Nothing)
            SelectedConnectionDetails = conn
            ' True only when a non-blank server name is saved; SelectedConnectionDetails is set
            ' either way.
            If Not IsNothing(conn.Server_Name) AndAlso IsNull(conn.Server_Name, "").ToString <> "" Then


                con = New Connection_details() With {.servername = conn.Server_Name, .databasename = conn.Database_Name, .password = conn.Password, .userid = conn.User}
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' After the message the function ends without a Return, so it yields False.
            MessageBox.Show(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' The connection string of the loaded profile, as Get_Connection builds it.
    ''' </summary>
    Public Function Connection_String() As String
        Return "Data Source=" + mycon.con.servername + ";Initial Catalog=" + mycon.con.databasename + ";Password=" + mycon.con.password + ";User Id=" + mycon.con.userid + ";"
    End Function
    Public Function Get_Connection() As SqlConnection
        'Declare Connections
        Dim conn As SqlConnection
        'Try Connections
        Try

            ' con is a Structure and is never Nothing, so a Nothing servername means
            ' load_connection_file has not succeeded.
            If IsNothing(mycon.con.servername) = False Then 'If Server Configration File is NOT Nothing
                conn = New SqlClient.SqlConnection(Connection_String())
            Else
                Return Nothing
            End If
            If conn.State = Data.ConnectionState.Open Then
                Return conn
            Else
                conn.Open()
                Return conn
            End If

        Catch ex As Exception 'Error While Open Server Configration File
            If conn IsNot Nothing Then conn.Dispose()
            ' End stops the whole application, so callers only get Nothing back when no server
            ' name is loaded.
            MessageBox.Show(ex.Message) ' Show Error Message
            End
            Return Nothing

        End Try

    End Function
End Module
