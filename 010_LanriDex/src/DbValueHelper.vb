' Converts values to and from database form. DbStr, DbInt and DbBin turn missing or empty values
' into DBNull for parameters. DbDec and DbBool read loose values into Decimal and Boolean, falling
' back to 0 and False.
Imports System.Globalization

Public Module DbValueHelper

    ' ---------- STRING ----------
    Public Function DbStr(v As Object, Optional defaultValue As Object = Nothing) As Object
        If v Is Nothing OrElse IsDBNull(v) Then
            Return If(defaultValue Is Nothing, DBNull.Value, CObj(defaultValue))
        End If

        Dim s = TryCast(v, String)
        If s IsNot Nothing Then
            If String.IsNullOrWhiteSpace(s) Then
                Return If(defaultValue Is Nothing, DBNull.Value, CObj(defaultValue))
            End If
            ' Example: "  abc " is returned as "abc"; non-string values pass through unchanged.
            Return s.Trim()
        End If

        Return v
    End Function

    ' ---------- INT ----------
    Public Function DbInt(v As Integer) As Object

        ' Zero and negative values both become DBNull.
        If v > 0 Then
            Return v
        Else
            Return DBNull.Value
        End If

    End Function


    ' ---------- DECIMAL ----------
    Public Function DbDec(v As Object) As Decimal
        If v Is Nothing OrElse v Is DBNull.Value Then Return 0D
        Dim d As Decimal
        ' Parsing uses the invariant culture with any number style, so "1,234.5" gives 1234.5 and
        ' unparsable text gives 0.
        If Decimal.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d
        Return 0D
    End Function

    ' ---------- BINARY ----------
    Public Function DbBin(v As Byte()) As Object
        If v Is Nothing OrElse v.Length = 0 Then Return DBNull.Value
        Return v
    End Function

    ' ---------- BOOLEAN ----------
    Public Function DbBool(v As Object) As Boolean
        If v Is Nothing OrElse v Is DBNull.Value Then Return False
        If TypeOf v Is Boolean Then Return CBool(v)

        Dim s = v.ToString().Trim().ToLowerInvariant()
        Select Case s
            Case "1", "true", "yes", "y", "on" : Return True
            Case "0", "false", "no", "n", "off" : Return False
        End Select

        Dim i As Integer
        ' Text outside the word lists is True when it parses as a nonzero integer, so "2" and "-1"
        ' are True.
        If Integer.TryParse(s, i) Then Return i <> 0
        Return False
    End Function

End Module
