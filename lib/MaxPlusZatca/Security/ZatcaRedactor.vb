Imports System.Text.RegularExpressions

Namespace MaxPlusZatca.Security

    ''' <summary>
    ''' Masks credentials before a message reaches a log, the event log or the screen: secrets,
    ''' passwords, OTPs, tokens and Authorization headers in key=value, key: value and JSON form,
    ''' and the password of a SQL connection string. The result is cut to maxLength characters.
    ''' </summary>
    Public NotInheritable Class ZatcaRedactor

        Public Const Mask As String = "***"

        Private Const SecretKeys As String = "client[_-]?secret|secret|password|pwd|otp|token|source[_-]?token|access[_-]?token|api[_-]?key|binary[_-]?security[_-]?token|private[_-]?key"

        ' "client_secret": "abc"  or  'password':'abc'
        Private Shared ReadOnly JsonPattern As New Regex("([""']?(?:" & SecretKeys & ")[""']?\s*:\s*)[""']([^""']*)[""']", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        ' client_secret=abc; Password=abc  secret: abc
        Private Shared ReadOnly PairPattern As New Regex("(\b(?:" & SecretKeys & ")\s*[=:]\s*)(?![""'\s])([^;&,\s]+)", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        ' Authorization: Basic xxx / Bearer xxx
        Private Shared ReadOnly AuthPattern As New Regex("(\b(?:Basic|Bearer)\s+)([A-Za-z0-9+/=._\-]{6,})", RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        Private Sub New()
        End Sub

        Public Shared Function Redact(text As String, maxLength As Integer) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Dim result As String = JsonPattern.Replace(text, "$1""" & Mask & """")
            result = PairPattern.Replace(result, "$1" & Mask)
            result = AuthPattern.Replace(result, "$1" & Mask)
            If maxLength > 0 AndAlso result.Length > maxLength Then result = result.Substring(0, maxLength)
            Return result
        End Function

    End Class

End Namespace
