''' <summary>
''' Owner-drawn list box that shows each entry as a rounded card, with a picture above a centred
''' name. Add_Item stores MyItem structures directly in Items, and Get_Item reads them back for
''' OnDrawItem, which draws the outline built by DrawRoundRect. The class-level string format and
''' pen are reused on every draw.
''' </summary>
Public Class Waiters
    Inherits ListBox
    Dim frmt As New StringFormat
    Dim p As New Pen(Color.Gray, 0.1)
    Structure MyItem
        Dim image As Bitmap
        Dim name As String
        Dim Id As String
        Dim commision As Decimal
        Dim row As DataRow
    End Structure
    Public Sub Add_Item(ByVal u As MyItem)
        Me.Items.Add(u)
    End Sub
    Public Function Get_Item(ByVal Index As Integer) As MyItem
        ' Items holds the structures boxed as Object, and this line unboxes one. An index outside
        ' the list, or an entry that is not a MyItem, raises an exception.
        Dim CurItem As MyItem = Me.Items(Index)
        Return CurItem
    End Function

    Private Function DrawRoundRect(x As Single, y As Single, width As Single, height As Single, radius As Single) As System.Drawing.Drawing2D.GraphicsPath
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
        ' With x=0, width=100 and radius=20, the top edge runs from 20 to 60 and the corner arc
        ' sits in the box from 60 to 100. Gaps between segments are closed because a GraphicsPath
        ' joins consecutive segments within one figure.
        gp.AddLine(x + radius, y, x + width - (radius * 2), y)
        gp.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90)
        gp.AddLine(x + width, y + radius, x + width, y + height - (radius * 2))
        gp.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90)
        gp.AddLine(x + width - (radius * 2), y + height, x + radius, y + height)
        gp.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90)
        gp.AddLine(x, y + height - (radius * 2), x, y + radius)
        gp.AddArc(x, y, radius * 2, radius * 2, 180, 90)
        Return gp
    End Function

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        ' Any error, such as Index -1 on an empty list or an entry whose image is Nothing, is
        ' skipped, and drawing continues with the next statement.
        On Error Resume Next
        Dim gp As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        Dim card As Drawing2D.GraphicsPath = Me.DrawRoundRect(e.Bounds.Left + 5, e.Bounds.Top + 5, e.Bounds.Width - 10, e.Bounds.Height - 10, 20)
        frmt.Alignment = StringAlignment.Center
        frmt.FormatFlags = StringFormatFlags.NoWrap
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillPath(Brushes.LightGreen, card)
            gp.AddString(Me.Get_Item(e.Index).name, Me.Font.FontFamily, CInt(Me.Font.Style), Me.Font.Size, New RectangleF(e.Bounds.Left + 10, e.Bounds.Bottom - 20, e.Bounds.Width - 10, e.Bounds.Height - 30), frmt)
            e.Graphics.FillPath(Brushes.Black, gp)
        Else
            e.Graphics.FillPath(Brushes.White, card)
            gp.AddString(Me.Get_Item(e.Index).name, Me.Font.FontFamily, CInt(Me.Font.Style), Me.Font.Size, New RectangleF(e.Bounds.Left + 10, e.Bounds.Bottom - 20, e.Bounds.Width - 10, e.Bounds.Height - 30), frmt)
            Dim br As New SolidBrush(Me.ForeColor)
            e.Graphics.FillPath(br, gp)
            br.Dispose()
        End If
        ' For a cell 120 high starting at y 0, the image spans y 12 to 97, leaving the strip from
        ' y 100 where the name's layout box begins.
        e.Graphics.DrawImage(Me.Get_Item(e.Index).image, New RectangleF(e.Bounds.Left + 12, e.Bounds.Top + 12, e.Bounds.Width - 24, e.Bounds.Height - 35))
        e.Graphics.DrawPath(p, card)
        gp.Dispose()
        card.Dispose()
    End Sub
End Class
