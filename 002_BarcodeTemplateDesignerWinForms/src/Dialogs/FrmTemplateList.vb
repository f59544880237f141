' Works against a TemplateRepository built anew for every action from the connection string and
' company typed into the option row, so edits to either box apply to the next click. The list
' holds template summaries, each in its row's Tag. Open loads the full template by company and
' code into SelectedTemplate and closes with OK. Delete asks first. Save current writes the
' designer's template under the chosen printer mode and sets CurrentTemplateSaved.
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Designer.WinForms.Services

Namespace Dialogs
    ''' <summary>
    ''' The SQL Server template store: lists a company's templates, opens or deletes one, and saves the
    ''' designer's current template. The connection and company come from the designer settings and are
    ''' saved back once they work.
    ''' </summary>
    Public Class FrmTemplateList
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _settings As DesignerSettings = DesignerSettings.Load()
        Private ReadOnly _connection As New TextBox() With {.Width = 420, .UseSystemPasswordChar = True}
        Private ReadOnly _company As New TextBox() With {.Width = 80}
        Private ReadOnly _mode As ComboBox = CreateModeCombo()
        Private ReadOnly _list As New ListView() With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False}

        Public Property SelectedTemplate As LabelTemplate
        ''' <summary>
        ''' Stays True once any save succeeds. The caller can then see that the current template
        ''' reached the database, even if the dialog is closed with Close, which returns Cancel.
        ''' </summary>
        Public Property CurrentTemplateSaved As Boolean

        Public Sub New(template As LabelTemplate)
            MyBase.New("SQL Templates", 820, 480)
            _template = template
            _connection.Text = _settings.SqlConnectionString
            _company.Text = _settings.CompanyCode
            For Each caption In {"Code", "Name (English)", "Name (Arabic)", "Mode", "Size (mm)", "DPI", "Updated"}
                _list.Columns.Add(caption, 110)
            Next
            AddFill(_list)
            Controls.Add(OptionRow("Connection string:", _connection, "Company:", _company, "Save as mode:", _mode))
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Open", AddressOf OpenSelected)
            AddButton("Delete", AddressOf DeleteSelected)
            AddButton("Save current", AddressOf SaveCurrent)
            AddButton("Refresh", Sub() RefreshList())
            AddHandler _list.DoubleClick, AddressOf OpenSelected
            ' The first listing runs on Shown, after the dialog is visible, and only when a
            ' connection string was already saved; otherwise the user fills the boxes and clicks
            ' Refresh.
            If Not String.IsNullOrWhiteSpace(_connection.Text) Then AddHandler Shown, Sub() RefreshList()
        End Sub

        Private Function Repository() As TemplateRepository
            Return New TemplateRepository(New ConnectionFactory(_connection.Text.Trim()))
        End Function

        Private Function RefreshList() As Boolean
            Try
                ' Summaries are fetched before the list is cleared, so a failing query leaves the
                ' previous rows in place.
                Dim summaries = Repository().GetAllSummaries(_company.Text.Trim())
                _list.Items.Clear()
                For Each s In summaries
                    ' Sizes use "0.#", so 50 by 62.5 shows as "50 x 62.5"; a missing update time
                    ' shows blank.
                    _list.Items.Add(New ListViewItem({s.TemplateCode, s.TemplateNameEn, s.TemplateNameAr, s.PrinterMode.ToString(), s.WidthMm.ToString("0.#") & " x " & s.HeightMm.ToString("0.#"), s.Dpi.ToString(), If(s.UpdatedAt.HasValue, s.UpdatedAt.Value.ToString("yyyy-MM-dd HH:mm"), "")}) With {.Tag = s})
                Next
                _settings.SqlConnectionString = _connection.Text.Trim()
                _settings.CompanyCode = _company.Text.Trim()
                DesignerSettings.Save(_settings)
                Return True
            Catch ex As Exception
                ShowError(ex, "List SQL templates")
                Return False
            End Try
        End Function

        Private Function Selected() As TemplateSummary
            Return If(_list.SelectedItems.Count = 0, Nothing, TryCast(_list.SelectedItems(0).Tag, TemplateSummary))
        End Function

        Private Sub OpenSelected(sender As Object, e As EventArgs)
            If Selected() Is Nothing Then Return
            Try
                ' Uses the company box's current text, which may differ from the company the list
                ' was loaded for if the box was edited since.
                SelectedTemplate = Repository().GetByCode(_company.Text.Trim(), Selected().TemplateCode)
                ' A Nothing result leaves the dialog open without a message.
                If SelectedTemplate IsNot Nothing Then DialogResult = DialogResult.OK
            Catch ex As Exception
                ShowError(ex, "Open SQL template")
            End Try
        End Sub

        Private Sub DeleteSelected(sender As Object, e As EventArgs)
            If Selected() Is Nothing Then Return
            ' Only a Yes answer goes on to delete.
            If MessageBox.Show(Me, "Delete template " & Selected().TemplateCode & "?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
            Try
                Repository().Delete(_company.Text.Trim(), Selected().TemplateCode)
                RefreshList()
            Catch ex As Exception
                ShowError(ex, "Delete SQL template")
            End Try
        End Sub

        Private Sub SaveCurrent(sender As Object, e As EventArgs)
            If _template Is Nothing Then Return
            If String.IsNullOrWhiteSpace(_template.TemplateCode) Then
                ' A template without a code gets one from the user first; cancelling the prompt or
                ' entering blank text aborts the save.
                Dim code = InputBox("Template code:", Text, "")
                If String.IsNullOrWhiteSpace(code) Then Return
                ' The trimmed code is written onto the designer's template before saving, so it
                ' remains even if the save then fails.
                _template.TemplateCode = code.Trim()
            End If
            Try
                Repository().Save(_company.Text.Trim(), _template, CType(_mode.SelectedItem, PrinterMode))
                CurrentTemplateSaved = True
                ' Refreshing shows the saved row and, on success, stores the connection and
                ' company in the settings.
                RefreshList()
            Catch ex As Exception
                ShowError(ex, "Save SQL template")
            End Try
        End Sub
    End Class
End Namespace
