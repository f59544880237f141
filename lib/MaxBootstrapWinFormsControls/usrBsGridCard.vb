''' <summary>
''' A card that holds a grid: a card whose title strip also shows a summary on its right, such as
''' a record count or the selection.
''' </summary>
Public Class usrBsGridCard
    Inherits usrBsCard

    Private ReadOnly summaryLabel As New Label()

    Public Sub New()
        summaryLabel.AutoSize = False
        summaryLabel.AutoEllipsis = True
        summaryLabel.Dock = DockStyle.Right
        summaryLabel.Width = 320
        summaryLabel.TextAlign = ContentAlignment.MiddleRight
        summaryLabel.ForeColor = MutedColor
        HeaderPanel.Controls.Add(summaryLabel)
    End Sub

    Public Property SummaryText As String
        Get
            Return summaryLabel.Text
        End Get
        Set(value As String)
            summaryLabel.Text = value
        End Set
    End Property
End Class
