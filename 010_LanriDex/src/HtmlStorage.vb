Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

Public Module HtmlStorage
    ''' <summary>
    ''' Optional HTML minification before compression.
    ''' - Removes HTML comments except conditional comments
    ''' - Collapses whitespace between tags
    ''' </summary>
    Public Function MinifyHtml(input As String) As String
        If String.IsNullOrEmpty(input) Then Return String.Empty
        Dim html As String = input

        ' 1) Remove HTML comments (preserve conditional IE comments)
        html = Regex.Replace(html, "<!--(?!\[if|>|<!\[endif]).*?-->", String.Empty, RegexOptions.Singleline)

        ' 2) Collapse whitespace between tags
        html = Regex.Replace(html, ">\s+<", "><")

        ' 3) Normalize attribute spacing around '=' (optional)
        html = Regex.Replace(html, "(?<=<[^<>]*)\s*=\s*(?=[^<>]*>)", "=")

        ' 4) Trim multiple spaces to a single space
        html = Regex.Replace(html, "\s{2,}", " ")

        Return html.Trim()
    End Function

    ''' <summary>Compress UTF-8 text to GZip bytes.</summary>
    Public Function CompressUtf8(text As String) As Byte()
        ' Nothing compresses as an empty string, still giving a valid gzip stream that
        ' decompresses to "".
        Dim inputBytes = System.Text.Encoding.UTF8.GetBytes(If(text, String.Empty))
        Using ms As New MemoryStream()
            ' leaveOpen is True so the MemoryStream outlives the GZipStream, which must be
            ' disposed first to flush the gzip footer before ToArray.
            Using gz As New GZipStream(ms, CompressionLevel.Optimal, True)
                gz.Write(inputBytes, 0, inputBytes.Length)
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Decompress GZip bytes to UTF-8 string.</summary>
    Public Function DecompressUtf8(gzipBytes As Byte()) As String
        ' Nothing or empty input returns "" instead of failing on a missing gzip header.
        If gzipBytes Is Nothing OrElse gzipBytes.Length = 0 Then Return String.Empty
        Using ms As New MemoryStream(gzipBytes)
            Using gz As New GZipStream(ms, CompressionMode.Decompress)
                Using outMs As New MemoryStream()
                    gz.CopyTo(outMs)
                    Dim bytes = outMs.ToArray()
                    Return System.Text.Encoding.UTF8.GetString(bytes)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>Compute SHA-256 hash of bytes (returns 32-byte array).</summary>
    Public Function ComputeSha256(bytesInput As Byte()) As Byte()
        ' Nothing input yields Nothing, not an empty hash; callers must check.
        If bytesInput Is Nothing Then Return Nothing
        Using sha As SHA256 = SHA256.Create()
            Return sha.ComputeHash(bytesInput)
        End Using
    End Function
End Module
''' <summary>Lightweight item for listing templates.</summary>
Public Class TemplateListItem
    Public Property TemplateId As Integer
    Public Property TemplateName As String
    Public Property LangCode As String
    Public Property IsMain As Boolean
    Public Property UpdatedAt As DateTime
    Public ReadOnly Property DisplayName As String
        Get
            ' For example, "Invoice" with "en" gives "Invoice (en)".
            Return $"{TemplateName} ({LangCode})"
        End Get
    End Property
End Class

''' <summary>Load model: holds decompressed HTML payload.</summary>
Public Class TemplateWithContent
    Inherits TemplateListItem
    Public Property Html As String
End Class
