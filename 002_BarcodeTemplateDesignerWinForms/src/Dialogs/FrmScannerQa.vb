Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Dialogs
    ''' <summary>
    ''' Scanner check: shows the rendered label and compares what a scanner types into the box with
    ''' the values the label's barcodes encode.
    ''' </summary>
    Public Class FrmScannerQa
        Inherits LabelDialogBase

        Private ReadOnly _expected As New List(Of String)()
        Private ReadOnly _scan As New TextBox() With {.Width = 320}
        Private ReadOnly _result As New Label() With {.AutoSize = True, .Margin = New Padding(3, 7, 3, 0)}

        Public Sub New(template As LabelTemplate, data As LabelData)
            MyBase.New("Scanner QA", 720, 520)
            Dim resolver As New TemplateVariableResolver()
            For Each barcode In template.Elements.OfType(Of BarcodeElement)().Where(Function(b) b.Visible)
                _expected.Add(resolver.Resolve(barcode.ValueExpression, data))
            Next
            Dim preview As New PictureBox() With {.SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.Gainsboro}
            Try
                preview.Image = New BitmapLabelRenderer().Render(template, data)
            Catch ex As Exception
                _result.Text = "Render failed: " & ex.Message
            End Try
            AddFill(preview)
            Controls.Add(OptionRow("Scan here:", _scan, _result))
            Controls.Add(OptionRow("Expected: " & If(_expected.Count = 0, "(no barcode on the label)", String.Join(" | ", _expected))))
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddHandler _scan.KeyDown, AddressOf ScanKeyDown
        End Sub

        ''' <summary>
        ''' Scanners end a read with Enter: the read is checked and the box cleared for the next one.
        ''' </summary>
        Private Sub ScanKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Return
            e.SuppressKeyPress = True
            Dim scanned = _scan.Text.Trim()
            Dim pass = _expected.Any(Function(v) String.Equals(v.Trim(), scanned, StringComparison.Ordinal))
            _result.Text = If(pass, "PASS: " & scanned, "FAIL: read """ & scanned & """")
            _result.ForeColor = If(pass, Color.DarkGreen, Color.DarkRed)
            _scan.Clear()
        End Sub
    End Class
End Namespace
