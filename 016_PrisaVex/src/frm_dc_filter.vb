''' <summary>
''' The look-up that opens over a grid cell while the user types: the caller puts a DataView in
''' Grid.DataSource and the typed text in TextBox1, and each change of TextBox1 keeps the rows where
''' any text column holds it. Enter (or a double click) closes with OK and Grid.CurrentRow, Esc
''' with Cancel.
''' </summary>
Public Class frm_dc_filter

    Public Property Selected_cell As DataGridViewCell

    ''' <summary>
    ''' The row filter for text: rows where any string column of the table contains it, case as the
    ''' table compares; "" for blank text. Quotes and the LIKE wildcards in text are escaped.
    ''' </summary>
    Public Shared Function BuildRowFilter(ByVal table As DataTable, ByVal text As String) As String
        text = Trim(text)
        If text = "" OrElse table Is Nothing Then Return ""
        Dim escaped As New System.Text.StringBuilder
        For Each ch As Char In text
            Select Case ch
                Case "'"c : escaped.Append("''")
                Case "*"c, "%"c, "["c, "]"c : escaped.Append("[" & ch & "]")
                Case Else : escaped.Append(ch)
            End Select
        Next
        Dim parts As New List(Of String)
        For Each col As DataColumn In table.Columns
            If col.DataType Is GetType(String) Then parts.Add("[" & col.ColumnName.Replace("]", "\]") & "] LIKE '%" & escaped.ToString() & "%'")
        Next
        Return String.Join(" OR ", parts)
    End Function

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Dim view As DataView = TryCast(Grid.DataSource, DataView)
        If view Is Nothing Then Exit Sub
        view.RowFilter = BuildRowFilter(view.Table, TextBox1.Text)
    End Sub

    Private Sub frm_dc_filter_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBox1_TextChanged(sender, e)
        TextBox1.Focus()
        TextBox1.SelectionStart = TextBox1.Text.Length
    End Sub

    Private Sub frm_dc_filter_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.SuppressKeyPress = True
                DialogResult = DialogResult.OK
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
            Case Keys.Up, Keys.Down
                Grid.Focus()
        End Select
    End Sub

    Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

End Class
