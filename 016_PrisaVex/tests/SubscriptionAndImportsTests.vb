Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' The needy payment voucher's amount box, the customer import's subscription rows and the
''' invoice list's payment window, as a user's input reaches them with no database behind them.
''' </summary>
Public Class SubscriptionAndImportsTests

    <Fact>
    Public Sub AMinusSignTypedAsAVatAmountLeavesTheVoucherUsable()
        Using New ModalBoxCloser()
            Using f As New frm_needy_out
                ' Include mode, then exclude mode, with the first key of a negative amount.
                f.cmb_vat_mode.SelectedIndex = 1
                f.txt_amt.Text = "-"
                Assert.Equal(Code.Currency(0, False), f.txt_net_price.Text)
                f.cmb_vat_mode.SelectedIndex = 2
                Assert.Equal(Code.Currency(0, False), f.txt_net_price.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ASubscriptionRowThatFailsStopsTheImport()
        Using f As New frm_imports_customer
            ' A command that cannot run stands for an insert the server refuses; the import's
            ' loop must see the error to roll back.
            Assert.ThrowsAny(Of Exception)(Sub() f.Update_Subscription(New SqlCommand(), "SUB-1", "01/05/2026", "31/05/2026", "C1", "Gold", 0, ""))
        End Using
    End Sub

    <Fact>
    Public Sub AnInvoiceWithNoPatientCodeStillOpensForPayment()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_invoices
                f.Show()
                Dim rows As New DataTable("inv")
                For Each name In {"invoice_ref", "invoice_date", "patient_code", "patient_name", "patient_Mobile", "app_ref"}
                    rows.Columns.Add(name)
                Next
                rows.Rows.Add("INV-1", "01/05/2026", DBNull.Value, "Walk-in", "", "APP-1")
                f.DataGridView1.DataSource = rows
                f.DataGridView1.Rows(0).Selected = True
                f.Payinvoice()
                Assert.DoesNotContain(shown, Function(s) s.Contains("DBNull"))
            End Using
        End Using
    End Sub

End Class
