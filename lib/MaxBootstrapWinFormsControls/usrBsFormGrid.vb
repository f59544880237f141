''' <summary>
''' A form grid: a table of fields. The screen lays its captioned fields out in GridPanel's rows and
''' columns; GridPanel starts with twelve equal columns, which field spans count in.
''' </summary>
Public Class usrBsFormGrid
    Inherits UserControl

    Private ReadOnly table As New TableLayoutPanel()

    Public Sub New()
        table.Dock = DockStyle.Fill
        table.ColumnCount = 12
        For column As Integer = 1 To 12
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / 12))
        Next
        Controls.Add(table)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property GridPanel As TableLayoutPanel
        Get
            Return table
        End Get
    End Property
End Class
