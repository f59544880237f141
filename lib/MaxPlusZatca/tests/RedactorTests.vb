' Checks that ZatcaRedactor.Redact masks each credential form while leaving the fields around it
' readable, cuts long text, and turns Nothing into an empty string.
Imports MaxPlusZatca.Security

Public Class RedactorTests

    <Fact>
    Public Sub Secrets_in_json_pairs_and_headers_are_masked()
        ' One line mixes a JSON pair, a semicolon-separated pair, a Basic header and a colon pair.
        ' Server=db and client_id must survive, so masking has to stop at the value's end.
        Dim text = "{""client_secret"":""s3cr3t-value"",""client_id"":""MPZ-1""} Password=p@ss;Server=db Authorization: Basic QWxhZGRpbjpvcGVu otp: 123456"
        Dim redacted = ZatcaRedactor.Redact(text, 4000)
        Assert.DoesNotContain("s3cr3t-value", redacted)
        Assert.DoesNotContain("p@ss", redacted)
        Assert.DoesNotContain("QWxhZGRpbjpvcGVu", redacted)
        Assert.DoesNotContain("123456", redacted)
        Assert.Contains("MPZ-1", redacted)
        Assert.Contains("Server=db", redacted)
    End Sub

    <Fact>
    Public Sub Long_text_is_cut_and_nothing_gives_empty()
        ' A 50-character string with a limit of 10 comes back as its first 10 characters.
        Assert.Equal(10, ZatcaRedactor.Redact(New String("x"c, 50), 10).Length)
        Assert.Equal("", ZatcaRedactor.Redact(Nothing, 4000))
    End Sub

End Class
