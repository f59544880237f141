' Reads each filled grid row as one LabelData and sends it with the row's copy count to a printer
' object built once per click for the selected mode. Rows without a barcode and the grid's empty
' new-row are skipped. A count of the rows sent is shown at the end. Any exception stops the loop
' and is reported; rows sent before it stay printed and no count is shown.
Imports System.Globalization
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing

Namespace Dialogs
    ''' <summary>
    ''' Prints one run of labels per grid row (barcode, product, price, currency, copies).
    ''' </summary>
    Public Class FrmBatchPrint
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _grid As New DataGridView() With {.AllowUserToAddRows = True}
        Private ReadOnly _printer As ComboBox = CreatePrinterCombo()
        Private ReadOnly _mode As ComboBox = CreateModeCombo()

        Public Sub New(template As LabelTemplate)
            MyBase.New("Batch Print", 720, 480)
            _template = template
            _grid.Columns.Add("Barcode", "Barcode")
            _grid.Columns.Add("ProductName", "Product name")
            _grid.Columns.Add("Price", "Price")
            _grid.Columns.Add("Currency", "Currency")
            _grid.Columns.Add("Copies", "Copies")
            AddFill(_grid)
            Controls.Add(OptionRow("Printer:", _printer, "Mode:", _mode))
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Print all", AddressOf PrintAll)
        End Sub

        Private Sub PrintAll(sender As Object, e As EventArgs)
            Dim printed = 0
            Try
                Dim printer = LabelPrinterFactory.Create(CType(_mode.SelectedItem, PrinterMode))
                For Each row As DataGridViewRow In _grid.Rows
                    ' IsNewRow skips the blank editing row that AllowUserToAddRows keeps at the
                    ' end of the grid.
                    If row.IsNewRow OrElse String.IsNullOrWhiteSpace(CStr(row.Cells("Barcode").Value)) Then Continue For
                    Dim price As Decimal
                    ' Price is parsed with the invariant culture, so "12.5" reads as 12.5 whatever
                    ' the Windows locale; text that fails to parse leaves the price at 0.
                    Decimal.TryParse(CStr(row.Cells("Price").Value), NumberStyles.Number, CultureInfo.InvariantCulture, price)
                    Dim copies As Integer
                    ' A missing or non-numeric copy count becomes 1, and Math.Max below raises 0
                    ' or negatives to 1, so "-3" prints one copy.
                    If Not Integer.TryParse(CStr(row.Cells("Copies").Value), copies) Then copies = 1
                    ' The barcode is trimmed, and a blank currency cell falls back to "BD".
                    Dim data As New LabelData() With {
                        .Barcode = CStr(row.Cells("Barcode").Value).Trim(),
                        .ProductName = CStr(row.Cells("ProductName").Value),
                        .Price = price,
                        .Currency = If(String.IsNullOrWhiteSpace(CStr(row.Cells("Currency").Value)), "BD", CStr(row.Cells("Currency").Value))}
                    printer.Print(CStr(_printer.SelectedItem), _template, data, Math.Max(1, copies))
                    printed += 1
                Next
                MessageBox.Show(Me, printed & " row(s) sent to the printer.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ShowError(ex, "Batch print")
            End Try
        End Sub
    End Class
End Namespace
