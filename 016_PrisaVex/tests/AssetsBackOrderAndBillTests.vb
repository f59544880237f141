Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The back-order report's item filter, the back-office package screen's Add All, and the batch
''' close wizard's dry-run step, as a user's clicks reach them.
''' </summary>
Public Class AssetsBackOrderAndBillTests

    <Fact>
    Public Sub BackOrderReportFiltersByTheItemPickedWithFind()
        Using f As New frm_back_order
            f.txt_item_code.Text = "I-1"
            Assert.Contains("PO_PO_DETAIL.ITEM_CODE  =    @itemf", f.Get_PO_Wise_SQL())
        End Using
    End Sub

    <Fact>
    Public Sub PackageAddAllAddsTheGroupsItemsWhenThePackageHasNoLimit()
        Dim doc As New DataSet
        Dim package = doc.Tables.Add("package")
        For Each name In {"Price", "name", "qty", "item_code", "barcode", "item_cost", "package_trn", "unit", "factor"}
            package.Columns.Add(name)
        Next
        Dim items As New DataTable
        For Each name In {"item_Price", "item_name", "qty", "item_code", "barcode", "avg_cost"}
            items.Columns.Add(name)
        Next
        ' The closer shuts the load's connection messages.
        Using New ModalBoxCloser()
            Using f As New frm_backoffice_package_item_tran With {.dst_doc = doc, .Tranid = 7}
                f.Show()
                ' Level 0 is a package with no item limit; the button is one item of the picked group.
                f.lbl_package_level.Text = "0"
                f.flo_items.Controls.Add(New Button With {.Tag = items.Rows.Add(5, "Wash", 1, "I-1", "6291041500213", 2)})
                f.btn_add_all.PerformClick()
                Assert.Equal({"I-1"}, package.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("item_code"))).ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PackageAddAllBeforeAGroupIsPickedAddsNothing()
        Dim doc As New DataSet
        Dim package = doc.Tables.Add("package")
        Dim groups As New DataTable
        groups.Columns.Add("package_name")
        groups.Columns.Add("asksalesman")
        Using New ModalBoxCloser()
            Using f As New frm_backoffice_package_item_tran With {.dst_doc = doc}
                f.Show()
                ' A group is listed, but none is selected yet.
                f.ListBox1.Items.Add(groups.Rows.Add("Hair", 1))
                f.btn_add_all.PerformClick()
                Assert.Empty(package.Rows)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BatchCloseStaysOnTheDryRunStepWhenTheTargetPeriodDidNotLoad()
        Dim field = Function(name As String) GetType(FinancialCloseWizardFormBase).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
        ' No server here, so the target period does not load; the closer shuts that message.
        Using New ModalBoxCloser()
            Using f As New frm_batch_close_periods(1, 1)
                f.Show()
                Dim nextButton = DirectCast(field("_btnNext").GetValue(f), Button)
                nextButton.PerformClick()
                nextButton.PerformClick()
                Assert.Equal(1, CInt(field("_currentStep").GetValue(f)))
            End Using
        End Using
    End Sub

End Class
