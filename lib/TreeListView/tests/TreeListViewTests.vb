' Builds a small account tree, Assets over Cash over two postings of 100 and -30, and checks how
' expanding, collapsing, colours and selection reach the list rows without any window. The list
' never gets a handle, so each rebuild runs at once when ExpandAll or CollapseAll ends, and Items
' can be read right after.
Imports WinControls.ListView
Imports WinControls.ListView.EventArgClasses

''' <summary>
''' The daily account transactions tree: accounts with postings under them, whose totals the
''' screen rolls up in the expand events.
''' </summary>
Public Class TreeListViewTests
    Private Shared Function NewTree() As WinControls.ListView.TreeListView
        Dim tree As New WinControls.ListView.TreeListView()
        tree.Columns.Add("Account", 200, HorizontalAlignment.Left)
        tree.Columns.Add("Amount", 100, HorizontalAlignment.Center)
        Dim assets = tree.Nodes.Add("Assets")
        assets.SubItems.Add("0")
        Dim cash = assets.Nodes.Add("Cash")
        cash.SubItems.Add("0")
        ' The postings carry empty text and only an amount, which the Cash total sums.
        cash.Nodes.Add("").SubItems.Add(100D)
        cash.Nodes.Add("").SubItems.Add(-30D)
        Return tree
    End Function

    Private Shared Function RowTexts(tree As WinControls.ListView.TreeListView) As List(Of String)
        ' Trim drops the indent, so a row reads mark, text and second column, e.g. "[-] Cash|70".
        Return tree.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text.Trim() & "|" & r.SubItems(1).Text).ToList()
    End Function

    <Fact>
    Public Sub ExpandAllRaisesTheExpandEventsParentFirstAndShowsEveryRow()
        Dim tree = NewTree()
        Dim order As New List(Of String)()
        AddHandler tree.BeforeExpand, Sub(s, e) order.Add("before " & e.Item.Text)
        AddHandler tree.AfterExpand,
            Sub(s As Object, e As TreeListViewEventArgs)
                order.Add("after " & e.Item.Text)
                ' ExpandAll also expands the childless postings, so their events come too; they
                ' have nothing to sum.
                If e.Item.Nodes.Count = 0 Then Return
                Dim total = 0D
                For Each child As TreeListNode In e.Item.Nodes
                    total += CDec(child.SubItems(0).Text)
                Next
                e.Item.SubItems(0).Text = total.ToString()
            End Sub

        tree.ExpandAll()

        ' Take(4) because the posting nodes raise their own before and after events after these
        ' four.
        Assert.Equal({"before Assets", "after Assets", "before Cash", "after Cash"}, order.Take(4))
        ' Assets stays 0: its AfterExpand runs before Cash is expanded, while Cash still holds 0;
        ' Cash then sums 100 + -30 = 70.
        Assert.Equal({"[-] Assets|0", "[-] Cash|70", "|100", "|-30"}, RowTexts(tree))
        Dim cash = tree.Nodes(0).Nodes(0)
        Assert.Same(tree.Nodes(0), cash.ParentNode)
        Assert.False(cash.IsRootNode)
    End Sub

    <Fact>
    Public Sub CollapseAllHidesChildrenAndACancelledExpandStaysClosed()
        Dim tree = NewTree()
        tree.ExpandAll()
        Dim collapsed As New List(Of String)()
        AddHandler tree.AfterCollapse, Sub(s, e) collapsed.Add(e.Item.Text)

        tree.CollapseAll()
        Assert.Contains("Assets", collapsed)
        Assert.Equal({"[+] Assets|0"}, RowTexts(tree))

        AddHandler tree.BeforeExpand, Sub(s As Object, e As TreeListViewCancelEventArgs) e.Cancel = True
        ' The node is in a view, so Expand goes through BeforeExpand, whose cancel leaves the node
        ' closed and the list at one row.
        tree.Nodes(0).Expand()
        Assert.Single(tree.Items)
    End Sub

    <Fact>
    Public Sub SearchColoursAndSelectionShowOnTheRows()
        Dim tree = NewTree()
        tree.ExpandAll()
        Dim cash = tree.Nodes(0).Nodes(0)

        cash.ForeColor = Color.Blue
        cash.Selected = True

        Dim row = tree.Items(1)
        Assert.Equal(Color.Blue.ToArgb(), row.ForeColor.ToArgb())
        Assert.True(row.Selected)
    End Sub
End Class
