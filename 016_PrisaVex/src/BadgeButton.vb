''' <summary>
''' A flat button with a count badge in its top-right corner (hidden at zero) and a selected
''' state that swaps in SelectedBackColor and draws a SelectedBorderColor frame; the held-bills
''' screen uses one per order mode.
''' </summary>
Public Class BadgeButton
    Inherits Button

    Private _badgeCount As Integer
    Private _isSelected As Boolean
    ''' <summary>
    ''' Holds the BackColor from before selection, for restoring on deselect; Color.Empty means
    ''' nothing was saved.
    ''' </summary>
    Private _normalBackColor As Color = Color.Empty

    Public Property BadgeBackColor As Color = Color.Red
    Public Property SelectedBackColor As Color = Color.LightSteelBlue
    Public Property SelectedBorderColor As Color = Color.SteelBlue
    Public Property SelectedBorderWidth As Integer = 2

    Public Property BadgeCount As Integer
        Get
            Return _badgeCount
        End Get
        Set(value As Integer)
            ' Negative counts clamp to 0, which hides the badge.
            _badgeCount = Math.Max(0, value)
            Invalidate()
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return _isSelected
        End Get
        Set(value As Boolean)
            ' Setting the same value returns early; otherwise a second select would save
            ' SelectedBackColor as the normal color.
            If _isSelected = value Then Return
            _isSelected = value
            If value Then
                _normalBackColor = BackColor
                BackColor = SelectedBackColor
            ElseIf _normalBackColor <> Color.Empty Then
                BackColor = _normalBackColor
            End If
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        If _isSelected AndAlso SelectedBorderWidth > 0 Then
            Using pen As New Pen(SelectedBorderColor, SelectedBorderWidth)
                ' The pen is centered on the path, so insetting by half the width keeps the whole
                ' frame inside; for example, width 2 gives inset 1 and a rectangle of Width-2 by
                ' Height-2.
                Dim inset As Integer = SelectedBorderWidth \ 2
                g.DrawRectangle(pen, inset, inset, Width - SelectedBorderWidth, Height - SelectedBorderWidth)
            End Using
        End If

        If _badgeCount <= 0 Then Return
        ' Counts above 99 show as "99+".
        Dim text As String = If(_badgeCount > 99, "99+", _badgeCount.ToString())
        ' The badge font is 75% of the button's font size, never below 7 points.
        Using badgeFont As New Font(Font.FontFamily, Math.Max(7.0F, Font.Size * 0.75F), FontStyle.Bold)
            Dim textSize = g.MeasureString(text, badgeFont)
            ' Using the larger of the text's width and height, plus 4, makes the badge a circle
            ' placed 3 pixels from the top and right edges.
            Dim diameter As Integer = CInt(Math.Ceiling(Math.Max(textSize.Width, textSize.Height))) + 4
            Dim badgeRect As New Rectangle(Width - diameter - 3, 3, diameter, diameter)
            Using brush As New SolidBrush(BadgeBackColor)
                g.FillEllipse(brush, badgeRect)
            End Using
            TextRenderer.DrawText(g, text, badgeFont, badgeRect, Color.White,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
    End Sub
End Class
