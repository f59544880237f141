' Builds a fixed list of preflight samples once: the designer's sample first when there is one,
' then the default samples. The validator runs over the template with them, and its report fills
' the list and the summary. Run again and Auto-fix repeat that run. Auto-fix first changes the
' designer's template object itself, so its fixes take effect at once and closing the dialog does
' not undo them. Export writes whichever report the latest run produced.
Imports System.IO
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Validation

Namespace Dialogs
    ''' <summary>
    ''' Runs the preflight checks on the template with the designer's sample and the default samples,
    ''' lists the issues, applies the common auto-fixes to the template and exports the report as CSV.
    ''' </summary>
    Public Class FrmPreflightReport
        Inherits LabelDialogBase

        Private ReadOnly _template As LabelTemplate
        Private ReadOnly _samples As New List(Of PreflightSample)()
        Private ReadOnly _list As New ListView() With {.View = View.Details, .FullRowSelect = True}
        Private ReadOnly _summary As New Label() With {.Dock = DockStyle.Top, .Height = 28, .Padding = New Padding(6), .AutoSize = False}
        ''' <summary>
        ''' Set by every run, including the one in the constructor, so it is never Nothing when
        ''' Export is clicked.
        ''' </summary>
        Private _report As PreflightReport

        Public Sub New(template As LabelTemplate, data As LabelData)
            MyBase.New("Preflight QA", 820, 480)
            _template = template
            If data IsNot Nothing Then _samples.Add(PreflightSample.FromLabelData("Designer sample", data))
            _samples.AddRange(PreflightSample.CreateDefaultSamples())
            _list.Columns.Add("Severity", 80)
            _list.Columns.Add("Category", 120)
            _list.Columns.Add("Sample", 120)
            _list.Columns.Add("Element", 120)
            _list.Columns.Add("Message", 480)
            AddFill(_list)
            Controls.Add(_summary)
            AddButton("OK", Nothing, DialogResult.OK)
            AddButton("Export CSV...", AddressOf ExportCsv)
            AddButton("Auto-fix", AddressOf AutoFix)
            AddButton("Run again", Sub() RunPreflight())
            RunPreflight()
        End Sub

        Private Sub RunPreflight()
            _report = New PreflightValidator().Run(_template, _samples)
            ' BeginUpdate and EndUpdate hold off repainting while the list is cleared and
            ' refilled.
            _list.BeginUpdate()
            _list.Items.Clear()
            For Each issue In _report.Issues
                _list.Items.Add(New ListViewItem({issue.Severity.ToString(), issue.Category, issue.SampleName, issue.ElementName, issue.Message}))
            Next
            _list.EndUpdate()
            _summary.Text = _report.SummaryText()
        End Sub

        Private Sub AutoFix(sender As Object, e As EventArgs)
            Dim result = New TemplateAutoFixer().ApplyCommonFixes(_template, _samples)
            MessageBox.Show(Me, result.SummaryText(), "Auto-fix", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Re-running lists what remains after the fixes and makes a later CSV export match it.
            RunPreflight()
        End Sub

        Private Sub ExportCsv(sender As Object, e As EventArgs)
            Using dialog As New SaveFileDialog() With {.Filter = "CSV files (*.csv)|*.csv", .FileName = "preflight.csv"}
                ' A cancelled save dialog writes nothing.
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                Try
                    ' Encoding.UTF8 writes a byte-order mark before the CSV text.
                    File.WriteAllText(dialog.FileName, _report.ToCsv(), System.Text.Encoding.UTF8)
                Catch ex As Exception
                    ShowError(ex, "Export preflight report")
                End Try
            End Using
        End Sub
    End Class
End Namespace
