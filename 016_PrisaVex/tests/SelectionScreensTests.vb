' The shared FillTree and BuildRowFilter are called directly on hand-built tables, without opening
' either screen.
Imports System.Windows.Forms

''' <summary>
''' The choices two look-up screens hand back: the item group tree and the cell look-up's row filter.
''' </summary>
Public Class SelectionScreensTests

    ''' <summary>
    ''' Each row array is code, name and parent, and a Nothing parent is stored as DBNull so a root
    ''' looks like a database null.
    ''' </summary>
    Private Shared Function Groups(ParamArray rows As String()()) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("code", GetType(String))
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("PARENT", GetType(String))
        For Each r In rows
            dt.Rows.Add(r(0), r(1), If(r(2) Is Nothing, CObj(DBNull.Value), r(2)))
        Next
        Return dt
    End Function

    <Fact>
    Public Sub GroupTreeNestsChildrenUnderTheirParentCode()
        Dim root As New TreeNode()
        ' Null and empty parents both make roots. The parent "d" must still find "D", and "X"
        ' names a parent that does not exist, so it is left out.
        frm_select_item_group.FillTree(root.Nodes, Groups({"F", "Food", Nothing}, {"D", "Drinks", ""}, {"J", "Juice", "d"}, {"X", "Lost", "NONE"}))
        Assert.Equal({"F", "D"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray())
        Assert.Equal("Juice", root.Nodes("D").Nodes("J").Text)
        Assert.Empty(root.Nodes.Find("X", True))
    End Sub

    <Fact>
    Public Sub CellLookupKeepsRowsWhereAnyTextColumnHoldsTheTypedText()
        Dim dt As New DataTable
        dt.Columns.Add("acc_ref", GetType(String))
        dt.Columns.Add("acc_name", GetType(String))
        dt.Columns.Add("balance", GetType(Decimal))
        ' The apostrophe and the percent sign are chosen because both are special inside a row
        ' filter's LIKE text.
        dt.Rows.Add("1101", "Cash O'Brien", 5D)
        dt.Rows.Add("2101", "Bank 50% fund", 7D)
        dt.Rows.Add("3101", "Capital", 9D)
        Dim view As New DataView(dt)
        ' "o'b" matches only "Cash O'Brien", so the quote is escaped and the match ignores case.
        view.RowFilter = frm_dc_filter.BuildRowFilter(dt, "o'b")
        Assert.Equal({"1101"}, view.Cast(Of DataRowView).Select(Function(r) CStr(r("acc_ref"))).ToArray())
        ' "50%" keeps only the row with that literal text, so the percent is not treated as a
        ' wildcard; the Decimal balance column is not searched.
        view.RowFilter = frm_dc_filter.BuildRowFilter(dt, "50%")
        Assert.Equal({"2101"}, view.Cast(Of DataRowView).Select(Function(r) CStr(r("acc_ref"))).ToArray())
        ' Whitespace-only text gives an empty filter, which keeps every row.
        Assert.Equal("", frm_dc_filter.BuildRowFilter(dt, "  "))
    End Sub

End Class
