' Reads, writes and hashes upgrade package manifest files. LoadManifest and SaveManifest map
' UpgradePackageManifest to and from JSON with DataContractJsonSerializer. Saving passes the
' serializer's compact output through PrettyJson and writes UTF-8 without a byte order mark.
' Loading tolerates a leading BOM character. ComputeSha256 produces the lowercase hex digest of a
' file.
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class UpgradePackageJson
    Private Sub New()
    End Sub

    Public Shared Function LoadManifest(manifestPath As String) As UpgradePackageManifest
        If String.IsNullOrWhiteSpace(manifestPath) Then
            Throw New ArgumentException("manifestPath is required.", NameOf(manifestPath))
        End If
        If Not File.Exists(manifestPath) Then
            Throw New FileNotFoundException("Package manifest not found.", manifestPath)
        End If

        Dim serializer As New DataContractJsonSerializer(GetType(UpgradePackageManifest))
        Dim json As String = File.ReadAllText(manifestPath, Encoding.UTF8)
        ' Drops a leading U+FEFF character if one is still present after the read, so the
        ' serializer sees the JSON starting at its first token.
        If json.Length > 0 AndAlso json(0) = ChrW(&HFEFF) Then
            json = json.Substring(1)
        End If
        Using ms As New MemoryStream(Encoding.UTF8.GetBytes(json))
            Return DirectCast(serializer.ReadObject(ms), UpgradePackageManifest)
        End Using
    End Function

    Public Shared Sub SaveManifest(manifestPath As String, manifest As UpgradePackageManifest)
        If manifest Is Nothing Then
            Throw New ArgumentNullException(NameOf(manifest))
        End If

        ' A bare file name has no directory part, so nothing is created and the file is written
        ' relative to the current directory.
        Dim targetDirectory As String = Path.GetDirectoryName(manifestPath)
        If Not String.IsNullOrWhiteSpace(targetDirectory) Then
            Directory.CreateDirectory(targetDirectory)
        End If

        Dim settings As New DataContractJsonSerializerSettings() With {.UseSimpleDictionaryFormat = True}
        Dim serializer As New DataContractJsonSerializer(GetType(UpgradePackageManifest), settings)
        Using ms As New MemoryStream()
            serializer.WriteObject(ms, manifest)
            Dim rawJson As String = Encoding.UTF8.GetString(ms.ToArray())
            File.WriteAllText(manifestPath, PrettyJson(rawJson), New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False))
        End Using
    End Sub

    Public Shared Function ComputeSha256(filePath As String) As String
        Using sha As SHA256 = SHA256.Create()
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim hash As Byte() = sha.ComputeHash(fs)
                ' Two lowercase hex digits per byte, so a 32-byte SHA-256 hash becomes 64
                ' characters.
                Dim hex As New StringBuilder(hash.Length * 2)
                For Each b As Byte In hash
                    hex.Append(b.ToString("x2"))
                Next
                Return hex.ToString()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Single-pass character scanner that tracks whether it is inside a string. Outside strings,
    ''' openers start a new line indented two spaces deeper, closers go on their own line one level
    ''' out, commas break the line, and colons get a trailing space. Indentation never drops below
    ''' zero.
    ''' </summary>
    Private Shared Function PrettyJson(json As String) As String
        If String.IsNullOrWhiteSpace(json) Then
            Return json
        End If

        Dim indent As Integer = 0
        Dim inQuotes As Boolean = False
        Dim sb As New StringBuilder()
        For i As Integer = 0 To json.Length - 1
            Dim c As Char = json(i)
            Select Case c
                Case """"c
                    sb.Append(c)
                    Dim escaped As Boolean = False
                    ' A quote is escaped only if an odd number of backslashes precede it. In "a\\"
                    ' the closing quote follows two backslashes, so it still ends the string.
                    Dim j As Integer = i - 1
                    While j >= 0 AndAlso json(j) = "\"c
                        escaped = Not escaped
                        j -= 1
                    End While
                    If Not escaped Then
                        inQuotes = Not inQuotes
                    End If
                Case "["c, "{"c
                    sb.Append(c)
                    If Not inQuotes Then
                        sb.AppendLine()
                        indent += 1
                        sb.Append(New String(" "c, indent * 2))
                    End If
                Case "]"c, "}"c
                    If Not inQuotes Then
                        sb.AppendLine()
                        indent -= 1
                        If indent < 0 Then indent = 0
                        sb.Append(New String(" "c, indent * 2))
                    End If
                    sb.Append(c)
                Case ","c
                    sb.Append(c)
                    If Not inQuotes Then
                        sb.AppendLine()
                        sb.Append(New String(" "c, indent * 2))
                    End If
                Case ":"c
                    sb.Append(c)
                    If Not inQuotes Then
                        sb.Append(" "c)
                    End If
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function
End Class
