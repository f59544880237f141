''' <summary>
''' A WinForms user control that draws restaurant tables over an optional background image and lets
''' the user select, move, resize and auto-arrange them. Tables keep unscrolled model coordinates.
''' Painting shifts everything up by the scroll bar value, and every mouse handler converts points
''' back through ViewToModel, so both sides use the same vertical offset. A press chooses a mode
''' (corner resize, move, or marquee), each move applies that mode to rectangles captured at the
''' press, and the release clears that state. Status names and colours come from a database-backed
''' cache guarded by a lock and reloaded after five minutes; when _DesignMode is False, clicks only
''' raise TableSelectChanged and double clicks raise TableDoubleClicked.
''' </summary>
Public Class ucTableLayout
    ' ===== Constants & state =====
    Private Const HANDLE_SIZE As Integer = 10
    ''' <summary>
    ''' MIN_W and MIN_H bound interactive resizes and the sizes AutoArrange lays out.
    ''' </summary>
    Private Const MIN_W As Integer = 32
    ''' <summary>
    ''' Also the floor for each table's height when a group is scaled, so shrinking a group still
    ''' leaves every member at least this tall.
    ''' </summary>
    Private Const MIN_H As Integer = 32

    ' Metadata (section background)
    Private _bgImage As Image = Nothing

    ' Tables (documents)
    Private _tables As New List(Of LanriDex.RestaurantTableMaster)

    ' Selection/marquee
    Private _isMarquee As Boolean = False
    ''' <summary>
    ''' _marqueeStart is the model-space anchor from the press; _marqueeRect is rebuilt from it and
    ''' the current point on each move, so its width and height are never negative.
    ''' </summary>
    Private _marqueeStart As Point
    Private _marqueeRect As Rectangle

    ' Move / resize state
    Private Enum DragModeEnum
        None
        MoveSelection
        ResizeSelection
    End Enum

    ''' <summary>
    ''' Chosen in OnMouseDown and read in OnMouseMove; OnMouseUp always sets it back to None.
    ''' </summary>
    Private _dragMode As DragModeEnum = DragModeEnum.None
    Private _dragStartMouse As Point
    ''' <summary>
    ''' Rectangle of each selected table at the moment of the press, keyed by table; moves and
    ''' single-table resizes work from these originals, not from the current positions.
    ''' </summary>
    Private _dragStartRects As New Dictionary(Of LanriDex.RestaurantTableMaster, Rectangle)

    ' Resize specifics
    Private _resizeInfo As ResizeInfo
    ''' <summary>
    ''' The table whose handle was grabbed; handles exist only on selected tables, so its start
    ''' rectangle is always in _dragStartRects.
    ''' </summary>
    Private _resizeTarget As LanriDex.RestaurantTableMaster = Nothing

    ' Group resize specifics
    Private _groupMode As Boolean = False
    ''' <summary>
    ''' _groupStartBounds is the box around all selected tables at the press, and _origGroupRects
    ''' holds each member's rectangle that ResizeGroupDrag scales from.
    ''' </summary>
    Private _groupStartBounds As Rectangle
    Private _origGroupRects As New Dictionary(Of LanriDex.RestaurantTableMaster, Rectangle)

    ''' <summary>
    ''' None pairs with a Nothing table in ResizeInfo to mean no handle was hit.
    ''' </summary>
    Private Enum ResizeCorner
        None
        BottomRight
        TopLeft
        TopRight
        BottomLeft
    End Enum

    ''' <summary>
    ''' Result of a handle hit test; tbl is Nothing when no handle lies under the point.
    ''' </summary>
    Private Structure ResizeInfo
        Public tbl As LanriDex.RestaurantTableMaster
        Public corner As ResizeCorner
    End Structure

    ' ===== Public API for metadata =====


    ''' <summary>
    ''' Set (or clear) the section background image.
    ''' Accepts the image as a byte() (Image bytes).
    ''' </summary>
    Public Sub SetSectionBackground(imgBytes As Byte())
        ' dispose previous
        If _bgImage IsNot Nothing Then
            ' The previous image is released first, so passing Nothing or an empty array simply
            ' clears the background.
            _bgImage.Dispose()
            _bgImage = Nothing
        End If

        If imgBytes IsNot Nothing AndAlso imgBytes.Length > 0 Then
            ' try to create Image from bytes
            Using ms As New IO.MemoryStream(imgBytes)
                ' An image loaded from a stream keeps using that stream, so it is copied into a
                ' standalone Bitmap before the stream and the temporary image are disposed. Bytes
                ' that are not an image make FromStream throw to the caller, with _bgImage already
                ' left as Nothing.
                Using tmp As Image = Image.FromStream(ms)
                    _bgImage = New Bitmap(tmp)
                End Using
            End Using
        End If

        Invalidate()
        ' The image height counts toward the scroll range; if the scroll bar does not exist yet
        ' this returns at once and the next paint computes the range.
        UpdateScrollRange()
    End Sub

    ' ===== Public API for tables =====

    ' Exposes the current list of tables (read-only)
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Tables() As List(Of LanriDex.RestaurantTableMaster)
        Get
            ' Returns the internal list itself, so tables a caller adds or removes show on the
            ' next repaint; SetTables and AutoArrange replace it with a new list instance.
            Return _tables
        End Get
    End Property

    ' Raise this whenever layout changes (tables moved/resized, background set, etc.)
    Public Event LayoutChanged()

    ' ===== Safe-mode guard to avoid designer rendering =====
    Public Property _DesignMode As Boolean = True

    ' ===== Constructor =====
    Public Sub New()
        Me.InitializeComponent()

        ' Paint styles and the icon cache are set up only outside the forms designer.
        ' OptimizedDoubleBuffer with AllPaintingInWmPaint keeps drags from flickering, and
        ' ResizeRedraw repaints the whole control on resize.
        If Not IsInDesignSafeMode() Then
            Me.SetStyle(ControlStyles.[ResizeRedraw] Or ControlStyles.UserPaint Or
                        ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            EnsureIconCacheLoaded()
        End If
    End Sub
    Public Sub SetTables(list As IEnumerable(Of LanriDex.RestaurantTableMaster))
        Try
            ' A Nothing list empties the tables and returns before the scroll bar and repaint
            ' steps below.
            If list Is Nothing Then
                _tables = New List(Of LanriDex.RestaurantTableMaster)()
                Exit Sub
            End If

            ' ToList copies the sequence into a new list, so later changes to the caller's
            ' collection do not change which tables are laid out.
            _tables = list.ToList()

            ' ensure scroll bar exists and update range to include bottom-most item
            EnsureScrollBar()
            ' Page size is the visible height but at least 100; UpdateScrollRange derives the same
            ' value again.
            _vScroll.LargeChange = Math.Max(100, Me.ClientSize.Height)
            _vScroll.SmallChange = 40
            ' show scrollbar by default so up/down/mousewheel is discoverable
            _vScroll.Visible = True

            ' request immediate repaint and schedule a scroll-range update
            If Not IsInDesignSafeMode() Then Me.Invalidate()
            ' Recomputes Maximum and Enabled from the lowest bottom edge of the new tables.
            SafeUpdateScroll()
        Catch ex As Exception
            Code.MsgBox("SetTables failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If _vScroll Is Nothing OrElse Not _vScroll.Enabled Then Exit Sub

        ' One notch moves by SmallChange capped at 120 (40 by default), whatever the size of
        ' e.Delta; a negative delta increases Value, which shows content further down.
        Dim [step] As Integer = If(e.Delta < 0, Math.Min(_vScroll.SmallChange, 120), -Math.Min(_vScroll.SmallChange, 120))
        ' The largest reachable Value is Maximum - LargeChange + 1, the same limit the scroll bar
        ' applies. Example: content bottom 1000 and client height 400 give Maximum 999 and
        ' LargeChange 400, so Value stops at 600 and model rows 600 to 999 fill the view.
        Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
        Dim newVal As Integer = Math.Max(0, Math.Min(maxValue, _vScroll.Value + [step]))

        ' Repaints only when the clamped value changed, so wheeling at either end does nothing.
        If newVal <> _vScroll.Value Then
            _vScroll.Value = newVal
            Invalidate()
        End If
    End Sub


    ' Updates scroll bar's maximum to cover both tables and the background image.
    Private Sub UpdateScrollRange()
        If _vScroll Is Nothing Then Exit Sub

        ' Document height is the lowest table bottom edge or the background height, whichever is
        ' larger, and zero when there is neither.
        Dim maxBottom As Integer = 0

        If _tables IsNot Nothing AndAlso _tables.Count > 0 Then
            maxBottom = _tables.Max(Function(t) t.locationY + t.tableHeight)
        End If

        If _bgImage IsNot Nothing Then
            maxBottom = Math.Max(maxBottom, _bgImage.Height)
        End If

        ' LargeChange (page size) based on client height — minimum 100
        _vScroll.LargeChange = Math.Max(100, Me.ClientSize.Height)

        ' Maximum should be the last valid offset (document height - 1)
        Dim docMax = Math.Max(0, maxBottom - 1)
        _vScroll.Maximum = docMax

        ' Ensure _vScroll.Value doesn't exceed the maximum offset allowed
        Dim allowedMaxValue = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
        If _vScroll.Value > allowedMaxValue Then _vScroll.Value = allowedMaxValue

        ' Enable scrollbar when content taller than view
        _vScroll.Enabled = (maxBottom > Me.ClientSize.Height)
        ' Visible is set True in every case, so the bar only switches between enabled and
        ' disabled.
        _vScroll.Visible = True
    End Sub


    ' Removes all selected tables and returns them.
    Public Function RemoveSelected() As List(Of LanriDex.RestaurantTableMaster)
        ' Walks backwards so RemoveAt never shifts an index still to be visited; the returned list
        ' therefore holds the removed tables in reverse of their list order.
        Dim removed As New List(Of LanriDex.RestaurantTableMaster)()
        For i = _tables.Count - 1 To 0 Step -1
            If _tables(i).IsSelected Then
                removed.Add(_tables(i))
                _tables.RemoveAt(i)
            End If
        Next
        ' LayoutChanged and a repaint happen even when nothing was selected and the returned list
        ' is empty.
        RaiseSafeLayoutChanged()
        Invalidate()
        Return removed
    End Function

    ' ===== Section background =====
    Private Sub DrawSectionBackground(g As Graphics)
        Try
            ' The image is drawn at its own size from the model origin, not stretched to the
            ' control; the paint transform scrolls it along with the tables.
            If _bgImage Is Nothing Then Exit Sub
            g.DrawImage(_bgImage, 0, 0, _bgImage.Width, _bgImage.Height)
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            ' Ensure scrollbar exists for this control's coordinate space
            EnsureScrollBar()

            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' Translate entire drawing by background offset
            Dim bgOffset = If(_vScroll Is Nothing, 0, -_vScroll.Value)
            ' Shifting the drawing up by the scroll value lets all later drawing use model
            ' coordinates; ViewToModel applies the opposite shift to mouse points.
            g.TranslateTransform(0, bgOffset)

            ' Draw section background (aligned to 0,0 in the control space)
            Try
                DrawSectionBackground(g)
            Catch
            End Try

            ' Draw tables
            If _tables IsNot Nothing Then
                ' List order is drawing order, so later tables paint over earlier ones, which is
                ' why the hit tests walk the list from the end. Each table draws in its own Try,
                ' so one failure does not stop the rest.
                For Each t In _tables
                    Try
                        DrawTable(g, t)
                    Catch
                    End Try
                Next
            End If

            ' Draw marquee (in model coordinates, through the translation)
            If _isMarquee AndAlso _marqueeRect.Width > 0 AndAlso _marqueeRect.Height > 0 Then
                ' e.Graphics is the same object as g, so the marquee, kept in model coordinates,
                ' is drawn through the scroll translation as well.
                Using br As New SolidBrush(Color.FromArgb(50, Color.LightSkyBlue))
                    e.Graphics.FillRectangle(br, _marqueeRect)
                End Using
                Using pn As New Pen(Color.LightSkyBlue, 1)
                    e.Graphics.DrawRectangle(pn, _marqueeRect)
                End Using
            End If

            ' Reset transform and update scroll range lazily
            g.ResetTransform()
            ' Runs after every paint, so the scroll range follows tables dragged or resized
            ' without a separate call.
            SafeUpdateScroll()
        Catch
        End Try
    End Sub

    ' Ensure icon ResourceSet is loaded once and cached for reuse.
    Private _iconCache As Dictionary(Of String, Image)

    Private Sub EnsureIconCacheLoaded()
        Try
            If _iconCache IsNot Nothing Then Return
            ' The dictionary is assigned before the resources are read, so a failure part way
            ' leaves a partial cache that later calls do not retry. Keys compare
            ' case-insensitively, so an iconKey matches a resource name in any casing.
            _iconCache = New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

            Dim rm As System.Resources.ResourceManager = My.Resources.TableIconResource.ResourceManager
            ' Reads the resource set for the current UI culture, creating it if needed and falling
            ' back to parent cultures.
            Dim resourceSet As System.Resources.ResourceSet = rm.GetResourceSet(System.Globalization.CultureInfo.CurrentUICulture, True, True)

            For Each entryObj As Object In resourceSet
                Dim entry As DictionaryEntry = CType(entryObj, DictionaryEntry)
                Dim k As String = entry.Key.ToString()
                Dim v As Object = entry.Value
                ' Only image entries are kept; resources of any other type are skipped.
                If TypeOf v Is Image Then
                    Dim img As Image = CType(v, Image)
                    ' keep first match if duplicate keys occur
                    If Not _iconCache.ContainsKey(k) Then _iconCache.Add(k, img)
                End If
            Next
        Catch ex As Exception
            Code.MsgBox("EnsureIconCacheLoaded: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Use cached lookup (must be fast enough for paint)
    Private Function GetIconByKey(iconKey As String) As Image
        Try
            EnsureIconCacheLoaded()
            ' A null or empty key returns Nothing, which makes DrawTable fall back to the filled
            ' rectangle.
            If String.IsNullOrEmpty(iconKey) Then Return Nothing
            Dim img As Image = Nothing
            If _iconCache IsNot Nothing AndAlso _iconCache.TryGetValue(iconKey, img) Then Return img
            Return Nothing
        Catch ex As Exception
            Code.MsgBox("GetIconByKey: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Private Sub DrawTable(g As Graphics, t As LanriDex.RestaurantTableMaster)
        Try
            ' Drawing gives each side at least 8 px, apart from the MIN_W/MIN_H limits used while
            ' editing.
            Dim w As Integer = Math.Max(8, t.tableWidth)
            Dim h As Integer = Math.Max(8, t.tableHeight)
            Dim r As New Rectangle(t.locationX, t.locationY, w, h)

            ' Basic settings (save a pair of originals we’ll restore)
            Dim oldSmoothing = g.SmoothingMode
            ' The same Graphics serves every table and the marquee, so these modes are saved here
            ' and restored in the Finally block below.
            Dim oldInterp = g.InterpolationMode
            Dim oldPixelOffset = g.PixelOffsetMode
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

            Try
                ' ---- Resolve color (fallbacks): hex -> status color -> default
                Dim col As Color = Color.DimGray
                Try
                    If Not String.IsNullOrWhiteSpace(t.statusColorHex) Then
                        col = ColorTranslator.FromHtml(t.statusColorHex)
                    Else
                        col = GetStatusColor(t.tableStatusID)
                    End If
                Catch
                    ' ColorTranslator.FromHtml throws on text it cannot parse, so a bad
                    ' statusColorHex still ends with the status colour from the cache.
                    col = GetStatusColor(t.tableStatusID)
                End Try

                ' ---- Try icon first
                Dim icon As Image = GetIconByKey(t.iconKey)

                ' An icon replaces both the fill and the border; the label, badges, outline and
                ' selection dash are still drawn on top of it.
                If icon IsNot Nothing Then
                    ' If an icon exists for the key, draw it scaled to the shape bounds
                    g.DrawImage(icon, r)
                Else
                    ' fallback soft fill + thin border in status color
                    Dim fill As Color = Color.FromArgb(235, 235, 235)
                    ' Color.Empty has zero alpha; the light gray fill is kept only when no colour
                    ' was resolved, otherwise the resolved colour is used at alpha 230.
                    If col <> Color.Empty Then
                        fill = Color.FromArgb(230, col)
                    End If

                    Using b As New SolidBrush(fill)
                        g.FillRectangle(b, r)
                    End Using

                    ' The border uses alpha 10 of 255, so it barely shows against the fill.
                    Using p As New Pen(Color.FromArgb(10, col), 1.5F)
                        g.DrawRectangle(p, r)
                    End Using
                End If

                ' ---- Name (or fallback to seats count number) + small background for readability
                Dim label As String = If(String.IsNullOrEmpty(t.tableCode), t.seatsCount.ToString(), t.tableCode)

                ' The label is tableCode, or the seat count when the code is empty.
                If Not String.IsNullOrEmpty(label) Then
                    Using font As New Font("Tahoma", 9, FontStyle.Bold)
                        Dim pad As Integer = 6
                        Dim szText As SizeF = g.MeasureString(label, font)
                        ' The text box is the measured text plus 6 px on each side, capped at the
                        ' table size minus 4. Example: a 60x40 table with text measuring 30x14
                        ' gets a 42x26 box, placed 9 px in from the left and 7 px down.
                        Dim text_W As Single = Math.Min(r.Width - 4, szText.Width + pad * 2)
                        Dim text_H As Single = Math.Min(r.Height - 4, szText.Height + pad * 2)

                        ' Tables too small to fit a box over 4 px in both directions get no label.
                        If text_W > 4.0F AndAlso text_H > 4.0F Then
                            ' compute centered rectangle inside the table bounds
                            Dim x As Single = r.X + (r.Width - text_W) / 2.0F
                            Dim y As Single = r.Y + (r.Height - text_H) / 2.0F
                            Dim bg As New RectangleF(x, y, text_W, text_H)

                            ' subtle white background inside the box
                            Using bgBrush As New SolidBrush(Color.FromArgb(100, Color.White))
                                g.FillRectangle(bgBrush, bg)
                            End Using

                            ' optional: faint border in status color for clarity (semi-transparent)
                            Using innerBorder As New Pen(Color.FromArgb(180, col), 1.0F)
                                g.DrawRectangle(innerBorder, Rectangle.Round(bg))
                            End Using

                            ' draw centered text
                            Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                                g.DrawString(label, font, Brushes.Black, bg, sf)
                            End Using
                        End If
                    End Using
                End If

                ' ---- Status badge: Name (status) centered near the bottom of the shape
                Dim statusName As String = GetStatusName(t.tableStatusID)
                ' GetStatusName returns an empty string for ids missing from the status cache, so
                ' those tables get no status badge.
                If Not String.IsNullOrWhiteSpace(statusName) Then
                    Using smallFont As New Font("Tahoma", 7, FontStyle.Regular)
                        ' measure size with padding
                        Dim pad As Integer = 3
                        Dim szText As SizeF = g.MeasureString(statusName, smallFont)
                        Dim badgeW As Single = Math.Min(r.Width - 4, szText.Width + pad * 2)
                        ' The badge width is capped to the table but its height is not; since it
                        ' is anchored 2 px above the bottom edge, on a very short table it reaches
                        ' above the top.
                        Dim badgeH As Single = szText.Height + pad * 2

                        ' center horizontally, lower near bottom
                        Dim bx As Single = r.X + (r.Width - badgeW) / 2.0F
                        Dim by As Single = r.Bottom - badgeH - 2

                        Dim badge As New RectangleF(bx, by, badgeW, badgeH)
                        Using bg As New SolidBrush(Color.FromArgb(250, Color.White))
                            g.FillRectangle(bg, badge)
                        End Using

                        Using bp As New Pen(col, 1.0F)
                            g.DrawRectangle(bp, Rectangle.Round(badge))
                        End Using

                        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                            g.DrawString(statusName, smallFont, Brushes.Black, badge, sf)
                        End Using
                    End Using
                End If

                ' ---- Guest count badge (top-left)
                If t.guestCount > 0 Then
                    ' Shown only for positive guest counts, as "G:" with the number, 2 px inside
                    ' the top-left corner.
                    Dim gtxt As String = "G:" & t.guestCount.ToString()
                    Using font As New Font("Tahoma", 7, FontStyle.Bold)
                        Dim padG As Integer = 3
                        Dim szG As SizeF = g.MeasureString(gtxt, font)
                        Dim gW As Single = Math.Min(r.Width - 4, szG.Width + padG * 2)
                        Dim gH As Single = szG.Height + padG * 2
                        Dim gx As Single = r.X + 2
                        Dim gy As Single = r.Y + 2
                        Dim gBadge As New RectangleF(gx, gy, gW, gH)

                        ' white background
                        Using bg As New SolidBrush(Color.FromArgb(245, Color.White))
                            g.FillRectangle(bg, gBadge)
                        End Using

                        ' border same color as main stroke but lighter
                        Using bp As New Pen(Color.FromArgb(170, col), 1.0F)
                            g.DrawRectangle(bp, Rectangle.Round(gBadge))
                        End Using

                        ' dark text
                        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                            g.DrawString(gtxt, font, Brushes.Black, gBadge, sf)
                        End Using
                    End Using
                End If


                ' ---- Soft glow
                Dim gr As Rectangle = Rectangle.Inflate(r, 5, 5)
                ' A 3 px pen in the status colour outlines a rounded rectangle 5 px outside the
                ' table on every side.
                Using pen As New Pen(col, 3.0F)
                    pen.LineJoin = Drawing2D.LineJoin.Round
                    Using path = New Drawing2D.GraphicsPath()
                        Dim d As Integer = 10 ' arc diameter
                        ' Each 90-degree arc starts where the previous one's edge ends (180, 270,
                        ' 0, 90 degrees), so the path runs clockwise; the path joins consecutive
                        ' arcs with straight edges, and CloseFigure adds the left edge back to the
                        ' first arc.
                        path.AddArc(gr.X, gr.Y, d, d, 180, 90) ' top-left
                        path.AddArc(gr.Right - d, gr.Y, d, d, 270, 90) ' top-right
                        path.AddArc(gr.Right - d, gr.Bottom - d, d, d, 0, 90) ' bottom-right
                        path.AddArc(gr.X, gr.Bottom - d, d, d, 90, 90) ' bottom-left
                        path.CloseFigure()
                        g.DrawPath(pen, path)
                    End Using

                End Using

                ' ---- Split indicator as a small badge in the top-right corner
                If t.SplitedCount > 1 Then
                    ' The gold circle appears only when SplitedCount exceeds 1; it is 16 px, sits
                    ' 2 px inside the top-right corner, and shows the count centred.
                    Dim cnt As Integer = t.SplitedCount
                    ' badge size: small circle 16px
                    Dim bSize As Integer = 16
                    Dim bX As Integer = r.Right - bSize - 2
                    Dim bY As Integer = r.Y + 2
                    Dim badgeRect As New Rectangle(bX, bY, bSize, bSize)

                    ' background (golden)
                    Using bg As New SolidBrush(Color.FromArgb(230, Color.Gold))
                        g.FillEllipse(bg, badgeRect)
                    End Using

                    ' darker gold border
                    Using bp As New Pen(Color.FromArgb(200, Color.DarkGoldenrod), 1.5F)
                        g.DrawEllipse(bp, badgeRect)
                    End Using

                    ' draw text (split count)
                    Dim txt As String = cnt.ToString()
                    Using tf As New Font("Tahoma", 7, FontStyle.Bold)
                        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                            g.DrawString(txt, tf, Brushes.Black, badgeRect, sf)
                        End Using
                    End Using
                End If

                ' ---- Selection dashed overlay
                If t.IsSelected Then
                    ' This dashed outline is how selection shows on screen; resizing is started
                    ' from the corners of these outlined tables.
                    Using dash As New Pen(Color.FromArgb(180, Color.DodgerBlue), 2.0F)
                        dash.DashStyle = Drawing2D.DashStyle.Dash
                        g.DrawRectangle(dash, r)
                    End Using
                End If

            Finally
                ' restore
                g.SmoothingMode = oldSmoothing
                g.InterpolationMode = oldInterp
                g.PixelOffsetMode = oldPixelOffset
            End Try

        Catch ex As Exception
            ' An error is reported for this table only; OnPaint then goes on with the next table.
            Code.MsgBox("DrawTable failed " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ' ===== Mouse events: selection (marquee), move, and resize =====

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Nothing reacts to the mouse on the forms designer surface.
        If IsInDesignSafeMode() Then Exit Sub

        ' Ctrl toggles a clicked table and keeps the current selection when a marquee starts.
        Dim ctrlDown As Boolean = ((ModifierKeys And Keys.Control) = Keys.Control)

        ' reset state
        _dragMode = DragModeEnum.None
        ' All drag state is cleared at the start of every press, so leftovers from an earlier
        ' gesture cannot carry into this one.
        _resizeTarget = Nothing
        _dragStartRects.Clear()
        _origGroupRects.Clear()
        _groupMode = False
        _groupStartBounds = Rectangle.Empty
        _resizeInfo = New ResizeInfo With {.tbl = Nothing, .corner = ResizeCorner.None}

        If e.Button = MouseButtons.Left Then
            ' Converted to model space first, because tables store unscrolled positions.
            Dim pt As Point = ViewToModel(e.Location)
            If _DesignMode Then
                ' Handles are tested before table bodies, so a press within 5 px of a selected
                ' table's corner starts a resize even when it also lands on a table.
                Dim info = HitTestAnyResizeHandle(pt)
                If info.tbl IsNot Nothing Then
                    _dragMode = DragModeEnum.ResizeSelection
                    _resizeTarget = info.tbl
                    _resizeInfo = info
                    _dragStartMouse = pt

                    ' store initial rects for all selected tables (for group move/resize)
                    For Each t In _tables
                        If t.IsSelected Then
                            ' Start rectangles are taken for every selected table, not just the
                            ' grabbed one; ResizeSingleDrag reads the target's entry.
                            _dragStartRects(t) = New Rectangle(t.locationX, t.locationY, t.tableWidth, t.tableHeight)
                        End If
                    Next

                    ' Save group bounds if >1 tables selected
                    _groupMode = (_tables.Where(Function(t) t.IsSelected).Count > 1)
                    If _groupMode Then
                        _groupStartBounds = GetSelectedGroupBounds()
                        _origGroupRects.Clear()
                        For Each t In _tables
                            If t.IsSelected Then _origGroupRects(t) = New Rectangle(t.locationX,
                              t.locationY, t.tableWidth, t.tableHeight)
                        Next
                    End If

                    Exit Sub
                End If

                ' If not resizing, check if we hit a table for move
                Dim hitT = HitTestTable(pt)
                If hitT IsNot Nothing Then
                    _dragMode = DragModeEnum.MoveSelection
                    _dragStartMouse = pt
                    ' A Ctrl-click toggles; a table toggled off is left out of _dragStartRects
                    ' below, so the drag that follows moves only the tables still selected.
                    If ctrlDown Then
                        ' toggle selection
                        hitT.IsSelected = Not hitT.IsSelected
                    Else
                        ' A plain press on a table that is already selected keeps the
                        ' multi-selection, so dragging it moves the whole group.
                        If Not hitT.IsSelected Then
                            ' select ONLY this item if clicking an unselected item
                            For Each x In _tables
                                x.IsSelected = False
                            Next
                            hitT.IsSelected = True
                        End If
                        ' otherwise keep current selection
                    End If

                    ' record initial rects of selected tables
                    _dragStartRects.Clear()
                    For Each t In _tables
                        If t.IsSelected Then _dragStartRects(t) = New Rectangle(t.locationX,
                          t.locationY, t.tableWidth, t.tableHeight)
                    Next

                    ' Selection changes are reported to listeners as layout changes.
                    RaiseSafeLayoutChanged()
                    Invalidate()
                    Exit Sub
                End If

                ' Start marquee selection (in design mode)
                _isMarquee = True
                ' Reached only when the press hit neither a handle nor a table; the loop below
                ' clears the selection unless Ctrl is held, so a plain marquee replaces the
                ' selection and a Ctrl marquee adds to it.
                _marqueeStart = pt
                _marqueeRect = New Rectangle(pt.X, pt.Y, 0, 0)

            Else
                ' === Safe mode (runtime) selection ===
                Dim clickedT = HitTestTable(pt)
                ' In run mode a click only reports the table under it through TableSelectChanged;
                ' a click on empty space raises nothing, and IsSelected is cleared below unless
                ' Ctrl is held.
                If clickedT IsNot Nothing Then
                    RaiseEvent TableSelectChanged(clickedT)
                End If
            End If

            ' Only clear others if NOT Ctrl pressed
            If Not ctrlDown Then
                For Each t In _tables
                    t.IsSelected = False
                Next
            End If

            ' Reached for marquee starts and run-mode clicks; resize and move presses returned
            ' earlier.
            RaiseSafeLayoutChanged()
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If IsInDesignSafeMode() Then Exit Sub

        Dim pt As Point = ViewToModel(e.Location)

        If _DesignMode Then
            ' Perform mode actions
            If e.Button = MouseButtons.Left Then
                Select Case _dragMode
                    Case DragModeEnum.MoveSelection
                        ' move all selected tables by delta
                        Dim dx = pt.X - _dragStartMouse.X
                        Dim dy = pt.Y - _dragStartMouse.Y
                        For Each kv In _dragStartRects
                            Dim t = kv.Key
                            Dim orig = kv.Value
                            t.locationX = orig.X + dx
                            t.locationY = orig.Y + dy
                        Next
                        RaiseSafeLayoutChanged()
                        Invalidate()
                    Case DragModeEnum.ResizeSelection
                        If _resizeTarget IsNot Nothing Then
                            If _groupMode Then
                                ' Group resize scales both positions and sizes of all selected
                                ' tables; single resize moves only the edges that meet the grabbed
                                ' corner.
                                ResizeGroupDrag(pt)
                            Else
                                ResizeSingleDrag(pt)
                            End If
                            RaiseSafeLayoutChanged()
                            Invalidate()
                        End If
                    Case Else
                        If _isMarquee Then
                            ' Taking Min and Max lets the marquee be dragged in any direction from
                            ' its anchor.
                            Dim x1 = Math.Min(_marqueeStart.X, pt.X)
                            Dim y1 = Math.Min(_marqueeStart.Y, pt.Y)
                            Dim x2 = Math.Max(_marqueeStart.X, pt.X)
                            Dim y2 = Math.Max(_marqueeStart.Y, pt.Y)
                            _marqueeRect = New Rectangle(x1, y1, x2 - x1, y2 - y1)

                            For Each t In _tables
                                Dim r As New Rectangle(t.locationX, t.locationY, t.tableWidth, t.tableHeight)
                                ' Tables are only ever added: pulling the marquee back does not
                                ' deselect a table it crossed earlier.
                                If _marqueeRect.IntersectsWith(r) Then t.IsSelected = True
                            Next
                            RaiseSafeLayoutChanged()
                            Invalidate()
                        End If
                End Select
            End If

            ' Cursor feedback: show resize cursors on any handle
            Dim resizeInfo = HitTestAnyResizeHandle(pt)
            ' Cursor feedback runs on every move, drags included, with the same priority as
            ' OnMouseDown: handle first, then table body, then empty space.
            If resizeInfo.tbl IsNot Nothing Then
                ' Set diagonal cursor
                Select Case resizeInfo.corner
                    ' Top-left and bottom-right lie on the NW-SE diagonal; the other two corners
                    ' use NE-SW.
                    Case ResizeCorner.BottomRight, ResizeCorner.TopLeft
                        Me.Cursor = Cursors.SizeNWSE
                    Case ResizeCorner.TopRight, ResizeCorner.BottomLeft
                        Me.Cursor = Cursors.SizeNESW
                    Case Else
                        Me.Cursor = Cursors.SizeNWSE
                End Select
            ElseIf HitTestTable(pt) IsNot Nothing Then
                Me.Cursor = Cursors.SizeAll
            Else
                Me.Cursor = Cursors.Default
            End If

        Else
            ' === Runtime/running mode only: set highlight cursor
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Double clicks work in both edit and run mode and hit-test in model coordinates like the
    ''' other handlers; exceptions from the hit test are swallowed here.
    ''' </summary>
    Private Sub ucTableLayout_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick
        Try
            Dim pt = ViewToModel(e.Location)
            Dim t = HitTestTable(pt)
            If t IsNot Nothing Then
                OnTableDoubleClick(t)
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Raised by OnMouseDown only when _DesignMode is False, with the clicked table.
    ''' </summary>
    Public Event TableSelectChanged(e As LanriDex.RestaurantTableMaster)

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        If IsInDesignSafeMode() Then Exit Sub

        ' always reset everything related to drag/move/resize/group
        _dragMode = DragModeEnum.None
        _resizeTarget = Nothing
        _dragStartRects.Clear()
        _origGroupRects.Clear()
        _groupMode = False
        _groupStartBounds = Rectangle.Empty
        _resizeInfo = New ResizeInfo With {.tbl = Nothing, .corner = ResizeCorner.None}

        ' Marquee logic (selection drag)
        If _isMarquee Then
            ' Clearing the flag stops OnPaint from drawing the rectangle; tables it selected stay
            ' selected.
            _isMarquee = False
            RaiseSafeLayoutChanged()
            Invalidate()
        End If
    End Sub


    ''' <summary>
    ''' Moves only the edges that meet the grabbed corner and keeps the opposite corner fixed.
    ''' Example: BottomLeft on a 100x80 table at (50,50) with dx=20 and dy=10 gives x=70, width 80
    ''' and height 90.
    ''' </summary>
    Private Sub ResizeSingleDrag(curMouse As Point)
        ' Single-table resize from the dragged corner
        Dim tSelf = _resizeTarget
        ' The target was selected at the press, which put its rectangle in _dragStartRects;
        ' without that entry this lookup would throw.
        Dim orig = _dragStartRects(tSelf)
        Dim dx = curMouse.X - _dragStartMouse.X
        Dim dy = curMouse.Y - _dragStartMouse.Y

        Dim x = orig.X : Dim y = orig.Y : Dim w = orig.Width : Dim h = orig.Height
        Select Case _resizeInfo.corner
            Case ResizeCorner.BottomRight
                w = orig.Width + dx : h = orig.Height + dy
            Case ResizeCorner.TopLeft
                x = orig.X + dx : y = orig.Y + dy : w = orig.Width - dx : h = orig.Height - dy
            Case ResizeCorner.TopRight
                y = orig.Y + dy : w = orig.Width + dx : h = orig.Height - dy
            Case ResizeCorner.BottomLeft
                x = orig.X + dx : w = orig.Width - dx : h = orig.Height + dy
        End Select

        ' Clamping after the corner arithmetic keeps the fixed edges in place when the drag would
        ' shrink the table below the minimum.
        ClampRect(x, y, w, h, _resizeInfo.corner)
        tSelf.locationX = x : tSelf.locationY = y
        tSelf.tableWidth = w : tSelf.tableHeight = h
    End Sub

    ''' <summary>
    ''' Scales every selected table by how much the group box changes, keeping each position
    ''' relative to the box's top-left. Example: a 200-wide box at x=0 dragged right by 100 becomes
    ''' 300 wide, scale 1.5, so a table at x=100 that is 50 wide moves to x=150 and becomes 75 wide.
    ''' </summary>
    Private Sub ResizeGroupDrag(curMouse As Point)
        Dim dx = curMouse.X - _dragStartMouse.X
        Dim dy = curMouse.Y - _dragStartMouse.Y
        Dim groupOrig As Rectangle = _groupStartBounds

        ' Resize as a box, but enforce minimum box size
        Dim newGroupRect = ComputeResizedBox(groupOrig, dx, dy, _resizeInfo.corner)
        If newGroupRect.Width < MIN_W Then
            newGroupRect.Width = MIN_W
            ' When a left corner is dragged, the minimum width is re-anchored at the original
            ' right edge so the box grows leftward instead of sliding; the height check below does
            ' the same for top corners.
            If _resizeInfo.corner = ResizeCorner.TopLeft OrElse _resizeInfo.corner = ResizeCorner.BottomLeft Then
                newGroupRect.X = groupOrig.Right - newGroupRect.Width
            End If
        End If
        If newGroupRect.Height < MIN_H Then
            newGroupRect.Height = MIN_H
            If _resizeInfo.corner = ResizeCorner.TopLeft OrElse _resizeInfo.corner = ResizeCorner.TopRight Then
                newGroupRect.Y = groupOrig.Bottom - newGroupRect.Height
            End If
        End If

        ' Compute scale
        Dim scaleX = If(groupOrig.Width = 0, 1.0, newGroupRect.Width / groupOrig.Width)
        Dim scaleY = If(groupOrig.Height = 0, 1.0, newGroupRect.Height / groupOrig.Height)

        For Each kv In _origGroupRects
            Dim t = kv.Key, orig = kv.Value

            Dim relX As Double = orig.X - groupOrig.X
            Dim relY As Double = orig.Y - groupOrig.Y

            Dim newX = newGroupRect.X + (relX * scaleX)
            Dim newY = newGroupRect.Y + (relY * scaleY)
            ' Each table keeps at least the minimum size even if that makes it reach past the
            ' scaled box; CInt rounds halves to the nearest even number.
            Dim newW = Math.Max(MIN_W, CInt(orig.Width * scaleX))
            Dim newH = Math.Max(MIN_H, CInt(orig.Height * scaleY))

            t.locationX = CInt(newX)
            t.locationY = CInt(newY)
            t.tableWidth = newW
            t.tableHeight = newH
        Next
    End Sub

    ''' <summary>
    ''' Applies a corner drag to a rectangle the same way ResizeSingleDrag does, but returns it
    ''' without any clamping; ResizeGroupDrag enforces the minimum afterwards.
    ''' </summary>
    Private Function ComputeResizedBox(orig As Rectangle, dx As Integer, dy As Integer, corner As ResizeCorner) As Rectangle
        Dim rect As Rectangle = orig
        Select Case corner
            Case ResizeCorner.BottomRight
                rect.Width = orig.Width + dx
                rect.Height = orig.Height + dy
            Case ResizeCorner.TopLeft
                rect.X = orig.X + dx
                rect.Y = orig.Y + dy
                rect.Width = orig.Width - dx
                rect.Height = orig.Height - dy
            Case ResizeCorner.TopRight
                rect.Y = orig.Y + dy
                rect.Width = orig.Width + dx
                rect.Height = orig.Height - dy
            Case ResizeCorner.BottomLeft
                rect.X = orig.X + dx
                rect.Width = orig.Width - dx
                rect.Height = orig.Height + dy
        End Select
        Return rect
    End Function

    ''' <summary>
    ''' Raises width and height to the minimum. For left-side corners x moves back by the shortfall
    ''' so the right edge stays put, and top corners do the same with y. Example: TopLeft with w=20
    ''' shifts x left by 12 and sets w to 32.
    ''' </summary>
    Private Sub ClampRect(ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, ByRef h As Integer,
          corner As ResizeCorner)
        If w < MIN_W Then
            If corner = ResizeCorner.TopLeft OrElse corner = ResizeCorner.BottomLeft Then x -= (MIN_W - w)
            w = MIN_W
        End If
        If h < MIN_H Then
            If corner = ResizeCorner.TopLeft OrElse corner = ResizeCorner.TopRight Then y -= (MIN_H - h)
            h = MIN_H
        End If
    End Sub

    Private Function HitTestTable(p As Point) As LanriDex.RestaurantTableMaster
        Try
            ' Walks from the end of the list, so where tables overlap the one drawn on top is
            ' returned.
            For i = _tables.Count - 1 To 0 Step -1
                Dim t = _tables(i)
                ' Rectangle.Contains treats the right and bottom edges as outside the table.
                Dim r As New Rectangle(t.locationX, t.locationY, t.tableWidth, t.tableHeight)
                If r.Contains(p) Then
                    Return t
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Code.MsgBox("HitTestTable: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Private Function HitTestAnyResizeHandle(pt As Point) As ResizeInfo
        ' Only selected tables have live handles. Tables are scanned from the end and corners in
        ' TopLeft, TopRight, BottomLeft, BottomRight order, so the first hit in that order wins
        ' where handles overlap.
        For i = _tables.Count - 1 To 0 Step -1
            Dim t = _tables(i)
            If t.IsSelected Then
                For Each corner In {ResizeCorner.TopLeft, ResizeCorner.TopRight, ResizeCorner.BottomLeft, ResizeCorner.BottomRight}
                    Dim cornerRect = GetCornerRect(t, corner)
                    If cornerRect.Contains(pt) Then Return New ResizeInfo With {.tbl = t, .corner = corner}
                Next
            End If
        Next
        Return New ResizeInfo With {.tbl = Nothing, .corner = ResizeCorner.None}
    End Function

    Private Function GetCornerRect(t As LanriDex.RestaurantTableMaster, corner As ResizeCorner) As Rectangle
        Dim x, y As Integer
        Select Case corner
            Case ResizeCorner.TopLeft
                x = t.locationX : y = t.locationY
            Case ResizeCorner.TopRight
                x = t.locationX + t.tableWidth : y = t.locationY
            Case ResizeCorner.BottomLeft
                x = t.locationX : y = t.locationY + t.tableHeight
            Case ResizeCorner.BottomRight
                x = t.locationX + t.tableWidth : y = t.locationY + t.tableHeight
            Case Else
                Return Rectangle.Empty
        End Select
        ' The handle is a HANDLE_SIZE square centred on the corner point, so with 10 it reaches 5
        ' px inside and 5 px outside the table edges.
        Return New Rectangle(x - HANDLE_SIZE \ 2, y - HANDLE_SIZE \ 2, HANDLE_SIZE, HANDLE_SIZE)
    End Function

    Private Function GetSelectedGroupBounds() As Rectangle
        ' Returns Rectangle.Empty when nothing is selected, otherwise the smallest rectangle
        ' containing every selected table.
        Dim selected = _tables.Where(Function(t) t.IsSelected).ToList()
        If selected.Count = 0 Then Return Rectangle.Empty

        Dim minX = selected.Min(Function(t) t.locationX)
        Dim minY = selected.Min(Function(t) t.locationY)
        Dim maxX = selected.Max(Function(t) t.locationX + t.tableWidth)
        Dim maxY = selected.Max(Function(t) t.locationY + t.tableHeight)
        Return Rectangle.FromLTRB(minX, minY, maxX, maxY)
    End Function

    ' Safely raise the LayoutChanged event so it can be wrapped in try/catch
    Private Sub RaiseSafeLayoutChanged()
        ' Exceptions from LayoutChanged handlers stop here, so a failing handler does not end the
        ' mouse handler that raised the event.
        Try
            RaiseEvent LayoutChanged()
        Catch
        End Try
    End Sub

    Private Function IsInDesignSafeMode() As Boolean
        ' Return True if inside the VS designer surface
        If Me.Site IsNot Nothing AndAlso Me.Site.DesignMode Then Return True
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return True
        Return False
    End Function

    ' Event is raised when a table is double-clicked by the user
    Public Event TableDoubleClicked(tableInfo As LanriDex.RestaurantTableMaster)

    Private Sub OnTableDoubleClick(tbl As LanriDex.RestaurantTableMaster)
        Try
            ' Exceptions from TableDoubleClicked handlers are shown in a message box instead of
            ' reaching the mouse event.
            RaiseEvent TableDoubleClicked(tbl)
        Catch ex As Exception
            Code.MsgBox("ucTableLayout.OnTableDoubleClick: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Clear the in-memory status cache so the next lookup hits the DB
    Public Sub InvalidateStatusCache()
        ' Clearing the map and the timestamp under the lock makes the next GetStatusInfo reload,
        ' whether or not the TTL has passed.
        SyncLock _statusLock
            _statusMap = Nothing
            _statusLoadedAtUtc = DateTime.MinValue
        End SyncLock
    End Sub

    ' ===== Status cache (single light query) =====

    ''' <summary>
    ''' Minimal DTO for status rows.
    ''' </summary>
    Public Class RestaurantTableStatusInfo
        ''' <summary>
        ''' Id is the tableStatusID; NameEn and NameAr are the names GetStatusName chooses between,
        ''' and Color is ColorHex already parsed.
        ''' </summary>
        Public Property Id As Integer
        Public Property NameEn As String
        Public Property NameAr As String
        Public Property Color As Color
        Public Property ColorHex As String
    End Class

    ' cache for statuses; tiny table so a simple dictionary is fine

    Private ReadOnly _statusLock As New Object()
    ''' <summary>
    ''' Replaced as a whole on reload rather than edited in place, and read under _statusLock by
    ''' GetStatusInfo.
    ''' </summary>
    Private _statusMap As Dictionary(Of Integer, RestaurantTableStatusInfo) = Nothing ' id -> info
    Private _statusLoadedAtUtc As DateTime = DateTime.MinValue
    ''' <summary>
    ''' A map older than this is reloaded on the next lookup.
    ''' </summary>
    Private ReadOnly _statusTtl As TimeSpan = TimeSpan.FromMinutes(5)

    ''' <summary>
    ''' Loads the RestaurantTableStatusMaster table into memory once (or after TTL).
    ''' Uses Code.GetConnection(60) and CommandTimeout=0.
    ''' </summary>
    Private Sub EnsureStatusCacheLoaded(Optional force As Boolean = False)
        ' The expression reduces to: force, or no map yet, or the map older than _statusTtl. It is
        ' checked once without the lock for the common cached case and again inside the lock, so
        ' only one thread reloads.
        Dim needsLoad As Boolean = Not (Not force AndAlso _statusMap IsNot Nothing) OrElse (DateTime.UtcNow - _statusLoadedAtUtc) > _statusTtl

        If Not needsLoad Then
            Exit Sub
        End If

        SyncLock _statusLock
            needsLoad = Not (Not force AndAlso _statusMap IsNot Nothing) OrElse (DateTime.UtcNow - _statusLoadedAtUtc) > _statusTtl
            If Not needsLoad Then
                Exit Sub
            End If

            ' Rows are collected in a separate dictionary and assigned to _statusMap only at the
            ' end; if reading fails part way, the rows read so far become the cache.
            Dim newMap As New Dictionary(Of Integer, RestaurantTableStatusInfo)(16)

            Try
                Using sqlCon As SqlClient.SqlConnection = Code.GetConnection(60)
                    ' Without an open connection the existing map is kept (or an empty one
                    ' created) and the timestamp renewed, so no new attempt happens until the TTL
                    ' passes.
                    If sqlCon Is Nothing OrElse sqlCon.State <> ConnectionState.Open Then
                        _statusMap = If(_statusMap, New Dictionary(Of Integer, RestaurantTableStatusInfo))
                        _statusLoadedAtUtc = DateTime.UtcNow
                        Exit Sub
                    End If

                    Using sqlCmd As New SqlClient.SqlCommand("
SELECT tableStatusID, statusEnName, statusArName, colorHex
FROM dbo.RestaurantTableStatusMaster WITH (NOLOCK)
ORDER BY tableStatusID;", sqlCon)

                        ' Zero means the command waits with no time limit.
                        sqlCmd.CommandTimeout = 0

                        Using rdr = sqlCmd.ExecuteReader()
                            While rdr.Read()
                                ' A null id becomes 0 and null names become empty strings; a later
                                ' row with the same id overwrites an earlier one.
                                Dim id As Integer = If(rdr.IsDBNull(0), 0, rdr.GetInt32(0))
                                Dim nameEn As String = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                                Dim nameAr As String = If(rdr.IsDBNull(2), "", rdr.GetString(2))
                                ' A null colour column gets a gray default, and ParseHexColor
                                ' falls back to gray for text it cannot parse.
                                Dim hex As String = If(rdr.IsDBNull(3), "#9E9E9E", rdr.GetString(3))

                                Dim col As Color = ParseHexColor(hex, Color.FromArgb(158, 158, 158)) ' gray fallback

                                newMap(id) = New RestaurantTableStatusInfo With {
                                    .Id = id,
                                    .NameEn = nameEn,
                                    .NameAr = nameAr,
                                    .ColorHex = hex,
                                    .Color = col
                                }
                            End While
                        End Using
                    End Using
                End Using

            Catch ex As Exception
                Code.MsgBox("Load RestaurantTableStatusMaster failed " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

            ' Runs after a successful read and after a caught exception alike.
            _statusMap = newMap
            _statusLoadedAtUtc = DateTime.UtcNow
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the status info for a given ID (from cache).
    ''' </summary>
    Public Function GetStatusInfo(statusId As Integer) As RestaurantTableStatusInfo
        ' The reload check runs outside the lock; the lookup itself takes the lock because another
        ' thread may be swapping the map.
        EnsureStatusCacheLoaded()

        SyncLock _statusLock
            Dim info As RestaurantTableStatusInfo = Nothing
            If _statusMap IsNot Nothing AndAlso _statusMap.TryGetValue(statusId, info) Then
                Return info
            End If
        End SyncLock

        ' Unknown ids get a new silver entry with empty names that is not stored in the cache; the
        ' empty names make GetStatusName return an empty string.
        Return New RestaurantTableStatusInfo() With {.Id = statusId, .NameEn = "", .NameAr = "", .ColorHex = "#C0C0C0", .Color = Color.Silver}
    End Function

    ''' <summary>
    ''' Returns the status name for the given status id (based on the selected language).
    ''' </summary>
    Public Function GetStatusName(statusId As Integer) As String
        Dim s = GetStatusInfo(statusId)
        ' Arabic prefers NameAr and falls back to NameEn; every other language does the reverse.
        ' The result is empty when both names are empty.
        If Code.Selected_language = LanriDex.LanriDex.Language.Arabic Then
            Return If(String.IsNullOrWhiteSpace(s.NameAr), s.NameEn, s.NameAr)
        End If
        Return If(String.IsNullOrWhiteSpace(s.NameEn), s.NameAr, s.NameEn)
    End Function

    ''' <summary>
    ''' Returns the status color for the given status id.
    ''' </summary>
    Public Function GetStatusColor(statusId As Integer) As Color
        Return GetStatusInfo(statusId).Color
    End Function

    ''' <summary>
    ''' Simple hex parser: "#RRGGBB", "#AARRGGBB".
    ''' </summary>
    Private Function ParseHexColor(hex As String, fallback As Color) As Color
        If String.IsNullOrWhiteSpace(hex) Then Return fallback
        Dim h As String = hex.Trim()
        ' Only one leading '#' is removed, and what remains must be exactly 6 or 8 hex digits.
        ' Example: "#FF8800" gives alpha 255, red 255, green 136, blue 0.
        If h.StartsWith("#") Then h = h.Substring(1)

        Try
            If h.Length = 6 Then
                Dim r = Convert.ToInt32(h.Substring(0, 2), 16)
                Dim g = Convert.ToInt32(h.Substring(2, 2), 16)
                Dim b = Convert.ToInt32(h.Substring(4, 2), 16)
                Return Color.FromArgb(255, r, g, b)
            ElseIf h.Length = 8 Then
                ' In the 8-digit form alpha comes first, matching the argument order of
                ' Color.FromArgb.
                Dim a = Convert.ToInt32(h.Substring(0, 2), 16)
                Dim r = Convert.ToInt32(h.Substring(2, 2), 16)
                Dim g = Convert.ToInt32(h.Substring(4, 2), 16)
                Dim b = Convert.ToInt32(h.Substring(6, 2), 16)
                Return Color.FromArgb(a, r, g, b)
            End If
        Catch
        End Try

        ' Other lengths and invalid hex digits, which make Convert throw, both return the
        ' fallback.
        Return fallback
    End Function


    ' ===== Scroll support (laptop-friendly) =====


    Private WithEvents _vScroll As VScrollBar

    Private Sub EnsureScrollBar()
        Try
            ' Created once, on the first SetTables or paint; later calls return here, so the
            ' Scroll and Resize handlers are attached only once.
            If _vScroll IsNot Nothing Then Exit Sub
            _vScroll = New VScrollBar() With {
                .Dock = DockStyle.Right,
                .Width = 44,
                .Minimum = 0,
                .LargeChange = Math.Max(100, Me.ClientSize.Height),
                .SmallChange = 40,
                .Visible = True
            }
            AddHandler _vScroll.Scroll, AddressOf OnScrollBarChanged
            Me.Controls.Add(_vScroll)
            ' On resize, the range is recomputed so LargeChange and Enabled follow the new client
            ' height.
            AddHandler Me.Resize, Sub() SafeUpdateScroll()
        Catch
        End Try
    End Sub

    Private Sub OnScrollBarChanged(sender As Object, e As ScrollEventArgs)
        Try
            Invalidate()
        Catch
        End Try
    End Sub

    Private Function ViewToModel(pt As Point) As Point
        ' Inverse of the paint translation: adds the scroll offset so a mouse point matches stored
        ' table positions. X is unchanged because only vertical scrolling exists.
        Dim yOff As Integer = If(_vScroll Is Nothing, 0, _vScroll.Value)
        Return New Point(pt.X, pt.Y + yOff)
    End Function

    Private Sub SafeUpdateScroll()
        ' Called from paint, resize and SetTables, where an exception must not escape.
        Try
            UpdateScrollRange()
        Catch
        End Try
    End Sub

    Public Sub AutoArrange()
        Try
            Dim dlg As New frmAutoArrangeOptions()
            ' The dialog supplies gaps, padding, columns, row limit and optional target sizes;
            ' packing is always Compact with centring on.
            If dlg.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                AutoArrange(dlg.HGap, dlg.VGap, dlg.PaddingVal, dlg.PerRow, GridPackMode.Compact, True, dlg.ChangeWidth, dlg.ChangeHeight, dlg.TargetWidth, dlg.TargetHeight, dlg.MaxRows)
            End If
        Catch ex As Exception
            Code.MsgBox("ShowAutoArrangeDialog: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ===== AutoArrange options (optional) =====
    Public Enum GridPackMode
        ''' <summary>
        ''' Uniform gives every column the widest table's width and every row the tallest table's
        ''' height, or the targets when set.
        ''' </summary>
        Uniform = 0 ' same width/height for all cells
        Compact = 1 ' per-column width and per-row height (tight, "upper-left packed")
    End Enum


    ''' <summary>
    ''' Lays the tables out on a grid in steps (sort, measure, choose columns, size cells, place)
    ''' and writes the new locations, and sizes when requested, straight into the table objects.
    ''' </summary>
    Public Sub AutoArrange(Optional hGap As Integer = 12, Optional vGap As Integer = 12,
                      Optional padding As Integer = 10, Optional perRow As Integer = 0,
                      Optional packMode As GridPackMode = GridPackMode.Compact,
                      Optional centerInCell As Boolean = True,
                      Optional changeWidth As Boolean = False,
                      Optional changeHeight As Boolean = False,
                      Optional targetWidth As Integer = 0,
                      Optional targetHeight As Integer = 0,
                      Optional maxRows As Integer = 0)
        Try
            ' An empty list is left alone. Tables are then ordered by English name, else Arabic
            ' name, else code, case-insensitively, and that order becomes the new list.
            If _tables Is Nothing OrElse _tables.Count = 0 Then Exit Sub

            ' Enable scrollbar for AutoArrange
            Me.AutoScroll = True

            ' 1) Sort by name (fallback to code)
            Dim ordered = _tables.OrderBy(Function(t) If(Not String.IsNullOrWhiteSpace(t.tableEnName), t.tableEnName,
                                              If(Not String.IsNullOrWhiteSpace(t.tableArName), t.tableArName, t.tableCode)),
                                      StringComparer.OrdinalIgnoreCase).ToList()

            ' 2) Capture widths/heights
            Dim wAll() As Integer = ordered.Select(Function(t) Math.Max(MIN_W, t.tableWidth)).ToArray()
            ' wAll(i) and hAll(i) line up with ordered(i); the same arrays drive the column and
            ' row sizes and the centring step.
            Dim hAll() As Integer = ordered.Select(Function(t) Math.Max(MIN_H, t.tableHeight)).ToArray()

            ' 3) Resolve column count and row count
            Dim cols As Integer
            Dim rows As Integer

            If perRow > 0 Then
                ' perRow takes precedence over maxRows. Example for maxRows: 10 tables with
                ' maxRows 3 give 4 columns, then 3 rows holding 4, 4 and 2 tables.
                cols = Math.Max(1, perRow)
            ElseIf maxRows > 0 Then
                cols = Math.Max(1, CInt(Math.Ceiling(ordered.Count / CDbl(maxRows))))
            Else
                ' fallback: estimate how many columns would fit if there is no explicit max rows given
                Dim avgW As Integer = Math.Max(MIN_W, CInt(wAll.Average()))
                ' Example: client width 800 and padding 10 leave 780; with an average width of 80
                ' and hGap 12, (780 + 12) \ (80 + 12) gives 8 columns.
                Dim availW As Integer = Math.Max(100, Me.ClientSize.Width - padding * 2)
                ' cells consume (cellW + hGap) per column, last gap doesn't count if exact fit is desired
                ' so, cells per row = floor((availW + hGap) / (avgW + hGap))
                cols = Math.Max(1, (availW + hGap) \ (avgW + hGap))
            End If

            ' Cells fill left to right, so item i lands in row i \ cols and column i Mod cols.
            rows = Math.Max(1, CInt(Math.Ceiling(ordered.Count / CDbl(cols))))

            ' 4) Determine per-column widths and per-row heights
            Dim colW As Integer() = New Integer(cols - 1) {}
            Dim rowH As Integer() = New Integer(rows - 1) {}

            If packMode = GridPackMode.Uniform Then
                ' A target replaces the largest size only when its change flag is set and the
                ' target is positive.
                Dim maxW As Integer = If(changeWidth AndAlso targetWidth > 0, targetWidth, wAll.Max())
                Dim maxH As Integer = If(changeHeight AndAlso targetHeight > 0, targetHeight, hAll.Max())
                For c = 0 To cols - 1
                    colW(c) = maxW
                Next
                For r = 0 To rows - 1
                    rowH(r) = maxH
                Next
            Else
                ' Compact makes each column as wide as its widest table and each row as tall as
                ' its tallest. Example: widths 60 and 100 in column 0 and 80 in column 1 give colW
                ' {100, 80}.
                For i = 0 To ordered.Count - 1
                    Dim row = i \ cols, col = i Mod cols
                    colW(col) = Math.Max(colW(col), wAll(i))
                    rowH(row) = Math.Max(rowH(row), hAll(i))
                Next
                ' A positive target with changeWidth overrides every column width, even when a
                ' column holds wider tables.
                If changeWidth AndAlso targetWidth > 0 Then
                    For c = 0 To cols - 1
                        colW(c) = targetWidth
                    Next
                End If
                If changeHeight AndAlso targetHeight > 0 Then
                    For r = 0 To rows - 1
                        rowH(r) = targetHeight
                    Next
                End If
            End If

            ' 5) Convert to cumulative positions
            Dim xPos As Integer() = New Integer(cols - 1) {}
            Dim yPos As Integer() = New Integer(rows - 1) {}
            ' Each offset is the previous offset plus that column's width and one gap. Example:
            ' padding 10, colW(0)=100 and hGap 12 give xPos(1)=122.
            xPos(0) = padding
            For c As Integer = 1 To cols - 1
                xPos(c) = xPos(c - 1) + colW(c - 1) + hGap
            Next
            yPos(0) = padding
            For r As Integer = 1 To rows - 1
                yPos(r) = yPos(r - 1) + rowH(r - 1) + vGap
            Next

            ' 6) Place + optional centering
            For i As Integer = 0 To ordered.Count - 1
                Dim r As Integer = i \ cols, cIdx As Integer = i Mod cols
                Dim cellW As Integer = wAll(i), cellH As Integer = hAll(i)

                Dim px As Integer = xPos(cIdx)
                Dim py As Integer = yPos(r)

                ' Centring uses the table's size before any change below. Example: colW 100 and a
                ' table 80 wide add 10 px; a table wider than its cell is not shifted left.
                If centerInCell Then
                    px += Math.Max(0, (colW(cIdx) - cellW) \ 2)
                    py += Math.Max(0, (rowH(r) - cellH) \ 2)
                End If

                ordered(i).locationX = px
                ordered(i).locationY = py

                ' With changeWidth but no target, each table takes its column's full width, after
                ' it was already offset for centring by its old width.
                If changeWidth Then
                    ordered(i).tableWidth = If(targetWidth > 0, targetWidth, colW(cIdx))
                End If
                If changeHeight Then
                    ordered(i).tableHeight = If(targetHeight > 0, targetHeight, rowH(r))
                End If
            Next

            ' Update scroll range to fit all arranged tables
            Dim totalHeight As Integer = padding + rowH.Take(rows).Sum() + Math.Max(0, rows - 1) * vGap
            ' Height is the top padding, all row heights and the gaps between rows. Example: 3
            ' rows of 60 with vGap 12 and padding 10 give 10 + 180 + 24 = 214; the minimum size is
            ' never below the client height.
            Me.AutoScrollMinSize = New Size(0, Math.Max(totalHeight, Me.ClientSize.Height))

            ' The sorted list replaces _tables, so after arranging, drawing order and hit-test
            ' priority follow the name order.
            _tables = ordered
            Invalidate()

        Catch ex As Exception
            Code.MsgBox("AutoArrange failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
