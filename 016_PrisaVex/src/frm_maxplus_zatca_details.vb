' Shows one outbox record as field/value rows above a grid of its attempts. The constructor builds
' the split layout in code. OnLoad then reads both through a repository built from the current
' connection, and any failure becomes a redacted warning instead of an exception.
Imports MaxPlusZatca.Security

''' <summary>
''' One outbox row of Max Plus ZATCA: its fields and its submission attempts, read-only. Opened
''' from the management grid and from the submit result popup.
''' </summary>
Public Class frm_maxplus_zatca_details
    Inherits Form

    ''' <summary>
    ''' Set once in the constructor; OnLoad queries both grids by it.
    ''' </summary>
    Private ReadOnly _outboxId As Long
    Private ReadOnly gridFields As New DataGridView()
    Private ReadOnly gridAttempts As New DataGridView()

    Public Sub New(outboxId As Long)
        _outboxId = outboxId
        Text = "Max Plus ZATCA - outbox " & outboxId.ToString(Globalization.CultureInfo.InvariantCulture)
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(820, 600)
        Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal, .SplitterDistance = 330}
        PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.PrepareGrid(gridFields)
        PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.PrepareGrid(gridAttempts)
        gridFields.Dock = DockStyle.Fill
        gridAttempts.Dock = DockStyle.Fill
        split.Panel1.Controls.Add(gridFields)
        split.Panel2.Controls.Add(gridAttempts)
        Controls.Add(split)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            Dim repository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Dim fields As New DataTable()
            fields.Columns.Add("field")
            fields.Columns.Add("value")
            Dim row = repository.LoadOutboxRow(_outboxId)
            ' With no row the field grid stays empty, but the attempts are still loaded.
            If row IsNot Nothing Then
                For Each column As DataColumn In row.Table.Columns
                    ' The signed XML is left out of the field list.
                    If column.ColumnName = "signed_xml" Then Continue For
                    ' Every value passes through the redactor, with a limit of 4000, before it is
                    ' displayed.
                    fields.Rows.Add(column.ColumnName, ZatcaRedactor.Redact(Convert.ToString(row(column)), 4000))
                Next
            End If
            gridFields.DataSource = fields
            gridAttempts.DataSource = repository.LoadOutboxAttempts(_outboxId)
        Catch ex As Exception
            MessageBox.Show(ZatcaRedactor.Redact(ex.Message, 4000), "Max Plus ZATCA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
