' Renders designer icons in code as bitmaps instead of loading image files. Create clamps the
' size, fills the rounded outline from RoundedTile in the colour GroupColor picks for the kind,
' then centres the short text from Caption in white bold Arial on top. The helpers depend only on
' their arguments, and each call to Create returns a new Bitmap that the caller owns and should
' dispose.
Imports System.Drawing.Drawing2D

Namespace Services
    ''' <summary>
    ''' The toolbar, button and toolbox icons of the designer.
    ''' </summary>
    Public Enum DesignerIconKind
        ''' <summary>
        ''' Declaration order matters here: GroupColor colours icons by contiguous ranges of these
        ''' values (NewFile to Database, Search to Settings, Undo to Visible, Grid to Backward, then
        ''' the rest), so inserting or moving a member can change an icon's colour.
        ''' </summary>
        NewFile
        Open
        Save
        SaveAs
        Database
        Search
        Printer
        Batch
        Calibration
        Scanner
        Preflight
        Validate
        Recovery
        Settings
        Undo
        Redo
        Copy
        Paste
        Duplicate
        Delete
        Rename
        Lock
        Visible
        Grid
        Snap
        Align
        Distribute
        Top
        Bottom
        Up
        Down
        Forward
        Backward
        Text
        Product
        Price
        Barcode
        Qr
        Image
        Rectangle
        Line
        Border
    End Enum

    ''' <summary>
    ''' Draws each icon at the requested size: a rounded tile in the colour of its group with a short
    ''' caption, so no image files are needed.
    ''' </summary>
    Public NotInheritable Class DesignerIconFactory
        Private Sub New()
        End Sub

        Public Shared Function Create(kind As DesignerIconKind, size As Integer) As Image
            ' Sizes below 8 are raised to 8, so the corner size and the font stay positive; a
            ' request of 0 or a negative size still yields an 8 by 8 icon.
            size = Math.Max(8, size)
            Dim bmp As New Bitmap(size, size)
            Using g = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                ' The tile is filled before the caption is drawn, so the caption sits on top of
                ' it.
                Using path = RoundedTile(size), brush As New SolidBrush(GroupColor(kind))
                    g.FillPath(brush, path)
                End Using
                ' The font height scales with the tile; for example, a 24 px icon gets a 10.08 px
                ' font. GraphicsUnit.Pixel keeps that height independent of the screen's DPI
                ' setting.
                Using font As New Font("Arial", size * 0.42F, FontStyle.Bold, GraphicsUnit.Pixel),
                      format As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    ' The caption is drawn into the full tile rectangle with centred alignment
                    ' both ways, so it sits in the middle whatever its length.
                    g.DrawString(Caption(kind), font, Brushes.White, New RectangleF(0, 0, size, size), format)
                End Using
            End Using
            Return bmp
        End Function

        Private Shared Function RoundedTile(size As Integer) As GraphicsPath
            ' Each corner arc uses an r by r bounding square, so the corner radius is r/2. A 24 px
            ' icon gets r = 6 and a radius of 3, and the floor of 2 keeps tiny icons rounded.
            Dim r = Math.Max(2, size \ 4)
            Dim path As New GraphicsPath()
            path.AddArc(0, 0, r, r, 180, 90)
            ' The right and bottom arcs start at size - r - 1, so the outline ends on the last
            ' pixel column and row (size - 1) rather than one past the bitmap.
            path.AddArc(size - r - 1, 0, r, r, 270, 90)
            path.AddArc(size - r - 1, size - r - 1, r, r, 0, 90)
            path.AddArc(0, size - r - 1, r, r, 90, 90)
            ' The arcs are joined by straight edges within the figure, and closing it adds the
            ' last edge from the fourth arc back to the first.
            path.CloseFigure()
            Return path
        End Function

        Private Shared Function Caption(kind As DesignerIconKind) As String
            Select Case kind
                Case DesignerIconKind.NewFile : Return "N"
                Case DesignerIconKind.SaveAs : Return "S+"
                Case DesignerIconKind.Database : Return "DB"
                Case DesignerIconKind.Search : Return "?"
                Case DesignerIconKind.Undo : Return "<"
                Case DesignerIconKind.Redo : Return ">"
                Case DesignerIconKind.Up : Return "^"
                Case DesignerIconKind.Down : Return "v"
                Case DesignerIconKind.Top : Return "^^"
                Case DesignerIconKind.Bottom : Return "vv"
                Case DesignerIconKind.Forward : Return "F"
                Case DesignerIconKind.Backward : Return "B"
                Case DesignerIconKind.Delete : Return "X"
                Case DesignerIconKind.Price : Return "$"
                Case DesignerIconKind.Qr : Return "QR"
                Case DesignerIconKind.Barcode : Return "|||"
                Case DesignerIconKind.Line : Return "/"
                Case DesignerIconKind.Grid : Return "#"
                Case DesignerIconKind.Validate : Return "OK"
                ' Kinds without their own case show the first letter of their enum name; for
                ' example, Open gives "O" and Printer gives "P".
                Case Else : Return kind.ToString().Substring(0, 1)
            End Select
        End Function

        Private Shared Function GroupColor(kind As DesignerIconKind) As Color
            Select Case kind
                ' The ranges follow the enum's numeric order, so this first case covers NewFile,
                ' Open, Save, SaveAs and Database.
                Case DesignerIconKind.NewFile To DesignerIconKind.Database : Return Color.FromArgb(0, 102, 204)
                Case DesignerIconKind.Search To DesignerIconKind.Settings : Return Color.FromArgb(0, 128, 96)
                Case DesignerIconKind.Undo To DesignerIconKind.Visible : Return Color.FromArgb(96, 96, 112)
                Case DesignerIconKind.Grid To DesignerIconKind.Backward : Return Color.FromArgb(128, 80, 160)
                ' This catches every value after Backward, that is, the element kinds Text through
                ' Border.
                Case Else : Return Color.FromArgb(200, 110, 0)
            End Select
        End Function
    End Class
End Namespace
