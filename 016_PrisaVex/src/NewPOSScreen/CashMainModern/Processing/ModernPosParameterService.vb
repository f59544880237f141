' Reads POS settings from the param table by code and returns them as strings or booleans. Any
' missing input, missing row, null value, absent connection or exception yields the caller's
' default instead. GetBoolean is built on GetValue, so both share the same lookup and fallback
' behaviour.
Imports System.Data.SqlClient

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosParameterService
        Implements IModernPosParameterService

        ''' <summary>
        ''' Returns the trimmed Valuee of the first matching row. On every fallback path, a null
        ''' defaultValue becomes an empty string.
        ''' </summary>
        Public Function GetValue(parameterCode As String, Optional defaultValue As String = "") As String Implements IModernPosParameterService.GetValue
            If String.IsNullOrWhiteSpace(parameterCode) Then
                Return If(defaultValue, "")
            End If

            Try
                Using connection = Code.GetConnection(60)
                    If connection Is Nothing Then
                        Return If(defaultValue, "")
                    End If

                    Using cmd As New SqlCommand("SELECT TOP 1 Valuee FROM param WITH (NOLOCK) WHERE code = @code;", connection)
                        cmd.CommandTimeout = 30
                        cmd.Parameters.Add("@code", SqlDbType.VarChar, 100).Value = parameterCode.Trim()

                        Dim rawValue = cmd.ExecuteScalar()
                        If rawValue Is Nothing OrElse [Convert].IsDBNull(rawValue) Then
                            Return If(defaultValue, "")
                        End If

                        Return [Convert].ToString(rawValue).Trim()
                    End Using
                End Using
            Catch
                ' Any failure, including connection or query errors, is swallowed and returns the
                ' default rather than an exception.
                Return If(defaultValue, "")
            End Try
        End Function

        Public Function GetBoolean(parameterCode As String, Optional defaultValue As Boolean = False) As Boolean Implements IModernPosParameterService.GetBoolean
            ' The default is passed down as "Yes" or "No", so a missing parameter comes back as
            ' text that the checks below map straight back to defaultValue.
            Dim rawValue = GetValue(parameterCode, If(defaultValue, "Yes", "No"))
            If String.IsNullOrWhiteSpace(rawValue) Then
                Return defaultValue
            End If

            rawValue = rawValue.Trim()
            If rawValue = "1" OrElse rawValue.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse rawValue.Equals("yes", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If

            If rawValue = "0" OrElse rawValue.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse rawValue.Equals("no", StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If

            ' Unrecognised text such as "maybe" or "2" falls back to the default instead of being
            ' read as true or false.
            Return defaultValue
        End Function

    End Class

End Namespace
