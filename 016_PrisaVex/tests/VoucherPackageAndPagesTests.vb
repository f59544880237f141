' Tests two dialogs with no database behind them. The voucher dialog's same-bill check must report
' the voucher as used when its query cannot run. The package dialog is given one package with two
' services, an empty services grid built by its own ConvertPackageListToTable, level 0 and auto
' price. Its groups are loaded and Add All is clicked; both services must be added, priced and
' locked.
Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' The voucher dialog's same-bill check and the package dialog's Add All, as a user's clicks
''' reach them with no database behind them.
''' </summary>
Public Class VoucherPackageAndPagesTests

    <Fact>
    Public Sub VoucherWhoseSameBillCheckCannotRunIsRefused()
        Using New ModalBoxCloser()
            Using f As New frm_enter_voucher_no
                ' True is the refusing answer here.
                Assert.True(f.Check_Used_In_Same_Bill("V100", "D1"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AddAllPricesTheAutoPricedPackageAndLocksFixedQuantities()
        Using New ModalBoxCloser()
            ' An empty PackageList gives Add All a bill to add to.
            Using f As New frm_package_item_tran With {.CUrrentBill = New BillMasterModel With {.PackageList = New List(Of PackageItem)}}
                f.Show()
                ' A package of no level limit whose one group holds two services of fixed qty.
                Dim packages As New DataTable("item")
                For Each name In {"package_name", "btn_color", "fnt_color", "item_name", "ar_name", "item_code", "barcode", "unit"}
                    packages.Columns.Add(name)
                Next
                For Each name In {"package_id", "parent_package_id", "qty", "item_price", "avg_cost"}
                    packages.Columns.Add(name, GetType(Decimal))
                Next
                packages.Columns.Add("asksalesman", GetType(Boolean))
                packages.Columns.Add("allow_change_qty", GetType(Boolean))
                packages.Rows.Add("Wash", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 1D, 0D, 0D, 0D, 0D, False, False)
                ' parent_package_id 1 ties both services to Wash. Shirt has qty 2 at 50, and Suit
                ' has qty 1 at 30.
                packages.Rows.Add(Nothing, Nothing, Nothing, "Shirt", Nothing, "S1", "B1", "PC", 2D, 1D, 2D, 50D, 20D)
                packages.Rows.Add(Nothing, Nothing, Nothing, "Suit", Nothing, "S2", "B2", "PC", 3D, 1D, 1D, 30D, 10D)
                Dim items As New DataSet
                items.Tables.Add(packages)
                Field(f, "dst_item").SetValue(f, items)
                ' The price row and the services table, bound as the load binds them.
                f.dst_selection = New DataSet
                f.dst_selection.Tables.Add("item")
                ' An empty list yields the tran table with its columns and no rows.
                Dim tran = CType(ScreenReflection.Run(f, "ConvertPackageListToTable", New List(Of PackageItem)), DataTable)
                tran.TableName = "tran"
                f.dst_selection.Tables.Add(tran)
                f.DataGridView1.DataSource = f.dst_selection
                f.DataGridView1.DataMember = "tran"
                f.lbl_package_level.Text = "0"
                f.chk_auto_price.Checked = True
                f.load_groups()
                ' Selects the one group, Wash.
                f.ListBox1.SelectedIndex = 0
                f.btn_add_all.PerformClick()
                Assert.Equal(2, f.DataGridView1.Rows.Count)
                ' 2 × 50 + 1 × 30 = 130.
                Assert.Equal(130D, CDec(f.lbl_unit_price.Text))
                ' allow_change_qty is left DBNull on both services.
                Assert.All(f.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(r.Cells("qty").ReadOnly))
            End Using
        End Using
    End Sub

End Class
