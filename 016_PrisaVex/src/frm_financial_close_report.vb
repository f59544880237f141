' A window that shows a supplied DataSet's Summary, Validation and CloseRuns tables in three grids
' and exports the whole DataSet to Excel or PDF through delegates passed in by the caller. The
' constructor stores the inputs and sets the caption. OnLoad then binds the grids and wires the
' two buttons. Each export asks for a path with a default name built from the caption, runs its
' delegate and reports success or the exception message.
Imports System.ComponentModel
Imports System.IO

Public Class frm_financial_close_report
    Private ReadOnly _ds As DataSet
    Private ReadOnly _exportExcel As Action(Of DataSet, String)
    Private ReadOnly _exportPdf As Action(Of DataSet, String)

    Public Sub New(ds As DataSet, titleText As String, exportExcel As Action(Of DataSet, String), exportPdf As Action(Of DataSet, String))
        InitializeComponent()
        _ds = ds
        _exportExcel = exportExcel
        _exportPdf = exportPdf
        ' Set after InitializeComponent so it replaces the designer caption, and
        ' BuildSuggestedName later reads it.
        Text = titleText
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        BindData()
        AddHandler btnExportExcel.Click, AddressOf OnExportExcel
        AddHandler btnExportPdf.Click, AddressOf OnExportPdf
    End Sub

    Private Sub BindData()
        ' A missing DataSet leaves all grids empty, and each absent table is skipped on its own.
        If _ds Is Nothing Then Exit Sub
        If _ds.Tables.Contains("Summary") Then dgvSummary.DataSource = _ds.Tables("Summary")
        If _ds.Tables.Contains("Validation") Then dgvValidation.DataSource = _ds.Tables("Validation")
        If _ds.Tables.Contains("CloseRuns") Then dgvHistory.DataSource = _ds.Tables("CloseRuns")
    End Sub

    Private Sub OnExportExcel(sender As Object, e As EventArgs)
        ' Without a delegate the button silently does nothing.
        If _exportExcel Is Nothing Then Exit Sub
        Dim suggestedName = BuildSuggestedName("xlsx")
        Using dlg As New SaveFileDialog()
            dlg.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
            dlg.FileName = suggestedName
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Any exception from the delegate is caught and shown instead of escaping the
                ' click handler.
                Try
                    _exportExcel(_ds, dlg.FileName)
                    MessageBox.Show("Excel report saved:" & Environment.NewLine & dlg.FileName, "Report Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show("Excel export failed: " & ex.Message, "Report Export", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub OnExportPdf(sender As Object, e As EventArgs)
        If _exportPdf Is Nothing Then Exit Sub
        Dim suggestedName = BuildSuggestedName("pdf")
        Using dlg As New SaveFileDialog()
            dlg.Filter = "PDF File (*.pdf)|*.pdf"
            dlg.FileName = suggestedName
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Try
                    _exportPdf(_ds, dlg.FileName)
                    MessageBox.Show("PDF report saved:" & Environment.NewLine & dlg.FileName, "Report Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show("PDF export failed: " & ex.Message, "Report Export", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Example: caption "Financial Close Report - Y1 / P03" becomes "FinancialClose_Y1 / P03", then
    ''' "FinancialClose_Y1_P03", giving "FinancialClose_Y1_P03.pdf". A blank caption gives
    ''' "FinancialClose.xlsx".
    ''' </summary>
    Private Function BuildSuggestedName(ByVal extension As String) As String
        Dim baseName As String = "FinancialClose"
        If Not String.IsNullOrWhiteSpace(Me.Text) Then
            baseName = Me.Text.Replace("Financial Close Report - ", "FinancialClose_").Replace(" / ", "_")
        End If

        ' Spaces are stripped only after the " / " replacement, which would otherwise no longer
        ' match and leave a slash in the name.
        Return baseName.Replace(" ", "") & "." & extension
    End Function
End Class
