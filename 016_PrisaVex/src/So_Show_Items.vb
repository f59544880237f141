''' <summary>
''' The lines of the document a copy is taken from (from_doc_ref in the detail table the copy list
''' names); several lines may be selected, and the copy list takes their trn after OK.
''' </summary>
Public Class So_Show_Items

    Public Property from_doc_ref As String
    Public Property tablename As String

    ''' <summary>
    ''' tablename is the detail table Po_Copy_List names for the document type.
    ''' </summary>
    Public Sub filldata()
        Dim table As String = tablename
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select TRN as trn, ITEM_CODE as item_code, ITEM_DESCR as name, ITEM_UNIT as unit, ITEM_QTY as qty from " & table & " where doc_ref=@doc_ref order by TRN;", con)
                    cmd.Parameters.AddWithValue("@doc_ref", from_doc_ref & "")
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    DataGridView1.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
