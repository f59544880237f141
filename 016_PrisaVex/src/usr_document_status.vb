''' <summary>
''' Builds a parenthesized list of quoted status letters from the three status check boxes, to
''' follow an SQL IN. The all box copies its state to each of them.
''' </summary>
Public Class usr_document_status

    Public Function Value() As String
        Dim rst As String
        If chk_post.Checked Then rst = "('P'"
        If chk_open.Checked Then
            If IsNothing(rst) Then
                rst = "('O'"
            Else
                rst = rst & ",'O'"
            End If
        End If
        If chk_deleted.Checked Then
            If IsNothing(rst) Then
                rst = "('D'"
            Else
                rst = rst & ",'D'"
            End If
        End If
        ' With nothing checked, the result is ('') so the list text stays well formed. For
        ' example, post and deleted checked gives ('P','D').
        If IsNothing(rst) Then
            rst = "(''"
        End If
        rst = rst & ")"
        Return rst
    End Function

    Private Sub chk_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_all.CheckedChanged
        chk_open.Checked = chk_all.Checked
        chk_post.Checked = chk_all.Checked
        chk_deleted.Checked = chk_all.Checked
    End Sub

End Class
