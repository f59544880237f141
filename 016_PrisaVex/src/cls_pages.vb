''' <summary>
''' Owner-drawn list box that paints each entry as a rounded button holding its name and, when one
''' resolves, an icon from the rs_pages resources. Entries are read late-bound by the keys
''' "icon_name" and "name", so each item must support that indexer. OnDrawItem chooses the text
''' alignment from the icon lookup, fills the DrawRoundRect outline, draws the text as a path,
''' places the icon above the text, then disposes what it created.
''' </summary>
Public Class cls_pages
    Inherits ListBox

    Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
        ' Nothing is drawn in the designer. An Index of -1 means there is no item to paint.
        If Not Me.DesignMode Then
            If e.Index = -1 Then Exit Sub
            If Not IsNothing(Items.Item(e.Index)) Then
                Dim BackgroundArea As Drawing2D.GraphicsPath = DrawRoundRect(e.Bounds.X + 2, e.Bounds.Y + 2, e.Bounds.Width - 4, e.Bounds.Height - 4, 5)
                Dim FontGraphics = New Drawing2D.GraphicsPath
                Dim Fmt = New StringFormat()
                e.Graphics.PixelOffsetMode() = Drawing2D.PixelOffsetMode.HighQuality
                e.Graphics.SmoothingMode() = Drawing2D.SmoothingMode.HighQuality
                e.Graphics.InterpolationMode() = Drawing2D.InterpolationMode.HighQualityBicubic
                e.Graphics.CompositingQuality() = Drawing2D.CompositingQuality.HighQuality
                e.Graphics.TextRenderingHint() = Drawing.Text.TextRenderingHint.AntiAlias
                Dim db_icon = Me.Items.Item(e.Index).item("icon_name")
                Dim bmp As Bitmap
                If Not IsDBNull(db_icon) Then
                    bmp = My.Resources.rs_pages.ResourceManager.GetObject(Me.Items.Item(e.Index).item("icon_name"))
                    If Not IsNothing(bmp) Then
                        ' There are three layouts. A resolved icon puts centred text at the bottom
                        ' to leave room above it. A name with no matching resource left-aligns the
                        ' text at mid-height. No icon name at all centres the text.
                        Fmt.Alignment = StringAlignment.Center
                        Fmt.LineAlignment = StringAlignment.Far
                    Else
                        Fmt.Alignment = StringAlignment.Near
                        Fmt.LineAlignment = StringAlignment.Center
                    End If
                Else
                    Fmt.Alignment = StringAlignment.Center
                    Fmt.LineAlignment = StringAlignment.Center
                End If
                ' The text becomes a path laid out inside the bounds of the rounded outline, so it
                ' is filled with the state colour like a shape.
                FontGraphics.AddString(Me.Items.Item(e.Index).item("name").ToString(), MyBase.Font.FontFamily, MyBase.Font.Style, MyBase.Font.Size, BackgroundArea.GetBounds, Fmt)
                Dim p As New Pen(Color.Black, 0.01)
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    e.Graphics.FillPath(Brushes.CornflowerBlue, BackgroundArea)
                    e.Graphics.DrawPath(p, BackgroundArea)
                    e.Graphics.FillPath(Brushes.White, FontGraphics)
                Else
                    e.Graphics.FillPath(Brushes.White, BackgroundArea)
                    e.Graphics.DrawPath(p, BackgroundArea)
                    e.Graphics.FillPath(Brushes.Black, FontGraphics)
                End If


                If Not IsDBNull(db_icon) Then
                    If Not IsNothing(bmp) Then
                        ' The icon is inset 4 px from the left and 8 px from the top. Its height
                        ' is the outline height minus the text height minus 13, so a 60 px outline
                        ' with 15 px text gives a 32 px icon that ends above the bottom-aligned
                        ' label.
                        e.Graphics.DrawImage(bmp, BackgroundArea.GetBounds.Left + 4.0!, BackgroundArea.GetBounds.Top + 8.0!, BackgroundArea.GetBounds.Width - 8, BackgroundArea.GetBounds.Height - FontGraphics.GetBounds.Height - 13)
                    End If

                End If
                p.Dispose()
                FontGraphics.Dispose()
                BackgroundArea.Dispose()
                Fmt.Dispose()
                ' bmp is assigned only when an icon name exists, so this check also covers entries
                ' with a null icon name.
                If Not IsNothing(bmp) Then bmp.Dispose()
            End If
        End If
    End Sub

    Private Function DrawRoundRect(x As Single, y As Single, width As Single, height As Single, radius As Single) As System.Drawing.Drawing2D.GraphicsPath
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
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


    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'cls_pages
        '
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ResumeLayout(False)

    End Sub
End Class
