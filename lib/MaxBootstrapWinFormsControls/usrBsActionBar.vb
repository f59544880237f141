''' <summary>
''' An action bar: a row with a left group (title, filters) and a right group (the screen's
''' buttons). The screen puts its buttons into LeftPanel and RightPanel and handles their Click.
''' </summary>
Public Class usrBsActionBar
    Inherits UserControl

    Private ReadOnly row As New TableLayoutPanel()
    Private ReadOnly leftFlow As New FlowLayoutPanel()
    Private ReadOnly rightFlow As New FlowLayoutPanel()

    Public Sub New()
        row.Dock = DockStyle.Fill
        row.ColumnCount = 2
        row.RowCount = 1
        row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        row.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        row.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        leftFlow.Dock = DockStyle.Fill
        rightFlow.Dock = DockStyle.Fill
        rightFlow.FlowDirection = FlowDirection.RightToLeft
        rightFlow.AutoSize = True
        row.Controls.Add(leftFlow, 0, 0)
        row.Controls.Add(rightFlow, 1, 0)
        Controls.Add(row)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property LeftPanel As FlowLayoutPanel
        Get
            Return leftFlow
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property RightPanel As FlowLayoutPanel
        Get
            Return rightFlow
        End Get
    End Property
End Class
