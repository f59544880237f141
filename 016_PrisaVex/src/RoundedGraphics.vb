Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

''' <summary>
''' Fills and outlines rounded rectangles for the owner-drawn POS card lists. The corner radius is
''' kept between 2 and half the shorter side; an empty rectangle draws nothing.
''' </summary>
Public NotInheritable Class RoundedGraphics
    Private Sub New()
    End Sub

    Public Shared Sub FillRoundedRectangle(g As Graphics, brush As Brush, bounds As Rectangle, radius As Integer)
        If g Is Nothing OrElse brush Is Nothing Then Return
        Using path = ModernUiPath.CreateRoundedRectangle(bounds, radius)
            g.FillPath(brush, path)
        End Using
    End Sub

    Public Shared Sub DrawRoundedRectangle(g As Graphics, pen As Pen, bounds As Rectangle, radius As Integer)
        If g Is Nothing OrElse pen Is Nothing Then Return
        Using path = ModernUiPath.CreateRoundedRectangle(bounds, radius)
            g.DrawPath(pen, path)
        End Using
    End Sub
End Class
