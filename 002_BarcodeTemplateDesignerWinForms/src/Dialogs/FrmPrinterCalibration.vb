' Shows the calibration profile for the selected printer and mode in a property grid and reloads
' it whenever either selection changes; Save stores it. Unsaved edits are lost when the selection
' changes, because the grid then points at a freshly loaded profile.
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing

Namespace Dialogs
    ''' <summary>
    ''' Loads, edits and saves the calibration profile (offsets, scale, darkness, speed, dithering) of
    ''' a printer and mode.
    ''' </summary>
    Public Class FrmPrinterCalibration
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _printer As ComboBox = CreatePrinterCombo()
        Private ReadOnly _mode As ComboBox = CreateModeCombo()
        Private ReadOnly _grid As New PropertyGrid() With {.ToolbarVisible = False}
        Private _profile As PrinterCalibrationProfile

        Public Sub New(template As LabelTemplate)
            MyBase.New("Printer Calibration", 560, 560)
            _template = template
            AddFill(_grid)
            Controls.Add(OptionRow("Printer:", _printer, "Mode:", _mode))
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Save", AddressOf SaveProfile)
            AddHandler _printer.SelectedIndexChanged, Sub() LoadProfile()
            AddHandler _mode.SelectedIndexChanged, Sub() LoadProfile()
            ' The handlers above are attached after the combos already have a selection, so the
            ' first profile is loaded here.
            LoadProfile()
        End Sub

        Private Sub LoadProfile()
            Dim mode = CType(_mode.SelectedItem, PrinterMode)
            _profile = PrinterCalibrationProfileStore.LoadForPrinterSafe(CStr(_printer.SelectedItem), mode)
            ' The name and mode are stamped on the loaded profile so Save stores it under the
            ' current selection; with no printer the name is an empty string.
            _profile.PrinterName = If(CStr(_printer.SelectedItem), "")
            _profile.PrinterMode = mode
            _grid.SelectedObject = _profile
        End Sub

        Private Sub SaveProfile(sender As Object, e As EventArgs)
            Try
                PrinterCalibrationProfileStore.SaveProfile(_profile)
                ' The file name shown is derived from the same printer name and mode the profile
                ' was saved with.
                MessageBox.Show(Me, "Saved to " & PrinterCalibrationProfileStore.ProfileFileNameForPrinter(_profile.PrinterName, _profile.PrinterMode), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ShowError(ex, "Save calibration")
            End Try
        End Sub
    End Class
End Namespace
