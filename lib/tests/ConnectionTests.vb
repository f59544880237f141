' Each test here works on a connection profile stored under HKEY_LOCAL_MACHINE, so the test
' process needs rights to create keys there. The two registry tests write a profile under a fresh
' name with SaveProfile, read it back through MyRegistryConnection.Get_Connection, and delete the
' subkey in Finally. The third test needs no registry: it checks that
' DatabaseManager.GetConnection gives Nothing when nothing answers at the server address.
Imports Microsoft.Win32
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports Xunit

Public Class ConnectionTests
    ' The key and value names that 006's MyRegistery.Add_New_Connection writes.
    Private Const ConnectionsKey As String = "SOFTWARE\WOW6432Node\SolviLor\Connections"

    ''' <summary>
    ''' Writes one profile the way the program stores it, with the password passed through
    ''' MySecurity.Crypt. The first test reads it back as "p@ss;word", which shows Get_Connection
    ''' decrypts it.
    ''' </summary>
    Private Shared Sub SaveProfile(name As String, licenseType As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ConnectionsKey & "\" & name)
            key.SetValue("Server_Name", "srv\SQL1")
            key.SetValue("Database_Name", "shop")
            key.SetValue("User", "sa")
            key.SetValue("Password", MySecurity.Crypt("p@ss;word"))
            key.SetValue("Version", "2.1")
            key.SetValue("License_Type", licenseType)
            key.SetValue("app_path", "C:\Max")
        End Using
    End Sub

    <Fact>
    Public Sub Get_Connection_reads_back_a_saved_profile_by_name_and_licence()
        ' A Guid per run keeps this profile from clashing with earlier runs or with real profiles
        ' under the same key.
        Dim name As String = "test-" & Guid.NewGuid().ToString("N")
        SaveProfile(name, "RETA")
        Try
            Dim conn As GreenTechConnection = MyRegistryConnection.Get_Connection(False, "RETA", name)
            Assert.Equal(name, conn.Connection_Name)
            Assert.Equal("srv\SQL1", conn.Server_Name)
            Assert.Equal("shop", conn.Database_Name)
            Assert.Equal("sa", conn.User)
            Assert.Equal("p@ss;word", conn.Password)
            Assert.Equal("2.1", conn.Version)
            Assert.Equal("C:\Max", conn.App_Path)

            ' Another licence type does not see it; callers then find a blank server name.
            Assert.True(String.IsNullOrEmpty(MyRegistryConnection.Get_Connection(False, "REST", name).Server_Name))
        Finally
            ' Removes the whole profile subkey even when an assertion above has failed, so no test
            ' profile is left behind.
            Registry.LocalMachine.DeleteSubKeyTree(ConnectionsKey & "\" & name)
        End Try
    End Sub

    <Fact>
    Public Sub A_stored_password_that_does_not_decrypt_reads_as_empty_not_as_a_password()
        Dim name As String = "test-" & Guid.NewGuid().ToString("N")
        SaveProfile(name, "RETA")
        Try
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ConnectionsKey & "\" & name, True)
                ' Overwrites the encrypted password with plain text, which Get_Connection then
                ' cannot decrypt.
                key.SetValue("Password", "p@ss;word")
            End Using

            Dim conn As GreenTechConnection = MyRegistryConnection.Get_Connection(False, "RETA", name)
            ' The other values still load, so a bad password does not cost the rest of the
            ' profile; only the password falls back to empty.
            Assert.Equal("srv\SQL1", conn.Server_Name)
            Assert.Equal("", conn.Password)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(ConnectionsKey & "\" & name)
        End Try
    End Sub

    <Fact>
    Public Sub GetConnection_gives_Nothing_when_the_server_cannot_be_reached()
        Dim manager As New DatabaseManager(New GreenTechConnection With {.Server_Name = "127.0.0.1,1", .Database_Name = "shop", .User = "sa", .Password = "x"})
        Assert.Null(manager.GetConnection(1, 10, 0))
    End Sub
End Class
