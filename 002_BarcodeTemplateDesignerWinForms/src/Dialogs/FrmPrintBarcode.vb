' Lets the user fill one LabelData in a property grid and prints it with the template on the
' chosen printer and mode. The copy count comes from a spinner limited to 1 through 9999. The same
' data object stays in the grid between prints, so repeated prints reuse the last entries.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing

Namespace Dialogs
    ''' <summary>
    ''' Prints copies of the label with the data entered here, through the printer for the chosen mode.
    ''' </summary>
    Public Class FrmPrintBarcode
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _data As New LabelData()
        Private ReadOnly _printer As ComboBox = CreatePrinterCombo()
        Private ReadOnly _mode As ComboBox = CreateModeCombo()
        Private ReadOnly _quantity As New NumericUpDown() With {.Minimum = 1, .Maximum = 9999, .Value = 1, .Width = 70}

        Public Sub New(template As LabelTemplate)
            MyBase.New("Print Label", 560, 520)
            _template = template
            AddFill(New PropertyGrid() With {.SelectedObject = _data, .ToolbarVisible = False})
            Controls.Add(OptionRow("Printer:", _printer, "Mode:", _mode, "Copies:", _quantity))
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Print", AddressOf PrintLabel)
        End Sub

        Private Sub PrintLabel(sender As Object, e As EventArgs)
            Try
                ' The printer object is built per click from the selected mode. A printer name of
                ' Nothing, as when no printer is installed, is passed on as is. Any failure is
                ' logged and shown.
                LabelPrinterFactory.Create(CType(_mode.SelectedItem, PrinterMode)).Print(CStr(_printer.SelectedItem), _template, _data, CInt(_quantity.Value))
            Catch ex As Exception
                ShowError(ex, "Print label")
            End Try
        End Sub
    End Class
End Namespace
