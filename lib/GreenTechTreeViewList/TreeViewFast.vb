Namespace GreenTechTreeViewList.TreeViewFast.Controls

    ''' <summary>
    ''' A tree view that builds its tree from a flat list in one pass: each item becomes a node
    ''' (Name = its id, Text = its display name, Tag = the item) under the node of its parent id;
    ''' an item whose parent id names no item (or itself) is a root.
    ''' </summary>
    Public Class TreeViewFast
        Inherits TreeView

        Public Sub LoadItems(Of T)(items As IEnumerable(Of T), getId As Func(Of T, Integer), getParentId As Func(Of T, Integer), getDisplayName As Func(Of T, String))
            Dim byId As New Dictionary(Of Integer, TreeNode)()
            Dim entries As New List(Of KeyValuePair(Of T, TreeNode))()
            For Each item As T In items
                Dim id As Integer = getId(item)
                Dim node As New TreeNode(getDisplayName(item))
                node.Name = id.ToString()
                node.Tag = item
                If Not byId.ContainsKey(id) Then byId.Add(id, node)
                entries.Add(New KeyValuePair(Of T, TreeNode)(item, node))
            Next

            BeginUpdate()
            Try
                Nodes.Clear()
                For Each entry In entries
                    Dim parentId As Integer = getParentId(entry.Key)
                    Dim parent As TreeNode = Nothing
                    If byId.TryGetValue(parentId, parent) AndAlso parent IsNot entry.Value Then
                        parent.Nodes.Add(entry.Value)
                    Else
                        Nodes.Add(entry.Value)
                    End If
                Next
            Finally
                EndUpdate()
            End Try
        End Sub
    End Class

End Namespace
