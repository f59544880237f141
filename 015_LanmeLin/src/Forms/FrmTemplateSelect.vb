' Shows a picker dialog that lists template summaries for one company and hands the chosen one
' back to the caller. When the form loads, it sets up the grid columns once. It then asks
' TemplateSelectionService for summaries, using the connection string and company code given to
' the constructor, and adds one row per summary with the summary object stored in the row's Tag.
' The Select button or a double-click reads that Tag back, sets SelectedSummary and closes with
' OK.
Imports System.Globalization
Imports BarcodeTemplate.Core.Models
Imports LanmeLin.Services

Namespace Forms
Public Class FrmTemplateSelect
    Private ReadOnly _connectionString As String
    Private ReadOnly _companyCode As String
    Private ReadOnly _templateService As New TemplateSelectionService()

    Public Property SelectedSummary As TemplateSummary

    'Designer support.
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves the connection string empty, so a form built with it
    ''' only shows "No SQL connection." and loads nothing.
    ''' </summary>
    Public Sub New(connectionString As String, companyCode As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _connectionString = connectionString
        _companyCode = companyCode

    End Sub

    Private Sub FrmTemplateSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfigureGrid()
        LoadTemplates()
    End Sub

    Private Sub ConfigureGrid()
        ' Skips setup when the grid already has columns, so they are never added twice.
        If _gridTemplates.Columns.Count > 0 Then Return
        _gridTemplates.AutoGenerateColumns = False
        _gridTemplates.AllowUserToAddRows = False
        _gridTemplates.AllowUserToDeleteRows = False
        _gridTemplates.ReadOnly = True
        _gridTemplates.MultiSelect = False
        _gridTemplates.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Rows.Add in LoadTemplates fills cells by position, so this column order must match its
        ' argument order.
        _gridTemplates.Columns.Add("TemplateCode", "Code")
        _gridTemplates.Columns.Add("TemplateNameEn", "Name")
        _gridTemplates.Columns.Add("TemplateNameAr", "Arabic Name")
        _gridTemplates.Columns.Add("PrinterMode", "Mode")
        _gridTemplates.Columns.Add("Size", "Size")
        _gridTemplates.Columns.Add("Dpi", "DPI")

        _gridTemplates.Columns("TemplateNameEn").Width = 220
        _gridTemplates.Columns("TemplateNameAr").Width = 180
    End Sub

    Private Sub LoadTemplates()
        If String.IsNullOrWhiteSpace(_connectionString) Then
            _lblStatus.Text = "No SQL connection."
            Return
        End If
        Try
            ' Clearing first lets Refresh rebuild the list without duplicate rows; if the service
            ' throws, the error text goes to the status label and a message box.
            _gridTemplates.Rows.Clear()
            Dim summaries = _templateService.LoadSummaries(_connectionString, _companyCode)
            For Each item In summaries
                ' For example, 50.5 by 30 becomes "50.5 x 30 mm", because "0.##" drops trailing
                ' zeros and the invariant culture always uses a period.
                Dim sizeText As String =
                    item.WidthMm.ToString("0.##", CultureInfo.InvariantCulture) &
                    " x " &
                    item.HeightMm.ToString("0.##", CultureInfo.InvariantCulture) &
                    " mm"
                Dim rowIndex = _gridTemplates.Rows.Add(
                item.TemplateCode,
                item.TemplateNameEn,
                item.TemplateNameAr,
                item.PrinterMode.ToString(),
                sizeText,
                item.Dpi.ToString(CultureInfo.InvariantCulture))
                ' CurrentSummary reads the summary back from this Tag, so nothing is parsed from
                ' the cells.
                _gridTemplates.Rows(rowIndex).Tag = item
            Next
            _lblStatus.Text = summaries.Count.ToString(CultureInfo.CurrentCulture) & " template(s)."
        Catch ex As Exception
            _lblStatus.Text = ex.Message
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function CurrentSummary() As TemplateSummary
        ' MultiSelect is off and selection is full-row, so at most one row is selected.
        If _gridTemplates.SelectedRows.Count = 0 Then Return Nothing
        Return TryCast(_gridTemplates.SelectedRows(0).Tag, TemplateSummary)
    End Function

    Private Sub SelectCurrent()
        Dim summary = CurrentSummary()
        If summary Is Nothing Then
            MessageBox.Show(Me, "Select a template first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' SelectedSummary is set before closing, so a caller that sees OK can read it.
        SelectedSummary = summary
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles _btnRefresh.Click
        LoadTemplates()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles _btnSelect.Click
        SelectCurrent()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles _btnClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub gridTemplates_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles _gridTemplates.CellDoubleClick
        ' Row index -1 is the header, so double-clicking it does not select anything.
        If e.RowIndex >= 0 Then SelectCurrent()
    End Sub
End Class
End Namespace
