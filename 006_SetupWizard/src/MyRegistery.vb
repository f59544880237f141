' Stores database connection profiles in the registry under HKLM\SOFTWARE, or its WOW6432Node
' view, in a Connections key beneath MainName. Each connection is one subkey holding server,
' database, user, encrypted password, version, license type and app path. Every read or write
' first calls Get_Connection_Registery_Key, which also moves two older sibling keys into MainName
' through RegistryUtilities and creates any missing keys. Add, update and lookup return a
' SolviLorConnection value, and the Verified variants read the entry back and throw when it
' differs. Get_Connection returns the single matching profile or shows a chooser form.
Imports Setup_Wizard.RenameRegistryKey
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Permissions


''' <summary>
''' Under code access security, callers must hold unrestricted registry permission before any member
''' of this class runs.
''' </summary>
<RegistryPermission(Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Public Class MyRegistery
    ''' <summary>
    ''' In-memory form of one connection subkey: Connection_Name is the subkey name, and Password
    ''' holds the decrypted text while the registry holds the MySecurity.Crypt form. Functions here
    ''' return Nothing for it on failure, which for a Structure yields a default value whose string
    ''' fields are all Nothing, so callers test Connection_Name for blank instead of the result for
    ''' Nothing.
    ''' </summary>
    Public Structure SolviLorConnection

        Public Connection_Name As String
        Public Server_Name As String
        Public Database_Name As String
        Public User As String
        Public Password As String
        Public Version As String
        Public License_Type As String
        Public App_Path As String

    End Structure
    ''' <summary>
    ''' Selects which registry view Get_Connection_Registery_Key writes to: _64 uses
    ''' SOFTWARE\WOW6432Node, _32 uses SOFTWARE directly.
    ''' </summary>
    Public Enum OsBit
        _64 = 0
        _32 = 1
    End Enum

    ''' <summary>
    ''' Name of the key under SOFTWARE that owns the Connections subkey; changing it after
    ''' construction redirects every later lookup to a different tree.
    ''' </summary>
    Private _MainName As String
    ''' <summary>
    ''' Set once in the constructor from GetOS and read only by Get_Connection_Registery_Key.
    ''' </summary>
    Private Windows_Bit As OsBit
    ''' <summary>
    ''' RegistryKey.DeleteSubKey throws when the name does not exist or the subkey has children, and
    ''' nothing here catches it, so the exception reaches the caller.
    ''' </summary>
    Public Sub Delete_Connections(Connection_Name As String)
        Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
        connection_key.DeleteSubKey(Connection_Name)

    End Sub
    Public Property MainName As String
        Get
            Return _MainName
        End Get
        Set(value As String)
            _MainName = value
        End Set
    End Property

    Public Sub Delete_All_Connections()
    End Sub
    Public Shared Function IsOS64Bit() As Boolean
        If IntPtr.Size = 8 OrElse (IntPtr.Size = 4) Then
            ' 64bit
            Return True
        Else
            '32bit
            Return False
        End If
    End Function

    ''' <summary>
    ''' If IsOS64Bit throws, a message box shows the error and the method falls back to _64.
    ''' </summary>
    Public Function GetOS() As OsBit
        Try
            If IsOS64Bit() Then
                Return OsBit._64
            Else
                Return OsBit._32
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return OsBit._64
    End Function
    Public Sub New()
        MainName = "SolviLor"
        Windows_Bit = GetOS()
    End Sub
    ''' <summary>
    ''' Moves reg_key\old_name into reg_key\MainName and forces every License_Type value in the copy
    ''' to license_type. If MainName already exists, the copied values merge into it. Any exception
    ''' is swallowed, so a failed move leaves the old key in place and the caller continues.
    ''' </summary>
    Public Sub Rename_Old(reg_key As Microsoft.Win32.RegistryKey, old_name As String, license_type As String)
        Try


            Dim renamer As New RegistryUtilities
            renamer.RenameSubKey(reg_key, old_name, Me.MainName, license_type)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the Connections key opened for writing, or Nothing after a message box if any step
    ''' throws. It runs the key migration and creation on every call, so every public method here
    ''' pays that cost and needs write access to HKLM.
    ''' </summary>
    Public Function Get_Connection_Registery_Key() As RegistryKey
        Try
            Select Case Windows_Bit

                ' In this branch MainName is created before the migrations run, so a migrated key
                ' merges into the existing one.
                Case OsBit._32
                    Dim existsIndicate As RegistryKey
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)

                    If IsNothing(existsIndicate.OpenSubKey(Me.MainName)) Then

                        existsIndicate.CreateSubKey(Me.MainName)

                    End If
                    ' Each migration sits in its own Try, so a failure on the first key does not
                    ' stop the second or the return of the Connections key.
                    Try


                        'AIT
                        existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)

                        If Not IsNothing(existsIndicate.OpenSubKey("AIT", True)) Then


                            Rename_Old(existsIndicate, "AIT", "RETA")
                        End If
                    Catch ex As Exception

                    End Try
                    'Grapes
                    Try

                        existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)

                        If Not IsNothing(existsIndicate.OpenSubKey("Grapes", True)) Then

                            Rename_Old(existsIndicate, "Grapes", "REST")
                        End If


                    Catch ex As Exception

                    End Try
                    ' Reopening by full path gives a writable handle; the earlier OpenSubKey in
                    ' the If was read-only and only tested existence.
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & Me.MainName, True)

                    If IsNothing(existsIndicate.OpenSubKey("Connections")) Then

                        existsIndicate.CreateSubKey("Connections")
                    End If
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & Me.MainName & "\Connections", True)

                    Return existsIndicate


                ' Here the migrations run before MainName is created, so a migrated key becomes
                ' MainName itself and the following existence check finds it.
                Case OsBit._64
                    Dim existsIndicate As RegistryKey
                    Try

                        existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node", True)

                        If Not IsNothing(existsIndicate.OpenSubKey("AIT", True)) Then

                            Rename_Old(existsIndicate, "AIT", "RETA")
                        End If
                    Catch ex As Exception

                    End Try
                    Try

                        'Grapes
                        existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node", True)

                        If Not IsNothing(existsIndicate.OpenSubKey("Grapes", True)) Then

                            Rename_Old(existsIndicate, "Grapes", "REST")
                        End If

                    Catch ex As Exception

                    End Try
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node", True)

                    If IsNothing(existsIndicate.OpenSubKey(Me.MainName)) Then
                        existsIndicate.CreateSubKey(Me.MainName)

                    End If
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\" & Me.MainName, True)

                    If IsNothing(existsIndicate.OpenSubKey("Connections")) Then
                        existsIndicate.CreateSubKey("Connections")
                    End If
                    existsIndicate = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\" & Me.MainName & "\Connections", True)

                    Return existsIndicate
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' A License_type of Nothing returns every connection; otherwise only subkeys whose
    ''' License_Type matches exactly are returned. Any subkey missing License_Type, Database_Name,
    ''' Server_Name, User, Password or Version makes ToString throw, which shows a message and
    ''' returns Nothing for the whole list instead of a partial one.
    ''' </summary>
    Public Function Get_All_Connections(License_type As String) As List(Of SolviLorConnection)
        Try


            Dim ret As List(Of SolviLorConnection) = New List(Of SolviLorConnection)()
            Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
            For Each sub_key_Name As String In connection_key.GetSubKeyNames()
                Dim subkey As RegistryKey = connection_key.OpenSubKey(sub_key_Name)
                Dim connection As New SolviLorConnection
                connection = New SolviLorConnection

                Dim Con_License_type = subkey.GetValue("License_Type").ToString()
                ' Or evaluates both sides, but comparing to Nothing does not throw, so either
                ' order is harmless.
                If IsNothing(License_type) Or Con_License_type = License_type Then
                    connection.Connection_Name = sub_key_Name
                    connection.Database_Name = subkey.GetValue("Database_Name").ToString()
                    connection.Server_Name = subkey.GetValue("Server_Name").ToString()
                    connection.User = subkey.GetValue("User").ToString()
                    connection.Password = MySecurity.DeCrypt(subkey.GetValue("Password").ToString())
                    connection.Version = subkey.GetValue("Version").ToString()
                    connection.License_Type = subkey.GetValue("License_Type").ToString()

                    ' Entries without app_path fall back to the process's current directory at
                    ' read time, not a stored value.
                    If Not IsNothing(subkey.GetValue("app_path")) Then
                        connection.App_Path = subkey.GetValue("app_path").ToString
                    Else
                        connection.App_Path = CurDir()
                    End If

                    ret.Add(connection)
                End If
            Next

            Return ret
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The parameter order ends in app_path then License_Type, the reverse of Add_New_Connection.
    ''' The name match is case-insensitive, each value write reopens the subkey, and only a failed
    ''' Version write is ignored. An unknown name returns the empty default structure without
    ''' creating anything.
    ''' </summary>
    Public Function Update_Connection(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, app_path As String, License_Type As String) As SolviLorConnection
        Dim x As String = Connection_Name
        Try

            Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
            Dim arr_strs As String() = connection_key.GetSubKeyNames()
            Dim ind As Integer = Array.FindIndex(Of String)(arr_strs, Function(m) String.Equals(m, x, StringComparison.OrdinalIgnoreCase))
            If ind <> -1 Then
                connection_key.OpenSubKey(x, True).SetValue("Server_Name", Server_Name)
                connection_key.OpenSubKey(x, True).SetValue("Database_Name", Database_Name)
                connection_key.OpenSubKey(x, True).SetValue("User", User)
                connection_key.OpenSubKey(x, True).SetValue("Password", MySecurity.Crypt(Password))
                Try
                    connection_key.OpenSubKey(x, True).SetValue("Version", Version)
                Catch ex As Exception

                End Try
                connection_key.OpenSubKey(x, True).SetValue("License_Type", License_Type)

                connection_key.OpenSubKey(x, True).SetValue("app_path", app_path)

                ' The returned Password is the plain text argument, not the encrypted value just
                ' written.
                Return New SolviLorConnection() With {
                    .Connection_Name = x,
                    .Server_Name = Server_Name,
                    .Database_Name = Database_Name,
                    .User = User,
                    .Password = Password,
                    .Version = Version,
                    .License_Type = License_Type,
                    .App_Path = app_path
                }
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Unlike Get_All_Connections, missing values read as empty strings and an undecryptable
    ''' password reads as empty, so a partial entry still yields a result. A blank name, a missing
    ''' key or a missing subkey returns the empty default structure.
    ''' </summary>
    Public Function Get_Connection_By_Name(Connection_Name As String) As SolviLorConnection
        Try
            If String.IsNullOrWhiteSpace(Connection_Name) Then Return Nothing

            Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
            If IsNothing(connection_key) Then Return Nothing

            Dim subkey As RegistryKey = connection_key.OpenSubKey(Connection_Name, False)
            If IsNothing(subkey) Then Return Nothing

            Return New SolviLorConnection() With {
                .Connection_Name = Connection_Name,
                .Server_Name = SafeRegistryValue(subkey, "Server_Name"),
                .Database_Name = SafeRegistryValue(subkey, "Database_Name"),
                .User = SafeRegistryValue(subkey, "User"),
                .Password = SafeRegistryPassword(subkey, "Password"),
                .Version = SafeRegistryValue(subkey, "Version"),
                .License_Type = SafeRegistryValue(subkey, "License_Type"),
                .App_Path = SafeRegistryValue(subkey, "app_path")
            }
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' A missing node, a missing value name or a null value all give String.Empty, so callers never
    ''' receive Nothing from this function.
    ''' </summary>
    Private Function SafeRegistryValue(node As RegistryKey, valueName As String) As String
        If IsNothing(node) Then Return String.Empty
        Dim arr_strs As String() = node.GetValueNames()
        Dim ind As Integer = Array.FindIndex(Of String)(arr_strs, Function(m) m = valueName)
        If ind = -1 Then Return String.Empty
        Dim item = node.GetValue(valueName)
        If IsNothing(item) Then Return String.Empty
        Return item.ToString()
    End Function
    ''' <summary>
    ''' Decryption errors give String.Empty instead of propagating, so a corrupted password reads
    ''' the same as an absent one.
    ''' </summary>
    Private Function SafeRegistryPassword(node As RegistryKey, valueName As String) As String
        Dim item As String = SafeRegistryValue(node, valueName)
        If String.IsNullOrWhiteSpace(item) Then Return String.Empty
        Try
            Return MySecurity.DeCrypt(item)
        Catch
            Return String.Empty
        End Try
    End Function
    Private Function NormalizeValue(value As String) As String
        If IsNothing(value) Then Return String.Empty
        Return value.Trim()
    End Function
    ''' <summary>
    ''' Trims the path, expands it with Path.GetFullPath when possible, drops trailing backslashes
    ''' and lowercases it; for example " C:\App\ " becomes "c:\app". A path GetFullPath rejects is
    ''' still trimmed and lowercased.
    ''' </summary>
    Private Function NormalizePathValue(value As String) As String
        Dim normalized As String = NormalizeValue(value)
        If normalized = String.Empty Then Return String.Empty

        Try
            normalized = Path.GetFullPath(normalized)
        Catch
        End Try

        Return normalized.TrimEnd("\"c).ToLowerInvariant()
    End Function
    ''' <summary>
    ''' Reads the entry back and compares each field after trimming: text fields ignore case, but
    ''' Password is compared with exact case. Version and app_path are checked only when the caller
    ''' supplied a non-blank value, so a blank argument accepts whatever is stored.
    ''' </summary>
    Private Function Verify_Connection_Details(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, License_Type As String, app_path As String) As Boolean
        Dim Registered As SolviLorConnection = Get_Connection_By_Name(Connection_Name)
        If String.IsNullOrWhiteSpace(Registered.Connection_Name) Then Return False
        If Not String.Equals(NormalizeValue(Registered.Server_Name), NormalizeValue(Server_Name), StringComparison.OrdinalIgnoreCase) Then Return False
        If Not String.Equals(NormalizeValue(Registered.Database_Name), NormalizeValue(Database_Name), StringComparison.OrdinalIgnoreCase) Then Return False
        If Not String.Equals(NormalizeValue(Registered.User), NormalizeValue(User), StringComparison.OrdinalIgnoreCase) Then Return False
        If Not String.Equals(NormalizeValue(Registered.Password), NormalizeValue(Password), StringComparison.Ordinal) Then Return False
        If Not String.IsNullOrWhiteSpace(Version) AndAlso Not String.Equals(NormalizeValue(Registered.Version), NormalizeValue(Version), StringComparison.OrdinalIgnoreCase) Then Return False
        If Not String.Equals(NormalizeValue(Registered.License_Type), NormalizeValue(License_Type), StringComparison.OrdinalIgnoreCase) Then Return False
        If Not String.IsNullOrWhiteSpace(app_path) AndAlso Not String.Equals(NormalizePathValue(Registered.App_Path), NormalizePathValue(app_path), StringComparison.OrdinalIgnoreCase) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Throws ApplicationException if the add produced no name or the stored values differ, then
    ''' returns a fresh read, so Password is the decrypted registry value. With AutoRename the
    ''' stored name may differ from Connection_Name, which is why verification uses
    ''' Registered.Connection_Name.
    ''' </summary>
    Public Function Add_New_Connection_Verified(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, License_Type As String, app_path As String, Optional AutoRename As Boolean = False) As SolviLorConnection
        Dim Registered As SolviLorConnection = Add_New_Connection(Connection_Name, Server_Name, Database_Name, User, Password, Version, License_Type, app_path, AutoRename)
        If String.IsNullOrWhiteSpace(Registered.Connection_Name) Then Throw New ApplicationException("Registry connection was not created.")
        If Not Verify_Connection_Details(Registered.Connection_Name, Server_Name, Database_Name, User, Password, Version, License_Type, app_path) Then Throw New ApplicationException("Registry connection verification failed after create for " & Registered.Connection_Name & ".")
        Return Get_Connection_By_Name(Registered.Connection_Name)
    End Function
    ''' <summary>
    ''' Same pattern as the add variant. Its message uses the requested name because Registered
    ''' carries no name when the update fails.
    ''' </summary>
    Public Function Update_Connection_Verified(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, app_path As String, License_Type As String) As SolviLorConnection
        Dim Registered As SolviLorConnection = Update_Connection(Connection_Name, Server_Name, Database_Name, User, Password, Version, app_path, License_Type)
        If String.IsNullOrWhiteSpace(Registered.Connection_Name) Then Throw New ApplicationException("Registry connection was not updated for " & Connection_Name & ".")
        If Not Verify_Connection_Details(Registered.Connection_Name, Server_Name, Database_Name, User, Password, Version, License_Type, app_path) Then Throw New ApplicationException("Registry connection verification failed after update for " & Registered.Connection_Name & ".")
        Return Get_Connection_By_Name(Registered.Connection_Name)
    End Function
    ''' <summary>
    ''' Chooses add when no subkey with this name exists, else update. It passes app_path and
    ''' License_Type in each callee's own order, and both branches throw on a verification mismatch.
    ''' </summary>
    Public Function Ensure_Connection_Registration(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, app_path As String, License_Type As String) As SolviLorConnection
        If String.IsNullOrWhiteSpace(Get_Connection_By_Name(Connection_Name).Connection_Name) Then
            Return Add_New_Connection_Verified(Connection_Name, Server_Name, Database_Name, User, Password, Version, License_Type, app_path)
        Else
            Return Update_Connection_Verified(Connection_Name, Server_Name, Database_Name, User, Password, Version, app_path, License_Type)
        End If
    End Function

    ''' <summary>
    ''' Returns the first free name from PrisaVex1 to PrisaVex1000, e.g. PrisaVex3 when 1
    ''' and 2 exist. Returns Nothing when all 1000 are taken.
    ''' </summary>
    Public Function Generate_Name() As String
        Try


            ' The subkey list is reread on each pass, so the first missing name is found even as
            ' other entries change. A null key from Get_Connection_Registery_Key throws here and
            ' ends in the catch.
            Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
            For I As Integer = 1 To 1000
                Dim x As String = "PrisaVex" & I
                Dim arr_strs As String() = connection_key.GetSubKeyNames()


                Dim ind As Integer = Array.FindIndex(arr_strs, Function(m) String.Equals(m, x, StringComparison.OrdinalIgnoreCase))
                If ind = -1 Then
                    ' value does not exist
                    'Fill x to create new Connection
                    Return x
                End If

            Next
            Return Nothing

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The loop repeats only when AutoRename replaces a taken name. Every other path returns or
    ''' leaves the loop, and any exception ends in Nothing. Key names compare without case, as the
    ''' registry holds them (Mono lists them in lower case).
    ''' </summary>
    Public Function Add_New_Connection(Connection_Name As String, Server_Name As String, Database_Name As String, User As String, Password As String, Version As String, License_Type As String, app_path As String, Optional AutoRename As Boolean = False) As SolviLorConnection
        Dim x As String = Connection_Name
        Do
            Try

                Dim connection_key As RegistryKey = Get_Connection_Registery_Key()
                Dim arr_strs As String() = connection_key.GetSubKeyNames()
                Dim ind As Integer = Array.FindIndex(arr_strs, Function(m) String.Equals(m, x, StringComparison.OrdinalIgnoreCase))
                If ind = -1 Then
                    ' value does not exist
                    connection_key.CreateSubKey(x)
                    ' Each value is written through a newly opened writable handle. If a write
                    ' throws, the subkey already exists with only the values written so far, and
                    ' the catch returns Nothing.
                    connection_key.OpenSubKey(x, True).SetValue("Server_Name", Server_Name)
                    connection_key.OpenSubKey(x, True).SetValue("Database_Name", Database_Name)
                    connection_key.OpenSubKey(x, True).SetValue("User", User)
                    connection_key.OpenSubKey(x, True).SetValue("Password", MySecurity.Crypt(Password))
                    connection_key.OpenSubKey(x, True).SetValue("Version", Version)
                    connection_key.OpenSubKey(x, True).SetValue("License_Type", License_Type)
                    connection_key.OpenSubKey(x, True).SetValue("app_path", app_path)
                    Return New SolviLorConnection() With {
                        .Connection_Name = x,
                        .Server_Name = Server_Name,
                        .Database_Name = Database_Name,
                        .User = User,
                        .Password = Password,
                        .Version = Version,
                        .License_Type = License_Type,
                        .App_Path = app_path
                    }

                Else
                    ' If Generate_Name finds no free name it returns Nothing, and CreateSubKey
                    ' then throws on the next pass, so the catch below ends the loop.
                    If AutoRename Then
                        x = Generate_Name()
                    Else
                        MsgBox("already used same connection name,please change new connection name!")
                        Return Nothing
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Do
            End Try
        Loop
        Return Nothing
    End Function
    ''' <summary>
    ''' Exactly one matching connection is returned with no dialog. Zero or several open
    ''' frm_choose_connection filtered to License_Type, and Allow_Edit shows or hides its add, edit
    ''' and remove check boxes. If Get_All_Connections returns Nothing, reading Count throws and the
    ''' catch shows the message.
    ''' </summary>
    Public Function Get_Connection(Optional Allow_Edit As Boolean = True, Optional License_Type As String = Nothing) As SolviLorConnection
        Try

            Dim All_connections As List(Of SolviLorConnection) = Get_All_Connections(License_Type)
            Select Case All_connections.Count
                Case 1
                    Return All_connections(0)
                Case Else
                    Dim x As New frm_choose_connection
                    x.SelectedLicenseTypes = License_Type
                    x.chk_add.Visible = Allow_Edit
                    x.chk_edit.Visible = Allow_Edit
                    x.chk_remove.Visible = Allow_Edit
                    If x.ShowDialog() = DialogResult.OK Then
                        Return x.connection
                    Else
                        Return Nothing
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function
End Class
