' Tests the database value helpers and HTML storage. DbValueHelper turns blank strings, zero ints
' and empty byte arrays into DBNull and parses decimals and booleans. HtmlStorage minifies HTML,
' packs it as gzipped UTF-8 and hashes bytes with SHA-256.
Imports LanriDex
Imports System.Globalization

Public Class DbValueHelperTests

    <Fact>
    Public Sub Turns_blank_and_non_positive_values_into_DBNull()
        Assert.Equal("A1", DbValueHelper.DbStr("  A1 "))
        Assert.Equal(DBNull.Value, DbValueHelper.DbStr("   "))
        ' The second argument is returned for Nothing.
        Assert.Equal("n/a", DbValueHelper.DbStr(Nothing, "n/a"))
        Assert.Equal(DBNull.Value, DbValueHelper.DbInt(0))
        Assert.Equal(5, DbValueHelper.DbInt(5))
        Assert.Equal(DBNull.Value, DbValueHelper.DbBin(New Byte() {}))
    End Sub

    <Fact>
    Public Sub Reads_decimals_invariantly_and_booleans_from_tokens_and_numbers()
        Dim saved = CultureInfo.CurrentCulture
        Try
            ' Under de-DE the comma is the decimal separator, yet "1,234.50" must still read as
            ' 1234.5, so parsing does not follow the current culture.
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Assert.Equal(1234.5D, DbValueHelper.DbDec("1,234.50"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
        ' Text that does not parse gives 0, not an exception.
        Assert.Equal(0D, DbValueHelper.DbDec("abc"))
        Assert.True(DbValueHelper.DbBool("on"))
        ' Besides words such as "on", the number -1 also counts as true.
        Assert.True(DbValueHelper.DbBool("-1"))
        Assert.False(DbValueHelper.DbBool("maybe"))
    End Sub
End Class

Public Class HtmlStorageTests

    <Fact>
    Public Sub Minified_html_survives_gzip_and_hashes_as_sha256()
        Dim html = "<div>  <!-- note -->" & vbCrLf & "  <p class = ""a"">Hi   there</p>" & vbCrLf & "</div>"
        Dim minified = HtmlStorage.MinifyHtml(html)
        ' The comment is removed, whitespace between tags is dropped, runs of spaces in text
        ' become one space, and the spaces around "=" go away.
        Assert.Equal("<div><p class=""a"">Hi there</p></div>", minified)

        Dim packed = HtmlStorage.CompressUtf8(minified)
        Assert.Equal(minified, HtmlStorage.DecompressUtf8(packed))
        ' Nothing decompresses to an empty string.
        Assert.Equal("", HtmlStorage.DecompressUtf8(Nothing))

        Dim hash = HtmlStorage.ComputeSha256(Text.Encoding.ASCII.GetBytes("abc"))
        ' The digest is compared as lowercase two-digit hex per byte.
        Assert.Equal("ba7816bf8f01cfea414140de5dae2223b00361a396177a9cb410ff61f20015ad",
                     String.Concat(hash.Select(Function(b) b.ToString("x2"))))
    End Sub

    <Fact>
    Public Sub Keeps_conditional_comments()
        ' The conditional comment is left exactly as it was, unlike the plain comment in the test
        ' above.
        Assert.Equal("<!--[if IE]><p>x</p><![endif]-->", HtmlStorage.MinifyHtml("<!--[if IE]><p>x</p><![endif]-->"))
    End Sub
End Class
