''' <summary>The item group tree as the barcode help screen loads it from a flat list.</summary>
Public Class TreeViewFastTests
    Private Class Group
        Public Property ID As Integer
        Public Property Parent_id As Integer
        Public Property Account_Name As String
    End Class

    <Fact>
    Public Sub LoadItemsHangsEachItemUnderItsParentById()
        ' Juices comes before its parent Drinks, so parents must be found whatever the order.
        ' Bakery's parent 99 names no group, so it becomes a root.
        Dim groups As New List(Of Group) From {
            New Group With {.ID = 12, .Parent_id = 10, .Account_Name = "Juices"},
            New Group With {.ID = 10, .Parent_id = -1, .Account_Name = "Drinks"},
            New Group With {.ID = 11, .Parent_id = 10, .Account_Name = "Water"},
            New Group With {.ID = 20, .Parent_id = 99, .Account_Name = "Bakery"}}
        Dim tree As New GreenTechTreeViewList.TreeViewFast.Controls.TreeViewFast()
        ' A node left over from before must vanish, because LoadItems clears the tree.
        tree.Nodes.Add("stale")

        tree.LoadItems(groups, Function(x) x.ID, Function(x) x.Parent_id, Function(x) x.Account_Name)

        ' Roots keep the input order: 10 then 20.
        Assert.Equal({"10", "20"}, tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name))
        Dim drinks = tree.Nodes("10")
        Assert.Equal("Drinks", drinks.Text)
        Assert.Equal({"Juices", "Water"}, drinks.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        ' Tag holds the list item itself, not a copy.
        Assert.Same(groups(0), drinks.Nodes("12").Tag)
    End Sub
End Class
