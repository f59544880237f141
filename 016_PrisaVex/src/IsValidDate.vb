''' <summary>
''' Wraps DateCultureHelper.TryParseUserDate for form validation. Each method reports whether a
''' masked text box's text, or a plain string, parses as a supported date, and the parsed value
''' itself is discarded.
''' </summary>
Public Class isValidDate

    Public Function validInput(ByVal MaskedTextBox1 As MaskedTextBox) As Boolean
        Dim parsedDate As Date
        Return DateCultureHelper.TryParseUserDate(MaskedTextBox1.Text, parsedDate)

    End Function

    Public Function ValidDate(ByVal MaskedTextBox1 As MaskedTextBox) As Boolean
        Dim parsedDate As Date
        Return DateCultureHelper.TryParseUserDate(MaskedTextBox1.Text, parsedDate)
    End Function

    Public Function validateNewDateFormat(txtDate As String) As Boolean
        Dim parsedDate As Date
        Try
            Return DateCultureHelper.TryParseUserDate(txtDate, parsedDate)
        Catch
            Return False
        End Try
    End Function
End Class
