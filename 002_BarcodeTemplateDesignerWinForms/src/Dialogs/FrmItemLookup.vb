' Looks up one item by the typed barcode through a repository built on the SQL connection string
' from the designer settings. It shows the item's code, name and price, plus a label preview
' rendered from the template with that item. Find runs from its button or from Enter in the
' barcode box. OK has no handler and stays disabled until a lookup succeeds; the caller reads
' SelectedData after OK.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Designer.WinForms.Services

Namespace Dialogs
    ''' <summary>
    ''' Finds an ERP item by barcode through the designer's SQL connection and previews the label with
    ''' it; OK hands the item's data to the designer as sample data.
    ''' </summary>
    Public Class FrmItemLookup
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _barcode As New TextBox() With {.Width = 200}
        Private ReadOnly _preview As New PictureBox() With {.SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.Gainsboro}
        Private ReadOnly _details As New Label() With {.Dock = DockStyle.Bottom, .Height = 48, .AutoSize = False, .Padding = New Padding(6)}

        Public Property SelectedData As LabelData

        Public Sub New(template As LabelTemplate, data As LabelData)
            MyBase.New("Item Lookup", 640, 480)
            _template = template
            ' The box starts with the sample's barcode, so Find can be run on it at once.
            If data IsNot Nothing Then _barcode.Text = data.Barcode
            AddFill(_preview)
            Controls.Add(_details)
            Controls.Add(OptionRow("Barcode:", _barcode))
            ButtonRow.SendToBack()
            AddButton("Cancel", Nothing, DialogResult.Cancel)
            Dim ok = AddButton("OK", Nothing, DialogResult.OK)
            ok.Enabled = False
            AddButton("Find", Sub() Find(ok))
            ' SuppressKeyPress keeps the Enter keystroke out of the text box after it starts the
            ' lookup.
            AddHandler _barcode.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : Find(ok)
        End Sub

        Private Sub Find(ok As Button)
            Try
                ' Settings are read on every Find, so a connection string saved in the SQL
                ' Templates dialog is used without reopening this one.
                Dim settings = DesignerSettings.Load()
                If String.IsNullOrWhiteSpace(settings.SqlConnectionString) Then Throw New InvalidOperationException("No SQL connection is set. Enter it once under SQL Templates.")
                SelectedData = New ItemLookupRepository(New ConnectionFactory(settings.SqlConnectionString)).FindByBarcode(_barcode.Text.Trim())
            Catch ex As Exception
                ' A failed lookup clears the previous result, which disables OK again below.
                SelectedData = Nothing
                ShowError(ex, "Item lookup")
            End Try
            ok.Enabled = SelectedData IsNot Nothing
            If SelectedData Is Nothing Then
                _details.Text = "No item found."
                Return
            End If
            ' The price is shown with three decimals, e.g. 1.5 as 1.500.
            _details.Text = SelectedData.ItemCode & "  " & SelectedData.ProductName & "  " & SelectedData.Currency & " " & SelectedData.Price.ToString("0.000")
            Try
                _preview.Image = New BitmapLabelRenderer().Render(_template, SelectedData)
            Catch ex As Exception
                ' A render failure does not undo the lookup: the item stays selectable and only
                ' the message is appended to the details.
                _details.Text &= Environment.NewLine & ex.Message
            End Try
        End Sub
    End Class
End Namespace
