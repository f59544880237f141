Imports System.Drawing.Drawing2D

''' <summary>
''' Draws a single shape dragged with the mouse. Each drag replaces the previous shape.
''' </summary>
Public Class ShapeDrawingControl
    Inherits UserControl

    ' Enum for shape types
    Public Enum ShapeType
        Rectangle
        Ellipse
        Line
        RoundRectangle
    End Enum

    ' Property to store the current shape
    Public Property CurrentShape As ShapeType = ShapeType.Rectangle

    ' Property to set shape color
    Public Property ShapeColor As Color = Color.Black

    ' To keep track of mouse positions for shape drawing
    Private startPoint As Point
    Private endPoint As Point
    Private isDrawing As Boolean = False

    ' Corner radius for RoundRectangle
    Public Property CornerRadius As Integer = 20

    ' Constructor
    Public Sub New()
        ' Double buffering stops flicker from the repaint on every mouse move. ResizeRedraw
        ' repaints the whole control on resize.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ' Override MouseDown event
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        startPoint = e.Location
        isDrawing = True
    End Sub

    ' Override MouseMove event
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If isDrawing Then
            endPoint = e.Location
            Invalidate() ' Trigger repaint
        End If
    End Sub

    ' Override MouseUp event
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' There is no Invalidate here. The finished shape stays because OnPaint also draws
        ' whenever the two points differ.
        isDrawing = False
    End Sub

    ' Override the OnPaint method to draw shapes
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        ' Ensure the shape is drawn based on mouse drag
        If isDrawing OrElse startPoint <> endPoint Then
            Using pen As New Pen(ShapeColor) ' Border pen

                Select Case CurrentShape
                    Case ShapeType.Rectangle
                        e.Graphics.DrawRectangle(pen, GetRectangleFromPoints(startPoint, endPoint))

                    Case ShapeType.Ellipse
                        e.Graphics.DrawEllipse(pen, GetRectangleFromPoints(startPoint, endPoint))

                    Case ShapeType.Line
                        e.Graphics.DrawLine(pen, startPoint, endPoint)

                    Case ShapeType.RoundRectangle
                        Using path As GraphicsPath = GetRoundedRectangle(GetRectangleFromPoints(startPoint, endPoint), CornerRadius)
                            e.Graphics.DrawPath(pen, path)
                        End Using
                End Select
            End Using
        End If
    End Sub

    ' Helper method to draw a rounded rectangle
    Private Function GetRoundedRectangle(rect As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        ' A radius of 20 gives 40-pixel corner squares. The rectangle must be at least that wide
        ' and high.
        Dim diameter As Integer = radius * 2

        ' Create the rounded corners
        path.AddArc(New Rectangle(rect.X, rect.Y, diameter, diameter), 180, 90)
        path.AddArc(New Rectangle(rect.X + rect.Width - diameter, rect.Y, diameter, diameter), 270, 90)
        path.AddArc(New Rectangle(rect.X + rect.Width - diameter, rect.Y + rect.Height - diameter, diameter, diameter), 0, 90)
        path.AddArc(New Rectangle(rect.X, rect.Y + rect.Height - diameter, diameter, diameter), 90, 90)

        path.CloseFigure()
        Return path
    End Function

    ' Helper method to calculate the rectangle from two points (start and end)
    Private Function GetRectangleFromPoints(p1 As Point, p2 As Point) As Rectangle
        ' Dragging in any direction gives a positive size. For example, (50,80) to (10,20) gives X
        ' 10, Y 20, W 40, H 60.
        Dim rect As New Rectangle()
        rect.X = Math.Min(p1.X, p2.X)
        rect.Y = Math.Min(p1.Y, p2.Y)
        rect.Width = Math.Abs(p1.X - p2.X)
        rect.Height = Math.Abs(p1.Y - p2.Y)
        Return rect
    End Function

End Class
