' Edits a copy of the template's page in a property grid and the code and names in text boxes.
' Apply, run by OK, writes the trimmed texts and copies the page copy's properties onto the
' template's page, creating a page if there is none. Cancel changes nothing.
Imports BarcodeTemplate.Core.Models

Namespace Dialogs
    ''' <summary>
    ''' Edits the template's code, names and page (size, DPI, colours, margins); the template changes
    ''' only on OK.
    ''' </summary>
    Public Class FrmTemplateSettings
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _page As New LabelPage()
        Private ReadOnly _code As New TextBox() With {.Width = 160}
        Private ReadOnly _nameEn As New TextBox() With {.Width = 200}
        Private ReadOnly _nameAr As New TextBox() With {.Width = 200, .RightToLeft = RightToLeft.Yes}

        Public Sub New(template As LabelTemplate)
            MyBase.New("Template Settings", 560, 520)
            _template = template
            ' When the template has no page, the grid shows a new LabelPage's defaults, and those
            ' are what OK applies.
            If template.Page IsNot Nothing Then CopyProperties(template.Page, _page)
            _code.Text = template.TemplateCode
            _nameEn.Text = template.TemplateNameEn
            _nameAr.Text = template.TemplateNameAr
            AddFill(New PropertyGrid() With {.SelectedObject = _page, .ToolbarVisible = False})
            Controls.Add(OptionRow("Code:", _code, "Name (English):", _nameEn, "Name (Arabic):", _nameAr))
            AddButton("Cancel", Nothing, DialogResult.Cancel)
            AddButton("OK", AddressOf Apply, DialogResult.OK)
        End Sub

        Private Sub Apply(sender As Object, e As EventArgs)
            ' Trimming means a code of only spaces is stored as an empty string.
            _template.TemplateCode = _code.Text.Trim()
            _template.TemplateNameEn = _nameEn.Text.Trim()
            _template.TemplateNameAr = _nameAr.Text.Trim()
            If _template.Page Is Nothing Then _template.Page = New LabelPage()
            CopyProperties(_page, _template.Page)
        End Sub
    End Class
End Namespace
