' Adds JSON conversion and a display string to the inherited inventory item model. ToJson and
' FromJson share the same null and reference-loop settings, so text written by one can be read by
' the other. Neither method throws: a failed write returns a small error object, and a failed read
' returns Nothing.
Imports Newtonsoft.Json
Namespace Inventory
<Serializable()>
Public Class InvItemMasterExpireDateModel
    Inherits InventoryItemMasterModel
    Public Overrides Function ToString() As String
        Return $"{Code} - {ItemEnShortDescription}"
    End Function
    Public Function ToJson(Optional indented As Boolean = False) As String
        Try
            Dim settings As New JsonSerializerSettings With {
                    .NullValueHandling = NullValueHandling.Ignore,
                    .ReferenceLoopHandling = ReferenceLoopHandling.Ignore
            }
            If indented Then
                settings.Formatting = Formatting.Indented
            Else
                settings.Formatting = Formatting.None
            End If

            Return JsonConvert.SerializeObject(Me, settings)
        Catch ex As Exception
            ' Double quotes in the message become single quotes, so they cannot end the JSON
            ' string value early.
            Return "{""error"":""ToJson failed: " & ex.Message.Replace("""", "'") & """}"
        End Try
    End Function
    Public Shared Function FromJson(json As String,
                                 Optional _settings As JsonSerializerSettings = Nothing) As InvItemMasterExpireDateModel
        ' Nothing, empty or blank input returns Nothing without attempting a parse.
        If String.IsNullOrWhiteSpace(json) Then Return Nothing
        Try
            ' When the caller passes settings, they are used exactly as given; these defaults
            ' apply only when none are passed.
            If IsNothing(_settings) Then
                _settings = New JsonSerializerSettings With {
                        .MissingMemberHandling = MissingMemberHandling.Ignore,
                        .NullValueHandling = NullValueHandling.Ignore,
                        .ReferenceLoopHandling = ReferenceLoopHandling.Ignore
                }
            End If
            Return JsonConvert.DeserializeObject(Of InvItemMasterExpireDateModel)(json, _settings)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
End Namespace
