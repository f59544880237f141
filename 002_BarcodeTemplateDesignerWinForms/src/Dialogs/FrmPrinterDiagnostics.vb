' Builds a read-only monospace text report once, when the dialog opens. It gives the template DPI,
' then, for each installed printer, a line per printer mode with the effective DPI from its
' calibration profile and whether a saved profile exists. Copy puts the whole report on the
' clipboard.
Imports System.Drawing.Printing
Imports System.Text
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing

Namespace Dialogs
    ''' <summary>
    ''' Reports, for each installed printer, whether it is a file printer, the resolution printing
    ''' would use against the template's DPI, and which calibration profiles exist.
    ''' </summary>
    Public Class FrmPrinterDiagnostics
        Inherits LabelDialogBase

        Private ReadOnly _report As New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Font = New Font(FontFamily.GenericMonospace, 9.0F), .WordWrap = False}

        Public Sub New(template As LabelTemplate)
            MyBase.New("Printer Diagnostics", 720, 480)
            AddFill(_report)
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Copy", Sub() Clipboard.SetText(_report.Text))
            _report.Text = BuildReport(template)
        End Sub

        Private Shared Function BuildReport(template As LabelTemplate) As String
            Dim text As New StringBuilder()
            ' 0 stands for a missing template or page, so every printer line is then flagged as
            ' differing.
            Dim templateDpi = If(template IsNot Nothing AndAlso template.Page IsNot Nothing, template.Page.Dpi, 0)
            text.AppendLine("Template DPI: " & templateDpi)
            Try
                If PrinterSettings.InstalledPrinters.Count = 0 Then text.AppendLine("No printers are installed.")
                For Each name As String In PrinterSettings.InstalledPrinters
                    text.AppendLine()
                    text.AppendLine(name & If(PrinterDeviceClassifier.IsVirtualFilePrinter(name), "  (file/virtual printer)", ""))
                    For Each mode As PrinterMode In [Enum].GetValues(GetType(PrinterMode))
                        Dim profile = PrinterResolutionResolver.CreateEffectiveProfile(PrinterCalibrationProfileStore.LoadForPrinterSafe(name, mode), name, mode)
                        ' {0,-14} pads the mode name to 14 characters so the columns line up. Only
                        ' the X resolution is compared with the template DPI. For example, with a
                        ' template DPI of 300 and an effective 600x600, the line carries "(differs
                        ' from template)".
                        text.AppendFormat("  {0,-14} DPI {1}x{2}{3}  calibration: {4}{5}", mode, profile.EffectiveDpiX(templateDpi), profile.EffectiveDpiY(templateDpi),
                                          If(profile.EffectiveDpiX(templateDpi) <> templateDpi, " (differs from template)", ""),
                                          If(PrinterCalibrationProfileStore.HasExactProfileForPrinter(name, mode), "saved", "defaults"), Environment.NewLine)
                    Next
                Next
            Catch ex As Exception
                ' A failure while enumerating printers is appended after whatever lines were
                ' already written.
                text.AppendLine("Printer query failed: " & ex.Message)
            End Try
            Return text.ToString()
        End Function
    End Class
End Namespace
