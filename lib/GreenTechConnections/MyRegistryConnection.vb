Imports Microsoft.Win32

''' <summary>
''' Reads the connection profiles that 006's MyRegistery writes: HKLM
''' SOFTWARE\WOW6432Node\SolviLor\Connections\&lt;name&gt; (or SOFTWARE\SolviLor\Connections), values
''' Server_Name, Database_Name, User, Password (MySecurity.Crypt), Version, License_Type, app_path.
''' </summary>
Public NotInheritable Class MyRegistryConnection
    Private Shared ReadOnly ConnectionKeys As String() = {"SOFTWARE\WOW6432Node\SolviLor\Connections", "SOFTWARE\SolviLor\Connections"}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' A named profile is returned by that name; otherwise the profiles of License_Type (all when
    ''' it is Nothing) are read and the first is returned. Nothing found gives an empty profile, so
    ''' callers test Server_Name. No screen is shown here: Allow_Edit asks for the setup wizard's
    ''' chooser, which is not part of this library.
    ''' </summary>
    Public Shared Function Get_Connection(Optional Allow_Edit As Boolean = True, Optional License_Type As String = Nothing, Optional Connection_Name As String = Nothing) As GreenTechConnection
        Try
            Dim all As List(Of GreenTechConnection) = Get_All_Connections(License_Type)
            If Not String.IsNullOrWhiteSpace(Connection_Name) Then
                Return If(all.FirstOrDefault(Function(c) String.Equals(c.Connection_Name, Connection_Name, StringComparison.OrdinalIgnoreCase)), New GreenTechConnection())
            End If
            If all.Count > 0 Then Return all(0)
        Catch ex As Exception
            Trace.WriteLine("Get_Connection: " & ex.Message)
        End Try
        Return New GreenTechConnection()
    End Function

    ''' <summary>
    ''' Every profile whose License_Type matches (all when License_Type is Nothing), in registry
    ''' order. Missing values read as empty strings, a missing app_path as the current directory.
    ''' </summary>
    Public Shared Function Get_All_Connections(Optional License_Type As String = Nothing) As List(Of GreenTechConnection)
        Dim ret As New List(Of GreenTechConnection)
        For Each keyPath As String In ConnectionKeys
            Using connectionKey As RegistryKey = Registry.LocalMachine.OpenSubKey(keyPath, False)
                If connectionKey Is Nothing Then Continue For
                For Each name As String In connectionKey.GetSubKeyNames()
                    Using subkey As RegistryKey = connectionKey.OpenSubKey(name, False)
                        Dim profile As New GreenTechConnection With {
                            .Connection_Name = name,
                            .Server_Name = ReadValue(subkey, "Server_Name"),
                            .Database_Name = ReadValue(subkey, "Database_Name"),
                            .User = ReadValue(subkey, "User"),
                            .Password = ReadPassword(subkey),
                            .Version = ReadValue(subkey, "Version"),
                            .License_Type = ReadValue(subkey, "License_Type"),
                            .App_Path = If(subkey.GetValue("app_path") Is Nothing, CurDir(), ReadValue(subkey, "app_path"))
                        }
                        If License_Type Is Nothing OrElse profile.License_Type = License_Type Then ret.Add(profile)
                    End Using
                Next
            End Using
            If ret.Count > 0 Then Exit For
        Next
        Return ret
    End Function

    Private Shared Function ReadValue(key As RegistryKey, valueName As String) As String
        Dim value As Object = key.GetValue(valueName)
        Return If(value Is Nothing, String.Empty, value.ToString())
    End Function

    ''' <summary>
    ''' A stored password that does not decrypt reads as empty, as 006's reader has it, so one
    ''' damaged profile does not hide the others.
    ''' </summary>
    Private Shared Function ReadPassword(key As RegistryKey) As String
        Dim stored As String = ReadValue(key, "Password")
        If String.IsNullOrWhiteSpace(stored) Then Return String.Empty
        Try
            Return MySecurity.DeCrypt(stored)
        Catch
            Return String.Empty
        End Try
    End Function
End Class
