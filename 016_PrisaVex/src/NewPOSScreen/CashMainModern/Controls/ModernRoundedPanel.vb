' Draws the panel as a filled, bordered rounded rectangle. Before that, it clears the whole
' surface with a color resolved from its parent, using a light fallback color.
Imports System.Drawing.Drawing2D

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernRoundedPanel
        Inherits Panel

        Public Property CornerRadius As Integer = 10
        Public Property FillColor As Color = Color.White
        Public Property BorderColor As Color = Color.FromArgb(224, 231, 240)

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.Transparent
            Margin = Padding.Empty
        End Sub

        ''' <summary>
        ''' Clearing the whole surface here gives the area outside the rounded corners a solid color
        ''' instead of relying on the transparent BackColor.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            e.Graphics.Clear(ModernUiPath.ResolveBackColor(Parent, Color.FromArgb(244, 247, 251)))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' A 1-pixel dimension would leave a zero-size rectangle after the -1 below, so
            ' painting is skipped.
            If Width <= 1 OrElse Height <= 1 Then
                Return
            End If

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality

            ' Shrinking by one pixel keeps the right and bottom edges of the border stroke inside
            ' the client area.
            Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
            Using path As GraphicsPath = ModernUiPath.CreateRoundedRectangle(rect, CornerRadius)
                Using fillBrush As New SolidBrush(FillColor)
                    e.Graphics.FillPath(fillBrush, path)
                End Using

                Using borderPen As New Pen(BorderColor)
                    e.Graphics.DrawPath(borderPen, path)
                End Using
            End Using

            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            Invalidate()
            MyBase.OnSizeChanged(e)
        End Sub
    End Class
End Namespace
