''' <summary>
''' The supplier purchase history's document types and supplier lookup, and the chart of accounts'
''' delete check.
''' </summary>
Public Class StockReportsAndAccountScreensTests

    <Fact>
    Public Sub PurchaseHistoryWithOnlyOrdersTickedLeavesInvoicesOut()
        Using New ModalBoxCloser()
            Using f As New frmSuppliersPurchaseHistory_Report
                f.Show()
                f.Usr_document_types1.CheckBox1.Checked = False
                f.Usr_document_types1.Select_Doc_Type("PO")
                Assert.DoesNotContain("'PINV'", f.get_sql())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PurchaseHistoryTakesATypedSupplierCodeWithNoConnection()
        ' The closer shuts the lookup's connection message.
        Using New ModalBoxCloser()
            Using f As New frmSuppliersPurchaseHistory_Report
                f.Show()
                f.txt_supp_code.Text = "S-001"
                Assert.Equal("", f.txt_supp_name.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AccountDeleteTakesAFailedUsageCheckAsUsed()
        Using New ModalBoxCloser()
            Using f As New frm_account_master
                Assert.True(f.CheckUsed_Accont("1101"))
            End Using
        End Using
    End Sub

End Class
