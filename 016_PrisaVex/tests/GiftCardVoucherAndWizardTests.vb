Imports System.Windows.Forms

''' <summary>
''' The discount coupon's Save, the preview's PDF page size, the item group editor's group list
''' and the stock recalculation's Start button, as a user's clicks reach them with no database
''' behind them.
''' </summary>
Public Class GiftCardVoucherAndWizardTests

    <Fact>
    Public Sub SaveIsOpenForAnUnusedCouponAndShutForAUsedOne()
        Using f As New frm_permited_discount
            f.Show()
            ' A coupon a receipt voucher already uses is loaded, then an unused one.
            f.txt_voucher.Text = "RV-100"
            Assert.False(f.Button10.Enabled)
            f.txt_voucher.Text = ""
            Assert.True(f.Button10.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PageRuleWithWidthAndHeightGivesThePdfBoth()
        Using f As New frm_html_preview
            Dim html = "<html><head><style>@page { size: 150mm 400mm; }</style></head><body>x</body></html>"
            Dim settings = CType(ScreenReflection.Run(f, "BuildPdfSettingsFromHtml", html), GreenTechPrint.WkhtmlSettings)
            Assert.Equal({"150mm", "400mm"}, {settings.PageWidth, settings.PageHeight})
        End Using
    End Sub

    <Fact>
    Public Sub ChosenGroupTakesInItsDeeperSubgroups()
        Using f As New frm_inv_edit_item_groups
            Dim food = New TreeNode("Food") With {.Name = "F"}
            Dim drinks = food.Nodes.Add("D", "Drinks")
            drinks.Nodes.Add("J", "Juice")
            Assert.Equal("'F','D','J'", f.get_groups(food))
        End Using
    End Sub

    <Fact>
    Public Sub StartAfterAFailedLoadIsReadyToStartAgain()
        Using New ModalBoxCloser()
            Using f As New frm_recalculate_stock
                f.Show()
                ' With no database the documents cannot be loaded.
                f.CheckBox1.Checked = True
                Assert.False(f.CheckBox1.Checked)
                Assert.Equal("Start", f.CheckBox1.Text)
            End Using
        End Using
    End Sub

End Class
