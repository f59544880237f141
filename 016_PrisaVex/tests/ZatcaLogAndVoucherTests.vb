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

End Class
