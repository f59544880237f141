Imports System.Windows.Forms

''' <summary>
''' The e-invoicing log viewer as the log panel opens it, and the asset rent receipt's allocation
''' when the user changes the currency.
''' </summary>
Public Class ZatcaLogAndVoucherTests

    <Fact>
    Public Sub LogViewerReportsAFolderRemovedAfterItWasListed()
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "zatca-log-" & Guid.NewGuid().ToString("N"))
        Dim gone = IO.Path.Combine(root, "2024-01")
        IO.Directory.CreateDirectory(gone)
        Try
            Using New ModalBoxCloser()
                Using f As New ZatcaLogViewerForm With {.folderPath = root}
                    f.Show()
                    Application.DoEvents()
                    IO.Directory.Delete(gone)
                    f.TreeViewFolders.SelectedNode = f.TreeViewFolders.Nodes(0).Nodes(0)
                    Dim until = DateTime.Now.AddSeconds(10)
                    While f.LblStatus.Text = "Loading ZIP files..." AndAlso DateTime.Now < until
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    End While
                    Assert.StartsWith("Failed to read folder", f.LblStatus.Text)
                    Assert.False(f.ProgressBar1.Visible)
                End Using
            End Using
        Finally
            IO.Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub ReceiptRateChangeRescalesTheEnteredPay()
        Using New ModalBoxCloser()
            Using f As New ass_assets_receipt_voucher()
                f.Show()
                Application.DoEvents()
                ' One open invoice as the document query returns it: 100 due, 40 entered as Pay.
                Dim docs As New DataTable("inv")
                docs.Columns.Add("doc_type", GetType(String))
                docs.Columns.Add("doc_ref", GetType(String))
                docs.Columns.Add("Local_Amt", GetType(Decimal))
                docs.Columns.Add("Paid", GetType(Decimal))
                docs.Columns.Add("Balance_Due", GetType(Decimal))
                docs.Columns.Add("Pay", GetType(Decimal))
                docs.Columns.Add("Select", GetType(Boolean))
                docs.Rows.Add("INV", "INV-1", 100D, 0D, 100D, 40D, True)
                f.DataGridView1.DataSource = docs
                f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("Pay")

                ' A currency at rate 2 doubles what is due, and the Pay keeps its share of it.
                f.txt_rate.Text = "2"

                Assert.Equal(200D, CDec(f.DataGridView1.Rows(0).Cells("Balance_Due").Value))
                Assert.Equal(80D, CDec(f.DataGridView1.Rows(0).Cells("Pay").Value))
            End Using
        End Using
    End Sub

End Class
