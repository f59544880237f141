' Moves or copies a registry key tree inside one parent by copying every value and subkey
' recursively, then deleting the source for a rename. While copying, any License_Type value is
' replaced with the caller's license type. A copied key that has Database_Name but no License_Type
' gets that license type plus app_path set to the current directory.
Imports Microsoft.Win32

Namespace RenameRegistryKey
Public Class RegistryUtilities

    ''' <summary>
    ''' Copy first, then DeleteSubKeyTree. Exceptions from either step propagate, so the result is
    ''' True whenever the method returns.
    ''' </summary>
    Public Function RenameSubKey(ByVal parentKey As RegistryKey, _
    ByVal subKeyName As String, ByVal newSubKeyName As String, license_type As String) As Boolean

        CopyKey(parentKey, subKeyName, newSubKeyName, license_type)
        parentKey.DeleteSubKeyTree(subKeyName)
        Return True

    End Function

    Public Function CopyKey(ByVal parentKey As RegistryKey, ByVal keyNameToCopy As String, ByVal newKeyName As String, license_type As String) As Boolean


        ' CreateSubKey opens the key if it already exists, so copying onto an existing name merges
        ' the values and overwrites any with the same names.
        Dim destinationKey As RegistryKey = parentKey.CreateSubKey(newKeyName)


        Dim sourceKey As RegistryKey = parentKey.OpenSubKey(keyNameToCopy)

        RecurseCopyKey(sourceKey, destinationKey, license_type)
        Return True

    End Function

    Private Sub RecurseCopyKey(ByVal sourceKey As RegistryKey, ByVal destinationKey As RegistryKey, license_type As String)


        For Each valueName As String In sourceKey.GetValueNames()
            Dim objValue As Object = sourceKey.GetValue(valueName)
            Dim valKind As RegistryValueKind = sourceKey.GetValueKind(valueName)
            ' The value's original registry kind is kept when its data is replaced.
            If valueName = "License_Type" Then


                destinationKey.SetValue(valueName, license_type, valKind)
            Else


                destinationKey.SetValue(valueName, objValue, valKind)
            End If
        Next
        Dim arr_strs As String() = destinationKey.GetValueNames()


        Dim ind As Integer = Array.FindIndex(Of String)(arr_strs, Function(m) m = "Database_Name")
        If ind <> -1 Then
            Dim arr_license_type As String() = destinationKey.GetValueNames()


            Dim ind2 As Integer = Array.FindIndex(Of String)(arr_license_type, Function(m) m = "License_Type")
            If ind2 = -1 Then
                ' value does not exist
                destinationKey.SetValue("License_Type", license_type, RegistryValueKind.String)
                destinationKey.SetValue("app_path", CurDir, RegistryValueKind.String)
            End If

        End If
        ' Each subkey is created under the destination before recursing into it, so the tree shape
        ' is preserved.
        For Each sourceSubKey As String In sourceKey.GetSubKeyNames()
            Dim nextSourceKey As RegistryKey = sourceKey.OpenSubKey(sourceSubKey)
            Dim nextDestinationKey As RegistryKey = destinationKey.CreateSubKey(sourceSubKey)
            RecurseCopyKey(nextSourceKey, nextDestinationKey, license_type)
        Next

    End Sub

End Class
End Namespace
