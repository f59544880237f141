' Collects a freehand drawing, such as a signature, in a bitmap the size of the control. A
' mouse-down sets the start point. Each move with the left button held draws a line from the
' previous point into the bitmap and invalidates, and OnPaint then copies the bitmap to the
' screen. Resizing swaps in a fresh white bitmap, so earlier strokes are lost.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Public Class Cust_Signature

    Public Function Clear()
        graphObj = Graphics.FromImage(Me.Img)
        graphObj.Clear(Color.White)
        graphObj.Dispose()
        Invalidate()
    End Function
    Private _Img As New Bitmap(350, 350)
    Public Property Img As Bitmap
        Get
            Return _Img
        End Get
        Set(value As Bitmap)
            ' The bitmap replaced belongs to this control alone, so it is released here.
            If _Img IsNot Nothing AndAlso _Img IsNot value Then _Img.Dispose()
            _Img = value
        End Set
    End Property
    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Once a handle exists the bitmap is rebuilt at the control's own size, so the 350x350
        ' default only holds before then.
        Img = New Bitmap(Me.Width, Me.Height)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawImage(Img, 0, 0)
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            paintCurrentPosition(e.Location, 5, Color.Black)
            Invalidate()
        End If
    End Sub

    Private _lastLoc As Point
    Private Sub paintCurrentPosition(ByVal loc As Point, ByVal thickness As Integer, ByVal colorPen As Color)
        Using sBrush As SolidBrush = New SolidBrush(colorPen), sPen As New Pen(sBrush, thickness)
            graphObj = Graphics.FromImage(Me.Img)
            graphObj.DrawLine(sPen, _lastLoc, loc)
            graphObj.Dispose()
        End Using
        ' Keeping the end point makes the next move start its segment here, so consecutive moves
        ' join into one continuous stroke.
        _lastLoc = loc
    End Sub
    Private graphObj As Graphics
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Without resetting the start point, the first segment of a new stroke would be drawn from
        ' wherever the last stroke ended.
        _lastLoc = e.Location
    End Sub

    Private Sub Cust_Signature_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Me.Width > 0 AndAlso Me.Height > 0 Then
            Img = New Bitmap(Me.Width, Me.Height)
            ' The replacement bitmap is painted white and the control repainted.
            Clear()
        End If
    End Sub
End Class
