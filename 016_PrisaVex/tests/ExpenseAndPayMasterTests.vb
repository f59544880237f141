Imports System.Windows.Forms

''' <summary>
''' The jewellery group tree, the salary payable save, the item filter popup and the receipt
''' voucher's payment method, as a user's clicks reach them with no database behind them.
''' </summary>
Public Class ExpenseAndPayMasterTests

    <Fact>
    Public Sub JewelleryRootsThatShareANameEachKeepTheirChildren()
        Using f As New frm_jewllery_master
            ' The groups a database would load: two roots named Gold, each with one child.
            Dim groups As New DataTable("jewellery_master")
            groups.Columns.Add("stock_code", GetType(Integer))
            groups.Columns.Add("stock_name", GetType(String))
            groups.Columns.Add("parent_code", GetType(Integer))
            groups.Rows.Add(1, "Gold", DBNull.Value)
            groups.Rows.Add(2, "Gold", DBNull.Value)
            groups.Rows.Add(3, "Ring", 1)
            groups.Rows.Add(4, "Chain", 2)
            Dim ds As New DataSet
            ds.Tables.Add(groups)
            Field(f, "dst_groups").SetValue(f, ds)
            f.filltree()
            Dim children = f.TreeView1.Nodes.Cast(Of TreeNode)().ToDictionary(
                Function(n) CInt(CType(n.Tag, DataRow)("stock_code")),
                Function(n) String.Join(",", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text)))
            Assert.Equal("Ring", children(1))
            Assert.Equal("Chain", children(2))
        End Using
    End Sub

    <Fact>
    Public Sub SalaryPayableSaveWithNoLinesOfThePeriodDoesNothing()
        Using f As New frm_hr_salary_payable
            ' The load of a period without posted lines gives an empty table.
            Dim lines As New DataTable("hr_salary_details")
            lines.Columns.Add("pay", GetType(Decimal))
            Dim ds As New DataSet
            ds.Tables.Add(lines)
            Field(f, "dst_salary").SetValue(f, ds)
            ScreenReflection.Run(f, "btnSave_Click", f.btnSave, EventArgs.Empty)
        End Using
    End Sub

    <Fact>
    Public Sub ItemFilterOpenedForAPriceListShowsOnlyItsItems()
        Dim saved = Code.ItemMasterList
        Try
            Code.ItemMasterList = New List(Of LanriDex.Inventory.ItemMasterModel) From {
                New LanriDex.Inventory.ItemMasterModel With {.Code = "A1", .Name = "Apple", .PriceCode = "PC-A", .Locn = "1"},
                New LanriDex.Inventory.ItemMasterModel With {.Code = "A2", .Name = "Apricot", .PriceCode = "PC-B", .Locn = "1"}}
            Using New ModalBoxCloser()
                Using f As New frm_filter
                    ' As the prescription grid opens it: its price list and location, and the typed text.
                    f.Filter_Parameters = "( locn='1' and price_code = 'PC-A')"
                    f.TextBox1.Text = "ap"
                    f.Show()
                    ScreenReflection.Raise(f, "OnShown", EventArgs.Empty)
                    Dim shownCodes = f.Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, LanriDex.Inventory.ItemMasterModel).Code)
                    Assert.Equal({"A1"}, shownCodes.ToArray())
                End Using
            End Using
        Finally
            Code.ItemMasterList = saved
        End Try
    End Sub

    <Fact>
    Public Sub ReceiptVoucherChequeAfterCardShowsTheChequeDate()
        ' The closer shuts the load's connection messages.
        Using New ModalBoxCloser()
            Using f As New frm_receipt_voucher
                f.Show()
                f.txt_rate.Text = "1"
                ' The cash and bank accounts a database would load.
                Dim sources As New DataTable("payment")
                For Each name In {"code", "name", "acc_ref", "acc_class"}
                    sources.Columns.Add(name)
                Next
                sources.Rows.Add("B1", "Card", "1210", "Credit Card")
                sources.Rows.Add("B2", "Bank", "1220", "Cheques")
                f.cmb_source.DataSource = sources
                f.cmb_source.DisplayMember = "name"
                f.cmb_source.ValueMember = "acc_ref"
                f.cmb_source.SelectedIndex = 0
                f.cmb_source.SelectedIndex = 1
                Assert.True(f.dt_cheque_date.Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RecallSaveThatCannotReachTheDatabaseShowsTheErrorAndKeepsTheFormOpen()
        ' The closer shuts the connection and error messages.
        Using New ModalBoxCloser()
            Using f As New frm_add_new_recall_record
                f.txt_item_code.Text = "A1"
                ' The batches a database would load, one of them ticked.
                Dim batches As New DataTable("items")
                batches.Columns.Add("Batch_Ref")
                batches.Columns.Add("Choose", GetType(Boolean))
                batches.Rows.Add("B1", True)
                f.dt = New DataSet
                f.dt.Tables.Add(batches)
                ScreenReflection.Run(f, "Button1_Click", f.Button1, EventArgs.Empty)
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
            End Using
        End Using
    End Sub

End Class
