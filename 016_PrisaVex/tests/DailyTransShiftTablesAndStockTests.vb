Imports System.Windows.Forms

''' <summary>
''' The daily transactions tree's totals and find, the shift report's gross sales, the table
''' layout's click and the stock statement's All groups box, with no database behind them.
''' </summary>
Public Class DailyTransShiftTablesAndStockTests

    ''' <summary>Adds a node whose Amount column holds amount.</summary>
    Private Shared Function AddNode(nodes As WinControls.ListView.Collections.TreeListNodeCollection, name As String, amount As String) As WinControls.ListView.TreeListNode
        Dim n = nodes.Add(name)
        n.SubItems.Add(amount)
        Return n
    End Function

    <Fact>
    Public Sub DailyTransactionsAccountTotalTakesInDeeperSubAccounts()
        Using f As New pop_acc_daily_trans
            Dim assets = AddNode(f.TreeListView1.Nodes, "Assets", "0")
            Dim cash = AddNode(assets.Nodes, "Cash", "0")
            Dim till = AddNode(cash.Nodes, "Till", "0")
            AddNode(till.Nodes, "", "150")
            assets.Expand()
            Assert.Equal(150D, CDec(assets.SubItems(0).Text))
        End Using
    End Sub

    <Fact>
    Public Sub DailyTransactionsFindLeavesTheCellsReadable()
        Using closer As New ModalBoxCloser(), f As New pop_acc_daily_trans
            ' With no server the load on opening shows its error and leaves the tree empty.
            f.Show()
            Dim posting = AddNode(AddNode(f.TreeListView1.Nodes, "Cash", "150").Nodes, "", "150")
            f.txt_find.Text = "bank"
            f.Button1.PerformClick()
            Assert.NotEqual(f.TreeListView1.BackColor, posting.SubItems(0).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftReportGrossSalesAddsReturnsBackToNetSales()
        ' Close totals give net sales after returns and the returns as a negative amount.
        Dim totals As New DataTable("shift_close_totals")
        totals.Columns.Add("NET_SALES", GetType(Decimal))
        totals.Columns.Add("Tot_Sales_Return", GetType(Decimal))
        totals.Rows.Add(900D, -100D)
        Dim dst As New DataSet
        dst.Tables.Add(totals)
        Dim html = New PrintShift("", "", "", "", False, "", "").BuildShiftHtml(dst, PrintShift.ShiftReportLanguage.English,
            PrintShift.ShiftReportLayout.A4, PrintShift.CreateShiftReportSectionOptions("sales"))
        Assert.Contains("Gross Sales</td><td class=""num"">1000.00<", html)
    End Sub

    <Fact>
    Public Sub TableClickWhereTwoTablesOverlapPicksTheOneOnTop()
        Using layout As New ucTableLayout With {._DesignMode = False}
            Dim under As New LanriDex.RestaurantTableMaster With {.tableID = 1, .tableWidth = 100, .tableHeight = 100}
            Dim onTop As New LanriDex.RestaurantTableMaster With {.tableID = 2, .locationX = 50, .locationY = 50, .tableWidth = 100, .tableHeight = 100}
            layout.SetTables({under, onTop})
            Dim picked As LanriDex.RestaurantTableMaster = Nothing
            AddHandler layout.TableSelectChanged, Sub(t) picked = t
            Raise(layout, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 75, 75, 0))
            Assert.Same(onTop, picked)
        End Using
    End Sub

    <Fact>
    Public Sub StockStatementAllGroupsTicksTheSubgroupsToo()
        Using f As New frm_stockstatement
            Dim juice = f.TreeView1.Nodes.Add("F", "Food").Nodes.Add("J", "Juice")
            f.chk_groups.Checked = True
            Assert.True(juice.Checked)
        End Using
    End Sub

End Class
