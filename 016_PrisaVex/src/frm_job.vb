''' <summary>
''' An optical job opened from the customer's job history: the optical sales invoice that holds the
''' job (g_projects.inv_ref), found by the job's reference and branch.
''' </summary>
Public Class frm_job
    Inherits sales_invoice_optical

    Public Sub Find_Document(ByVal doc_ref As String, ByVal branch_code As String)
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select top 1 inv_ref from g_projects where doc_ref=@doc_ref and branch_code=@branch_code;", con)
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref & "")
                    cmd.Parameters.AddWithValue("@branch_code", branch_code & "")
                    Dim inv_ref As String = CStr(mycon.IsNull(cmd.ExecuteScalar(), ""))
                    If inv_ref <> "" Then load_document(inv_ref)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
