' Provides a WinForms design surface that paints a rendered preview of a label template at a
' zoom-scaled DPI, then draws a grid, element outlines and resize handles over it, and lets the
' user select, move and resize elements with the mouse and keyboard. Each paint renders a fresh
' bitmap and places it at a padded, scroll-adjusted page origin. Hit tests and outlines use that
' same origin and the same preview DPI, so screen pixels and millimetres stay in step. A left
' mouse-down starts either a resize from a handle of the primary selected element or a group move,
' and it captures start bounds that each later mouse move applies afresh. Edits raise EditStarting
' before the first change and ElementChanged after each change, and a group move raises
' ElementChanged only once; selection changes raise SelectedElementChanged.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Controls
    Public Class LabelDesignerCanvas
        Inherits UserControl

        ''' <summary>
        ''' Gap in screen pixels between the scroll origin and the page's top-left corner.
        ''' GetPageOrigin adds it once, and UpdateAutoScrollArea reserves it on both sides of the
        ''' page.
        ''' </summary>
        Private Const CanvasPadding As Integer = 24
        ''' <summary>
        ''' Side length of each square resize handle in pixels. GetHandleRect centres it using
        ''' integer division, so a 7 pixel handle spans from 3 pixels before the centre to 3 pixels
        ''' after it.
        ''' </summary>
        Private Const ResizeHandleSize As Integer = 7
        ''' <summary>
        ''' Lower bound on the pixel hit tolerance for lines and unfilled rectangles, so thin shapes
        ''' stay clickable at low zoom.
        ''' </summary>
        Private Const MinimumHitTolerancePixels As Integer = 6

        ''' <summary>
        ''' Draws the preview bitmap. RenderPreviewBitmap uses the overload that takes settings only
        ''' when this instance also implements IProductionLabelRenderer.
        ''' </summary>
        Private ReadOnly _renderer As ILabelRenderer = New BitmapLabelRenderer()
        ''' <summary>
        ''' Used only to resolve barcode values against the same sample data the preview draws, so
        ''' capacity checks see the values that will be rendered.
        ''' </summary>
        Private ReadOnly _previewResolver As New TemplateVariableResolver()
        Private ReadOnly _previewBarcodeService As New BarcodeImageService()
        ''' <summary>
        ''' Ordered selection. Index 0 is the primary element: SelectedElement returns it, it alone
        ''' gets resize handles, and a Ctrl or Shift click puts a newly added element in that slot.
        ''' </summary>
        Private ReadOnly _selectedElements As New List(Of LabelElement)()
        ''' <summary>
        ''' Bounds captured when a drag starts. ApplyDrag works from these values plus the total
        ''' mouse offset, so rounding and snapping do not build up over many mouse moves. A resize
        ''' holds exactly one entry.
        ''' </summary>
        Private ReadOnly _dragStartBounds As New List(Of ElementBoundsState)()

        Private _template As LabelTemplate
        ''' <summary>
        ''' Never Nothing: the SampleData setter replaces Nothing with an empty LabelData.
        ''' </summary>
        Private _sampleData As LabelData = New LabelData()
        Private _dragging As Boolean
        Private _dragMode As DesignerDragMode = DesignerDragMode.None
        ''' <summary>
        ''' Client coordinates of the mouse-down that began the current drag, so ApplyDrag can
        ''' compute the total offset.
        ''' </summary>
        Private _dragStartMouse As Point
        ''' <summary>
        ''' Multiplier on the page DPI that sets the preview DPI. The Zoom setter keeps it between
        ''' 0.25 and 8.
        ''' </summary>
        Private _zoom As Single = 2.0F
        Private _gridVisible As Boolean = True
        Private _snapToGrid As Boolean = True
        ''' <summary>
        ''' Grid step in millimetres, used for drawing, snapping and arrow-key nudges. The setter
        ''' turns zero or negative values into 1.
        ''' </summary>
        Private _gridSizeMm As Decimal = 1D
        Private _showElementNames As Boolean = True
        ''' <summary>
        ''' While this flag is set, NotifyElementChanged only records a pending change in
        ''' _pendingBatchedChange, and EndBatchUpdate then raises ElementChanged at most once.
        ''' </summary>
        Private _batchingChanges As Boolean = False
        Private _pendingBatchedChange As Boolean = False

        Public Event SelectedElementChanged As EventHandler
        Public Event ElementChanged As EventHandler
        Public Event DeleteSelectedRequested As EventHandler
        Public Event EditStarting As EventHandler
        Public Event ZoomChanged As EventHandler

        Public Sub New()
            ' Each paint re-renders the whole preview, so double buffering and ResizeRedraw avoid
            ' flicker. Selectable and TabStop let the control take focus, which keyboard editing
            ' needs.
            Me.DoubleBuffered = True
            Me.BackColor = Color.FromArgb(240, 240, 240)
            Me.AutoScroll = True
            Me.TabStop = True
            Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            ' No template is set yet, so this yields an empty scroll area.
            UpdateAutoScrollArea()
        End Sub

        Public Property Template As LabelTemplate
            Get
                Return _template
            End Get
            Set(value As LabelTemplate)
                _template = value
                ' Selected elements belong to the old template, so the selection is cleared.
                ' SelectedElementChanged is raised only if something was selected.
                ClearSelectionInternal(True)
                UpdateAutoScrollArea()
                Invalidate()
            End Set
        End Property

        Public Property SampleData As LabelData
            Get
                Return _sampleData
            End Get
            Set(value As LabelData)
                ' Substituting an empty LabelData keeps Nothing away from the renderer and the
                ' resolver.
                _sampleData = If(value, New LabelData())
                Invalidate()
            End Set
        End Property

        Public Property SelectedElement As LabelElement
            Get
                ' Returns the primary element (index 0), or Nothing when the selection is empty.
                Return If(_selectedElements.Count = 0, Nothing, _selectedElements(0))
            End Get
            Set(value As LabelElement)
                SelectSingleElement(value)
            End Set
        End Property

        Public ReadOnly Property SelectedElements As List(Of LabelElement)
            Get
                ' Returns a copy, so callers cannot change the selection without the change events
                ' and repaint.
                Return New List(Of LabelElement)(_selectedElements)
            End Get
        End Property

        Public ReadOnly Property SelectionCount As Integer
            Get
                Return _selectedElements.Count
            End Get
        End Property

        Public Property Zoom As Single
            Get
                Return _zoom
            End Get
            Set(value As Single)
                ' Clamps the value to the range 0.25 to 8, so for example 10 becomes 8. A change
                ' smaller than 0.001 is ignored, so setting the same value again raises no
                ' ZoomChanged.
                Dim clamped As Single = value
                If clamped < 0.25F Then clamped = 0.25F
                If clamped > 8.0F Then clamped = 8.0F

                If Math.Abs(_zoom - clamped) > 0.001F Then
                    _zoom = clamped
                    ' The scroll area depends on the preview DPI, which is derived from the zoom.
                    UpdateAutoScrollArea()
                    RaiseEvent ZoomChanged(Me, EventArgs.Empty)
                    Invalidate()
                End If
            End Set
        End Property

        Public Property GridVisible As Boolean
            Get
                Return _gridVisible
            End Get
            Set(value As Boolean)
                If _gridVisible <> value Then
                    _gridVisible = value
                    Invalidate()
                End If
            End Set
        End Property

        Public Property SnapToGrid As Boolean
            Get
                Return _snapToGrid
            End Get
            Set(value As Boolean)
                ' Read only during mouse drags. Arrow-key moves pass snap as False and ignore it,
                ' and nothing on screen depends on it, so no repaint is needed.
                _snapToGrid = value
            End Set
        End Property

        Public Property GridSizeMm As Decimal
            Get
                Return _gridSizeMm
            End Get
            Set(value As Decimal)
                ' Falling back to 1 mm keeps SnapMm from dividing by zero and keeps DrawGrid's
                ' loops from running forever.
                If value <= 0D Then value = 1D
                If _gridSizeMm <> value Then
                    _gridSizeMm = value
                    Invalidate()
                End If
            End Set
        End Property

        Public Property ShowElementNames As Boolean
            Get
                Return _showElementNames
            End Get
            Set(value As Boolean)
                If _showElementNames <> value Then
                    _showElementNames = value
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Call this after elements or the page change outside the canvas. It drops selected
        ''' elements that are no longer in the template, then recomputes the scroll area for the
        ''' page size.
        ''' </summary>
        Public Sub RefreshTemplateLayout()
            RemoveMissingSelectedElements()
            UpdateAutoScrollArea()
            Invalidate()
        End Sub

        Public Function IsElementSelected(element As LabelElement) As Boolean
            Return element IsNot Nothing AndAlso _selectedElements.Contains(element)
        End Function

        Public Sub ClearSelection()
            ClearSelectionInternal(True)
        End Sub

        Public Sub SelectSingleElement(element As LabelElement)
            ' An element that is not in the current template is treated as Nothing, so the
            ' selection is cleared instead.
            If element IsNot Nothing AndAlso Not ElementBelongsToTemplate(element) Then
                element = Nothing
            End If

            ' Skips the event when that element is already the only selection. Selecting a member
            ' of a multi-selection still collapses the selection to that one element.
            If _selectedElements.Count = 1 AndAlso Object.ReferenceEquals(_selectedElements(0), element) Then
                Return
            End If

            _selectedElements.Clear()
            If element IsNot Nothing Then
                _selectedElements.Add(element)
            End If
            RaiseSelectionChanged()
        End Sub

        Public Sub SelectElements(elements As IEnumerable(Of LabelElement))
            ' Drops Nothing, elements from other templates and duplicates, and keeps the input
            ' order, so the first valid element becomes primary.
            Dim newSelection As New List(Of LabelElement)()
            If elements IsNot Nothing Then
                For Each element In elements
                    If element IsNot Nothing AndAlso ElementBelongsToTemplate(element) AndAlso Not newSelection.Contains(element) Then
                        newSelection.Add(element)
                    End If
                Next
            End If

            ' SameSelection also compares order, so the same elements in a different order still
            ' count as a change.
            If SameSelection(newSelection) Then Return

            _selectedElements.Clear()
            _selectedElements.AddRange(newSelection)
            RaiseSelectionChanged()
        End Sub

        Public Sub SelectAllElements()
            If _template Is Nothing OrElse _template.Elements Is Nothing Then
                ClearSelection()
            Else
                ' Hidden elements are left out, matching the rule that hidden elements cannot be
                ' moved or hit.
                SelectElements(_template.Elements.Where(Function(element) element IsNot Nothing AndAlso element.Visible))
            End If
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateAutoScrollArea()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            ' DrawPreviewBitmapPixelPerfect applies these same settings again inside its own saved
            ' graphics state.
            e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
            e.Graphics.PixelOffsetMode = PixelOffsetMode.Half

            If _template Is Nothing Then
                TextRenderer.DrawText(e.Graphics, "No template loaded.", Font, New Point(20, 20), Color.Black)
                Return
            End If

            ' An exception thrown while rendering, validating barcodes or drawing is shown as red
            ' text inside the control instead of leaving OnPaint.
            Try
                ' The bitmap is disposed after each paint. Drawing order matters: page chrome
                ' first, then the preview over it, then the grid, then outlines and handles on
                ' top.
                Using bitmap = RenderPreviewBitmap()
                    ' The page rectangle takes its size from the bitmap itself, so the image is
                    ' drawn without stretching.
                    Dim pageRect = GetPageRectangle(bitmap.Width, bitmap.Height)

                    DrawPageChrome(e.Graphics, pageRect)
                    DrawPreviewBitmapPixelPerfect(e.Graphics, bitmap, pageRect)
                    DrawGrid(e.Graphics, pageRect)
                    DrawElementOutlines(e.Graphics)
                End Using
            Catch ex As Exception
                TextRenderer.DrawText(e.Graphics, ex.Message, Font, New Rectangle(20, 20, Width - 40, Height - 40), Color.Red)
            End Try
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then Return

            ' Takes focus so arrow keys, Delete and Ctrl+A reach OnKeyDown.
            Focus()

            ' Handles are tested before element bodies, so a handle that overlaps another element
            ' still starts a resize. Handles exist only for an unlocked primary element.
            Dim handleMode = HitTestHandle(e.Location)
            If handleMode <> DesignerDragMode.None AndAlso SelectedElement IsNot Nothing AndAlso Not SelectedElement.Locked Then
                BeginDrag(handleMode, e.Location, SelectedElement)
                Return
            End If

            Dim hitElement = HitTest(e.Location)
            ' Ctrl and Shift both give additive (toggle) selection.
            Dim additiveSelection As Boolean = (ModifierKeys And Keys.Control) = Keys.Control OrElse (ModifierKeys And Keys.Shift) = Keys.Shift

            If hitElement Is Nothing Then
                ' A plain click on empty space clears the selection, while an additive click there
                ' leaves it unchanged.
                If Not additiveSelection Then
                    ClearSelection()
                End If
                Return
            End If

            If additiveSelection Then
                ' A toggle click never starts a drag.
                ToggleElementSelection(hitElement)
                Return
            End If

            ' Clicking an element that is already in a multi-selection keeps the group, so the
            ' drag below moves the whole group.
            If Not IsElementSelected(hitElement) Then
                SelectSingleElement(hitElement)
            End If

            ' A locked element still becomes selected but is never dragged.
            If Not hitElement.Locked Then
                BeginDrag(DesignerDragMode.Move, e.Location, hitElement)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            ' Drags only when BeginDrag captured at least one state. Otherwise the move only
            ' updates the hover cursor.
            If _dragging AndAlso _dragStartBounds.Count > 0 AndAlso _template IsNot Nothing Then
                ApplyDrag(e.Location)
                Return
            End If

            UpdateHoverCursor(e.Location)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Ends the drag and discards the captured bounds. No event is raised here, because
            ' ElementChanged already fired during the mouse moves.
            If _dragging Then
                _dragging = False
                _dragMode = DesignerDragMode.None
                _dragStartBounds.Clear()
                Cursor = Cursors.Default
                UpdateHoverCursor(e.Location)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Keeps the drag cursor while a drag continues outside the control.
            If Not _dragging Then Cursor = Cursors.Default
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            ' Ctrl+wheel zooms in 10% steps and does not reach the base class, so the view does
            ' not also scroll. For example, zoom 2.0 goes to 2.2 or 1.8, and one step in then one
            ' step out gives 1.98 rather than 2.0.
            If (ModifierKeys And Keys.Control) = Keys.Control Then
                If e.Delta > 0 Then
                    Zoom *= 1.1F
                ElseIf e.Delta < 0 Then
                    Zoom *= 0.9F
                End If
            Else
                MyBase.OnMouseWheel(e)
            End If
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                ' Reports arrows and Delete as input keys so they reach OnKeyDown instead of
                ' moving focus between controls.
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Delete
                    Return True
                Case Else
                    Return MyBase.IsInputKey(keyData)
            End Select
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)

            ' Ctrl+A is handled before the empty-selection check, so it works with nothing
            ' selected.
            If e.Control AndAlso e.KeyCode = Keys.A Then
                SelectAllElements()
                e.Handled = True
                Return
            End If

            If SelectionCount = 0 Then Return

            If e.KeyCode = Keys.Delete Then
                ' The canvas does not delete anything itself; the host handles
                ' DeleteSelectedRequested.
                RaiseEvent DeleteSelectedRequested(Me, EventArgs.Empty)
                e.Handled = True
                Return
            End If

            ' Hidden and locked elements in the selection are not nudged.
            Dim moveElements = _selectedElements.Where(Function(element) element IsNot Nothing AndAlso element.Visible AndAlso Not element.Locked).ToList()
            If moveElements.Count = 0 Then Return

            ' Shift nudges by 5 mm and Ctrl by 0.1 mm; otherwise the step is one grid step, but at
            ' least 0.1 mm. Shift wins when both keys are held. For example, a 0.05 mm grid gives
            ' a 0.1 mm step.
            Dim delta As Decimal = If(e.Shift, 5D, If(e.Control, 0.1D, Math.Max(0.1D, GridSizeMm)))
            Dim dxMm As Decimal = 0D
            Dim dyMm As Decimal = 0D

            Select Case e.KeyCode
                Case Keys.Left
                    dxMm = -delta
                Case Keys.Right
                    dxMm = delta
                Case Keys.Up
                    dyMm = -delta
                Case Keys.Down
                    dyMm = delta
                Case Else
                    ' Any other key returns before EditStarting, so no edit is announced.
                    Return
            End Select

            RaiseEvent EditStarting(Me, EventArgs.Empty)
            ' Snapping is off, so nudges move by the exact step. The group is still clamped to the
            ' page.
            MoveElementsBy(moveElements, dxMm, dyMm, False)
            e.Handled = True
        End Sub

        ''' <summary>
        ''' Captures start bounds for the elements the drag will change, then sets the drag state.
        ''' If nothing can move, no drag starts and EditStarting is not raised.
        ''' </summary>
        Private Sub BeginDrag(mode As DesignerDragMode, mouseLocation As Point, element As LabelElement)
            _dragStartBounds.Clear()

            If mode = DesignerDragMode.Move Then
                ' A move drags the whole selection when the clicked element is part of it, and
                ' only that element otherwise.
                Dim moveElements As IEnumerable(Of LabelElement) = If(IsElementSelected(element), DirectCast(_selectedElements, IEnumerable(Of LabelElement)), New LabelElement() {element})
                For Each item In moveElements
                    If item IsNot Nothing AndAlso item.Visible AndAlso Not item.Locked Then
                        _dragStartBounds.Add(CreateBoundsState(item))
                    End If
                Next
            Else
                ' A resize affects only the single element passed in, which is the primary
                ' selected element.
                If element IsNot Nothing AndAlso Not element.Locked Then
                    _dragStartBounds.Add(CreateBoundsState(element))
                End If
            End If

            If _dragStartBounds.Count = 0 Then Return

            RaiseEvent EditStarting(Me, EventArgs.Empty)
            _dragging = True
            _dragMode = mode
            _dragStartMouse = mouseLocation
            ' The cursor is fixed for the whole drag; UpdateHoverCursor is not called until
            ' OnMouseUp.
            Cursor = CursorForDragMode(mode)
        End Sub

        Private Sub ApplyDrag(mouseLocation As Point)
            Dim dpi = GetPreviewDpi()
            ' Converts the total mouse offset since mouse-down to millimetres at the preview DPI.
            ' For example, 60 px at page DPI 300 and zoom 2 (preview DPI 600) gives 60 / 600 ×
            ' 25.4 = 2.54 mm.
            Dim dxMm = ScreenPixelsToMm(mouseLocation.X - _dragStartMouse.X, dpi)
            Dim dyMm = ScreenPixelsToMm(mouseLocation.Y - _dragStartMouse.Y, dpi)

            If _dragMode = DesignerDragMode.Move Then
                ApplyGroupMoveFromDrag(dxMm, dyMm, True)
                Return
            End If

            ' A resize uses the one state captured for the primary element.
            Dim state = _dragStartBounds(0)
            Dim x As Decimal = state.Xmm
            Dim y As Decimal = state.Ymm
            Dim width As Decimal = state.WidthMm
            Dim height As Decimal = state.HeightMm
            Dim originalRight As Decimal = state.Xmm + state.WidthMm
            Dim originalBottom As Decimal = state.Ymm + state.HeightMm
            ' Lines may shrink to zero width or height; every other element keeps at least 0.5 mm.
            Dim minimumSize As Decimal = If(TypeOf state.Element Is LineElement, 0D, MinimumElementSizeMm)

            ' North and west handles move that edge, up to the minimum size short of the opposite
            ' edge, and keep the opposite edge fixed through originalRight and originalBottom.
            ' Example: x 10, width 20, west handle dragged -3 mm gives x 7, width 23.
            Select Case _dragMode
                Case DesignerDragMode.ResizeNorthWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), originalRight - minimumSize)
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), originalBottom - minimumSize)
                    width = originalRight - x
                    height = originalBottom - y
                Case DesignerDragMode.ResizeNorth
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), originalBottom - minimumSize)
                    height = originalBottom - y
                Case DesignerDragMode.ResizeNorthEast
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), originalBottom - minimumSize)
                    ' East and south handles snap the moved edge rather than the size. For
                    ' example, x 10 and right edge 30 dragged 2.3 mm on a 1 mm grid give a right
                    ' edge of 32 and a width of 22. The minimum size is enforced later in
                    ' ApplyElementBounds.
                    width = SnapDragMm(originalRight + dxMm) - x
                    height = originalBottom - y
                Case DesignerDragMode.ResizeEast
                    width = SnapDragMm(originalRight + dxMm) - x
                Case DesignerDragMode.ResizeSouthEast
                    width = SnapDragMm(originalRight + dxMm) - x
                    height = SnapDragMm(originalBottom + dyMm) - y
                Case DesignerDragMode.ResizeSouth
                    height = SnapDragMm(originalBottom + dyMm) - y
                Case DesignerDragMode.ResizeSouthWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), originalRight - minimumSize)
                    width = originalRight - x
                    height = SnapDragMm(originalBottom + dyMm) - y
                Case DesignerDragMode.ResizeWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), originalRight - minimumSize)
                    width = originalRight - x
            End Select

            ' ApplyElementBounds enforces the minimum size and the page limits, and raises
            ' ElementChanged only when the bounds really change.
            ApplyElementBounds(state.Element, x, y, width, height)
        End Sub

        ''' <summary>
        ''' Captures fresh states from the current bounds, because keyboard nudges are applied one
        ''' step at a time rather than from a drag start.
        ''' </summary>
        Private Sub MoveElementsBy(elements As IEnumerable(Of LabelElement), dxMm As Decimal, dyMm As Decimal, snap As Boolean)
            Dim states As New List(Of ElementBoundsState)()
            For Each element In elements
                If element IsNot Nothing AndAlso element.Visible AndAlso Not element.Locked Then
                    states.Add(CreateBoundsState(element))
                End If
            Next

            ApplyGroupMove(states, dxMm, dyMm, snap)
        End Sub

        Private Sub ApplyGroupMoveFromDrag(dxMm As Decimal, dyMm As Decimal, snap As Boolean)
            ApplyGroupMove(_dragStartBounds, dxMm, dyMm, snap)
        End Sub

        ''' <summary>
        ''' Moves the group as a rigid block: the delta is snapped using the group's top-left
        ''' corner, then clamped so no member leaves the page. This keeps the spacing between
        ''' members unchanged.
        ''' </summary>
        Private Sub ApplyGroupMove(states As IList(Of ElementBoundsState), dxMm As Decimal, dyMm As Decimal, snap As Boolean)
            If states Is Nothing OrElse states.Count = 0 Then Return

            If snap AndAlso SnapToGrid Then
                ' Snaps the group's top-left corner, not each element. For example, minX 3.4 with
                ' dx 2.0 on a 1 mm grid gives SnapMm(5.4) = 5, so dx becomes 1.6 and every member
                ' shifts by 1.6.
                Dim minX = states.Min(Function(item) item.Xmm)
                Dim minY = states.Min(Function(item) item.Ymm)
                dxMm = SnapMm(minX + dxMm) - minX
                dyMm = SnapMm(minY + dyMm) - minY
            End If

            ' Without a page the move is unbounded, apart from the zero lower limit applied below.
            Dim pageWidth As Decimal = Decimal.MaxValue
            Dim pageHeight As Decimal = Decimal.MaxValue
            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                pageWidth = Math.Max(0D, _template.Page.WidthMm)
                pageHeight = Math.Max(0D, _template.Page.HeightMm)
            End If

            Dim minDx As Decimal = Decimal.MinValue
            Dim maxDx As Decimal = Decimal.MaxValue
            Dim minDy As Decimal = Decimal.MinValue
            Dim maxDy As Decimal = Decimal.MaxValue

            ' Keeps the tightest limits across all members. For example, on a 100 mm page, members
            ' at x 5 (width 10) and x 80 (width 15) allow dx only from -5 to 5.
            For Each state In states
                minDx = Math.Max(minDx, -state.Xmm)
                maxDx = Math.Min(maxDx, pageWidth - (state.Xmm + Math.Max(0D, state.WidthMm)))
                minDy = Math.Max(minDy, -state.Ymm)
                maxDy = Math.Min(maxDy, pageHeight - (state.Ymm + Math.Max(0D, state.HeightMm)))
            Next

            ' Min is applied last, so if the limits cross, maxDx wins.
            dxMm = Math.Min(maxDx, Math.Max(minDx, dxMm))
            dyMm = Math.Min(maxDy, Math.Max(minDy, dyMm))

            Dim changedAny As Boolean = False
            ' Batching collapses the group's changes into one ElementChanged. The Finally ensures
            ' batching is switched off even if a setter throws.
            BeginBatchUpdate()

            Try
                For Each state In states
                    ' Positions are rounded to 0.01 mm, the same precision ApplyElementBounds
                    ' uses.
                    Dim newX = RoundMm(state.Xmm + dxMm)
                    Dim newY = RoundMm(state.Ymm + dyMm)

                    ' Assigns only real changes; changedAny tells EndBatchUpdate whether to raise
                    ' ElementChanged.
                    If state.Element.Xmm <> newX OrElse state.Element.Ymm <> newY Then
                        state.Element.Xmm = newX
                        state.Element.Ymm = newY
                        changedAny = True
                    End If
                Next
            Finally
                EndBatchUpdate(changedAny)
            End Try
        End Sub

        ''' <summary>
        ''' Applies bounds in a fixed order: enforce minimum size, clip to the page, enforce
        ''' minimum size again, shift back inside, then round to 0.01 mm. Returns False and raises
        ''' nothing when the result equals the current bounds, so mouse moves with no real change
        ''' stay silent.
        ''' </summary>
        Private Function ApplyElementBounds(element As LabelElement, x As Decimal, y As Decimal, width As Decimal, height As Decimal) As Boolean
            If element Is Nothing Then Return False

            Dim minimumWidth As Decimal = If(TypeOf element Is LineElement, 0D, MinimumElementSizeMm)
            Dim minimumHeight As Decimal = If(TypeOf element Is LineElement, 0D, MinimumElementSizeMm)

            width = Math.Max(minimumWidth, width)
            height = Math.Max(minimumHeight, height)

            ' A line with both sizes at zero would vanish, so it gets a horizontal length equal to
            ' the grid size, but at least 0.5 mm.
            If TypeOf element Is LineElement AndAlso width = 0D AndAlso height = 0D Then
                width = Math.Max(GridSizeMm, MinimumElementSizeMm)
            End If

            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                Dim pageWidth = Math.Max(0D, _template.Page.WidthMm)
                Dim pageHeight = Math.Max(0D, _template.Page.HeightMm)

                ' A negative origin is trimmed off the size, so the far edge stays where the
                ' caller put it. For example, x -2 with width 10 becomes x 0 with width 8.
                If x < 0D Then
                    width += x
                    x = 0D
                End If

                If y < 0D Then
                    height += y
                    y = 0D
                End If

                ' An origin past the page edge is pulled back to the edge. The width then clips to
                ' zero, and the minimum-size step below restores it.
                If x > pageWidth Then x = pageWidth
                If y > pageHeight Then y = pageHeight

                If x + width > pageWidth Then width = pageWidth - x
                If y + height > pageHeight Then height = pageHeight - y
            End If

            ' Clipping can shrink the size below the minimum. Restoring it can push the element
            ' past the page edge, which the next block corrects.
            width = Math.Max(minimumWidth, width)
            height = Math.Max(minimumHeight, height)

            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                Dim pageWidth = Math.Max(0D, _template.Page.WidthMm)
                Dim pageHeight = Math.Max(0D, _template.Page.HeightMm)

                ' An element larger than the page is cut to the page size, then moved left or up
                ' to end at the page edge. For example, on a 50 mm page, x 49.8 with width 0.5
                ' clips to 0.2, grows back to 0.5, and finally gets x 49.5.
                If width > pageWidth Then width = pageWidth
                If height > pageHeight Then height = pageHeight

                If x + width > pageWidth Then x = Math.Max(0D, pageWidth - width)
                If y + height > pageHeight Then y = Math.Max(0D, pageHeight - height)
            End If

            ' The final Max(0) also covers the case with no page, where the clipping above is
            ' skipped.
            x = RoundMm(Math.Max(0D, x))
            y = RoundMm(Math.Max(0D, y))
            width = RoundMm(width)
            height = RoundMm(height)

            ' Returns without an event when nothing changed, so mouse moves that change nothing
            ' stay silent.
            If element.Xmm = x AndAlso element.Ymm = y AndAlso element.WidthMm = width AndAlso element.HeightMm = height Then
                Return False
            End If

            element.Xmm = x
            element.Ymm = y
            element.WidthMm = width
            element.HeightMm = height
            NotifyElementChanged()
            Return True
        End Function

        Private Sub BeginBatchUpdate()
            ' Resets the pending flag at the start of a batch. Batches do not nest: the first
            ' EndBatchUpdate switches batching off.
            _batchingChanges = True
            _pendingBatchedChange = False
        End Sub

        Private Sub EndBatchUpdate(changed As Boolean)
            _batchingChanges = False
            ' Raises once if the caller reports a change or if any NotifyElementChanged was
            ' deferred during the batch.
            If changed OrElse _pendingBatchedChange Then
                NotifyElementChanged()
            End If
            _pendingBatchedChange = False
        End Sub

        Private Sub NotifyElementChanged()
            ' During a batch only the flag is set; outside a batch the event is raised and the
            ' control repaints.
            If _batchingChanges Then
                _pendingBatchedChange = True
                Return
            End If

            RaiseEvent ElementChanged(Me, EventArgs.Empty)
            Invalidate()
        End Sub

        Private Sub DrawPageChrome(g As Graphics, target As Rectangle)
            Dim shadow = target
            ' Draws a semi-transparent drop shadow offset 4 px down and right, then a grey border,
            ' both before the preview bitmap is drawn.
            shadow.Offset(4, 4)
            Using shadowBrush As New SolidBrush(Color.FromArgb(50, Color.Black))
                g.FillRectangle(shadowBrush, shadow)
            End Using

            Using pen As New Pen(Color.FromArgb(160, 160, 160))
                g.DrawRectangle(pen, target)
            End Using
        End Sub

        Private Shared Sub DrawPreviewBitmapPixelPerfect(g As Graphics, bitmap As Bitmap, target As Rectangle)
            If g Is Nothing OrElse bitmap Is Nothing OrElse target.Width <= 0 OrElse target.Height <= 0 Then Return

            ' Saves and restores the graphics state so these settings do not affect later drawing.
            ' The target matches the bitmap size, so pixels map one to one.
            Dim state = g.Save()
            Try
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(bitmap, target, New Rectangle(0, 0, bitmap.Width, bitmap.Height), GraphicsUnit.Pixel)
            Finally
                g.Restore(state)
            End Try
        End Sub

        Private Sub DrawGrid(g As Graphics, target As Rectangle)
            ' Grid lines run from one grid step up to, but not including, the page size, so no
            ' line is drawn on the page border. For example, a 1 mm grid on a 50 mm page gives 49
            ' vertical lines, at 1 to 49 mm.
            If Not GridVisible OrElse _template Is Nothing OrElse _template.Page Is Nothing OrElse GridSizeMm <= 0D Then Return

            Dim dpi = GetPreviewDpi()
            Using pen As New Pen(Color.FromArgb(45, 30, 144, 255))
                Dim xMm = GridSizeMm
                While xMm < _template.Page.WidthMm
                    ' Converts at the preview DPI, the same conversion GetScaledElementRect uses,
                    ' so the grid lines up with element outlines.
                    Dim x = target.Left + UnitConverter.MmToPixels(xMm, dpi)
                    g.DrawLine(pen, x, target.Top, x, target.Bottom)
                    xMm += GridSizeMm
                End While

                Dim yMm = GridSizeMm
                While yMm < _template.Page.HeightMm
                    Dim y = target.Top + UnitConverter.MmToPixels(yMm, dpi)
                    g.DrawLine(pen, target.Left, y, target.Right, y)
                    yMm += GridSizeMm
                End While
            End Using
        End Sub

        Private Sub DrawElementOutlines(g As Graphics)
            If _template Is Nothing OrElse _template.Elements Is Nothing Then Return

            Dim selectedBounds As Rectangle = Rectangle.Empty
            For Each element In _template.Elements
                If element Is Nothing OrElse Not element.Visible Then Continue For

                Dim rect = GetScaledElementRect(element)
                Dim selected = IsElementSelected(element)
                Dim isPrimary = Object.ReferenceEquals(element, SelectedElement)
                ' Outline colour by priority: primary blue, other selected elements purple, locked
                ' elements orange, everything else grey. Selected outlines are solid and 2 px
                ' wide; others are dashed and 1 px wide.
                Dim outline = If(isPrimary, Color.DodgerBlue, If(selected, Color.MediumPurple, If(element.Locked, Color.DarkOrange, Color.Gray)))

                Using pen As New Pen(outline, If(selected, 2.0F, 1.0F))
                    pen.DashStyle = If(selected, DashStyle.Solid, DashStyle.Dash)
                    g.DrawRectangle(pen, rect)
                End Using

                If selected Then
                    ' Rectangle.Empty means no selected rectangle has been seen yet; later
                    ' selected rectangles are merged into the union.
                    If selectedBounds = Rectangle.Empty Then
                        selectedBounds = rect
                    Else
                        selectedBounds = Rectangle.Union(selectedBounds, rect)
                    End If
                End If

                If ShowElementNames AndAlso Not String.IsNullOrWhiteSpace(element.Name) Then
                    ' The name area is at least 20 px wide and 16 px high, and the ellipsis keeps
                    ' long names inside it.
                    Dim nameRect As New Rectangle(rect.Left + 2, rect.Top + 2, Math.Max(20, rect.Width - 4), 16)
                    TextRenderer.DrawText(g, element.Name, Font, nameRect, outline, TextFormatFlags.NoPadding Or TextFormatFlags.EndEllipsis)
                End If

                ' Handles are drawn only for an unlocked primary element, matching HitTestHandle.
                If isPrimary AndAlso Not element.Locked Then
                    DrawResizeHandles(g, rect)
                End If
            Next

            ' With more than one element selected, a dotted box is drawn 4 px outside the union of
            ' the selected outlines.
            If SelectionCount > 1 AndAlso selectedBounds <> Rectangle.Empty Then
                Using pen As New Pen(Color.DodgerBlue, 1.0F)
                    pen.DashStyle = DashStyle.Dot
                    selectedBounds.Inflate(4, 4)
                    g.DrawRectangle(pen, selectedBounds)
                End Using
            End If
        End Sub

        Private Sub DrawResizeHandles(g As Graphics, r As Rectangle)
            Using handleBrush As New SolidBrush(Color.White)
                Using handlePen As New Pen(Color.DodgerBlue)
                    For Each handle As Rectangle In GetHandleRects(r)
                        g.FillRectangle(handleBrush, handle)
                        g.DrawRectangle(handlePen, handle)
                    Next
                End Using
            End Using
        End Sub

        Private Function HitTest(point As Point) As LabelElement
            If _template Is Nothing OrElse _template.Elements Is Nothing Then Return Nothing
            ' Scans from the last element to the first, so the element whose outline is drawn last
            ' wins when shapes overlap.
            For i = _template.Elements.Count - 1 To 0 Step -1
                Dim element = _template.Elements(i)
                If element IsNot Nothing AndAlso element.Visible AndAlso ElementContainsPoint(element, point) Then
                    Return element
                End If
            Next
            Return Nothing
        End Function

        Private Function ElementContainsPoint(element As LabelElement, point As Point) As Boolean
            If element Is Nothing Then Return False

            Dim rect = GetScaledElementRect(element)
            If rect.IsEmpty Then Return False

            ' Lines are hit by their distance to the drawn diagonal, rectangles without fill only
            ' near their border, and all other elements anywhere inside their rectangle.
            If TypeOf element Is LineElement Then
                Return LineContainsPoint(DirectCast(element, LineElement), rect, point)
            End If

            Dim rectangleElement = TryCast(element, RectangleElement)
            ' A blank FillColor counts as unfilled, so clicks inside an empty frame fall through
            ' to elements beneath it.
            If rectangleElement IsNot Nothing AndAlso String.IsNullOrWhiteSpace(rectangleElement.FillColor) Then
                Return RectangleBorderContainsPoint(rectangleElement, rect, point)
            End If

            Return rect.Contains(point)
        End Function

        Private Function RectangleBorderContainsPoint(element As RectangleElement, r As Rectangle, point As Point) As Boolean
            ' The tolerance is the border thickness in dots times the zoom (zoom counted as at
            ' least 1), and never less than 6 px. For example, a 4-dot border at zoom 2 gives an 8
            ' px band on each side of the outline.
            Dim borderPixels = CDbl(Math.Max(1, element.BorderThicknessDots)) * CDbl(Math.Max(1.0F, Zoom))
            Dim tolerance = Math.Max(MinimumHitTolerancePixels, CInt(borderPixels))
            Dim outer = r
            outer.Inflate(tolerance, tolerance)
            If Not outer.Contains(point) Then Return False

            Dim inner = r
            inner.Inflate(-tolerance, -tolerance)
            ' When the rectangle is thinner than twice the tolerance, no inner hole remains, so
            ' the whole rectangle counts as a hit.
            If inner.Width <= 0 OrElse inner.Height <= 0 Then Return r.Contains(point)
            Return Not inner.Contains(point)
        End Function

        Private Function LineContainsPoint(element As LineElement, r As Rectangle, point As Point) As Boolean
            ' Same tolerance rule as for rectangle borders, kept as a Double for the distance
            ' comparison.
            Dim tolerance = Math.Max(MinimumHitTolerancePixels, CDbl(Math.Max(1, element.ThicknessDots)) * Math.Max(1.0F, Zoom))
            Dim x1 = CDbl(r.Left)
            Dim y1 = CDbl(r.Top)
            Dim x2 = CDbl(r.Right)
            Dim y2 = CDbl(r.Bottom)
            ' Turned 90 or 270 degrees, the renderer draws the line from the top-right to the
            ' bottom-left corner.
            If element.Rotation = ElementRotation.Rotate90 OrElse element.Rotation = ElementRotation.Rotate270 Then
                x1 = CDbl(r.Right)
                x2 = CDbl(r.Left)
            End If

            ' A point within the tolerance of the drawn diagonal counts as a hit.
            If DistanceToSegment(point.X, point.Y, x1, y1, x2, y2) <= tolerance Then
                Return True
            End If

            Dim lineRect = r
            lineRect.Inflate(CInt(Math.Ceiling(tolerance)), CInt(Math.Ceiling(tolerance)))
            ' For a line with zero width or height, any point in the rectangle widened by the
            ' tolerance also counts, which covers purely horizontal or vertical lines.
            Return (element.WidthMm = 0D OrElse element.HeightMm = 0D) AndAlso lineRect.Contains(point)
        End Function

        ''' <summary>
        ''' Projects the point onto the segment and clamps the projection to the segment ends. For
        ''' example, segment (0,0)-(10,0) and point (15,3) give t 1.5, clamped to 1, so the closest
        ''' point is (10,0) and the distance is √34 ≈ 5.83.
        ''' </summary>
        Private Shared Function DistanceToSegment(px As Double, py As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Dim dx = x2 - x1
            Dim dy = y2 - y1
            ' A segment shorter than 0.0001 is treated as a point, which avoids dividing by a zero
            ' length.
            If Math.Abs(dx) < 0.0001 AndAlso Math.Abs(dy) < 0.0001 Then
                Return Math.Sqrt((px - x1) * (px - x1) + (py - y1) * (py - y1))
            End If

            Dim t = ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy)
            t = Math.Max(0.0, Math.Min(1.0, t))
            Dim closestX = x1 + (t * dx)
            Dim closestY = y1 + (t * dy)
            Return Math.Sqrt((px - closestX) * (px - closestX) + (py - closestY) * (py - closestY))
        End Function

        ''' <summary>
        ''' The checks run clockwise from the north-west corner and the first match wins, so on tiny
        ''' rectangles, where handles overlap, the earlier handle takes priority.
        ''' </summary>
        Private Function HitTestHandle(point As Point) As DesignerDragMode
            If SelectedElement Is Nothing OrElse Not SelectedElement.Visible OrElse SelectedElement.Locked Then
                Return DesignerDragMode.None
            End If

            Dim r = GetScaledElementRect(SelectedElement)

            If GetHandleRect(r.Left, r.Top).Contains(point) Then Return DesignerDragMode.ResizeNorthWest
            If GetHandleRect(r.Left + r.Width \ 2, r.Top).Contains(point) Then Return DesignerDragMode.ResizeNorth
            If GetHandleRect(r.Right, r.Top).Contains(point) Then Return DesignerDragMode.ResizeNorthEast
            If GetHandleRect(r.Right, r.Top + r.Height \ 2).Contains(point) Then Return DesignerDragMode.ResizeEast
            If GetHandleRect(r.Right, r.Bottom).Contains(point) Then Return DesignerDragMode.ResizeSouthEast
            If GetHandleRect(r.Left + r.Width \ 2, r.Bottom).Contains(point) Then Return DesignerDragMode.ResizeSouth
            If GetHandleRect(r.Left, r.Bottom).Contains(point) Then Return DesignerDragMode.ResizeSouthWest
            If GetHandleRect(r.Left, r.Top + r.Height \ 2).Contains(point) Then Return DesignerDragMode.ResizeWest

            Return DesignerDragMode.None
        End Function

        Private Function GetHandleRects(r As Rectangle) As IEnumerable(Of Rectangle)
            ' Uses the same eight centres as HitTestHandle, so the drawn handles and the clickable
            ' handles coincide.
            Return New Rectangle() {
            GetHandleRect(r.Left, r.Top),
            GetHandleRect(r.Left + r.Width \ 2, r.Top),
            GetHandleRect(r.Right, r.Top),
            GetHandleRect(r.Right, r.Top + r.Height \ 2),
            GetHandleRect(r.Right, r.Bottom),
            GetHandleRect(r.Left + r.Width \ 2, r.Bottom),
            GetHandleRect(r.Left, r.Bottom),
            GetHandleRect(r.Left, r.Top + r.Height \ 2)
        }
        End Function

        Private Shared Function GetHandleRect(centerX As Integer, centerY As Integer) As Rectangle
            Return New Rectangle(centerX - ResizeHandleSize \ 2, centerY - ResizeHandleSize \ 2, ResizeHandleSize, ResizeHandleSize)
        End Function

        Private Sub UpdateHoverCursor(point As Point)
            Dim handleMode = HitTestHandle(point)
            If handleMode <> DesignerDragMode.None Then
                Cursor = CursorForDragMode(handleMode)
                Return
            End If

            Dim hoverElement = HitTest(point)
            ' Locked elements show the default cursor because they cannot be dragged.
            Cursor = If(hoverElement IsNot Nothing AndAlso Not hoverElement.Locked, Cursors.SizeAll, Cursors.Default)
        End Sub

        Private Shared Function CursorForDragMode(mode As DesignerDragMode) As Cursor
            Select Case mode
                Case DesignerDragMode.Move
                    Return Cursors.SizeAll
                Case DesignerDragMode.ResizeNorthWest, DesignerDragMode.ResizeSouthEast
                    Return Cursors.SizeNWSE
                Case DesignerDragMode.ResizeNorthEast, DesignerDragMode.ResizeSouthWest
                    Return Cursors.SizeNESW
                Case DesignerDragMode.ResizeNorth, DesignerDragMode.ResizeSouth
                    Return Cursors.SizeNS
                Case DesignerDragMode.ResizeEast, DesignerDragMode.ResizeWest
                    Return Cursors.SizeWE
                Case Else
                    Return Cursors.Default
            End Select
        End Function

        Private Function GetPageOrigin() As Point
            ' AutoScrollPosition is zero or negative, so scrolling moves the origin up or left.
            ' For example, scrolling 100 px right gives an origin x of 24 - 100 = -76.
            Return New Point(CanvasPadding + AutoScrollPosition.X, CanvasPadding + AutoScrollPosition.Y)
        End Function

        Private Function GetPageRectangle(bitmapWidth As Integer, bitmapHeight As Integer) As Rectangle
            Dim origin = GetPageOrigin()
            Return New Rectangle(origin.X, origin.Y, bitmapWidth, bitmapHeight)
        End Function

        Private Function GetScaledElementRect(element As LabelElement) As Rectangle
            If _template Is Nothing OrElse _template.Page Is Nothing Then Return Rectangle.Empty

            Dim dpi = GetPreviewDpi()
            Dim origin = GetPageOrigin()
            ' Converts at the preview DPI and shifts by the page origin. Each side is at least 1
            ' px, so tiny or zero-size elements stay visible and can be hit.
            Dim mmRect = UnitConverter.MmRectToPixelRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm, dpi)
            Return New Rectangle(
            origin.X + mmRect.X,
            origin.Y + mmRect.Y,
            Math.Max(1, mmRect.Width),
            Math.Max(1, mmRect.Height))
        End Function

        Private Sub UpdateAutoScrollArea()
            If _template Is Nothing OrElse _template.Page Is Nothing Then
                AutoScrollMinSize = Size.Empty
                Return
            End If

            Dim dpi = GetPreviewDpi()
            ' Page size in pixels at the preview DPI, plus padding on both sides and 8 extra
            ' pixels, which covers the 4 px shadow offset.
            Dim minWidth = CanvasPadding + UnitConverter.MmToPixels(_template.Page.WidthMm, dpi) + CanvasPadding + 8
            Dim minHeight = CanvasPadding + UnitConverter.MmToPixels(_template.Page.HeightMm, dpi) + CanvasPadding + 8
            AutoScrollMinSize = New Size(Math.Max(0, minWidth), Math.Max(0, minHeight))
        End Sub

        Private Function ScreenPixelsToMm(pixelDelta As Integer, dpi As Integer) As Decimal
            ' Computed as pixels divided by DPI times 25.4. The DPI is guarded to be at least 1.
            Return CDec((CDbl(pixelDelta) / CDbl(Math.Max(1, dpi))) * 25.4R)
        End Function

        Private Function RenderPreviewBitmap() As Bitmap
            Dim productionRenderer = TryCast(_renderer, IProductionLabelRenderer)
            ' With a production-capable renderer, barcode capacity is validated first and
            ' rendering uses the preview settings; otherwise the plain two-argument render is
            ' used.
            If productionRenderer IsNot Nothing Then
                ValidatePreviewBarcodeCapacity()
                Return productionRenderer.Render(_template, _sampleData, CreatePreviewRenderSettings())
            End If

            Return _renderer.Render(_template, _sampleData)
        End Function

        ''' <summary>
        ''' For each visible barcode whose resolved value is not blank, computes the space in dots
        ''' it would get under the template's own render settings, and passes that space to the
        ''' barcode service's capacity check.
        ''' </summary>
        Private Sub ValidatePreviewBarcodeCapacity()
            If _template Is Nothing OrElse _template.Page Is Nothing OrElse _template.Elements Is Nothing Then Return

            Dim settings = LabelRenderSettings.FromTemplate(_template)
            For Each element In _template.Elements
                If element Is Nothing OrElse Not element.Visible OrElse Not TypeOf element Is BarcodeElement Then Continue For

                Dim barcodeElement = DirectCast(element, BarcodeElement)
                Dim value = _previewResolver.Resolve(barcodeElement.ValueExpression, _sampleData)
                If String.IsNullOrWhiteSpace(value) Then Continue For

                Dim rect = settings.MmRectToDotRect(barcodeElement.Xmm, barcodeElement.Ymm, barcodeElement.WidthMm, barcodeElement.HeightMm)
                ' At 90 or 270 degrees the barcode is laid out across the rotated box, so width
                ' and height swap.
                Dim contentSize = PreviewLocalContentSize(rect.Size, barcodeElement.Rotation)
                Dim quietZoneX = settings.ScaleHorizontalDots(barcodeElement.QuietZonePixels, _template.Page.Dpi)
                Dim quietZoneY = settings.ScaleVerticalDots(barcodeElement.QuietZonePixels, _template.Page.Dpi)
                ' Averages the horizontal and vertical quiet zones and rounds halves away from
                ' zero. For example, 10 and 11 average to 10.5 and give 11.
                Dim laneQuietZone = Math.Max(0, CInt(Math.Round((quietZoneX + quietZoneY) / 2R, MidpointRounding.AwayFromZero)))
                ' Font size is scaled by the settings' scale factor and by DpiY / 96, with a floor
                ' of 1. For example, 10 × 1 × 300 / 96 = 31.25.
                Dim textHeight = Math.Max(1.0F, barcodeElement.FontSize * CSng(settings.ScaleFactor) * CSng(settings.DpiY) / 96.0F)
                _previewBarcodeService.ValidateBarcodeCapacity(barcodeElement, value, contentSize.Width, contentSize.Height, laneQuietZone, textHeight)
            Next
        End Sub

        Private Shared Function PreviewLocalContentSize(size As Size, rotation As ElementRotation) As Size
            If rotation = ElementRotation.Rotate90 OrElse rotation = ElementRotation.Rotate270 Then
                Return New Size(Math.Max(1, size.Height), Math.Max(1, size.Width))
            End If
            Return New Size(Math.Max(1, size.Width), Math.Max(1, size.Height))
        End Function

        Private Function CreatePreviewRenderSettings() As LabelRenderSettings
            Dim previewDpi = GetPreviewDpi()
            ' The preview uses the canvas's preview DPI on both axes, an output size equal to the
            ' page at that DPI, full scale, no offset and no monochrome conversion. This makes the
            ' bitmap match the millimetre-to-pixel mapping used for outlines.
            Return New LabelRenderSettings() With {
            .DpiX = previewDpi,
            .DpiY = previewDpi,
            .OutputWidthDots = UnitConverter.MmToPixels(_template.Page.WidthMm, previewDpi),
            .OutputHeightDots = UnitConverter.MmToPixels(_template.Page.HeightMm, previewDpi),
            .ContentScalePercent = 100D,
            .OffsetXDots = 0,
            .OffsetYDots = 0,
            .ProductionMonochrome = False,
            .MonochromeThreshold = 160,
            .DitherMode = MonochromeDitherMode.None
        }
        End Function

        Private Function GetPreviewDpi() As Integer
            ' Without a page the canvas works at 96 DPI.
            If _template Is Nothing OrElse _template.Page Is Nothing Then Return 96

            Dim baseDpi = Math.Max(1, _template.Page.Dpi)
            ' Page DPI times zoom, rounded halves away from zero, and at least 1. For example, 300
            ' × 0.25 gives 75.
            Return Math.Max(1, CInt(Math.Round(CDbl(baseDpi) * Math.Max(0.01F, Zoom), MidpointRounding.AwayFromZero)))
        End Function

        Private Function SnapMm(value As Decimal) As Decimal
            If GridSizeMm <= 0D Then Return value
            ' Rounds to the nearest grid multiple, with halves away from zero. For example, with a
            ' 0.5 mm grid, 1.25 gives 1.25 / 0.5 = 2.5, which rounds to 3, so the result is 1.5.
            Return Math.Round(value / GridSizeMm, 0, MidpointRounding.AwayFromZero) * GridSizeMm
        End Function

        Private Function SnapDragMm(value As Decimal) As Decimal
            Return If(SnapToGrid, SnapMm(value), value)
        End Function

        Private Shared Function RoundMm(value As Decimal) As Decimal
            ' Keeps positions and sizes at 0.01 mm precision.
            Return Math.Round(value, 2, MidpointRounding.AwayFromZero)
        End Function

        Private Function CreateBoundsState(element As LabelElement) As ElementBoundsState
            ' Copies the bounds as they are now, so later changes to the element do not alter the
            ' drag's starting point.
            Return New ElementBoundsState() With {
            .Element = element,
            .Xmm = element.Xmm,
            .Ymm = element.Ymm,
            .WidthMm = element.WidthMm,
            .HeightMm = element.HeightMm
        }
        End Function

        Private Sub ToggleElementSelection(element As LabelElement)
            If element Is Nothing OrElse Not ElementBelongsToTemplate(element) Then Return

            ' Removing the primary element promotes the next one. An added element is inserted at
            ' the front, so the clicked element becomes primary and gets handles.
            If _selectedElements.Contains(element) Then
                _selectedElements.Remove(element)
            Else
                _selectedElements.Insert(0, element)
            End If

            RaiseSelectionChanged()
        End Sub

        Private Sub ClearSelectionInternal(raiseChanged As Boolean)
            ' Raises no event when the selection is already empty.
            If _selectedElements.Count = 0 Then Return
            _selectedElements.Clear()
            If raiseChanged Then
                RaiseSelectionChanged()
            End If
        End Sub

        Private Sub RemoveMissingSelectedElements()
            If _selectedElements.Count = 0 Then Return

            Dim changed As Boolean = False
            ' Iterates backwards so RemoveAt does not skip the element that follows a removed one.
            For i = _selectedElements.Count - 1 To 0 Step -1
                If Not ElementBelongsToTemplate(_selectedElements(i)) Then
                    _selectedElements.RemoveAt(i)
                    changed = True
                End If
            Next

            If changed Then RaiseSelectionChanged()
        End Sub

        Private Function ElementBelongsToTemplate(element As LabelElement) As Boolean
            ' An element belongs only if it is contained in the current template's element list.
            Return element IsNot Nothing AndAlso
              _template IsNot Nothing AndAlso
              _template.Elements IsNot Nothing AndAlso
              _template.Elements.Contains(element)
        End Function

        Private Function SameSelection(newSelection As IList(Of LabelElement)) As Boolean
            ' Compares references in order, so a reordered selection counts as different.
            If newSelection Is Nothing Then Return _selectedElements.Count = 0
            If newSelection.Count <> _selectedElements.Count Then Return False

            For i = 0 To newSelection.Count - 1
                If Not Object.ReferenceEquals(newSelection(i), _selectedElements(i)) Then
                    Return False
                End If
            Next

            Return True
        End Function

        Private Sub RaiseSelectionChanged()
            RaiseEvent SelectedElementChanged(Me, EventArgs.Empty)
            ' Repaints because outline colours and handles depend on the selection.
            Invalidate()
        End Sub

        Private Enum DesignerDragMode
            None = 0
            Move
            ResizeNorthWest
            ResizeNorth
            ResizeNorthEast
            ResizeEast
            ResizeSouthEast
            ResizeSouth
            ResizeSouthWest
            ResizeWest
        End Enum

        ''' <summary>
        ''' Snapshot of an element's bounds taken at the start of a move or resize, paired with the
        ''' element it came from.
        ''' </summary>
        Private Class ElementBoundsState
            Public Property Element As LabelElement
            Public Property Xmm As Decimal
            Public Property Ymm As Decimal
            Public Property WidthMm As Decimal
            Public Property HeightMm As Decimal
        End Class

        ''' <summary>
        ''' Smallest width and height in millimetres for every element except lines, enforced by
        ''' resizing and by ApplyElementBounds.
        ''' </summary>
        Private Const MinimumElementSizeMm As Decimal = 0.5D
    End Class
End Namespace
