''' <summary>
''' Lists the printers installed on this machine; after OK, ListBox1.SelectedItem is the chosen name.
''' </summary>
Public Class frm_printer_list

    Private Sub frm_printer_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ListBox1.Items.Add(printer)
        Next
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, ListBox1.DoubleClick
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
