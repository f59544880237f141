Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' The shift end report's re-close after a search, the table screen's transfer mode, the
''' split bill's new bills, and the queries of the items sold and sales invoice reports, as a
''' user's clicks reach them.
''' </summary>
Public Class SalonStockAndReportFiltersTests

    ''' <summary>
    ''' Runs the mode buttons' click handler for a click on mode. It is called straight because
    ''' Mono's RadioButton checks itself on a click even with AutoCheck off, as .NET's does not.
    ''' </summary>
    Private Shared Sub Click(f As frmSelectRestaurantTable, mode As RadioButton)
        Run(f, "ModeRadio_Click", mode, EventArgs.Empty)
    End Sub

    Private Shared Sub ClickTable(f As frmSelectRestaurantTable, tableID As Integer)
        Run(f, "tblLayoutControl_TableSelectChanged", New LanriDex.RestaurantTableMaster With {.tableID = tableID})
    End Sub

    ''' <summary>What the first Transfer click keeps once it has found the table's bill.</summary>
    Private Shared Sub PickTransferSource(f As frmSelectRestaurantTable)
        Dim source = Activator.CreateInstance(GetType(frmSelectRestaurantTable).GetNestedType("TransfereSource", BindingFlags.NonPublic))
        source.GetType().GetProperty("SourceTable").SetValue(source, New LanriDex.RestaurantTableMaster With {.tableID = 1})
        Field(f, "SelectedSourceTable").SetValue(f, source)
    End Sub

    <Fact>
    Public Sub ShiftReportRecloseAllLeavesOutShiftsThatAnEmptySearchCleared()
        Dim earlier As New DataSet
        Dim shifts = earlier.Tables.Add("shift")
        shifts.Columns.Add("ShiftID")
        shifts.Columns.Add("branch_code")
        shifts.Rows.Add("7", "B1")
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frmShiftEnd_Report With {.dst_bill = earlier}
                f.Show()
                Application.DoEvents()
                ' With no server the search finds no shifts and clears the grid.
                f.Button1.PerformClick()
                f.mnuRecloseAll.PerformClick()
                Assert.DoesNotContain("Re-Close Shifts", shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TableTransferForgetsItsSourceWhenTheModeChanges()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frmSelectRestaurantTable
                f.Show()
                Click(f, f.btnTransfere)
                PickTransferSource(f)
                Click(f, f.btnSplit)
                Click(f, f.btnTransfere)
                ' This click picks a new source, so nothing is transferred.
                ClickTable(f, 2)
                Assert.DoesNotContain("Table transferred successfully.", shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CleanTableModeOffersToCleanATableWithNoBill()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frmSelectRestaurantTable
                f.Show()
                Click(f, f.btnCleanTable)
                ' Status 1 is what the layout gives a table with no active bill.
                Run(f, "tblLayoutControl_TableSelectChanged", New LanriDex.RestaurantTableMaster With {.tableID = 2, .tableStatusID = 1})
                Assert.Contains("Mark this table as Clean?", shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TableClickAfterATransferIsAPlainSelection()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frmSelectRestaurantTable
                f.Show()
                Click(f, f.btnTransfere)
                PickTransferSource(f)
                ' The target click; with no server there is nothing to move, and it reports success.
                ClickTable(f, 2)
                ClickTable(f, 3)
                Assert.DoesNotContain("This table has no active bill.", shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SplitBillMovesAnItemOffABillAddedOnTheScreen()
        Using New ModalBoxCloser()
            Using f As New frmSpliteBill With {.OriginalBillModel = New LanriDex.BillMasterModel}
                f.Show()
                f.btnNewBill.PerformClick()
                Dim card = f.TabControl1.SelectedTab.Controls.OfType(Of ucSplitBillCard)().Single()
                Dim line As New LanriDex.BillTransaction With {.ItemCode = "I-1", .Qty = 1, .UnitPrice = 5}
                card.AddItem(line)
                ' The user clicks the line; with no other bill to take it, a new bill is opened.
                Run(card, "BillTranCardList1_SelectionChanged", Nothing, New BillTranCardList.BillTranCardClickEventArgs(0, line))
                Assert.Equal(3, f.TabControl1.TabPages.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ItemsSoldReportPosRowsFillTheColumnsOfTheDocumentRows()
        Using f As New frmItemSoldToCustomers_Report
            Dim selects = f.getSql().Split({"; SELECT"}, StringSplitOptions.None)
            ' Each POS alias names a column of the first SELECT, so the merge adds none.
            For Each m As Match In Regex.Matches(selects(1), "\bas\s+(\w+)", RegexOptions.IgnoreCase)
                Assert.Matches("(?i)(\.|\bAS\s+)" & m.Groups(1).Value & "\b", selects(0))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SalesInvoiceReportKeepsToThePickedBranch()
        Dim branches As New DataTable
        branches.Columns.Add("branch_code")
        branches.Columns.Add("branch_name")
        branches.Rows.Add("", "All")
        branches.Rows.Add("B2", "Branch 2")
        Using f As New frmSalesInvoice_Report
            f.cmb_branch.BindingContext = New BindingContext
            f.cmb_branch.DataSource = branches
            f.cmb_branch.DisplayMember = "branch_name"
            f.cmb_branch.ValueMember = "branch_code"
            f.cmb_branch.SelectedValue = "B2"
            Assert.Contains("soh.branch_code = @branch_code", f.Get_Sql())
        End Using
    End Sub

    <Fact>
    Public Sub ItemSalesByPaymentMethodReportKeepsToThePickedCashier()
        Using f As New frmItemSalesAnalysis_Report_payment_method
            f.TextBox3.Text = "U1"
            Assert.Contains("Bill_Mast.user_id =isnull(@user_id,Bill_Mast.user_id)", f.Get_Sql())
        End Using
    End Sub

End Class
