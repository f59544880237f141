' Lets the user pick one tax master record: load fills a grid with every row of
' dbo.sys_tax_master, Select hands back the chosen row through SelectedTax with an OK result, and
' Cancel returns Cancel.
Imports System.Data.SqlClient

Public Class frm_chooseTaxMaster
    ''' <summary>
    ''' Stays Nothing unless Select succeeds, so callers should check for an OK result before
    ''' reading it.
    ''' </summary>
    Public SelectedTax As DataGridViewRow = Nothing

    ' ============================
    ' Load Event
    ' ============================
    Private Sub frm_chooseTaxMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadTaxMaster()
    End Sub

    ' ============================
    ' Load tax master data into DataGridView
    ' ============================
    Private Sub LoadTaxMaster()
        Try
            Using con As SqlConnection = Code.GetConnection(60)
                Dim query As String = "SELECT id, en_name, ar_name, en_description, ar_description FROM dbo.sys_tax_master"
                Dim adapter As New SqlDataAdapter(query, con)
                Dim table As New DataTable()
                ' The filled DataTable lives in memory, so the grid keeps showing its rows after
                ' End Using disposes the connection.
                adapter.Fill(table)
                dgvTaxMaster.DataSource = table
            End Using
        Catch ex As Exception
            ' On failure the grid stays empty and the dialog stays open.
            MessageBox.Show("Error loading tax master data: " & ex.Message)
        End Try
    End Sub

    ' ============================
    ' Select Button
    ' ============================
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' SelectedRows holds only fully selected rows, so a lone highlighted cell still gets the
        ' prompt.
        If dgvTaxMaster.SelectedRows.Count > 0 Then
            Dim selectedRow As DataGridViewRow = dgvTaxMaster.SelectedRows(0)
            SelectedTax = selectedRow
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please select a record.")
        End If
    End Sub

    ' ============================
    ' Cancel Button
    ' ============================
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
