''' <summary>
''' A form grid: a table of fields. The screen lays its captioned fields out in GridPanel's rows and
''' columns.
''' </summary>
Public Class usrBsFormGrid
    Inherits UserControl

    Private ReadOnly table As New TableLayoutPanel()

    Public Sub New()
        table.Dock = DockStyle.Fill
        Controls.Add(table)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property GridPanel As TableLayoutPanel
        Get
            Return table
        End Get
    End Property
End Class
