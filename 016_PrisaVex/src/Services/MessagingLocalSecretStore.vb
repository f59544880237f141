' Stores one messaging token per context code as a file under the local application data folder.
' The token is encrypted with Windows DPAPI for the current user and a fixed entropy value, then
' written as Base64 text. LoadToken and SaveToken both get the file location from TokenPath, so a
' token saved for a context is read back from the same file. Plaintext byte buffers are zeroed
' once they are no longer needed.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Services

    Public NotInheritable Class MessagingLocalSecretStore

        ''' <summary>
        ''' The same entropy bytes must be used to protect and unprotect. Changing them would make
        ''' every existing token file unreadable.
        ''' </summary>
        Private Shared ReadOnly EntropyBytes As Byte() = Encoding.UTF8.GetBytes("GreenTechMessaging-v1")

        Private Sub New()
        End Sub

        ''' <summary>
        ''' A missing file yields an empty string. Text that is not valid Base64, or data protected
        ''' by another Windows user, makes the decode or Unprotect call throw.
        ''' </summary>
        Public Shared Function LoadToken(ByVal contextCode As String) As String
            Dim filePath As String = TokenPath(contextCode)
            If Not File.Exists(filePath) Then
                Return String.Empty
            End If

            Dim encryptedBytes As Byte() = Convert.FromBase64String(File.ReadAllText(filePath, Encoding.UTF8).Trim())
            Dim plainBytes As Byte() = ProtectedData.Unprotect(encryptedBytes, EntropyBytes, DataProtectionScope.CurrentUser)
            Try
                Return Encoding.UTF8.GetString(plainBytes)
            Finally
                Array.Clear(plainBytes, 0, plainBytes.Length)
            End Try
        End Function

        ''' <summary>
        ''' The folder is created first, even when the call ends up deleting the file. A null or
        ''' whitespace token removes any stored token instead of writing one. Other tokens are
        ''' trimmed before they are encrypted.
        ''' </summary>
        Public Shared Sub SaveToken(ByVal contextCode As String, ByVal token As String)
            Dim filePath As String = TokenPath(contextCode)
            Dim folderPath As String = Path.GetDirectoryName(filePath)
            If Not Directory.Exists(folderPath) Then
                Directory.CreateDirectory(folderPath)
            End If

            If String.IsNullOrWhiteSpace(token) Then
                If File.Exists(filePath) Then
                    File.Delete(filePath)
                End If
                Return
            End If

            Dim plainBytes As Byte() = Encoding.UTF8.GetBytes(token.Trim())
            Dim encryptedBytes As Byte() = Nothing
            Try
                encryptedBytes = ProtectedData.Protect(plainBytes, EntropyBytes, DataProtectionScope.CurrentUser)
                ' The Base64 text is written as UTF-8 without a byte order mark, and any existing
                ' file is overwritten.
                File.WriteAllText(filePath, Convert.ToBase64String(encryptedBytes), New UTF8Encoding(False))
            Finally
                Array.Clear(plainBytes, 0, plainBytes.Length)
                If encryptedBytes IsNot Nothing Then
                    Array.Clear(encryptedBytes, 0, encryptedBytes.Length)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' A null or blank context code falls back to the same value as
        ''' PosOrderNotificationConstants.ContextCode. Each character that is invalid in a file name
        ''' becomes an underscore, so "Order:1" maps to Order_1.token.
        ''' </summary>
        Private Shared Function TokenPath(ByVal contextCode As String) As String
            Dim safeContext As String = If(contextCode, String.Empty).Trim()
            If safeContext.Length = 0 Then
                safeContext = "LaundryOrderStatus"
            End If

            For Each invalidChar As Char In Path.GetInvalidFileNameChars()
                safeContext = safeContext.Replace(invalidChar, "_"c)
            Next

            Dim appDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Return Path.Combine(appDataPath, "GreenTech", "Messaging", safeContext & ".token")
        End Function

    End Class

End Namespace
