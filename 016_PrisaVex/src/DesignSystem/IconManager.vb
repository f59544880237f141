' Draws line-art icons at runtime into new transparent square bitmaps instead of loading image
' files. A requested name is trimmed, lowercased and matched against groups of aliases, and the
' matching routine describes its shapes on a 24-unit design grid. Shared helpers multiply every
' coordinate by size/24, so one set of coordinates serves any pixel size. The first three
' overloads fill in a default size of 24 and the theme's icon color, then pass to the color
' overload, which does all the drawing. No state is kept between calls, and each call hands back a
' bitmap the caller now owns.
Imports System.Drawing.Drawing2D

Namespace DesignSystem
Public NotInheritable Class IconManager

    ''' <summary>
    ''' Private constructor so the class cannot be instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Uses 24 pixels, the native size of the design grid, so scale is exactly 1.
    ''' </summary>
    Public Shared Function GetIcon(iconName As String) As Image
        Return GetIcon(iconName, 24, ThemeManager.CurrentTheme)
    End Function

    Public Shared Function GetIcon(iconName As String, size As Integer) As Image
        Return GetIcon(iconName, size, ThemeManager.CurrentTheme)
    End Function

    ''' <summary>
    ''' The icon color comes from the palette of the given theme, not from the current theme.
    ''' </summary>
    Public Shared Function GetIcon(iconName As String, size As Integer, theme As AppTheme) As Image
        Dim iconSize As Integer = LayoutTokens.NormalizeIconSize(size)
        Dim palette As ThemePalette = ThemeManager.GetPalette(theme)
        ' The color overload applies NormalizeIconSize again to the value it receives.
        Return GetIcon(iconName, iconSize, palette.Icon)
    End Function

    ''' <summary>
    ''' Returns a new Bitmap on every call with no caching, so the caller is responsible for
    ''' disposing it.
    ''' </summary>
    Public Shared Function GetIcon(iconName As String, size As Integer, iconColor As Color) As Image
        Dim iconSize As Integer = LayoutTokens.NormalizeIconSize(size)
        ' The bitmap is not wrapped in Using because it is the return value; only the Graphics
        ' drawn onto it is disposed here.
        Dim bitmap As Bitmap = New Bitmap(iconSize, iconSize)

        Using g As Graphics = Graphics.FromImage(bitmap)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' Clearing to transparent leaves every pixel outside the strokes fully clear, so the
            ' icon sits on any background.
            g.Clear(Color.Transparent)

            ' Stroke width grows with the icon at size/12 but never drops below 1.5 pixels; for
            ' example 24 gives 2.0, 48 gives 4.0, and 16 gives 1.33 which is raised to 1.5.
            Using pen As New Pen(iconColor, Math.Max(1.5F, iconSize / 12.0F))
                ' Round caps also let a near-zero-length line render as a dot, which DrawInfo
                ' relies on.
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                pen.LineJoin = LineJoin.Round

                ' Several aliases share one drawing; a null, blank or unknown name normalizes to a
                ' value no case matches and gets the fallback square rather than an error.
                Select Case NormalizeName(iconName)
                    Case "dashboard", "analytics", "overview"
                        DrawDashboard(g, pen, iconSize)
                    Case "home"
                        DrawHome(g, pen, iconSize)
                    Case "search"
                        DrawSearch(g, pen, iconSize)
                    Case "user", "person", "profile", "delegate", "salesman", "salesrep", "representative"
                        DrawUser(g, pen, iconSize)
                    Case "users", "employees", "staff", "hr", "workers"
                        DrawUsers(g, pen, iconSize)
                    Case "settings", "system", "admin", "gear"
                        DrawSettings(g, pen, iconSize)
                    Case "warehouse", "inventory", "stock", "store"
                        DrawWarehouse(g, pen, iconSize)
                    Case "purchase", "purchases", "cart", "shopping"
                        DrawCart(g, pen, iconSize)
                    Case "pos", "cash", "terminal", "checkout"
                        DrawTerminal(g, pen, iconSize)
                    Case "sales", "briefcase", "business"
                        DrawBriefcase(g, pen, iconSize)
                    Case "accounting", "accounts", "bank", "finance"
                        DrawBank(g, pen, iconSize)
                    Case "project", "projects", "clipboard", "job"
                        DrawClipboard(g, pen, iconSize)
                    Case "salon", "scissors"
                        DrawScissors(g, pen, iconSize)
                    Case "clinic", "dental", "medical", "health"
                        DrawMedical(g, pen, iconSize)
                    Case "report", "reports", "chart"
                        DrawChart(g, pen, iconSize)
                    Case "device", "devices", "screen", "monitor"
                        DrawMonitor(g, pen, iconSize)
                    Case "maintenance", "service", "services", "wrench"
                        DrawWrench(g, pen, iconSize)
                    Case "payment", "money", "coin"
                        DrawCoin(g, pen, iconSize)
                    Case "status", "orders", "state"
                        DrawStatus(g, pen, iconSize)
                    Case "shift", "period"
                        DrawShift(g, pen, iconSize)
                    Case "language", "globe"
                        DrawGlobe(g, pen, iconSize)
                    Case "password", "lock", "license"
                        DrawLock(g, pen, iconSize)
                    Case "logout", "power", "exit"
                        DrawPower(g, pen, iconSize)
                    Case "about", "info"
                        DrawInfo(g, pen, iconSize)
                    Case "update", "refresh"
                        DrawRefresh(g, pen, iconSize)
                    Case "add", "plus", "new"
                        DrawPlus(g, pen, iconSize)
                    Case "save"
                        DrawSave(g, pen, iconSize)
                    Case "close", "x", "cancel"
                        DrawClose(g, pen, iconSize)
                    Case "delete", "remove", "eraser", "clear"
                        DrawEraser(g, pen, iconSize)
                    Case "filter", "funnel"
                        DrawFilter(g, pen, iconSize)
                    Case "modifier", "modifiers", "sliders", "adjustments", "edit"
                        DrawModifiers(g, pen, iconSize)
                    Case Else
                        DrawFallback(g, pen, iconSize)
                End Select
            End Using
        End Using

        ' The Graphics and Pen are already disposed here, but the bitmap keeps the pixels drawn
        ' into it.
        Return bitmap
    End Function

    ''' <summary>
    ''' Holds one name from each Case group in GetIcon, 31 in all, each resolving to a different
    ''' drawing; a new alias group added there needs a name added here too. A fresh array is built
    ''' per call, so callers may change it freely.
    ''' </summary>
    Public Shared Function KnownIconNames() As String()
        Return {
            "dashboard", "home", "search", "user", "users", "settings", "warehouse",
            "purchase", "pos", "sales", "accounting", "project", "salon", "clinic",
            "report", "device", "maintenance", "payment", "status", "shift", "language",
            "lock", "logout", "about", "update", "add", "save", "close", "eraser",
            "filter", "modifiers"
        }
    End Function

    ''' <summary>
    ''' Blank or whitespace-only names become an empty string; otherwise surrounding spaces are
    ''' removed and case is folded, so "  Home " becomes "home".
    ''' </summary>
    Private Shared Function NormalizeName(iconName As String) As String
        If String.IsNullOrWhiteSpace(iconName) Then
            Return String.Empty
        End If

        ' ToLowerInvariant keeps matching independent of the current culture's casing rules.
        Return iconName.Trim().ToLowerInvariant()
    End Function

    ''' <summary>
    ''' All Draw routines give coordinates on the 24 by 24 grid; here two lines meet at the roof
    ''' peak (12,3), then come the walls, floor and a door rising from the floor line.
    ''' </summary>
    Private Shared Sub DrawHome(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 3, 10.5F, 12, 3)
        DrawLine(g, pen, size, 12, 3, 21, 10.5F)
        DrawLine(g, pen, size, 5, 10, 5, 20)
        DrawLine(g, pen, size, 19, 10, 19, 20)
        DrawLine(g, pen, size, 5, 20, 19, 20)
        DrawLine(g, pen, size, 9, 20, 9, 14)
        DrawLine(g, pen, size, 15, 14, 15, 20)
        DrawLine(g, pen, size, 9, 14, 15, 14)
    End Sub

    ''' <summary>
    ''' A frame with three vertical bars of different heights inside it and a base line beneath the
    ''' frame.
    ''' </summary>
    Private Shared Sub DrawDashboard(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 4, 5, 16, 14)
        DrawLine(g, pen, size, 8, 16, 8, 12)
        DrawLine(g, pen, size, 12, 16, 12, 9)
        DrawLine(g, pen, size, 16, 16, 16, 11)
        DrawLine(g, pen, size, 7, 20, 17, 20)
    End Sub

    ''' <summary>
    ''' The handle starts at (16.5,16.5), just outside the lens circle whose center is (11,11) and
    ''' radius 7.
    ''' </summary>
    Private Shared Sub DrawSearch(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 4, 4, 14, 14)
        DrawLine(g, pen, size, 16.5F, 16.5F, 20, 20)
    End Sub

    ''' <summary>
    ''' Head circle centered at (12,7) with radius 4; the shoulders are one Bezier from (4,21) to
    ''' (20,21) whose control points pull it up to about y 16.
    ''' </summary>
    Private Shared Sub DrawUser(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 8, 3, 8, 8)
        Using path As New GraphicsPath()
            path.AddBezier(ScalePoint(size, 4, 21), ScalePoint(size, 4.5F, 16), ScalePoint(size, 19.5F, 16), ScalePoint(size, 20, 21))
            g.DrawPath(pen, path)
        End Using
    End Sub

    ''' <summary>
    ''' A larger head and a smaller offset head, one shoulder curve for the front figure, and a
    ''' single diagonal stroke for the rear figure's shoulder.
    ''' </summary>
    Private Shared Sub DrawUsers(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 7, 4, 7, 7)
        DrawEllipse(g, pen, size, 14, 6, 5, 5)
        Using path As New GraphicsPath()
            path.AddBezier(ScalePoint(size, 4, 21), ScalePoint(size, 4.5F, 15), ScalePoint(size, 17, 15), ScalePoint(size, 17.5F, 21))
            g.DrawPath(pen, path)
        End Using
        DrawLine(g, pen, size, 17, 16, 21, 21)
    End Sub

    ''' <summary>
    ''' Draws a circle of radius 4 around (12,12), then one radial tick per listed angle running
    ''' from radius 6 to radius 9 outward from that center.
    ''' </summary>
    Private Shared Sub DrawSettings(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 8, 8, 8, 8)
        Dim angles() As Single = {0, 45, 90, 135}
        For Each angle As Single In angles
            Dim radians As Double = angle * Math.PI / 180
            ' Coordinates are computed in grid units and scaled later by DrawLine; for 45 degrees
            ' cos and sin are about 0.707, giving a tick from about (16.24,16.24) to
            ' (18.36,18.36).
            Dim x1 As Single = 12 + CSng(Math.Cos(radians) * 6)
            Dim y1 As Single = 12 + CSng(Math.Sin(radians) * 6)
            Dim x2 As Single = 12 + CSng(Math.Cos(radians) * 9)
            Dim y2 As Single = 12 + CSng(Math.Sin(radians) * 9)
            DrawLine(g, pen, size, x1, y1, x2, y2)
        Next
    End Sub

    ''' <summary>
    ''' The roof lines reuse the same peak coordinates as the bank icon, with a box and two shelf
    ''' lines below.
    ''' </summary>
    Private Shared Sub DrawWarehouse(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 4, 9, 12, 4)
        DrawLine(g, pen, size, 12, 4, 20, 9)
        DrawRectangle(g, pen, size, 6, 9, 12, 11)
        DrawLine(g, pen, size, 8, 14, 16, 14)
        DrawLine(g, pen, size, 8, 17, 16, 17)
    End Sub

    ''' <summary>
    ''' Handle, basket outline and two small wheels of 2 grid units each.
    ''' </summary>
    Private Shared Sub DrawCart(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 4, 6, 7, 6)
        DrawLine(g, pen, size, 7, 6, 9, 16)
        DrawLine(g, pen, size, 9, 16, 18, 16)
        DrawLine(g, pen, size, 9, 9, 20, 9)
        DrawLine(g, pen, size, 20, 9, 18, 16)
        DrawEllipse(g, pen, size, 9, 18, 2, 2)
        DrawEllipse(g, pen, size, 17, 18, 2, 2)
    End Sub

    ''' <summary>
    ''' A screen rectangle whose bottom edge at y 16 is where the stand line starts, ending at a
    ''' base line at y 20.
    ''' </summary>
    Private Shared Sub DrawTerminal(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 5, 4, 14, 12)
        DrawLine(g, pen, size, 8, 20, 16, 20)
        DrawLine(g, pen, size, 12, 16, 12, 20)
        DrawLine(g, pen, size, 8, 8, 16, 8)
    End Sub

    ''' <summary>
    ''' Case body, a three-segment handle rising from its top edge, and a horizontal band across the
    ''' middle.
    ''' </summary>
    Private Shared Sub DrawBriefcase(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 4, 8, 16, 11)
        DrawLine(g, pen, size, 9, 8, 9, 5)
        DrawLine(g, pen, size, 9, 5, 15, 5)
        DrawLine(g, pen, size, 15, 5, 15, 8)
        DrawLine(g, pen, size, 4, 13, 20, 13)
    End Sub

    ''' <summary>
    ''' Roof, beam, three columns, a floor line and a wider base line.
    ''' </summary>
    Private Shared Sub DrawBank(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 4, 9, 12, 4)
        DrawLine(g, pen, size, 12, 4, 20, 9)
        DrawLine(g, pen, size, 5, 10, 19, 10)
        DrawLine(g, pen, size, 7, 10, 7, 18)
        DrawLine(g, pen, size, 12, 10, 12, 18)
        DrawLine(g, pen, size, 17, 10, 17, 18)
        DrawLine(g, pen, size, 5, 18, 19, 18)
        DrawLine(g, pen, size, 4, 21, 20, 21)
    End Sub

    ''' <summary>
    ''' A board with a smaller clip rectangle overlapping its top edge and two text lines.
    ''' </summary>
    Private Shared Sub DrawClipboard(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 6, 5, 12, 16)
        DrawRectangle(g, pen, size, 9, 3, 6, 4)
        DrawLine(g, pen, size, 9, 11, 15, 11)
        DrawLine(g, pen, size, 9, 15, 15, 15)
    End Sub

    ''' <summary>
    ''' Two ring handles and two crossing blade lines that start near the rings and meet above them.
    ''' </summary>
    Private Shared Sub DrawScissors(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 5, 15, 5, 5)
        DrawEllipse(g, pen, size, 14, 15, 5, 5)
        DrawLine(g, pen, size, 9, 16, 18, 5)
        DrawLine(g, pen, size, 15, 16, 6, 5)
    End Sub

    ''' <summary>
    ''' Plus sign drawn inside a square border of 16 grid units.
    ''' </summary>
    Private Shared Sub DrawMedical(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 12, 5, 12, 19)
        DrawLine(g, pen, size, 5, 12, 19, 12)
        DrawRectangle(g, pen, size, 4, 4, 16, 16)
    End Sub

    ''' <summary>
    ''' Axis line at y 20 with three bars rising from y 17 to different heights.
    ''' </summary>
    Private Shared Sub DrawChart(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 5, 20, 20, 20)
        DrawLine(g, pen, size, 7, 17, 7, 11)
        DrawLine(g, pen, size, 12, 17, 12, 6)
        DrawLine(g, pen, size, 17, 17, 17, 9)
    End Sub

    ''' <summary>
    ''' Screen rectangle, a short stand from its bottom edge, and a base line.
    ''' </summary>
    Private Shared Sub DrawMonitor(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 4, 5, 16, 11)
        DrawLine(g, pen, size, 10, 20, 14, 20)
        DrawLine(g, pen, size, 12, 16, 12, 20)
    End Sub

    ''' <summary>
    ''' Four straight segments: a handle, a short tip, a jaw stem and a cross line forming the open
    ''' jaw.
    ''' </summary>
    Private Shared Sub DrawWrench(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 8, 16, 16, 8)
        DrawLine(g, pen, size, 6, 18, 8, 16)
        DrawLine(g, pen, size, 16, 8, 19, 5)
        DrawLine(g, pen, size, 15, 5, 19, 9)
    End Sub

    ''' <summary>
    ''' Circle with a vertical stroke and two offset horizontal strokes.
    ''' </summary>
    Private Shared Sub DrawCoin(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 5, 5, 14, 14)
        DrawLine(g, pen, size, 12, 8, 12, 16)
        DrawLine(g, pen, size, 9, 10, 14, 10)
        DrawLine(g, pen, size, 10, 14, 15, 14)
    End Sub

    ''' <summary>
    ''' Circle with a two-segment check mark whose corner is at (11.5,15).
    ''' </summary>
    Private Shared Sub DrawStatus(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 5, 5, 14, 14)
        DrawLine(g, pen, size, 9, 12, 11.5F, 15)
        DrawLine(g, pen, size, 11.5F, 15, 16, 9)
    End Sub

    ''' <summary>
    ''' Two horizontal bars with short posts, and a crossing pair of diagonals between the post
    ''' ends.
    ''' </summary>
    Private Shared Sub DrawShift(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 6, 5, 18, 5)
        DrawLine(g, pen, size, 8, 5, 8, 10)
        DrawLine(g, pen, size, 16, 5, 16, 10)
        DrawLine(g, pen, size, 8, 14, 8, 19)
        DrawLine(g, pen, size, 16, 14, 16, 19)
        DrawLine(g, pen, size, 6, 19, 18, 19)
        DrawLine(g, pen, size, 9, 10, 15, 14)
        DrawLine(g, pen, size, 15, 10, 9, 14)
    End Sub

    ''' <summary>
    ''' The inner ellipse is as tall as the outer circle but half as wide, giving the meridian
    ''' curve.
    ''' </summary>
    Private Shared Sub DrawGlobe(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 4, 4, 16, 16)
        DrawLine(g, pen, size, 4, 12, 20, 12)
        DrawLine(g, pen, size, 12, 4, 12, 20)
        DrawEllipse(g, pen, size, 8, 4, 8, 16)
    End Sub

    ''' <summary>
    ''' Body rectangle, a square three-segment shackle above it, and a keyhole line.
    ''' </summary>
    Private Shared Sub DrawLock(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 5, 10, 14, 10)
        DrawLine(g, pen, size, 8, 10, 8, 7)
        DrawLine(g, pen, size, 8, 7, 16, 7)
        DrawLine(g, pen, size, 16, 7, 16, 10)
        DrawLine(g, pen, size, 12, 14, 12, 17)
    End Sub

    ''' <summary>
    ''' Vertical stroke from the top down to the center of the arc.
    ''' </summary>
    Private Shared Sub DrawPower(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 12, 4, 12, 12)
        Using arc As New GraphicsPath()
            ' GDI+ angles run clockwise from the positive x axis with y pointing down, so starting
            ' at -40 and sweeping 260 ends at 220, leaving a 100-degree gap centered on 270, the
            ' top, where the vertical stroke sits.
            arc.AddArc(ScaleRect(size, 5, 7, 14, 14), -40, 260)
            g.DrawPath(pen, arc)
        End Using
    End Sub

    ''' <summary>
    ''' Circle with a vertical stem and a separate dot above it.
    ''' </summary>
    Private Shared Sub DrawInfo(g As Graphics, pen As Pen, size As Integer)
        DrawEllipse(g, pen, size, 5, 5, 14, 14)
        DrawLine(g, pen, size, 12, 11, 12, 16)
        ' This line is only 0.2 grid units long; the pen's round caps turn it into a dot.
        DrawLine(g, pen, size, 12, 8, 12, 8.2F)
    End Sub

    Private Shared Sub DrawRefresh(g As Graphics, pen As Pen, size As Integer)
        Using arc As New GraphicsPath()
            ' Starting at 30 and sweeping 260 ends at 290, so the gap is centered near 340
            ' degrees, the upper right, where the two-line arrowhead below is drawn.
            arc.AddArc(ScaleRect(size, 5, 5, 14, 14), 30, 260)
            g.DrawPath(pen, arc)
        End Using
        DrawLine(g, pen, size, 17, 5, 20, 5)
        DrawLine(g, pen, size, 20, 5, 20, 8)
    End Sub

    Private Shared Sub DrawPlus(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 12, 5, 12, 19)
        DrawLine(g, pen, size, 5, 12, 19, 12)
    End Sub

    ''' <summary>
    ''' Outer body, a top tab made of three lines, and a lower label made of three lines that reach
    ''' the bottom edge.
    ''' </summary>
    Private Shared Sub DrawSave(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 5, 4, 14, 16)
        DrawLine(g, pen, size, 8, 4, 8, 9)
        DrawLine(g, pen, size, 8, 9, 16, 9)
        DrawLine(g, pen, size, 16, 4, 16, 9)
        DrawLine(g, pen, size, 8, 20, 8, 14)
        DrawLine(g, pen, size, 8, 14, 16, 14)
        DrawLine(g, pen, size, 16, 14, 16, 20)
    End Sub

    ''' <summary>
    ''' Two diagonals crossing at the grid center (12,12).
    ''' </summary>
    Private Shared Sub DrawClose(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 6, 6, 18, 18)
        DrawLine(g, pen, size, 18, 6, 6, 18)
    End Sub

    ''' <summary>
    ''' The five segments return to the start point (15,4); CloseFigure makes that meeting a joined
    ''' corner rather than two separate line ends.
    ''' </summary>
    Private Shared Sub DrawEraser(g As Graphics, pen As Pen, size As Integer)
        Using path As New GraphicsPath()
            path.AddLine(ScalePoint(size, 15, 4), ScalePoint(size, 20, 9))
            path.AddLine(ScalePoint(size, 20, 9), ScalePoint(size, 10, 19))
            path.AddLine(ScalePoint(size, 10, 19), ScalePoint(size, 5, 19))
            path.AddLine(ScalePoint(size, 5, 19), ScalePoint(size, 3, 17))
            path.AddLine(ScalePoint(size, 3, 17), ScalePoint(size, 15, 4))
            path.CloseFigure()
            g.DrawPath(pen, path)
        End Using
        ' A line across the shape separates the rubber tip from the body.
        DrawLine(g, pen, size, 12, 7, 17, 12)
    End Sub

    ''' <summary>
    ''' Funnel outline: the wide top, the taper to the stem at x 10 to 14, and a stem bottom
    ''' slanting from (14,18) down to (10,20).
    ''' </summary>
    Private Shared Sub DrawFilter(g As Graphics, pen As Pen, size As Integer)
        Using path As New GraphicsPath()
            path.AddLine(ScalePoint(size, 4, 5), ScalePoint(size, 20, 5))
            path.AddLine(ScalePoint(size, 20, 5), ScalePoint(size, 14, 12))
            path.AddLine(ScalePoint(size, 14, 12), ScalePoint(size, 14, 18))
            path.AddLine(ScalePoint(size, 14, 18), ScalePoint(size, 10, 20))
            path.AddLine(ScalePoint(size, 10, 20), ScalePoint(size, 10, 12))
            path.AddLine(ScalePoint(size, 10, 12), ScalePoint(size, 4, 5))
            path.CloseFigure()
            g.DrawPath(pen, path)
        End Using
    End Sub

    ''' <summary>
    ''' Three horizontal tracks, each with a 4-unit knob at a different x position.
    ''' </summary>
    Private Shared Sub DrawModifiers(g As Graphics, pen As Pen, size As Integer)
        DrawLine(g, pen, size, 4, 7, 20, 7)
        DrawEllipse(g, pen, size, 6, 5, 4, 4)
        DrawLine(g, pen, size, 4, 12, 20, 12)
        DrawEllipse(g, pen, size, 13, 10, 4, 4)
        DrawLine(g, pen, size, 4, 17, 20, 17)
        DrawEllipse(g, pen, size, 9, 15, 4, 4)
    End Sub

    ''' <summary>
    ''' Used for every name no Case matches, including empty ones, so GetIcon always returns a drawn
    ''' image.
    ''' </summary>
    Private Shared Sub DrawFallback(g As Graphics, pen As Pen, size As Integer)
        DrawRectangle(g, pen, size, 6, 6, 12, 12)
    End Sub

    Private Shared Sub DrawLine(g As Graphics, pen As Pen, size As Integer, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        ' Both end points are scaled separately and stay fractional, so lines are not snapped to
        ' whole pixels.
        g.DrawLine(pen, ScalePoint(size, x1, y1), ScalePoint(size, x2, y2))
    End Sub

    Private Shared Sub DrawEllipse(g As Graphics, pen As Pen, size As Integer, x As Single, y As Single, width As Single, height As Single)
        g.DrawEllipse(pen, ScaleRect(size, x, y, width, height))
    End Sub

    Private Shared Sub DrawRectangle(g As Graphics, pen As Pen, size As Integer, x As Single, y As Single, width As Single, height As Single)
        ' Unlike lines and ellipses, rectangles are rounded to whole pixels, with x, y, width and
        ' height each rounded separately; at size 20 the grid rectangle 4,4,16,16 scales to about
        ' 3.33,3.33,13.33,13.33 and is drawn as 3,3,13,13.
        g.DrawRectangle(pen, Rectangle.Round(ScaleRect(size, x, y, width, height)))
    End Sub

    ''' <summary>
    ''' Converts grid units to pixels; at size 32 the scale is 1.333, so (12,3) becomes (16,4).
    ''' </summary>
    Private Shared Function ScalePoint(size As Integer, x As Single, y As Single) As PointF
        ' Dividing the Integer size by a Single literal keeps the division fractional instead of
        ' truncating it.
        Dim scale As Single = size / 24.0F
        Return New PointF(x * scale, y * scale)
    End Function

    ''' <summary>
    ''' Scales position and extent by the same factor as ScalePoint, so shapes stay aligned with
    ''' lines drawn at the same size.
    ''' </summary>
    Private Shared Function ScaleRect(size As Integer, x As Single, y As Single, width As Single, height As Single) As RectangleF
        Dim scale As Single = size / 24.0F
        Return New RectangleF(x * scale, y * scale, width * scale, height * scale)
    End Function
End Class
End Namespace
