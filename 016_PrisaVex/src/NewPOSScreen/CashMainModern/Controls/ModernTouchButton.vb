' Flat push button for touch screens that paints everything itself: a rounded fill, a border, an
' inner focus outline and wrapped text. The mouse, focus and enabled overrides only update two
' private flags and invalidate. OnPaint then reads those flags together with Enabled and Focused
' on every repaint to pick colors. The base OnPaint is never called, so nothing from the standard
' button rendering is drawn. The constructor sets a 56-pixel minimum height and bold text suited
' to finger input.
Imports System.Drawing.Drawing2D

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernTouchButton
        Inherits Button

        ''' <summary>
        ''' Set on mouse enter and cleared on mouse leave.
        ''' </summary>
        Private isHovered As Boolean
        ''' <summary>
        ''' Set on mouse down and cleared on mouse up or leave, so dragging off the button drops the
        ''' pressed look even before release.
        ''' </summary>
        Private isPressed As Boolean

        Public Property CornerRadius As Integer = 8
        Public Property BorderColor As Color = Color.FromArgb(224, 231, 240)
        Public Property FocusBorderColor As Color = Color.FromArgb(37, 99, 235)
        Public Property TextAlignment As ContentAlignment = ContentAlignment.MiddleCenter

        Public Sub New()
            DoubleBuffered = True
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
            Cursor = Cursors.Hand
            Height = 56
            MinimumSize = New Size(0, 56)
            Margin = Padding.Empty
            Padding = New Padding(12, 0, 12, 0)
            UseVisualStyleBackColor = False
            Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)
            TabStop = True
            AccessibleRole = AccessibleRole.PushButton
            FlatAppearance.MouseDownBackColor = Color.Transparent
            FlatAppearance.MouseOverBackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            isHovered = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            isHovered = False
            isPressed = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(mevent As MouseEventArgs)
            isPressed = True
            Invalidate()
            MyBase.OnMouseDown(mevent)
        End Sub

        Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
            isPressed = False
            Invalidate()
            MyBase.OnMouseUp(mevent)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            Invalidate()
            MyBase.OnEnabledChanged(e)
        End Sub

        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
            Dim g As Graphics = pevent.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' The whole surface is cleared first so the corners outside the rounded path show the
            ' surrounding background rather than stale pixels.
            g.Clear(ModernUiPath.ResolveBackColor(Parent, Color.FromArgb(244, 247, 251)))

            Dim fillColor As Color = BackColor
            ' Precedence is disabled, then pressed, then hovered. For example, BackColor
            ' (37,99,235) pressed becomes (34,91,216), 8% toward black. Hovered, the red channel
            ' becomes 37*0.84+255*0.16 = 71.88, which rounds to 72.
            If Not Enabled Then
                fillColor = Color.FromArgb(241, 245, 249)
            ElseIf isPressed Then
                fillColor = Blend(fillColor, Color.Black, 0.08F)
            ElseIf isHovered Then
                fillColor = Blend(fillColor, Color.White, 0.16F)
            End If

            Dim borderRect As New Rectangle(0, 0, Width - 1, Height - 1)
            Using path As GraphicsPath = ModernUiPath.CreateRoundedRectangle(borderRect, CornerRadius)
                Using fillBrush As New SolidBrush(fillColor)
                    g.FillPath(fillBrush, path)
                End Using

                ' A disabled button always gets a fixed pale border, ignoring BorderColor.
                Using borderPen As New Pen(If(Enabled, BorderColor, Color.FromArgb(226, 232, 240)))
                    g.DrawPath(borderPen, path)
                End Using
            End Using

            ' The focus ring sits 3 pixels inside the border. Its radius is 2 less than
            ' CornerRadius but never below 2, and it is drawn only while the button is enabled.
            If Focused AndAlso Enabled Then
                Dim focusRect As Rectangle = Rectangle.Inflate(borderRect, -3, -3)
                Using focusPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(focusRect, Math.Max(2, CornerRadius - 2))
                    Using focusPen As New Pen(FocusBorderColor, 1.4F)
                        g.DrawPath(focusPen, focusPath)
                    End Using
                End Using
            End If

            ' The horizontal inset is half of Padding.Horizontal, but at least 6. The default
            ' padding of 12+12 gives 12 pixels per side. The vertical inset is a fixed 7 pixels.
            Dim textRect As Rectangle = Rectangle.Inflate(borderRect, -Math.Max(6, Padding.Horizontal \ 2), -7)
            TextRenderer.DrawText(
                g,
                Text,
                Font,
                textRect,
                If(Enabled, ForeColor, Color.FromArgb(148, 163, 184)),
                ResolveTextFlags(TextAlignment))
        End Sub

        ''' <summary>
        ''' Only MiddleLeft and MiddleRight change the horizontal position; every other
        ''' ContentAlignment, including the top and bottom ones, is drawn centered both ways. Every
        ''' case wraps at words, ends truncated text with an ellipsis and shows "&amp;" literally
        ''' instead of as a mnemonic.
        ''' </summary>
        Private Shared Function ResolveTextFlags(alignment As ContentAlignment) As TextFormatFlags
            Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or
                                           TextFormatFlags.NoPrefix Or
                                           TextFormatFlags.WordBreak Or
                                           TextFormatFlags.PreserveGraphicsClipping
            Select Case alignment
                Case ContentAlignment.MiddleLeft
                    flags = flags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.MiddleRight
                    flags = flags Or TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                Case Else
                    flags = flags Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            End Select
            Return flags
        End Function

        ''' <summary>
        ''' Per-channel linear interpolation from baseColor toward overlay, keeping the base alpha.
        ''' The amount is clamped to 0..1, so 0 returns the base RGB and 1 returns the overlay RGB.
        ''' </summary>
        Private Shared Function Blend(baseColor As Color, overlay As Color, amount As Single) As Color
            Dim ratio As Single = Math.Max(0.0F, Math.Min(1.0F, amount))
            Dim inverse As Single = 1.0F - ratio
            Return Color.FromArgb(
                CInt(baseColor.A),
                CInt(baseColor.R * inverse + overlay.R * ratio),
                CInt(baseColor.G * inverse + overlay.G * ratio),
                CInt(baseColor.B * inverse + overlay.B * ratio))
        End Function
    End Class
End Namespace
