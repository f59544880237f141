' Shows a property grid over a copy of one barcode element. After every property change it
' re-validates the copy and redraws a 400 by 150 preview from it. Errors, warnings and any render
' failure are listed in the status label. The caller's element is written only by OK, which copies
' each property of the edited copy back onto it; Cancel leaves the element as it was.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering
Imports BarcodeTemplate.Core.Validation

Namespace Dialogs
    ''' <summary>
    ''' Edits one barcode element's settings with a preview and validation of the sample value; the
    ''' element changes only on OK.
    ''' </summary>
    Public Class FrmBarcodeSettings
        Inherits LabelDialogBase

        Private ReadOnly _element As BarcodeElement
        Private ReadOnly _copy As New BarcodeElement()
        Private ReadOnly _preview As New PictureBox() With {.Dock = DockStyle.Bottom, .Height = 150, .SizeMode = PictureBoxSizeMode.Zoom}
        Private ReadOnly _status As New Label() With {.Dock = DockStyle.Bottom, .Height = 40, .AutoSize = False}

        Public Sub New(element As BarcodeElement)
            MyBase.New("Barcode Settings", 520, 620)
            _element = element
            CopyProperties(element, _copy)
            Dim grid As New PropertyGrid() With {.SelectedObject = _copy, .ToolbarVisible = False}
            AddHandler grid.PropertyValueChanged, Sub() UpdatePreview()
            AddFill(grid)
            Controls.Add(_status)
            Controls.Add(_preview)
            ' Sending the button row to the back makes it dock first, so it keeps the bottom edge
            ' and the preview and status label stack above it.
            ButtonRow.SendToBack()
            AddButton("Cancel", Nothing, DialogResult.Cancel)
            AddButton("OK", Sub() CopyProperties(_copy, _element), DialogResult.OK)
            UpdatePreview()
        End Sub

        Private Sub UpdatePreview()
            ' A new, empty LabelData is used, so validation and the preview resolve the value
            ' expression against its defaults rather than any sample data.
            Dim data As New LabelData()
            Dim result = New BarcodeValidator().Validate(_copy, data)
            _status.Text = String.Join(Environment.NewLine, result.Errors.Concat(result.Warnings))
            Dim old = _preview.Image
            Try
                Dim value = New TemplateVariableResolver().Resolve(_copy.ValueExpression, data)
                _preview.Image = New BarcodeImageService().RenderBarcode(_copy, value, 400, 150)
            Catch ex As Exception
                _preview.Image = Nothing
                _status.Text &= Environment.NewLine & ex.Message
            End Try
            ' The previous image is disposed only after the new one (or Nothing) is in place, so
            ' the box never paints a disposed bitmap.
            If old IsNot Nothing Then old.Dispose()
        End Sub
    End Class
End Namespace
