''' <summary>
''' Converts loosely typed values, such as database fields, into a trimmed String, Decimal, Integer
''' or Date. Each converter returns the caller's default when the value is Nothing or DBNull. The
''' numeric and date converters also return the default when parsing the value's ToString fails, and
''' that parsing follows the current culture. NzDate falls back to Date.MinValue when no default is
''' given.
''' </summary>
Public Module NzHelpers

    Public Function Nz(value As Object, Optional defaultValue As String = "") As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Return value.ToString().Trim()
    End Function

    Public Function NzDec(value As Object, Optional defaultValue As Decimal = 0D) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Dim d As Decimal
        If Decimal.TryParse(value.ToString(), d) Then Return d
        Return defaultValue
    End Function

    Public Function NzInt(value As Object, Optional defaultValue As Integer = 0) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Dim i As Integer
        If Integer.TryParse(value.ToString(), i) Then Return i
        Return defaultValue
    End Function

    Public Function NzDate(value As Object, Optional defaultValue As Date = Nothing) As Date
        If defaultValue = Nothing Then defaultValue = Date.MinValue
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Dim dt As Date
        If Date.TryParse(value.ToString(), dt) Then Return dt
        Return defaultValue
    End Function

End Module
