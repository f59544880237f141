' Draws a scrollable one-day booking grid as a custom Windows Forms control, with time rows down
' the left, one column per staff member and a card for each appointment. SetData hands in the
' staff and appointment lists, normalizes each appointment's slot span and sizes the scrollbar.
' Each OnPaint pass rebuilds the card and edit-button rectangle maps, and the mouse handlers
' hit-test against those maps, so hit-testing reflects the last painted layout. Mouse input
' selects cards, opens edit requests, resizes durations by dragging the bottom grip and scrolls by
' dragging the body. Results leave through three events, and a resize writes DurationMin and
' SlotSpan straight onto the shared appointment object.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
#Region "Paint + Mouse Interactions"

''' <summary>
''' Owns its own vertical scrollbar; all grid rows are addressed by absolute slot index counted from
''' _workStart, and _firstVisibleSlot maps those indices to screen rows.
''' </summary>
Public Class SalonScheduleView
    Inherits Control

#Region "Init & Data"
    ''' <summary>
    ''' Minutes per grid row; the public setter keeps it at 1 or more, so the many divisions by it
    ''' cannot divide by zero.
    ''' </summary>
    Private _slotMinutes As Integer = 15
    ''' <summary>
    ''' Pixel height of one slot row, also reused as the height of the staff header row.
    ''' </summary>
    Private _slotHeight As Integer = 32
    ''' <summary>
    ''' The working window runs from 07:00 to 23:59, which is 959 minutes; with 15-minute slots that
    ''' gives 64 rows.
    ''' </summary>
    Private _workStart As TimeSpan = New TimeSpan(7, 0, 0)
    Private _workEnd As TimeSpan = New TimeSpan(23, 59, 0)
    ''' <summary>
    ''' Replaced wholesale by SetData; the appointment objects inside are shared with the caller,
    ''' and resizing writes to them directly.
    ''' </summary>
    Private _staff As New List(Of StaffModel)()
    Private _appointments As New List(Of AppointmentModel)()

    ' Vertical scroll
    Private _vScroll As VScrollBar
    ''' <summary>
    ''' Absolute slot index shown in the top body row; every scroll path sets it to the scrollbar's
    ''' Value so the two stay equal.
    ''' </summary>
    Private _firstVisibleSlot As Integer = 0
    ''' <summary>
    ''' Row count of the whole working day, always at least 1; slot indices at or beyond it are
    ''' treated as out of range.
    ''' </summary>
    Private _totalSlots As Integer

    ' Layout constants
    Private Const TimeColWidth As Integer = 70
    ''' <summary>
    ''' Side length in pixels of the round edit button drawn in each card's top-right corner.
    ''' </summary>
    Private Const EditButtonSize As Integer = 18

    ' Mapping for hit-testing
    Private _cardRects As New Dictionary(Of AppointmentModel, Rectangle)()
    ''' <summary>
    ''' Same keys as _cardRects; holds the edit button circle, which lies inside the card rectangle.
    ''' </summary>
    Private _editRects As New Dictionary(Of AppointmentModel, Rectangle)()

    ' Interaction state
    Private _selectedAppt As AppointmentModel
    ''' <summary>
    ''' Non-null only between a mouse-down on a resize grip and the following mouse-up.
    ''' </summary>
    Private _resizingAppt As AppointmentModel
    ''' <summary>
    ''' Mouse Y and original duration captured at grip press; the drag computes a new duration
    ''' relative to these, not incrementally.
    ''' </summary>
    Private _resizeStartY As Integer
    Private _resizeStartDuration As Integer
    ''' <summary>
    ''' Card under the pointer, used to lighten its fill and draw a blue border.
    ''' </summary>
    Private _hoverAppt As AppointmentModel
    Private _hoverEditAppt As AppointmentModel
    ''' <summary>
    ''' Set while the pointer is over a grip; only compared to decide whether a repaint is needed.
    ''' </summary>
    Private _isOverResizeZone As Boolean

    ''' <summary>
    ''' Drag-scroll state: pressing the left button records the start Y and scroll value, and
    ''' mouse-move scrolls by whole slots from there.
    ''' </summary>
    Private _touchScrolling As Boolean
    Private _touchStartY As Integer
    Private _touchStartScroll As Integer


    ''' <summary>
    ''' Raised when the edit circle of a card is pressed; the card also becomes selected.
    ''' </summary>
    Public Event EditAppointmentRequested(appt As AppointmentModel)
    ''' <summary>
    ''' Raised once on mouse-up after a grip drag, after DurationMin and SlotSpan already hold the
    ''' new values.
    ''' </summary>
    Public Event AppointmentResized(appt As AppointmentModel)
    ''' <summary>
    ''' Raised with the staff member of the clicked column and the start time of the clicked row,
    ''' only when no card, grip or edit button was hit.
    ''' </summary>
    Public Event EmptySlotClicked(staff As StaffModel, slotStart As TimeSpan)
    ''' <summary>
    ''' Height of the drawn grip bar; the hit band in HitTestResizeZone uses 7 pixels instead,
    ''' slightly taller than the drawn bar.
    ''' </summary>
    Private Const ResizeGripHeight As Integer = 5
    ''' <summary>
    ''' Sets up double-buffered custom painting and a 40-pixel scrollbar docked on the right; the
    ''' scrollbar width is later subtracted from the drawing area.
    ''' </summary>
    Public Sub New()
        Try

            ' UserPaint plus AllPaintingInWmPaint and OptimizedDoubleBuffer route all drawing
            ' through OnPaint into a back buffer, avoiding flicker; ResizeRedraw repaints on every
            ' size change.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            _vScroll = New VScrollBar() With {.Dock = DockStyle.Right, .Width = 40}
            AddHandler _vScroll.Scroll, AddressOf VScroll_Scroll
            Controls.Add(_vScroll)
            ' Runs before any data or real size exists, so the first scrollbar range comes from
            ' the default client height.
            UpdateSlotCount()
        Catch ex As Exception
            Code.MsgBox("SalonScheduleView.New failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the slot length changes every row index, so spans, slot count and scroll range are
    ''' all recomputed before repainting.
    ''' </summary>
    Public Property SlotMinutes As Integer
        Get
            Return _slotMinutes
        End Get
        Set(value As Integer)
            ' Values below 1 are raised to 1, so 0 or negatives still give a valid grid of
            ' one-minute rows.
            _slotMinutes = Math.Max(1, value)
            ' Spans must be recomputed before the slot count, because both depend on the new slot
            ' length.
            NormalizeSlotSpanFromDuration()
            UpdateSlotCount()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Null arguments become empty lists, so later loops never meet Nothing; the lists are kept by
    ''' reference, not copied.
    ''' </summary>
    Public Sub SetData(staff As List(Of StaffModel), appts As List(Of AppointmentModel))
        Try
            _staff = If(staff, New List(Of StaffModel)())
            _appointments = If(appts, New List(Of AppointmentModel)())
            NormalizeSlotSpanFromDuration()
            UpdateSlotCount()
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("SetData failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each appointment's SlotSpan as its duration in whole slots, rounded up and at least
    ''' one slot; for example 40 minutes at 15 per slot gives 40/15 = 2.67, so 3, and 0 minutes is
    ''' first raised to 15, giving 1.
    ''' </summary>
    Private Sub NormalizeSlotSpanFromDuration()
        Try
            For Each ap In _appointments
                Dim d = Math.Max(_slotMinutes, ap.DurationMin)
                Dim span = Math.Ceiling(d / _slotMinutes)
                ap.SlotSpan = Math.Max(1, CInt(span))
            Next
        Catch ex As Exception
            Code.MsgBox("NormalizeSlotSpanFromDuration failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Derives the total row count and configures the scrollbar in slot units; for example 959
    ''' minutes / 15 = 63.93, rounded up to 64 slots, so Maximum is 63, and a 400-pixel client gives
    ''' 400 \ 32 = 12 visible rows as LargeChange.
    ''' </summary>
    Private Sub UpdateSlotCount()
        Try
            Dim totalLineMinutes As Integer = CInt((_workEnd - _workStart).TotalMinutes)
            _totalSlots = Math.Max(1, CInt(Math.Ceiling(totalLineMinutes / _slotMinutes)))
            ' Number of visible slots in viewport
            Dim visibleSlots As Integer = Math.Max(1, ClientSize.Height \ _slotHeight)
            ' Configure scrollbar: allow scrolling from 0 to TotalSlots-1 in slot indices
            _vScroll.Minimum = 0
            _vScroll.Maximum = Math.Max(0, _totalSlots - 1)
            _vScroll.LargeChange = Math.Max(1, visibleSlots)
            _vScroll.SmallChange = 1

            ' A Windows Forms scrollbar only reaches Maximum - LargeChange + 1 through user
            ' interaction, so the same ceiling is applied here; with Maximum 63 and LargeChange 12
            ' the top row can be at most slot 52, keeping the last page full.
            Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
            If _vScroll.Value > maxValue Then _vScroll.Value = maxValue
            ' Keeps the painted top row in step with a Value that may have just been pulled down
            ' by a resize.
            _firstVisibleSlot = _vScroll.Value
        Catch ex As Exception
            Code.MsgBox("UpdateSlotCount failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps the new value to the same last-page ceiling used elsewhere; writing e.NewValue also
    ''' moves the scrollbar thumb to the clamped position.
    ''' </summary>
    Private Sub VScroll_Scroll(sender As Object, e As ScrollEventArgs)
        Try
            Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
            If e.NewValue > maxValue Then e.NewValue = maxValue
            _firstVisibleSlot = e.NewValue
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("VScroll_Scroll failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls by the system's wheel-lines setting per notch, one slot per line; a delta of +120
    ''' with 3 lines per notch moves up 3 slots, and -240 moves down 6.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        Try
            Dim linesPerNotch As Integer = Math.Max(1, SystemInformation.MouseWheelScrollLines)
            ' Division by 120 truncates toward zero, so wheel deltas smaller than one full notch
            ' produce no scroll.
            Dim notches As Integer = CInt(Fix(e.Delta / 120.0))
            Dim rawDelta As Integer = -notches * linesPerNotch
            ' Clamp to scroll bounds
            Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
            Dim newValue As Integer = Math.Max(_vScroll.Minimum, Math.Min(maxValue, _vScroll.Value + rawDelta))
            _vScroll.Value = newValue
            _firstVisibleSlot = newValue
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("OnMouseWheel failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A new height changes how many rows fit, so LargeChange and the scroll ceiling must be
    ''' recomputed.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Try
            UpdateSlotCount()
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("OnResize failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Paints in a fixed order: grid lines and labels first, then staff headers, then cards over
    ''' the grid, then the empty-slot hover label last so nothing covers it.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)
            ' Reset mappings each paint
            _cardRects.Clear()
            _editRects.Clear()

            Dim contentRect As Rectangle = ClientRectangle
            ' The docked scrollbar sits inside the client area, so its width is removed to keep
            ' columns from drawing under it.
            contentRect.Width -= _vScroll.Width

            ' Header row and body area
            Dim headerH As Integer = _slotHeight
            Dim headerRect As New Rectangle(contentRect.Left + TimeColWidth, contentRect.Top, Math.Max(0, contentRect.Width - TimeColWidth), headerH)
            Dim bodyRect As New Rectangle(contentRect.Left, contentRect.Top + headerH, contentRect.Width, Math.Max(0, contentRect.Height - headerH))

            ' Clear background
            e.Graphics.Clear(Color.White)

            ' An empty staff list still yields one column, with grid lines but no header name;
            ' columns are never narrower than 60 pixels, so many staff can overflow the visible
            ' width.
            Dim staffCount As Integer = Math.Max(1, _staff.Count)
            Dim staffColWidth As Integer = If(staffCount > 0, Math.Max(60, headerRect.Width \ staffCount), 60)
            ' Counts whole rows that fit in the body below the header; at least 1 even when the
            ' control is very short.
            Dim visibleSlots As Integer = Math.Max(1, If(_slotHeight > 0 AndAlso bodyRect.Height > 0, bodyRect.Height \ _slotHeight, 1))

            ' 1) Time labels + horizontal lines for visible slots
            DrawTimeAndHorizontalLines(e.Graphics, bodyRect, visibleSlots)
            ' 2) Staff header + vertical lines per column (uses headerRect.Top for header row Y)
            DrawStaffHeaderAndVerticalLines(e.Graphics, contentRect, headerRect, bodyRect, staffColWidth, staffCount)
            ' 3) Appointment cards + overlays + resize grip + text
            DrawAppointmentCards(e.Graphics, contentRect, bodyRect, staffColWidth, visibleSlots)
            ' Draw slot time label when hovering an empty slot
            DrawHoverEmptySlotOverlay(e.Graphics, contentRect, bodyRect, staffColWidth, visibleSlots)


        Catch ex As Exception
            Code.MsgBox($"SalonScheduleView.OnPaint failed: {ex.Message}", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


#End Region

#Region "Paint Helpers"

    ' Draws time labels (left column) and horizontal slot lines for the visible slots
    Private Sub DrawTimeAndHorizontalLines(g As Graphics, bodyRect As Rectangle, visibleSlots As Integer)
        ' Runs from 0 to visibleSlots inclusive, so one extra row is drawn and clipped at the
        ' bottom edge; the loop stops early at the last slot of the day.
        For row As Integer = 0 To visibleSlots
            Dim slotIndex As Integer = _firstVisibleSlot + row
            If slotIndex >= _totalSlots Then Exit For
            Dim lineY As Integer = bodyRect.Top + row * _slotHeight

            ' Time label in the time column
            Dim halfRect As New Rectangle(bodyRect.Left, lineY, TimeColWidth, _slotHeight)
            ' The label is the slot's start time from the start of the working day; for example
            ' slot 5 with 15-minute slots is 07:00 + 75 minutes, shown as 08:15 AM.
            Dim t As TimeSpan = _workStart + TimeSpan.FromMinutes(slotIndex * _slotMinutes)
            Dim halfWork As DateTime = DateTime.Today.Add(t)
            Dim halfText = halfWork.ToString("hh:mm tt")
            TextRenderer.DrawText(g, halfText, Font, halfRect, Color.Black, TextFormatFlags.VerticalCenter)

            ' Horizontal line at slot boundary
            g.DrawLine(Pens.Gainsboro, bodyRect.Left, lineY, bodyRect.Right, lineY)
        Next
    End Sub

    ' Draws staff headers (top row) and per-staff vertical lines across the body
    Private Sub DrawStaffHeaderAndVerticalLines(g As Graphics, contentRect As Rectangle, headerRect As Rectangle, bodyRect As Rectangle, staffColWidth As Integer, staffCount As Integer)
        ' staffCount comes from OnPaint and is at least 1, so the loop runs at least once.
        If staffCount <= 0 Then Exit Sub

        ' Iterate columns, draw lines and staff names
        For col As Integer = 0 To staffCount - 1
            ' Column lines start after the fixed time column and repeat every staffColWidth
            ' pixels, matching the card X computation and HitTestEmptySlot.
            Dim colX As Integer = contentRect.Left + TimeColWidth + col * staffColWidth
            g.DrawLine(Pens.Gainsboro, colX, bodyRect.Top, colX, bodyRect.Bottom)

            ' Draw staff header only if we have a staff at this column
            If col < _staff.Count Then
                Dim staffRect As New Rectangle(colX, headerRect.Top, staffColWidth, headerRect.Height)
                Dim staffName = _staff(col).StaffName
                TextRenderer.DrawText(g, staffName, Font, staffRect, Color.Black,
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        Next
    End Sub

    ' Draws appointment cards: card rect, highlight overlays, edit button with icon, duration/time header, text, and resize grip
    Private Sub DrawAppointmentCards(g As Graphics, contentRect As Rectangle, bodyRect As Rectangle, staffColWidth As Integer, visibleSlots As Integer)
        ' Nothing to draw leaves both hit-test maps empty after the earlier Clear.
        If _appointments Is Nothing OrElse _appointments.Count = 0 Then
            Exit Sub
        End If

        ' Visible window is [_firstVisibleSlot .. _firstVisibleSlot + visibleSlots]
        For Each ap In _appointments
            ' Compute staff column
            Dim staffCol As Integer = StaffIndex(ap.StaffId)
            ' Appointments whose StaffId matches no loaded staff member are not drawn, so they
            ' also cannot be clicked.
            If staffCol < 0 Then
                Continue For ' staff not present
            End If

            ' Compute start slot from appointment time of day
            Dim startSlot As Integer = TimeToSlot(ap.AppTime.TimeOfDay)
            ' A start before 07:00, or at or past the last slot, maps to -1 and the card is
            ' skipped entirely.
            If startSlot < 0 Then
                ' Outside working hours; skip drawing
                Continue For
            End If

            ' Compute span slot using duration now (SlotSpan kept in sync externally)
            Dim duration As Integer = Math.Max(_slotMinutes, ap.DurationMin)
            ' The span is recomputed from DurationMin here rather than read from SlotSpan, so a
            ' card resized mid-drag draws at its new height at once.
            Dim spanSlot As Integer = Math.Max(1, CInt(Math.Ceiling(duration / _slotMinutes)))
            Dim endSlot As Integer = startSlot + spanSlot - 1

            ' Check overlap with visible window
            If endSlot < _firstVisibleSlot Then
                Continue For
            End If

            ' Cards starting below the extra partially visible row are skipped.
            If startSlot > _firstVisibleSlot + visibleSlots Then
                Continue For
            End If

            ' Clamp to visible window and compute Y and height
            Dim renderStartSlot As Integer = Math.Max(startSlot, _firstVisibleSlot)
            ' Cards that began above the viewport are drawn from the top row down; for example
            ' startSlot 10, span 3 and top row 11 give a card starting at the body top, (min(12,
            ' 23) - 11 + 1) * 32 = 64 pixels tall.
            Dim cardTop As Integer = bodyRect.Top + (renderStartSlot - _firstVisibleSlot) * _slotHeight
            Dim cardHeight As Integer = (Math.Min(endSlot, _firstVisibleSlot + visibleSlots) - renderStartSlot + 1) * _slotHeight

            ' Compute card X based on staff column (small inner margin)
            Dim cardX As Integer = contentRect.Left + TimeColWidth + staffCol * staffColWidth + 2
            ' A 2-pixel inset on each side and 4 pixels off the height leave a visible gap between
            ' adjacent cards and grid lines.
            Dim cardRect As New Rectangle(cardX, cardTop, staffColWidth - 4, cardHeight - 4)

            ' Card background color from status
            Dim color As Color = ResolveStatusColor(ap.Status)

            ' Selected card: light green fill that persists after mouse up
            If ap Is _selectedAppt Then
                ' Selection wins over hover, so a selected card stays light green even while the
                ' pointer is over it.
                color = Color.LightGreen
            ElseIf ap Is _hoverAppt Then
                ' Lighten base color slightly on hover
                color = ControlPaint.Light(color)
            End If

            ' Fill card background
            Using bg As New SolidBrush(color)
                g.FillRectangle(bg, cardRect)
            End Using

            ' Selected card: red border; hover: blue border; otherwise gray
            Dim borderBrush As Brush
            If ap Is _selectedAppt Then
                ' Border style follows the same precedence as the fill: selected, then hover, then
                ' the default gray hatch.
                borderBrush = New HatchBrush(HatchStyle.DarkHorizontal, Color.Red, Color.Transparent)
            ElseIf ap Is _hoverAppt Then
                borderBrush = New HatchBrush(HatchStyle.LightVertical, Color.DodgerBlue, Color.Transparent)
            Else
                borderBrush = New HatchBrush(HatchStyle.Percent20, Color.Gray, Color.Transparent)
            End If

            Using pen As New Pen(borderBrush, 2)
                g.DrawRectangle(pen, cardRect)
            End Using
            ' The brush is disposed separately because the pen built from it is disposed first by
            ' its Using block.
            borderBrush.Dispose()


            ' Edit button rectangle in top-right corner
            Dim editRect As New Rectangle(cardRect.Right - EditButtonSize - 2, cardRect.Top + 2, EditButtonSize, EditButtonSize)

            ' Background circle (default white; light yellow on hover)
            If ap Is _hoverEditAppt Then
                g.FillEllipse(Brushes.LightYellow, editRect)
            Else
                g.FillEllipse(Brushes.White, editRect)
            End If

            ' Border and icon
            g.DrawEllipse(Pens.Gray, editRect)

            Try
                ' Each access to My.Resources returns a new Bitmap instance, so disposing it after
                ' drawing is safe to repeat every paint.
                Using editIcon As Bitmap = My.Resources.editline
                    ' Center the icon inside the 18x18 circle
                    Dim iconRect As New Rectangle(editRect.Left + (editRect.Width - EditButtonSize) \ 2,
                                                  editRect.Top + (editRect.Height - EditButtonSize) \ 2,
                                                  EditButtonSize, EditButtonSize)
                    g.DrawImage(editIcon, iconRect)
                End Using
            Catch
                ' If icon resource is missing, keep the circle without an icon
            End Try


            ' When duration exceeds one slot, draw a duration header.
            Dim DurationHeaderHeight As Integer = 0
            ' Only cards longer than one slot get a duration line; its 16-pixel height is later
            ' removed from the text area below.
            If ap.DurationMin > _slotMinutes Then
                DurationHeaderHeight = 16
                ' Zero or negative durations fall back to one slot before formatting.
                Dim dur As Integer = Math.Max(_slotMinutes, If(ap.DurationMin > 0, ap.DurationMin, _slotMinutes))
                Dim ts As TimeSpan = TimeSpan.FromMinutes(dur)
                ' e.g. 01:30 (90m)
                Dim durText As String = $"{ts.ToString("hh\:mm")} ({dur}m)"
                ' The duration text stops short of the edit button so the two never overlap.
                Dim durRect As New Rectangle(cardRect.Left + 4, cardRect.Top + 2, cardRect.Width - EditButtonSize - 8, DurationHeaderHeight)
                TextRenderer.DrawText(g, durText, Font, durRect, Color.Black, TextFormatFlags.VerticalCenter)
            End If

            ' Draw patient/service text limited to remaining card area
            DrawAppointmentText(g, ap, cardRect, DurationHeaderHeight)

            ' Resize grip (visible when card tall enough)
            If cardHeight >= 9 Then
                ' Fixed-height grip at bottom
                Dim gripRect As New Rectangle(cardRect.Left + 6, cardRect.Bottom - ResizeGripHeight - 1, cardRect.Width - 12, ResizeGripHeight)
                ' A semi-transparent gray fill lets the card colour show through the grip bar.
                Using gripBrush As New SolidBrush(Color.FromArgb(140, Color.DarkGray))
                    g.FillRectangle(gripBrush, gripRect)
                End Using
                g.DrawRectangle(Pens.Gray, gripRect)
            End If

            ' Update hit-test map for this appointment card
            _cardRects(ap) = cardRect
            ' Both maps are written together, so every card rectangle has a matching edit
            ' rectangle for the same appointment key.
            _editRects(ap) = editRect
        Next
    End Sub

    ''' <summary>
    ''' Stacks patient name, invoice reference and service names downward inside the card, shrinking
    ''' the area by a 4-pixel margin and the duration header height, and stopping once the next line
    ''' would start below the card.
    ''' </summary>
    Private Sub DrawAppointmentText(g As Graphics, ap As AppointmentModel, cardRect As Rectangle, DurationHeaderHeight As Integer)
        Try
            Dim textRect As Rectangle = cardRect
            textRect.Inflate(-4, -4)
            textRect.Y += DurationHeaderHeight
            textRect.Height -= DurationHeaderHeight

            ' A blank name is shown as a placeholder; real names are upper-cased with invariant
            ' culture.
            Dim patientText As String = If(String.IsNullOrWhiteSpace(ap.PatientName), "(NO NAME)", ap.PatientName.ToUpperInvariant())
            Dim invoiceRefText As String = If(String.IsNullOrWhiteSpace(ap.inv_doc_ref), String.Empty, "INV: " & ap.inv_doc_ref)
            ' Optional: include service names (comma-joined) if available
            Dim serviceText As String = String.Empty
            If ap.Services IsNot Nothing AndAlso ap.Services.Count > 0 Then
                ' Service names are joined in list order into one comma-separated line.
                serviceText = String.Join(", ", ap.Services.Select(Function(s) s.ServiceName))
            End If

            Dim y As Integer = textRect.Top


            ' Three derived fonts are created and disposed on every card paint: bold for the name,
            ' 1.5 points smaller for the invoice and 1 point smaller for services.
            Using boldFont As New Font(Font, FontStyle.Bold), invoiceFont As New Font(Font.FontFamily, Font.Size - 1.5F, FontStyle.Regular), serviceFont As New Font(Font.FontFamily, Font.Size - 1.0F, FontStyle.Regular)
                If Not String.IsNullOrEmpty(patientText) Then
                    ' The name height is measured at the card width with word wrapping, and this
                    ' first line is not cut at the text area's bottom, so it can overflow a short
                    ' card.
                    Dim p = TextRenderer.MeasureText(g, patientText, boldFont, New Size(textRect.Width, 0), TextFormatFlags.WordBreak)
                    Dim rText = New Rectangle(textRect.Left, y, textRect.Width, p.Height)
                    TextRenderer.DrawText(g, patientText, boldFont, rText, Color.Black, TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak)
                    y = rText.Bottom + 1
                End If

                If Not String.IsNullOrEmpty(invoiceRefText) AndAlso y < textRect.Bottom Then
                    Dim invSize = TextRenderer.MeasureText(g, invoiceRefText, invoiceFont, New Size(textRect.Width, 0), TextFormatFlags.WordBreak)
                    ' The invoice line is cut to whatever height remains, so the end ellipsis
                    ' appears when it does not fit.
                    Dim hL = Math.Min(invSize.Height, textRect.Bottom - y)
                    Dim rText = New Rectangle(textRect.Left, y, textRect.Width, hL)
                    TextRenderer.DrawText(g, invoiceRefText, invoiceFont, rText, Color.FromArgb(32, 64, 128), TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak)
                    y = rText.Bottom + 1
                End If

                If Not String.IsNullOrEmpty(serviceText) AndAlso y < textRect.Bottom Then
                    Dim s = TextRenderer.MeasureText(g, serviceText, serviceFont, New Size(textRect.Width, 0), TextFormatFlags.WordBreak)
                    Dim hS = Math.Min(s.Height, textRect.Bottom - y)
                    Dim rText = New Rectangle(textRect.Left, y, textRect.Width, hS)
                    TextRenderer.DrawText(g, serviceText, serviceFont, rText, Color.DimGray, TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox($"DrawAppointmentText failed: {ex.Message}", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the slot's start time in gray inside a hovered empty cell; the indices come from
    ''' OnMouseMove, and -1 in either means nothing is shown.
    ''' </summary>
    Private Sub DrawHoverEmptySlotOverlay(g As Graphics, contentRect As Rectangle, bodyRect As Rectangle, staffColWidth As Integer, visibleSlots As Integer)
        ' Only draw when hit test has flagged a valid empty slot
        If _hoverEmptySlotIndex < 0 OrElse _hoverEmptyColumnIndex < 0 Then Exit Sub

        ' Ensure the hovered slot row is within current visible window
        If _hoverEmptySlotIndex < _firstVisibleSlot OrElse _hoverEmptySlotIndex > _firstVisibleSlot + visibleSlots Then Exit Sub

        ' Compute the row position and horizontal band for the hovered slot
        Dim rowIndexInView As Integer = _hoverEmptySlotIndex - _firstVisibleSlot
        Dim y As Integer = bodyRect.Top + rowIndexInView * _slotHeight
        Dim colX As Integer = contentRect.Left + TimeColWidth
        Dim cardX As Integer = colX + _hoverEmptyColumnIndex * staffColWidth

        ' Cell spanning one full slot band for the staff column
        Dim hoverRect As New Rectangle(cardX, y, staffColWidth, _slotHeight)

        ' Draw the slot time in gray text, centered over the hovered cell
        Dim t As TimeSpan = _workStart + TimeSpan.FromMinutes(_hoverEmptySlotIndex * _slotMinutes)
        Dim halfWork As DateTime = DateTime.Today.Add(t)
        Dim timeText = halfWork.ToString("hh:mm tt")
        TextRenderer.DrawText(g, timeText, Font, hoverRect, Color.DarkGray, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

#End Region

#Region "Mouse Interaction Helper"

    ''' <summary>
    ''' Returns the column of the first staff member whose ID matches, ignoring case, or -1 when
    ''' none matches; a column index is also the staff list position.
    ''' </summary>
    Private Function StaffIndex(staffId As String) As Integer
        Try
            For i As Integer = 0 To _staff.Count - 1
                If String.Equals(_staff(i).StaffId, staffId, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            Next
        Catch ex As Exception
            Code.MsgBox("StaffIndex failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Maps a time of day to a slot by flooring minutes since 07:00; for example 09:40 is 160
    ''' minutes, so floor(160 / 15) = slot 10, while 06:30 and anything at or past the last slot
    ''' give -1.
    ''' </summary>
    Private Function TimeToSlot(t As TimeSpan) As Integer
        Try
            Dim minutesFromStart As Double = (t - _workStart).TotalMinutes
            If minutesFromStart < 0 Then
                Return -1
            End If
            Dim slot As Integer = CInt(Math.Floor(minutesFromStart / _slotMinutes))
            If slot >= _totalSlots Then
                Return -1
            End If
            Return slot
        Catch ex As Exception
            Code.MsgBox("TimeToSlot failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return -1
        End Try
    End Function
#End Region

#Region "Mouse Interactions"


    ''' <summary>
    ''' Handles a press by priority: edit button, then resize grip, then card body, then empty slot,
    ''' and otherwise clears the selection; the first hit returns, so a grip inside a card is never
    ''' read as a body click.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Try

            MyBase.OnMouseDown(e)

            ' Start touch-like scroll
            If e.Button = MouseButtons.Left Then
                ' Drag-scroll is armed on every left press, including presses that also hit a
                ' card; OnMouseMove only scrolls while no resize is in progress.
                _touchScrolling = True
                _touchStartY = e.Y
                _touchStartScroll = _vScroll.Value
            End If


            ' 1) Edit button click
            Dim apEditHit As AppointmentModel = HitTestEditButton(e.Location)
            If apEditHit IsNot Nothing Then
                _selectedAppt = apEditHit
                RaiseEvent EditAppointmentRequested(apEditHit)
                Invalidate()
                Return
            End If


            ' 2) Resize grip
            Dim apResize As AppointmentModel = Nothing
            ' Checked before the card body because the grip band sits inside the bottom edge of
            ' the card.
            If HitTestResizeZone(e.Location, apResize) Then
                _resizingAppt = apResize
                _resizeStartY = e.Y
                _resizeStartDuration = _resizingAppt.DurationMin
                ' When clicking a resize handle, change cursor to SizeNS
                Cursor = Cursors.SizeNS
                Return
            End If

            ' 3) Card body → SELECT (no dialog here)
            Dim apCardHit As AppointmentModel = HitTestCardBody(e.Location)
            ' Selecting a card only highlights it; no event is raised.
            If apCardHit IsNot Nothing Then
                _selectedAppt = apCardHit
                Invalidate()
                Return
            End If


            ' 4) Empty slot click
            Dim slotIndex As Integer = 0
            Dim colIndex As Integer = 0
            ' HitTestEmptySlot ignores cards, so this only counts as empty because the card checks
            ' above already returned.
            If HitTestEmptySlot(e.Location, slotIndex, colIndex) Then
                If colIndex >= 0 AndAlso colIndex < _staff.Count Then
                    ' The slot start comes from the absolute slot index; for example slot 8 with
                    ' 15-minute slots gives 07:00 + 120 minutes = 09:00.
                    Dim slotStart As TimeSpan = _workStart + TimeSpan.FromMinutes(slotIndex * _slotMinutes)
                    RaiseEvent EmptySlotClicked(_staff(colIndex), slotStart)
                    Return
                End If
            End If

            ' Clicked empty area: clear selection highlight
            _selectedAppt = Nothing
            ' Clicking outside any card, or on a column with no staff entry, removes the selection
            ' highlight.
            Invalidate()

        Catch ex As Exception
            Code.MsgBox("OnMouseDown failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Three modes in order: drag-scrolling while the left button is held, resizing a grabbed card,
    ''' and plain hover tracking that only repaints when the hover result changes.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Try
            MyBase.OnMouseMove(e)

            ' Touch-like scroll drag
            If _touchScrolling AndAlso _resizingAppt Is Nothing AndAlso e.Button = MouseButtons.Left Then
                ' Hover state is cleared while dragging so no highlight or time label lingers at
                ' the old pointer position.
                _hoverAppt = Nothing
                _hoverEditAppt = Nothing
                _isOverResizeZone = False
                _hoverEmptySlotIndex = -1
                _hoverEmptyColumnIndex = -1

                ' Dragging upward scrolls down; for example a press at Y 300 moved to Y 200 gives
                ' 100 \ 32 = 3 slots forward from the scroll value at press time, clamped to the
                ' page ceiling.
                Dim deltaY As Integer = _touchStartY - e.Y
                Dim deltaSlots As Integer = deltaY \ _slotHeight
                Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
                Dim newValue As Integer = Math.Max(_vScroll.Minimum, Math.Min(maxValue, _touchStartScroll + deltaSlots))
                If newValue <> _vScroll.Value Then
                    _vScroll.Value = newValue
                    _firstVisibleSlot = newValue
                    Invalidate()
                End If
                Cursor = Cursors.SizeAll
                Exit Sub
            End If


            ' Track previous hover state
            Dim prevHoverAppt As AppointmentModel = _hoverAppt
            ' Previous hover values are kept so the repaint at the end happens only when something
            ' visibly changes.
            Dim prevHoverEditAppt As AppointmentModel = _hoverEditAppt
            Dim prevIsOverResizeZone As Boolean = _isOverResizeZone
            Dim prevHoverEmptySlotIndex As Integer = _hoverEmptySlotIndex
            Dim prevHoverEmptyColumnIndex As Integer = _hoverEmptyColumnIndex

            ' If we are currently resizing, update duration per grip drag
            If _resizingAppt IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                ' Pixel movement converts to slots with rounding, not truncation; 40 pixels is
                ' 1.25, so 1 slot, while 50 pixels is 1.56, so 2 slots, each adding one slot
                ' length to the starting duration.
                Dim deltaY As Integer = e.Y - _resizeStartY
                Dim deltaSlots As Integer = CInt(deltaY / _slotHeight)
                Dim newDurMin As Integer = Math.Max(_slotMinutes, _resizeStartDuration + (deltaSlots * _slotMinutes))
                ' The new duration is at least one slot and is then capped so the card cannot run
                ' into the next appointment of the same staff member.
                Dim clampedDur As Integer = ClampDurationNoOverlap(_resizingAppt, newDurMin)
                _resizingAppt.DurationMin = clampedDur
                ' SlotSpan is kept in step with the new duration, rounded up, matching what
                ' NormalizeSlotSpanFromDuration would compute.
                _resizingAppt.SlotSpan = Math.Max(1, CInt(Math.Ceiling(clampedDur / _slotMinutes)))
                Cursor = Cursors.SizeNS
                Invalidate()
                Exit Sub
            End If

            ' Reset hover state for recomputation
            _hoverAppt = Nothing
            ' All hover values are reset first, so exactly one of edit, grip, card or empty slot
            ' ends up set for this pointer position.
            _hoverEditAppt = Nothing
            _isOverResizeZone = False
            _hoverEmptySlotIndex = -1
            _hoverEmptyColumnIndex = -1
            Cursor = Cursors.Default

            ' Edit button hover
            Dim editHit As AppointmentModel = HitTestEditButton(e.Location)
            ' Hovering the edit button also marks its card as hovered, so the card lightens along
            ' with the button.
            If editHit IsNot Nothing Then
                _hoverAppt = editHit
                _hoverEditAppt = editHit
                Cursor = Cursors.Hand
            Else
                ' Resize grip hover
                Dim resizeHit As AppointmentModel = Nothing
                If HitTestResizeZone(e.Location, resizeHit) Then
                    _hoverAppt = resizeHit
                    _isOverResizeZone = True
                    Cursor = Cursors.SizeNS
                Else
                    ' Card body hover
                    Dim cardHit As AppointmentModel = HitTestCardBody(e.Location)
                    If cardHit IsNot Nothing Then
                        _hoverAppt = cardHit
                        ' Card body hover → hand cursor
                        Cursor = Cursors.Hand

                    Else
                        ' Empty slot hover to show slot time centered in cell
                        Dim si As Integer = 0
                        Dim ci As Integer = 0
                        If HitTestEmptySlot(e.Location, si, ci) Then
                            _hoverEmptySlotIndex = si
                            _hoverEmptyColumnIndex = ci
                        End If
                    End If
                End If
            End If

            ' Invalidate only when hover or resize-zone flagging changes
            If Not ReferenceEquals(prevHoverAppt, _hoverAppt) OrElse
Not ReferenceEquals(prevHoverEditAppt, _hoverEditAppt) OrElse
prevIsOverResizeZone <> _isOverResizeZone OrElse
prevHoverEmptySlotIndex <> _hoverEmptySlotIndex OrElse
prevHoverEmptyColumnIndex <> _hoverEmptyColumnIndex Then

                ' Avoids repainting the whole control on every mouse move over the same target.
                Invalidate()
            End If
        Catch ex As Exception
            Code.MsgBox("OnMouseMove failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ' Computes the main layout rectangles used for paint and hit-testing:
    '  - contentRect: control area minus the vertical scrollbar
    '  - headerRect: top header row (staff names) area
    '  - bodyRect: scrollable appointment area below header
    '  - staffColWidth: width of one staff column based on staff count
    '  - staffCount: number of staff columns (>= 1 to avoid div by zero)
    Private Sub GetLayout(ByRef contentRect As Rectangle,
ByRef headerRect As Rectangle,
ByRef bodyRect As Rectangle,
ByRef staffColWidth As Integer,
ByRef staffCount As Integer)

        ' Repeats the rectangle arithmetic done in OnPaint so hit-testing uses the same columns
        ' and rows as drawing; changing one without the other makes clicks land in the wrong cell.
        contentRect = ClientRectangle

        ' Subtract scrollbar width from available content area
        contentRect.Width -= _vScroll.Width

        ' Header row
        Dim headerH As Integer = _slotHeight

        ' Header row rectangle; starts after the time column,
        ' spans the rest of the content width
        headerRect = New Rectangle(
contentRect.Left + TimeColWidth,
contentRect.Top,
Math.Max(0, contentRect.Width - TimeColWidth),
headerH)

        ' Body area; everything below the header row,
        ' usable for scroll and card placement
        bodyRect = New Rectangle(
contentRect.Left,
contentRect.Top + headerH,
contentRect.Width,
Math.Max(0, contentRect.Height - headerH))

        ' Decide how many staff columns we have (at least 1),
        ' compute column width based on current header width
        staffCount = Math.Max(1, _staff.Count)

        ' staffCount is already at least 1 here, so the 60-pixel fallback branch is not reached;
        ' the width is the header width split evenly, floored at 60 pixels.
        staffColWidth = If(staffCount > 0, Math.Max(60, headerRect.Width \ staffCount), 60)
    End Sub


    ' Cards (half- or full-hour, single- or multi-slot) use a layout:
    '  • A bottom grip for resizing duration
    '  • An edit ellipse button in the top-right corner for editing
    '  • Patient name (bold) and invoice ref below
    'Optional service text is drawn below these when space allows.
    Private Function HitTestEditButton(pt As Point) As AppointmentModel
        ' Returns the first appointment whose stored edit circle contains the point, or Nothing;
        ' the circle is tested as its bounding square.
        For Each kv In _editRects
            If kv.Value.Contains(pt) Then
                Return kv.Key
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reports through apOut the first card whose bottom grip band contains the point; apOut is
    ''' reset to Nothing first, so a miss always returns Nothing with False.
    ''' </summary>
    Private Function HitTestResizeZone(pt As Point, ByRef apOut As AppointmentModel) As Boolean
        apOut = Nothing
        For Each kv In _cardRects
            Dim r = kv.Value
            ' The band starts 6 pixels above the card's bottom and is 7 pixels tall, reaching one
            ' pixel past the card edge, a slightly larger target than the drawn grip.
            Dim gripBand As New Rectangle(r.Left + 6, r.Bottom - ResizeGripHeight - 1, r.Width - 12, 7)
            If gripBand.Contains(pt) Then
                apOut = kv.Key
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Returns the first stored card rectangle containing the point; overlapping cards for one
    ''' staff member would resolve to whichever the dictionary enumerates first.
    ''' </summary>
    Private Function HitTestCardBody(pt As Point) As AppointmentModel
        For Each kv In _cardRects
            If kv.Value.Contains(pt) Then
                Return kv.Key
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Set by hover tracking, -1 meaning no empty cell is hovered; read by
    ''' DrawHoverEmptySlotOverlay.
    ''' </summary>
    Private _hoverEmptySlotIndex As Integer = -1
    Private _hoverEmptyColumnIndex As Integer = -1

    ''' <summary>
    ''' Converts a point in the body to an absolute slot and staff column, returning False outside
    ''' the grid; it does not check for cards, so callers must test cards first.
    ''' </summary>
    Private Function HitTestEmptySlot(pt As Point, ByRef slotIndex As Integer, ByRef colIndex As Integer) As Boolean
        slotIndex = -1
        colIndex = -1
        Dim contentRect As Rectangle
        Dim headerRect As Rectangle
        Dim bodyRect As Rectangle
        Dim staffColWidth As Integer
        Dim staffCount As Integer
        GetLayout(contentRect, headerRect, bodyRect, staffColWidth, staffCount)

        ' Guards against division by a zero column count or row height below.
        If staffCount <= 0 OrElse _slotHeight <= 0 Then Return False

        ' Body region
        Dim colX As Integer = contentRect.Left + TimeColWidth
        ' Points in the time column, the header row or on the scrollbar are rejected.
        If pt.X < colX OrElse pt.X >= contentRect.Right Then Return False
        If pt.Y < bodyRect.Top OrElse pt.Y >= bodyRect.Bottom Then Return False

        ' Row/slot under mouse
        Dim rowFromTop As Integer = pt.Y - bodyRect.Top
        Dim rowIndexInView As Integer = rowFromTop \ _slotHeight
        ' The row under the pointer is offset by the scroll position; for example 70 pixels below
        ' the body top with top row 12 gives 12 + 70 \ 32 = slot 14.
        Dim absoluteSlot As Integer = _firstVisibleSlot + rowIndexInView
        If absoluteSlot < 0 OrElse absoluteSlot >= _totalSlots Then Return False

        ' Staff column under mouse
        Dim colIndexLocal As Integer = (pt.X - colX) \ staffColWidth
        ' Points in the unused strip to the right of the last column fall beyond staffCount and
        ' are rejected.
        If colIndexLocal < 0 OrElse colIndexLocal >= staffCount Then Return False

        slotIndex = absoluteSlot
        colIndex = colIndexLocal
        Return True
    End Function


    ''' <summary>
    ''' Ends drag-scrolling and, if a resize was in progress, reports the resized appointment once
    ''' and clears the resize state.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        Try
            MyBase.OnMouseUp(e)

            ' Stop touch-like scroll on mouse up
            _touchScrolling = False

            If _resizingAppt IsNot Nothing Then
                ' The event fires even when the drag changed nothing, and after DurationMin and
                ' SlotSpan already hold the final values.
                RaiseEvent AppointmentResized(_resizingAppt)
                _resizingAppt = Nothing
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            Code.MsgBox("OnMouseUp failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the control clears hover highlights and stops drag-scrolling, so a release outside
    ''' the control cannot leave scroll mode stuck on.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Try
            MyBase.OnMouseLeave(e)
            _hoverAppt = Nothing
            _hoverEditAppt = Nothing
            _isOverResizeZone = False
            _touchScrolling = False

            Cursor = Cursors.Default
            ' Setting the slot index to -1 alone is enough to hide the empty-slot label, since the
            ' overlay checks both indices.
            _hoverEmptySlotIndex = -1
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("OnMouseLeave failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Caps a proposed duration at the start of the nearest later appointment for the same staff
    ''' member, or at the end of the working day, rounded down to whole slots; for example a 10:00
    ''' card with the next at 10:50 allows floor(50 / 15) * 15 = 45 minutes.
    ''' </summary>
    Private Function ClampDurationNoOverlap(ap As AppointmentModel, candidateDurationMin As Integer) As Integer
        Try
            Dim apStart As TimeSpan = ap.AppTime.TimeOfDay
            Dim nextBoundary As TimeSpan = _workEnd
            For Each other In _appointments
                If other Is ap Then
                    Continue For
                End If
                If Not String.Equals(other.StaffId, ap.StaffId, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                Dim oStart As TimeSpan = other.AppTime.TimeOfDay
                ' Only appointments starting strictly after this one count; one starting at the
                ' same time does not limit it.
                If oStart > apStart AndAlso oStart < nextBoundary Then
                    nextBoundary = oStart
                End If
            Next
            ' Rounding down to whole slots keeps the card from reaching into a partially occupied
            ' slot.
            Dim maxMinutes As Integer = CInt(Math.Floor((nextBoundary - apStart).TotalMinutes / _slotMinutes) * _slotMinutes)
            ' At least one slot is always allowed, even when the next appointment starts less than
            ' one slot later.
            If maxMinutes < _slotMinutes Then
                maxMinutes = _slotMinutes
            End If
            Return Math.Min(candidateDurationMin, maxMinutes)
        Catch ex As Exception
            Code.MsgBox("ClampDurationNoOverlap failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' When the calculation throws, the unclamped duration is returned unchanged.
            Return candidateDurationMin
        End Try
    End Function
#End Region

End Class
#End Region
