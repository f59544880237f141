''' <summary>
''' Finds a jewellery piece: sc_jewelery_specifications with the item name from SC_MAST, searched
''' by product number or name. After OK the caller reads Grid.SelectedRows(0) (product_no, name
''' and the specification columns).
''' </summary>
Public Class frm_find_jewllery_item

    Private Sub frm_find_jewllery_item_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The first search runs with an empty box, so every specification is listed on opening.
        Find()
    End Sub

    Private Sub Find()
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' An empty @find lists everything. Otherwise product_no is compared as text, so
                ' "12" matches products 312 and 1204. The LEFT JOIN keeps specifications that have
                ' no SC_MAST row; their name is NULL and they can only match on number.
                Dim sql As String = "SELECT s.*, m.NAME AS name FROM sc_jewelery_specifications s " &
                    "LEFT OUTER JOIN SC_MAST m ON m.code = CONVERT(varchar(50), s.product_no) " &
                    "WHERE @find = '' OR CONVERT(varchar(50), s.product_no) LIKE @like OR m.NAME LIKE @like ORDER BY s.product_no;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    ' The typed text is trimmed for both parameters, so spaces alone count as an
                    ' empty search.
                    cmd.Parameters.AddWithValue("@find", Trim(txt_find.Text))
                    cmd.Parameters.AddWithValue("@like", "%" & Trim(txt_find.Text) & "%")
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    Grid.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_find_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_find.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The search runs only on Enter. Suppressing the key press keeps Enter from also being
            ' passed to the text box.
            e.SuppressKeyPress = True
            Find()
        End If
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, Grid.CellDoubleClick
        ' The caller reads Grid.SelectedRows(0), so OK without a selected row is ignored.
        If Grid.SelectedRows.Count = 0 Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
