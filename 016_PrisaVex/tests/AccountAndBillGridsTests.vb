Imports System.Windows.Forms

''' <summary>
''' The chart of accounts tree as the accounts screen binds it, and the split bill's card list.
''' </summary>
Public Class AccountAndBillGridsTests

    <Fact>
    Public Sub AccountTreeShowsBalancesWithTheirSign()
        Dim messages As New List(Of String)()
        Using New ModalBoxCloser(messages)
            ' The columns the accounts screen's query returns: no Balance column.
            Dim dt As New DataTable()
            For Each name In {"acc_ref", "parent_acc_ref", "acc_name", "acc_type"}
                dt.Columns.Add(name, GetType(String))
            Next
            dt.Columns.Add("TotalDr", GetType(Decimal))
            dt.Columns.Add("TotalCr", GetType(Decimal))
            dt.Rows.Add("2", DBNull.Value, "Liabilities", "L", 150D, 200D)
            dt.Rows.Add("21", "2", "Suppliers", "L", DBNull.Value, 40D)

            Using grid As New AccountTreeGrid()
                grid.BindFromDataTable(dt)
                Dim root = Assert.Single(grid.RootNodes)
                Assert.Equal(-50D, root.Balance)
                Assert.Equal(-40D, Assert.Single(root.Children).Balance)
            End Using
        End Using
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub CardListKeepsALineAddedBeforeItsBill()
        Using cards As New BillTranCardList()
            cards.AddItem(New LanriDex.BillTransaction With {.ItemCode = "1001", .Qty = 1D})
            Assert.Single(cards.Bill.TranList)
        End Using
    End Sub

End Class
