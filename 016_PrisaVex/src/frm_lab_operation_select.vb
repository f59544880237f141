''' <summary>
''' Picks a lab operation from the lab_operation_master tree. After OK, TreeView1.SelectedNode
''' holds it: Name is its code, FullPath its path. The group being moved (Selected_code) is left
''' out of the tree with its branch, so it cannot become its own parent.
''' </summary>
Public Class frm_lab_operation_select

    Public Property Selected_code As Integer

    Private Sub frm_lab_operation_select_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Fill_Operations(TreeView1.Nodes, Selected_code)
    End Sub

    Public Shared Sub Fill_Operations(ByVal nodes As TreeNodeCollection, ByVal exclude_code As Integer)
        nodes.Clear()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select code, name, parent_code from lab_operation_master order by name;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    Add_Operations(nodes, dt, Nothing, exclude_code)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Shared Sub Add_Operations(ByVal nodes As TreeNodeCollection, ByVal dt As DataTable, ByVal parent As Integer?, ByVal exclude_code As Integer)
        For Each r As DataRow In dt.Select(If(parent.HasValue, "parent_code = " & parent.Value, "parent_code is null"))
            Dim code As Integer = CInt(r("code"))
            If code = exclude_code Then Continue For
            Dim nd As TreeNode = nodes.Add(code.ToString, CStr(mycon.IsNull(r("name"), code)))
            Add_Operations(nd.Nodes, dt, code, exclude_code)
        Next
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, TreeView1.NodeMouseDoubleClick
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
