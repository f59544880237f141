''' <summary>
''' Shows a table of close exceptions in a grid and summarises it by severity. LoadExceptions binds
''' the table as given, then counts its rows by the Severity column without regard to case. BLOCKING
''' and WARNING each get their own count, and every other value, including an empty or DBNull cell,
''' counts as Info. A Nothing table leaves all three counts at zero. The accept-warning button
''' checks the selected grid row's severity the same way. Both that button and the export button
''' only show a message box and change no data.
''' </summary>
Public Class frm_financial_close_exceptions
    Inherits MyFrmStyle

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub LoadExceptions(source As DataTable)
        dgvExceptions.DataSource = source

        Dim blockingCount As Integer = 0
        Dim warningCount As Integer = 0
        Dim infoCount As Integer = 0

        If source IsNot Nothing Then
            For Each row As DataRow In source.Rows
                Select Case Convert.ToString(row("Severity")).ToUpperInvariant()
                    Case "BLOCKING" : blockingCount += 1
                    Case "WARNING" : warningCount += 1
                    Case Else : infoCount += 1
                End Select
            Next
        End If

        txtSummary.Text = "Blocking: " & blockingCount & " | Warning: " & warningCount & " | Info: " & infoCount
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        MessageBox.Show("Export should generate the close exception list for audit and resolution tracking.", "Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnAcceptWarning_Click(sender As Object, e As EventArgs) Handles btnAcceptWarning.Click
        If dgvExceptions.CurrentRow Is Nothing Then Return
        If Not String.Equals(Convert.ToString(dgvExceptions.CurrentRow.Cells("Severity").Value), "WARNING", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Only warning rows can be accepted from this screen.", "Accept Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Warning marked as accepted for review workflow.", "Accept Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
