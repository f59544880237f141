''' <summary>
''' The database connection the wizard works on: loaded from a saved connection at start, or set by
''' the SQL Server screen.
''' </summary>
Module mycon

    Public con As Connection_details

    Public Structure Connection_details
        Public Connectionname As String
        Public servername As String
        Public databasename As String
        Public userid As String
        Public password As String
    End Structure

    ''' <summary>
    ''' Returns New_value for Nothing, DBNull, or text that is blank or "." after trimming; any
    ''' other value comes back unchanged.
    ''' </summary>
    Function IsNull(ByVal Value As Object, Optional ByVal New_value As Object = "") As Object
        If Value Is Nothing OrElse IsDBNull(Value) OrElse Value.ToString.Trim = "" OrElse Value.ToString.Trim = "." Then
            Return New_value
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' True when a saved connection of this product (licence type RETA) is chosen and has a
    ''' server name; with none saved it returns False without asking.
    ''' </summary>
    Public Function load_connection_file(Allow_Edit As Boolean) As Boolean
        Try
            Dim saved = code.frm_conn.Get_All_Connections("RETA")
            If saved Is Nothing OrElse saved.Count = 0 Then Return False

            Dim conn As MyRegistery.SolviLorConnection = code.frm_conn.Get_Connection(Allow_Edit, "RETA")
            If IsNull(conn.Server_Name, "").ToString() = "" Then Return False

            con = New Connection_details() With {
                .Connectionname = conn.Connection_Name,
                .servername = conn.Server_Name,
                .databasename = conn.Database_Name,
                .userid = conn.User,
                .password = conn.Password}
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return False
    End Function

End Module
