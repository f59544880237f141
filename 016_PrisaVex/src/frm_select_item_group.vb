''' <summary>
''' Picks an item group from the SC_GROUPS tree. After OK, TreeView1.SelectedNode holds the
''' chosen group: Name is its code, Text its name.
''' </summary>
Public Class frm_select_item_group

    Private Sub frm_select_item_group_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return
                Using da As New SqlClient.SqlDataAdapter("SELECT code, name, PARENT FROM SC_GROUPS ORDER BY NAME", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    FillTree(TreeView1.Nodes, dt)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the tree from rows of code, name and PARENT: a blank PARENT makes a root, other rows
    ''' go under the node of their parent's code. Rows whose parent never reaches a root are left out.
    ''' </summary>
    Public Shared Sub FillTree(ByVal nodes As TreeNodeCollection, ByVal groups As DataTable)
        nodes.Clear()
        AddChildren(nodes, Nothing, groups)
    End Sub

    Private Shared Sub AddChildren(ByVal nodes As TreeNodeCollection, ByVal parent As String, ByVal groups As DataTable)
        For Each row As DataRow In groups.Rows
            Dim rowParent As String = Trim(Convert.ToString(row("PARENT")))
            Dim isChild As Boolean = If(parent Is Nothing, rowParent = "", String.Equals(rowParent, parent, StringComparison.OrdinalIgnoreCase))
            Dim rowCode As String = Convert.ToString(row("code"))
            If Not isChild OrElse String.Equals(rowCode, parent, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim node As TreeNode = nodes.Add(rowCode, Convert.ToString(mycon.IsNull(row("name"), rowCode)))
            AddChildren(node.Nodes, rowCode, groups)
        Next
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, TreeView1.NodeMouseDoubleClick
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
