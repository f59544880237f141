''' <summary>
''' A check box drawn as a circle: when checked the circle is filled with CheckedBackcolor. The
''' dental chart lays one over each tooth of its picture, so the rest of the box stays transparent.
''' </summary>
Public Class RoundCheckBox
    Inherits CheckBox

    Private checkedFill As Color = Color.Empty

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>The fill of a checked box; Empty leaves a checked box unfilled.</summary>
    Public Property CheckedBackcolor As Color
        Get
            Return checkedFill
        End Get
        Set(value As Color)
            checkedFill = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim circle As New Rectangle(1, 1, Math.Max(0, Width - 3), Math.Max(0, Height - 3))
        If Checked AndAlso Not checkedFill.IsEmpty Then
            Using fill As New SolidBrush(checkedFill)
                g.FillEllipse(fill, circle)
            End Using
        End If
        Using border As New Pen(If(Checked, ForeColor, Color.Gray))
            g.DrawEllipse(border, circle)
        End Using
        TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub
End Class
