''' <summary>
''' The serial numbers of one item (sc_serial), opened beside the item master with the item code in
''' supp_code: each serial with its status and the document that last moved it.
''' </summary>
Public Class Serial_pop

    Private Sub Serial_pop_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbl_item.Text = Code.supp_code & ""
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select code as [Serial No.], status as [Status], doc_ref as [Doc Ref] from sc_serial where item_code=@item_code order by code;", con)
                    cmd.Parameters.AddWithValue("@item_code", Code.supp_code & "")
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

End Class
