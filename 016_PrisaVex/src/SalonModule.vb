''' <summary>
''' Maps a status string, in any letter case, to a background colour: green for INVOICE, red for
''' CANCELED, yellow for anything else including null, and sky blue after an exception.
''' </summary>
Module SalonModule

    Public Function ResolveStatusColor(status As String) As Color
        Try
            Select Case If(status, "").ToUpperInvariant()
                Case "INVOICE"
                    Return Color.FromArgb(192, 255, 192) ' light green
                Case "CANCELED"
                    Return Color.FromArgb(255, 192, 192) ' light red
                Case Else
                    Return Color.FromArgb(255, 255, 192) ' light yellow
            End Select
        Catch ex As Exception
            Code.MsgBox("ResolveStatusColor failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Color.LightSkyBlue
        End Try
    End Function

End Module
