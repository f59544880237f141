' Shows a label template on screen by rendering it to a bitmap at a DPI equal to the page DPI
' times the zoom, then drawing the page shadow, grid, element outlines, resize handles and the
' selection marquee on top of it. Mouse and keyboard input are converted from screen pixels to
' millimetres and written straight into each element's Xmm, Ymm, WidthMm and HeightMm, clamped to
' the page and rounded to 0.01 mm. The selection is an ordered list whose first entry is the
' primary element, the one that gets resize handles. Edits raise EditStarting before the first
' change and ElementChanged after it, and group moves are batched so one notification covers every
' moved element. A drag captures the mouse from OnMouseDown to OnMouseUp and recomputes each move
' from bounds saved when it began, so offsets never accumulate.
Imports System.Drawing.Drawing2D
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Controls
    ''' <summary>
    ''' Native Windows Forms label designer canvas.
    ''' </summary>
    ''' <remarks>
    ''' The canvas renders the selected <see cref="LabelTemplate" /> into a bitmap using the same
    ''' <see cref="ILabelRenderer" /> used by production printer callers. That makes the designer
    ''' preview WYSIWYG because GDI+ draws both the template and the preview without a separate
    ''' browser layout engine in the middle.
    '''
    ''' Elements are directly draggable and show selection handles, and changes are reported to the
    ''' designer shell as they happen. The template model remains the source of truth; the canvas
    ''' only translates between screen pixels and millimeter coordinates.
    ''' </remarks>
    Public Class LabelDesignerCanvas
        Inherits UserControl

        ''' <summary>
        ''' RenderPreviewBitmap checks this renderer for the production interface at render time. If
        ''' it has that interface, the preview passes explicit settings and validates barcode
        ''' capacity first; otherwise it uses the two-argument Render.
        ''' </summary>
        Private ReadOnly _renderer As ILabelRenderer = New BitmapLabelRenderer()
        ''' <summary>
        ''' Used only when validating barcode capacity, to resolve each barcode's value expression
        ''' against the sample data.
        ''' </summary>
        Private ReadOnly _previewResolver As New TemplateVariableResolver()
        Private ReadOnly _previewBarcodeService As New BarcodeImageService()
        ''' <summary>
        ''' Ordered selection with no duplicates, because every add path checks membership or clears
        ''' first. Index 0 is the primary element returned by SelectedElement and drawn with resize
        ''' handles.
        ''' </summary>
        Private ReadOnly _selectedElements As New List(Of LabelElement)()
        ''' <summary>
        ''' Bounds saved when a drag begins. ApplyDrag always works from these and the total mouse
        ''' offset since the drag started, so repeated mouse moves do not compound rounding or
        ''' snapping. A resize uses only entry 0.
        ''' </summary>
        Private ReadOnly _dragStartBounds As New List(Of ElementBoundsState)()
        ''' <summary>
        ''' Selection held before an additive marquee started. Each marquee update begins from a
        ''' copy of it and adds the elements under the rectangle, so elements the rectangle moves
        ''' off drop out again.
        ''' </summary>
        Private ReadOnly _marqueeBaseSelection As New List(Of LabelElement)()

        ''' <summary>
        ''' Screen pixels between the control's scrolled origin and the page's top-left corner. It
        ''' is also added on both sides of the scroll area.
        ''' </summary>
        Private Const CanvasPadding As Integer = 24
        ''' <summary>
        ''' Handle side in pixels. Integer division centres it: 7 \ 2 = 3, so a handle spans from
        ''' centre - 3 across 7 pixels.
        ''' </summary>
        Private Const ResizeHandleSize As Integer = 7
        ''' <summary>
        ''' Lower limit of the click tolerance around lines and around the borders of unfilled
        ''' rectangles, so thin strokes can still be picked at low zoom.
        ''' </summary>
        Private Const MinimumHitTolerancePixels As Integer = 6
        ''' <summary>
        ''' A marquee smaller than this in both directions counts as a plain click: it is not drawn
        ''' and adds no elements.
        ''' </summary>
        Private Const SelectionMarqueeMinimumPixels As Integer = 3
        ''' <summary>
        ''' Smallest width and height a resize may leave on non-line elements; lines may reach zero
        ''' in one direction.
        ''' </summary>
        Private Const MinimumElementSizeMm As Decimal = 0.5D

        Private _template As LabelTemplate
        Private _sampleData As LabelData = New LabelData()
        Private _dragging As Boolean
        Private _marqueeSelecting As Boolean
        Private _dragMode As DesignerDragMode = DesignerDragMode.None
        Private _dragStartMouse As Point
        Private _marqueeStart As Point
        Private _marqueeEnd As Point
        ''' <summary>
        ''' Multiplies the page DPI to give the preview DPI. The Zoom setter keeps it between 0.25
        ''' and 8.
        ''' </summary>
        Private _zoom As Single = 2.0F
        Private _gridVisible As Boolean = True
        Private _snapToGrid As Boolean = True
        Private _gridSizeMm As Decimal = 1D
        Private _showElementNames As Boolean = True
        ''' <summary>
        ''' While True, NotifyElementChanged only sets _pendingBatchedChange, and EndBatchUpdate
        ''' raises a single ElementChanged at the end.
        ''' </summary>
        Private _batchingChanges As Boolean
        Private _pendingBatchedChange As Boolean

        ''' <summary>
        ''' Raised when element selection changes so the shell can populate the element property grid.
        ''' </summary>
        Public Event SelectedElementChanged As EventHandler

        ''' <summary>
        ''' Raised after the selected element is moved or resized.
        ''' </summary>
        Public Event ElementChanged As EventHandler

        ''' <summary>
        ''' Raised when the canvas wants the shell to delete the selected element.
        ''' </summary>
        Public Event DeleteSelectedRequested As EventHandler

        ''' <summary>
        ''' Raised immediately before the current template is changed through direct canvas
        ''' interaction or keyboard movement.
        ''' </summary>
        Public Event EditStarting As EventHandler

        ''' <summary>
        ''' Raised when the zoom value changes.
        ''' </summary>
        Public Event ZoomChanged As EventHandler

        ''' <summary>
        ''' Double buffering matters because every paint re-renders and redraws the whole preview.
        ''' Selectable and TabStop let the control take focus so arrow keys and Delete reach
        ''' OnKeyDown. With no template, UpdateAutoScrollArea sets an empty scroll size.
        ''' </summary>
        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.FromArgb(240, 240, 240)
            AutoScroll = True
            TabStop = True
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            UpdateAutoScrollArea()
        End Sub

        ''' <summary>
        ''' Gets or sets the template displayed and edited by the canvas.
        ''' </summary>
        Public Property Template As LabelTemplate
            Get
                Return _template
            End Get
            Set(ByVal value As LabelTemplate)
                _template = value
                ' Elements of the old template cannot stay selected, so the selection is cleared,
                ' which raises SelectedElementChanged if anything was selected.
                ClearSelectionInternal(True)
                UpdateAutoScrollArea()
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets preview data used to resolve template variables.
        ''' </summary>
        Public Property SampleData As LabelData
            Get
                Return _sampleData
            End Get
            Set(ByVal value As LabelData)
                ' Nothing is replaced with an empty LabelData so the renderer and the preview
                ' resolver always get an instance.
                _sampleData = If(value, New LabelData())
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the primary selected element. The selected element is also included in
        ''' <see cref="SelectedElements"/> when it is part of the template.
        ''' </summary>
        Public Property SelectedElement As LabelElement
            Get
                If _selectedElements.Count = 0 Then
                    Return Nothing
                End If

                Return _selectedElements(0)
            End Get
            Set(ByVal value As LabelElement)
                ' Goes through SelectSingleElement, so assigning an element that is not in the
                ' template clears the selection instead of selecting it.
                SelectSingleElement(value)
            End Set
        End Property

        ''' <summary>
        ''' Gets all selected elements. The primary selected element is returned first.
        ''' </summary>
        Public ReadOnly Property SelectedElements As List(Of LabelElement)
            Get
                ' Returns a copy, so callers that change the list do not change the canvas
                ' selection.
                Return New List(Of LabelElement)(_selectedElements)
            End Get
        End Property

        ''' <summary>
        ''' Gets the number of selected elements.
        ''' </summary>
        Public ReadOnly Property SelectionCount As Integer
            Get
                Return _selectedElements.Count
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the canvas zoom. 2.0 equals 200%.
        ''' </summary>
        Public Property Zoom As Single
            Get
                Return _zoom
            End Get
            Set(ByVal value As Single)
                ' Clamped to 0.25 to 8. Example: at zoom 8, Ctrl+wheel up gives 8.8, which clamps
                ' to 8, equal to the current value, so the tolerance check below returns without
                ' raising ZoomChanged.
                Dim newZoom As Single = value
                If newZoom < 0.25F Then
                    newZoom = 0.25F
                End If

                If newZoom > 8.0F Then
                    newZoom = 8.0F
                End If

                If Math.Abs(_zoom - newZoom) <= 0.001F Then
                    Return
                End If

                _zoom = newZoom
                ' The scroll area is measured in preview pixels, which depend on the zoom, so it
                ' is recomputed before listeners and the repaint see the new value.
                UpdateAutoScrollArea()
                RaiseEvent ZoomChanged(Me, EventArgs.Empty)
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets whether the page grid is visible.
        ''' </summary>
        Public Property GridVisible As Boolean
            Get
                Return _gridVisible
            End Get
            Set(ByVal value As Boolean)
                If _gridVisible = value Then
                    Return
                End If

                _gridVisible = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets whether drag and keyboard movement snaps to the visible grid.
        ''' </summary>
        Public Property SnapToGrid As Boolean
            Get
                Return _snapToGrid
            End Get
            Set(ByVal value As Boolean)
                ' No repaint is needed because snapping only affects later drags.
                _snapToGrid = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the visible grid spacing in millimeters.
        ''' </summary>
        Public Property GridSizeMm As Decimal
            Get
                Return _gridSizeMm
            End Get
            Set(ByVal value As Decimal)
                ' Zero or negative spacing falls back to 1 mm. This keeps SnapMm from dividing by
                ' zero and DrawGrid from looping forever.
                If value <= 0D Then
                    value = 1D
                End If

                If _gridSizeMm = value Then
                    Return
                End If

                _gridSizeMm = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets whether selected element names are drawn over the canvas.
        ''' </summary>
        Public Property ShowElementNames As Boolean
            Get
                Return _showElementNames
            End Get
            Set(ByVal value As Boolean)
                If _showElementNames = value Then
                    Return
                End If

                _showElementNames = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Refreshes layout and repaints after an external template model mutation, such as a name
        ''' or visibility property change from the Properties grid.
        ''' </summary>
        Public Sub RefreshTemplateLayout()
            ' First drops selected elements that are no longer in the template, which raises
            ' SelectedElementChanged if any were removed. Then the scroll area is resized in case
            ' the page size changed.
            RemoveMissingSelectedElements()
            UpdateAutoScrollArea()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Determines whether an element is currently part of the selection.
        ''' </summary>
        Public Function IsElementSelected(ByVal element As LabelElement) As Boolean
            Return element IsNot Nothing AndAlso _selectedElements.Contains(element)
        End Function

        ''' <summary>
        ''' Clears the current selection without changing template data.
        ''' </summary>
        Public Sub ClearSelection()
            ClearSelectionInternal(True)
        End Sub

        ''' <summary>
        ''' Selects exactly one element, or clears selection when <paramref name="element"/> is
        ''' Nothing.
        ''' </summary>
        Public Sub SelectSingleElement(ByVal element As LabelElement)
            ' An element from another template is treated as Nothing, so the call clears the
            ' selection.
            If element IsNot Nothing AndAlso Not ElementBelongsToTemplate(element) Then
                element = Nothing
            End If

            ' No event is raised when that same single element is already the whole selection.
            If _selectedElements.Count = 1 AndAlso ReferenceEquals(_selectedElements(0), element) Then
                Return
            End If

            _selectedElements.Clear()
            If element IsNot Nothing Then
                _selectedElements.Add(element)
            End If

            RaiseSelectionChanged()
        End Sub

        ''' <summary>
        ''' Replaces the selection with the supplied elements while preserving their order.
        ''' </summary>
        Public Sub SelectElements(ByVal elements As IEnumerable(Of LabelElement))
            ' Keeps only non-null template elements and only the first copy of each. Input order
            ' is kept, so the first accepted element becomes primary.
            Dim newSelection As New List(Of LabelElement)()
            If elements IsNot Nothing Then
                For Each element As LabelElement In elements
                    If element IsNot Nothing AndAlso ElementBelongsToTemplate(element) AndAlso Not newSelection.Contains(element) Then
                        newSelection.Add(element)
                    End If
                Next
            End If

            ' SameSelection also compares order, so the same elements in a new order still replace
            ' the list and raise the event.
            If SameSelection(newSelection) Then
                Return
            End If

            _selectedElements.Clear()
            _selectedElements.AddRange(newSelection)
            RaiseSelectionChanged()
        End Sub

        ''' <summary>
        ''' Selects all visible elements in the current template.
        ''' </summary>
        Public Sub SelectAllElements()
            ' Hidden elements are left out, matching hit testing and marquee selection, which also
            ' skip them.
            If _template Is Nothing OrElse _template.Elements Is Nothing Then
                ClearSelection()
                Return
            End If

            SelectElements(_template.Elements.Where(Function(element) element IsNot Nothing AndAlso element.Visible))
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateAutoScrollArea()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)

            ' These modes apply to the overlays. DrawPreviewBitmapPixelPerfect sets its own modes
            ' for the bitmap inside a saved graphics state.
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
            e.Graphics.PixelOffsetMode = PixelOffsetMode.Half

            If _template Is Nothing Then
                TextRenderer.DrawText(e.Graphics, "No template loaded.", Font, New Point(20, 20), Color.Black)
                Return
            End If

            Try
                ' A fresh preview bitmap is rendered on every paint, including the small
                ' invalidations made while dragging a marquee, and it is disposed when the paint
                ' ends.
                Using previewBitmap As Bitmap = RenderPreviewBitmap()
                    Dim pageRect As Rectangle = GetPageRectangle(previewBitmap.Width, previewBitmap.Height)
                    ' Paint order matters: the shadow goes under the bitmap, and the grid,
                    ' outlines and marquee go over it.
                    DrawPageChrome(e.Graphics, pageRect)
                    DrawPreviewBitmapPixelPerfect(e.Graphics, previewBitmap, pageRect)
                    DrawGrid(e.Graphics, pageRect)
                    DrawElementOutlines(e.Graphics)
                    DrawSelectionMarquee(e.Graphics)
                End Using
            Catch ex As Exception
                ' Any exception from rendering or barcode capacity validation is drawn as red text
                ' instead of the page, so bad sample data shows a message and the paint still
                ' completes.
                TextRenderer.DrawText(e.Graphics, ex.Message, Font, New Rectangle(20, 20, Width - 40, Height - 40), Color.Red)
            End Try
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Only the left button edits, and nothing happens without a template and element list.
            If e.Button <> MouseButtons.Left OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then
                Return
            End If

            ' Takes focus so later arrow keys, Delete and Ctrl+A reach this control.
            Focus()

            ' Handles are tested before elements, so a handle that overlaps another element still
            ' resizes the primary element.
            Dim dragHandle As DesignerDragMode = HitTestHandle(e.Location)
            If dragHandle <> DesignerDragMode.None AndAlso SelectedElement IsNot Nothing AndAlso Not SelectedElement.Locked Then
                BeginDrag(dragHandle, e.Location, SelectedElement)
                Return
            End If

            Dim element As LabelElement = HitTest(e.Location)
            ' Ctrl or Shift makes a click toggle one element, or makes a marquee extend the
            ' existing selection.
            Dim additiveSelection As Boolean = ModifierKeys.HasFlag(Keys.Control) OrElse ModifierKeys.HasFlag(Keys.Shift)
            If element Is Nothing Then
                ' A click on empty space starts a marquee; without a modifier the marquee first
                ' clears the selection.
                BeginSelectionMarquee(e.Location, additiveSelection)
                Return
            End If

            If additiveSelection Then
                ToggleElementSelection(element)
                Return
            End If

            ' Clicking an element that is already selected keeps the whole group and its primary,
            ' so the drag that follows moves every selected element.
            If Not IsElementSelected(element) Then
                SelectSingleElement(element)
            End If

            ' Locked elements can be selected but not dragged.
            If Not element.Locked Then
                BeginDrag(DesignerDragMode.Move, e.Location, element)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            ' While dragging, every mouse move rewrites element bounds from the saved start bounds
            ' and the total offset.
            If _dragging AndAlso _dragStartBounds.Count > 0 AndAlso _template IsNot Nothing Then
                ApplyDrag(e.Location)
                Return
            End If

            If _marqueeSelecting Then
                UpdateSelectionMarquee(e.Location)
                Return
            End If

            ' With no drag or marquee in progress, only the cursor shape is updated.
            UpdateHoverCursor(e.Location)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _marqueeSelecting Then
                EndSelectionMarquee(e.Location)
                Return
            End If

            If Not _dragging Then
                Return
            End If

            ' The model was already updated during the mouse moves, so ending the drag only resets
            ' state and releases capture.
            _dragging = False
            _dragMode = DesignerDragMode.None
            _dragStartBounds.Clear()
            Capture = False
            Cursor = Cursors.Default
            UpdateHoverCursor(e.Location)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' During a drag or marquee the mouse is captured, so the cursor shape is left alone
            ' when the pointer leaves the control.
            If Not _dragging AndAlso Not _marqueeSelecting Then
                Cursor = Cursors.Default
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ' Ctrl+wheel zooms by 10% per notch and skips the base handler, so the view does not
            ' also scroll. The steps are not inverse: 2.0 × 1.1 × 0.9 = 1.98.
            If ModifierKeys.HasFlag(Keys.Control) Then
                If e.Delta > 0 Then
                    Zoom *= 1.1F
                ElseIf e.Delta < 0 Then
                    Zoom *= 0.9F
                End If

                Return
            End If

            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Masking with KeyCode also covers modified keys such as Shift+Left, so they reach
            ' OnKeyDown instead of moving focus.
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Delete
                    Return True
            End Select

            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Ctrl+A works even when nothing is selected.
            If e.Control AndAlso e.KeyCode = Keys.A Then
                SelectAllElements()
                e.Handled = True
                Return
            End If

            If SelectionCount = 0 Then
                Return
            End If

            If e.KeyCode = Keys.Delete Then
                ' The canvas does not remove anything itself; the shell handles the request and
                ' can then call RefreshTemplateLayout.
                RaiseEvent DeleteSelectedRequested(Me, EventArgs.Empty)
                e.Handled = True
                Return
            End If

            ' Hidden or locked elements stay selected but are not moved.
            Dim movableElements As List(Of LabelElement) = _selectedElements.Where(
                Function(item) item IsNot Nothing AndAlso item.Visible AndAlso Not item.Locked).ToList()
            If movableElements.Count = 0 Then
                Return
            End If

            ' Shift wins over Ctrl: Shift moves 5 mm, Ctrl moves 0.1 mm, and a plain key moves one
            ' grid step of at least 0.1 mm. Example: with a 0.05 mm grid a plain Right press moves
            ' 0.1 mm.
            Dim [step] As Decimal = If(e.Shift, 5D, If(e.Control, 0.1D, Math.Max(0.1D, GridSizeMm)))
            Dim dx As Decimal = 0D
            Dim dy As Decimal = 0D

            Select Case e.KeyCode
                Case Keys.Left
                    dx = -[step]
                Case Keys.Right
                    dx = [step]
                Case Keys.Up
                    dy = -[step]
                Case Keys.Down
                    dy = [step]
                Case Else
                    Return
            End Select

            ' EditStarting is raised before any change, even when page clamping later leaves the
            ' elements where they were. Snap is False, so elements move by exactly the step from
            ' where they are.
            RaiseEvent EditStarting(Me, EventArgs.Empty)
            MoveElementsBy(movableElements, dx, dy, False)
            e.Handled = True
        End Sub

        ''' <summary>
        ''' A Move drags the whole selection when the clicked element is selected, otherwise just
        ''' that element. A resize uses only the given element. If no visible, unlocked element is
        ''' found, no drag starts and EditStarting is not raised.
        ''' </summary>
        Private Sub BeginDrag(ByVal mode As DesignerDragMode, ByVal mouseLocation As Point, ByVal element As LabelElement)
            _dragStartBounds.Clear()

            If mode = DesignerDragMode.Move Then
                Dim movingElements As IEnumerable(Of LabelElement)
                If IsElementSelected(element) Then
                    movingElements = _selectedElements
                Else
                    movingElements = New LabelElement() {element}
                End If

                For Each item As LabelElement In movingElements
                    If item IsNot Nothing AndAlso item.Visible AndAlso Not item.Locked Then
                        _dragStartBounds.Add(CreateBoundsState(item))
                    End If
                Next
            ElseIf element IsNot Nothing AndAlso Not element.Locked Then
                _dragStartBounds.Add(CreateBoundsState(element))
            End If

            If _dragStartBounds.Count = 0 Then
                Return
            End If

            ' EditStarting is raised once per drag, before the first change. Capture keeps mouse
            ' moves and the release arriving even when the pointer leaves the control.
            RaiseEvent EditStarting(Me, EventArgs.Empty)
            _dragging = True
            _dragMode = mode
            _dragStartMouse = mouseLocation
            Capture = True
            Cursor = CursorForDragMode(mode)
        End Sub

        Private Sub BeginSelectionMarquee(ByVal mouseLocation As Point, ByVal additiveSelection As Boolean)
            ' The base selection is copied before any clearing, so an additive marquee keeps the
            ' earlier elements and a plain one starts empty.
            _marqueeBaseSelection.Clear()
            If additiveSelection Then
                _marqueeBaseSelection.AddRange(_selectedElements)
            End If

            _marqueeSelecting = True
            _marqueeStart = mouseLocation
            _marqueeEnd = mouseLocation
            Capture = True
            Cursor = Cursors.Cross

            If Not additiveSelection Then
                ClearSelectionInternal(True)
            End If

            ' Only the marquee area plus a 2-pixel margin is invalidated; the margin covers the
            ' outline pen.
            Invalidate(GetSelectionMarqueeInvalidationBounds())
        End Sub

        Private Sub UpdateSelectionMarquee(ByVal mouseLocation As Point)
            If Not _marqueeSelecting Then
                Return
            End If

            ' The union of the old and new bounds is invalidated, so a shrinking marquee erases
            ' its earlier, larger outline.
            Dim previousBounds As Rectangle = GetSelectionMarqueeInvalidationBounds()
            _marqueeEnd = mouseLocation
            Dim currentBounds As Rectangle = GetSelectionMarqueeInvalidationBounds()
            ' The selection follows the marquee live; SelectElements raises SelectedElementChanged
            ' only when the list actually differs.
            SelectElementsInMarquee()
            Invalidate(Rectangle.Union(previousBounds, currentBounds))
        End Sub

        Private Sub EndSelectionMarquee(ByVal mouseLocation As Point)
            If Not _marqueeSelecting Then
                Return
            End If

            ' A last update at the release point settles the selection. Once _marqueeSelecting is
            ' False, the final invalidation repaints that area without the marquee.
            UpdateSelectionMarquee(mouseLocation)
            Dim invalidateBounds As Rectangle = GetSelectionMarqueeInvalidationBounds()
            _marqueeSelecting = False
            _marqueeBaseSelection.Clear()
            Capture = False
            Cursor = Cursors.Default
            Invalidate(invalidateBounds)
            UpdateHoverCursor(mouseLocation)
        End Sub

        Private Sub SelectElementsInMarquee()
            If _template Is Nothing OrElse _template.Elements Is Nothing Then
                Return
            End If

            Dim marqueeBounds As Rectangle = GetSelectionMarqueeBounds()
            ' Either direction reaching the minimum is enough, so a thin horizontal sweep still
            ' selects elements.
            Dim hasMarqueeArea As Boolean = marqueeBounds.Width >= SelectionMarqueeMinimumPixels OrElse marqueeBounds.Height >= SelectionMarqueeMinimumPixels
            Dim newSelection As New List(Of LabelElement)(_marqueeBaseSelection)

            If hasMarqueeArea Then
                ' Walks from the last element to the first, so on a fresh marquee the last-listed
                ' element under the rectangle becomes primary. Base elements come first, so an
                ' additive marquee keeps the existing primary.
                For index As Integer = _template.Elements.Count - 1 To 0 Step -1
                    Dim element As LabelElement = _template.Elements(index)
                    If element IsNot Nothing AndAlso element.Visible AndAlso ElementIntersectsSelectionMarquee(element, marqueeBounds) AndAlso Not newSelection.Contains(element) Then
                        newSelection.Add(element)
                    End If
                Next
            End If

            SelectElements(newSelection)
        End Sub

        ''' <summary>
        ''' Converts the total mouse offset since the drag began to millimetres at the preview DPI.
        ''' Example: page 203 dpi at zoom 2 gives 406 dpi, and a 40-pixel move gives 40 / 406 × 25.4
        ''' ≈ 2.50 mm.
        ''' </summary>
        Private Sub ApplyDrag(ByVal mouseLocation As Point)
            Dim dpi As Integer = GetPreviewDpi()
            Dim dxMm As Decimal = ScreenPixelsToMm(mouseLocation.X - _dragStartMouse.X, dpi)
            Dim dyMm As Decimal = ScreenPixelsToMm(mouseLocation.Y - _dragStartMouse.Y, dpi)

            If _dragMode = DesignerDragMode.Move Then
                ' Moves snap the group's leftmost and topmost edges to the grid, while
                ' ApplyGroupMove keeps the elements' relative positions.
                ApplyGroupMoveFromDrag(dxMm, dyMm, True)
                Return
            End If

            ' A resize changes only the element whose bounds were saved first, which is the
            ' primary element.
            Dim state As ElementBoundsState = _dragStartBounds(0)
            Dim x As Decimal = state.Xmm
            Dim y As Decimal = state.Ymm
            Dim newWidth As Decimal = state.WidthMm
            Dim newHeight As Decimal = state.HeightMm
            Dim rightMm As Decimal = state.Xmm + state.WidthMm
            Dim bottomMm As Decimal = state.Ymm + state.HeightMm
            ' Lines may shrink to zero in one direction, making them purely horizontal or
            ' vertical.
            Dim minimumSize As Decimal = If(TypeOf state.Element Is LineElement, 0D, MinimumElementSizeMm)

            ' North and west handles keep the opposite edge fixed: X or Y follows the mouse up to
            ' the minimum size short of that edge, and the size is recomputed from the stored
            ' right or bottom edge. Example: X 10, width 20, dx +3 on the west handle gives X 13,
            ' width 17. With snapping on, only the dragged edges snap to the grid, so the others
            ' stay where they were even when off the grid.
            Select Case _dragMode
                Case DesignerDragMode.ResizeNorthWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), rightMm - minimumSize)
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), bottomMm - minimumSize)
                    newWidth = rightMm - x
                    newHeight = bottomMm - y
                Case DesignerDragMode.ResizeNorth
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), bottomMm - minimumSize)
                    newHeight = bottomMm - y
                Case DesignerDragMode.ResizeNorthEast
                    y = Math.Min(SnapDragMm(state.Ymm + dyMm), bottomMm - minimumSize)
                    newWidth = SnapDragMm(rightMm + dxMm) - x
                    newHeight = bottomMm - y
                ' East and south handles snap the dragged right or bottom edge and measure the
                ' size from the unchanged X or Y, with no minimum here. Example: X 10, width 20,
                ' dx -25 gives width -5, which ApplyElementBounds raises to 0.5.
                Case DesignerDragMode.ResizeEast
                    newWidth = SnapDragMm(rightMm + dxMm) - x
                Case DesignerDragMode.ResizeSouthEast
                    newWidth = SnapDragMm(rightMm + dxMm) - x
                    newHeight = SnapDragMm(bottomMm + dyMm) - y
                Case DesignerDragMode.ResizeSouth
                    newHeight = SnapDragMm(bottomMm + dyMm) - y
                Case DesignerDragMode.ResizeSouthWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), rightMm - minimumSize)
                    newWidth = rightMm - x
                    newHeight = SnapDragMm(bottomMm + dyMm) - y
                Case DesignerDragMode.ResizeWest
                    x = Math.Min(SnapDragMm(state.Xmm + dxMm), rightMm - minimumSize)
                    newWidth = rightMm - x
            End Select

            ' ApplyElementBounds clamps, rounds, and raises ElementChanged only if the result
            ' differs from the current bounds.
            ApplyElementBounds(state.Element, x, y, newWidth, newHeight)
        End Sub

        ''' <summary>
        ''' Keyboard path: saves the current bounds of each visible, unlocked element and moves them
        ''' as one group by the same offset.
        ''' </summary>
        Private Sub MoveElementsBy(ByVal elements As IEnumerable(Of LabelElement), ByVal dxMm As Decimal, ByVal dyMm As Decimal, ByVal snap As Boolean)
            Dim states As New List(Of ElementBoundsState)()
            For Each element As LabelElement In elements
                If element IsNot Nothing AndAlso element.Visible AndAlso Not element.Locked Then
                    states.Add(CreateBoundsState(element))
                End If
            Next

            ApplyGroupMove(states, dxMm, dyMm, snap)
        End Sub

        Private Sub ApplyGroupMoveFromDrag(ByVal dxMm As Decimal, ByVal dyMm As Decimal, ByVal snap As Boolean)
            ApplyGroupMove(_dragStartBounds, dxMm, dyMm, snap)
        End Sub

        Private Sub ApplyGroupMove(ByVal states As IList(Of ElementBoundsState), ByVal dxMm As Decimal, ByVal dyMm As Decimal, ByVal snap As Boolean)
            If states Is Nothing OrElse states.Count = 0 Then
                Return
            End If

            ' Snapping shifts the whole group so the smallest X and Y land on the grid, keeping
            ' every element's offset from the others. Example: min X 3.3, dx 1.4, grid 1 gives
            ' SnapMm(4.7) = 5, so dx becomes 1.7.
            If snap AndAlso SnapToGrid Then
                Dim minX As Decimal = states.Min(Function(item) item.Xmm)
                Dim minY As Decimal = states.Min(Function(item) item.Ymm)
                dxMm = SnapMm(minX + dxMm) - minX
                dyMm = SnapMm(minY + dyMm) - minY
            End If

            ' Without a page the limits stay at the Decimal extremes, so the offset is not
            ' clamped.
            Dim pageWidth As Decimal = Decimal.MaxValue
            Dim pageHeight As Decimal = Decimal.MaxValue
            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                pageWidth = Math.Max(0D, _template.Page.WidthMm)
                pageHeight = Math.Max(0D, _template.Page.HeightMm)
            End If

            Dim minDxMm As Decimal = Decimal.MinValue
            Dim minDyMm As Decimal = Decimal.MinValue
            Dim maxDxMm As Decimal = Decimal.MaxValue
            Dim maxDyMm As Decimal = Decimal.MaxValue
            ' Narrows the offset until every element stays on the page. Example: elements at X 2
            ' and X 5 with dx -4 give a lower limit of -2, so both move left by 2 mm. When the
            ' limits cross, the upper limit wins because it is applied last.
            For Each state As ElementBoundsState In states
                minDxMm = Math.Max(minDxMm, -state.Xmm)
                maxDxMm = Math.Min(maxDxMm, pageWidth - (state.Xmm + Math.Max(0D, state.WidthMm)))
                minDyMm = Math.Max(minDyMm, -state.Ymm)
                maxDyMm = Math.Min(maxDyMm, pageHeight - (state.Ymm + Math.Max(0D, state.HeightMm)))
            Next

            dxMm = Math.Min(maxDxMm, Math.Max(minDxMm, dxMm))
            dyMm = Math.Min(maxDyMm, Math.Max(minDyMm, dyMm))

            Dim changed As Boolean = False
            ' Batching makes the group move raise a single ElementChanged. Finally ends the batch
            ' even if a property setter throws.
            BeginBatchUpdate()
            Try
                For Each state As ElementBoundsState In states
                    Dim x As Decimal = RoundMm(state.Xmm + dxMm)
                    Dim y As Decimal = RoundMm(state.Ymm + dyMm)
                    ' Rounded positions are compared, so elements whose rounded position does not
                    ' change are not written and do not count as changed.
                    If state.Element.Xmm <> x OrElse state.Element.Ymm <> y Then
                        state.Element.Xmm = x
                        state.Element.Ymm = y
                        changed = True
                    End If
                Next
            Finally
                EndBatchUpdate(changed)
            End Try
        End Sub

        ''' <summary>
        ''' Order matters here: enforce minimum size, clip to the page, enforce the minimum again,
        ''' then shrink any oversized dimension and slide the element back inside. Returns
        ''' False and raises nothing when the rounded result equals the current bounds.
        ''' </summary>
        Private Function ApplyElementBounds(ByVal element As LabelElement, ByVal x As Decimal, ByVal y As Decimal, ByVal newWidth As Decimal, ByVal newHeight As Decimal) As Boolean
            If element Is Nothing Then
                Return False
            End If

            Dim minimumWidth As Decimal = If(TypeOf element Is LineElement, 0D, MinimumElementSizeMm)
            Dim minimumHeight As Decimal = If(TypeOf element Is LineElement, 0D, MinimumElementSizeMm)
            newWidth = Math.Max(minimumWidth, newWidth)
            newHeight = Math.Max(minimumHeight, newHeight)

            ' A line that has collapsed in both directions gets a length of one grid step, at
            ' least 0.5 mm, so it stays a horizontal segment that can still be seen and picked.
            If TypeOf element Is LineElement AndAlso newWidth = 0D AndAlso newHeight = 0D Then
                newWidth = Math.Max(GridSizeMm, MinimumElementSizeMm)
            End If

            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                Dim pageWidth As Decimal = Math.Max(0D, _template.Page.WidthMm)
                Dim pageHeight As Decimal = Math.Max(0D, _template.Page.HeightMm)

                ' A negative X trims the width by the overhang, so the right edge stays put.
                ' Example: X -2, width 10 gives X 0, width 8.
                If x < 0D Then
                    newWidth += x
                    x = 0D
                End If

                If y < 0D Then
                    newHeight += y
                    y = 0D
                End If

                If x > pageWidth Then
                    x = pageWidth
                End If

                If y > pageHeight Then
                    y = pageHeight
                End If

                ' Overflow past the right or bottom page edge is trimmed from the size, not by
                ' moving the element.
                If x + newWidth > pageWidth Then
                    newWidth = pageWidth - x
                End If

                If y + newHeight > pageHeight Then
                    newHeight = pageHeight - y
                End If
            End If

            ' Trimming may have gone below the minimum size, so it is enforced again; the block
            ' below handles any new page overflow this causes.
            newWidth = Math.Max(minimumWidth, newWidth)
            newHeight = Math.Max(minimumHeight, newHeight)

            If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
                Dim pageWidth As Decimal = Math.Max(0D, _template.Page.WidthMm)
                Dim pageHeight As Decimal = Math.Max(0D, _template.Page.HeightMm)

                ' If resizing made the element wider or taller than the page window,
                ' keep the element inside the paper area and reduce the oversized
                ' dimension instead of allowing the designer to silently change the
                ' relationship between X/Y and a wider Width.
                If newWidth > pageWidth Then
                    newWidth = pageWidth
                End If

                If newHeight > pageHeight Then
                    newHeight = pageHeight
                End If

                ' Slides the element back inside the page. Example: page width 50, X 49.8, width
                ' 0.5 gives X 49.5.
                If x + newWidth > pageWidth Then
                    x = Math.Max(0D, pageWidth - newWidth)
                End If

                If y + newHeight > pageHeight Then
                    y = Math.Max(0D, pageHeight - newHeight)
                End If
            End If

            ' Rounding to 0.01 mm before the comparison below means mouse jitter under that size
            ' changes nothing and raises no event.
            x = RoundMm(Math.Max(0D, x))
            y = RoundMm(Math.Max(0D, y))
            newWidth = RoundMm(newWidth)
            newHeight = RoundMm(newHeight)

            If element.Xmm = x AndAlso element.Ymm = y AndAlso element.WidthMm = newWidth AndAlso element.HeightMm = newHeight Then
                Return False
            End If

            element.Xmm = x
            element.Ymm = y
            element.WidthMm = newWidth
            element.HeightMm = newHeight
            NotifyElementChanged()
            Return True
        End Function

        Private Sub BeginBatchUpdate()
            ' Batches do not nest: the first EndBatchUpdate clears the flag, and later changes
            ' notify right away.
            _batchingChanges = True
            _pendingBatchedChange = False
        End Sub

        Private Sub EndBatchUpdate(ByVal changed As Boolean)
            _batchingChanges = False
            ' Notifies once if the caller reported a change or if any bounds update ran while
            ' batching.
            If changed OrElse _pendingBatchedChange Then
                NotifyElementChanged()
            End If
            _pendingBatchedChange = False
        End Sub

        Private Sub NotifyElementChanged()
            ' During a batch the event and repaint are deferred; outside one, every change raises
            ' ElementChanged and repaints.
            If _batchingChanges Then
                _pendingBatchedChange = True
                Return
            End If

            RaiseEvent ElementChanged(Me, EventArgs.Empty)
            Invalidate()
        End Sub

        Private Sub DrawPageChrome(ByVal g As Graphics, ByVal target As Rectangle)
            ' The paper shadow is drawn on the designer canvas. The production
            ' rendering service remains an actual printable bitmap without extra
            ' drop-shadow pixels, so this UI-only effect cannot bleed through during
            ' batch printing.
            Dim shadowBounds As Rectangle = target
            ' The shadow is drawn before the preview bitmap, so the bitmap covers the overlap and
            ' only a 4-pixel strip shows on the right and bottom.
            shadowBounds.Offset(4, 4)
            Using shadowBrush As New SolidBrush(Color.FromArgb(50, Color.Black))
                g.FillRectangle(shadowBrush, shadowBounds)
            End Using

            Using border As New Pen(Color.FromArgb(160, 160, 160))
                g.DrawRectangle(border, target)
            End Using
        End Sub

        ''' <summary>
        ''' Draws the bitmap at its own size into a target of the same size. Nearest-neighbour
        ''' sampling with a half-pixel offset maps each rendered dot to exactly one screen pixel
        ''' without blur. Saving and restoring the graphics state keeps the caller's modes.
        ''' </summary>
        Private Shared Sub DrawPreviewBitmapPixelPerfect(ByVal g As Graphics, ByVal previewBitmap As Bitmap, ByVal target As Rectangle)
            If g Is Nothing OrElse previewBitmap Is Nothing OrElse target.Width <= 0 OrElse target.Height <= 0 Then
                Return
            End If

            Dim previous As GraphicsState = g.Save()
            Try
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(previewBitmap, target, New Rectangle(0, 0, previewBitmap.Width, previewBitmap.Height), GraphicsUnit.Pixel)
            Finally
                g.Restore(previous)
            End Try
        End Sub

        ''' <summary>
        ''' Draws lines at every multiple of the grid spacing strictly inside the page, leaving out
        ''' the 0 and page-edge positions covered by the border. Each position is converted from
        ''' millimetres on its own, so pixel rounding does not build up. Example: a 50 mm page with
        ''' a 1 mm grid gets 49 vertical lines.
        ''' </summary>
        Private Sub DrawGrid(ByVal g As Graphics, ByVal target As Rectangle)
            If Not GridVisible OrElse _template Is Nothing OrElse _template.Page Is Nothing OrElse GridSizeMm <= 0D Then
                Return
            End If

            Dim dpi As Integer = GetPreviewDpi()
            Using gridPen As New Pen(Color.FromArgb(45, 30, 144, 255))
                Dim xMm As Decimal = GridSizeMm
                While xMm < _template.Page.WidthMm
                    Dim x As Integer = target.Left + UnitConverter.MmToPixels(xMm, dpi)
                    g.DrawLine(gridPen, x, target.Top, x, target.Bottom)
                    xMm += GridSizeMm
                End While

                Dim yMm As Decimal = GridSizeMm
                While yMm < _template.Page.HeightMm
                    Dim y As Integer = target.Top + UnitConverter.MmToPixels(yMm, dpi)
                    g.DrawLine(gridPen, target.Left, y, target.Right, y)
                    yMm += GridSizeMm
                End While
            End Using
        End Sub

        Private Sub DrawElementOutlines(ByVal g As Graphics)
            If _template Is Nothing OrElse _template.Elements Is Nothing Then
                Return
            End If

            Dim selectionBounds As Rectangle = Rectangle.Empty

            ' Colours go in order of precedence: the primary is blue, other selected elements
            ' purple, locked elements orange, everything else gray. Selected outlines are solid
            ' and 2 px; the rest are dashed and 1 px.
            For Each element As LabelElement In _template.Elements
                If element Is Nothing OrElse Not element.Visible Then
                    Continue For
                End If

                Dim r As Rectangle = GetScaledElementRect(element)
                Dim selected As Boolean = IsElementSelected(element)
                Dim primary As Boolean = ReferenceEquals(element, SelectedElement)
                Dim outlineColor As Color = If(primary, Color.DodgerBlue, If(selected, Color.MediumPurple, If(element.Locked, Color.DarkOrange, Color.Gray)))
                Using outlinePen As New Pen(outlineColor, If(selected, 2.0F, 1.0F))
                    outlinePen.DashStyle = If(selected, DashStyle.Solid, DashStyle.Dash)
                    g.DrawRectangle(outlinePen, r)
                End Using

                If selected Then
                    ' Rectangle.Empty marks "no selected bounds yet", because a union with Empty
                    ' would stretch the box to the origin.
                    If selectionBounds = Rectangle.Empty Then
                        selectionBounds = r
                    Else
                        selectionBounds = Rectangle.Union(selectionBounds, r)
                    End If
                End If

                If ShowElementNames AndAlso Not String.IsNullOrWhiteSpace(element.Name) Then
                    ' The name is drawn in the outline colour in a 16-pixel strip inside the
                    ' top-left corner, at least 20 pixels wide, with an ellipsis when cut off.
                    Dim labelRect As New Rectangle(r.Left + 2, r.Top + 2, Math.Max(20, r.Width - 4), 16)
                    TextRenderer.DrawText(g, element.Name, Font, labelRect, outlineColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
                End If

                If primary AndAlso Not element.Locked Then
                    DrawResizeHandles(g, r)
                End If
            Next

            ' A dotted box 4 pixels outside the union of the selected, visible elements is drawn
            ' only when more than one element is selected.
            If SelectionCount > 1 AndAlso selectionBounds <> Rectangle.Empty Then
                Using groupPen As New Pen(Color.DodgerBlue, 1.0F)
                    groupPen.DashStyle = DashStyle.Dot
                    selectionBounds.Inflate(4, 4)
                    g.DrawRectangle(groupPen, selectionBounds)
                End Using
            End If
        End Sub

        Private Sub DrawSelectionMarquee(ByVal g As Graphics)
            If Not _marqueeSelecting Then
                Return
            End If

            Dim marqueeBounds As Rectangle = GetSelectionMarqueeBounds()
            ' Below the minimum in both directions the marquee is treated as a click and not
            ' drawn, matching SelectElementsInMarquee.
            If marqueeBounds.Width < SelectionMarqueeMinimumPixels AndAlso marqueeBounds.Height < SelectionMarqueeMinimumPixels Then
                Return
            End If

            Using fillBrush As New SolidBrush(Color.FromArgb(32, Color.DodgerBlue))
                g.FillRectangle(fillBrush, marqueeBounds)
            End Using

            Using marqueePen As New Pen(Color.DodgerBlue, 1.0F)
                marqueePen.DashStyle = DashStyle.Dash
                g.DrawRectangle(marqueePen, marqueeBounds)
            End Using
        End Sub

        Private Sub DrawResizeHandles(ByVal g As Graphics, ByVal r As Rectangle)
            Using handleBrush As New SolidBrush(Color.White)
                Using handlePen As New Pen(Color.DodgerBlue)
                    For Each handleRect As Rectangle In GetHandleRects(r)
                        g.FillRectangle(handleBrush, handleRect)
                        g.DrawRectangle(handlePen, handleRect)
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Tests from the last element to the first, so a later element wins over an earlier one
        ''' where they overlap; hidden elements are never hit.
        ''' </summary>
        Private Function HitTest(ByVal hitPoint As Point) As LabelElement
            If _template Is Nothing OrElse _template.Elements Is Nothing Then
                Return Nothing
            End If

            For index As Integer = _template.Elements.Count - 1 To 0 Step -1
                Dim element As LabelElement = _template.Elements(index)
                If element IsNot Nothing AndAlso element.Visible AndAlso ElementContainsPoint(element, hitPoint) Then
                    Return element
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Lines are hit by distance to their segment, unfilled rectangles only near their border,
        ''' and every other element anywhere in its bounds. Clicking inside an unfilled rectangle
        ''' therefore reaches whatever lies under it.
        ''' </summary>
        Private Function ElementContainsPoint(ByVal element As LabelElement, ByVal hitPoint As Point) As Boolean
            If element Is Nothing Then
                Return False
            End If

            Dim r As Rectangle = GetScaledElementRect(element)
            If r.IsEmpty Then
                Return False
            End If

            If TypeOf element Is LineElement Then
                Return LineContainsPoint(DirectCast(element, LineElement), r, hitPoint)
            End If

            If TypeOf element Is RectangleElement Then
                Dim rect As RectangleElement = DirectCast(element, RectangleElement)
                ' A blank fill colour counts as unfilled.
                If String.IsNullOrWhiteSpace(rect.FillColor) Then
                    Return RectangleBorderContainsPoint(rect, r, hitPoint)
                End If
            End If

            Return r.Contains(hitPoint)
        End Function

        Private Function ElementIntersectsSelectionMarquee(ByVal element As LabelElement, ByVal marqueeBounds As Rectangle) As Boolean
            If element Is Nothing OrElse marqueeBounds.IsEmpty Then
                Return False
            End If

            Dim elementBounds As Rectangle = GetScaledElementRect(element)
            If elementBounds.IsEmpty Then
                Return False
            End If

            ' Inflate by one screen pixel so elements touched by the marquee edge
            ' are not missed after rounding between millimeters and screen pixels.
            elementBounds.Inflate(1, 1)
            Return marqueeBounds.IntersectsWith(elementBounds)
        End Function

        ''' <summary>
        ''' The border band reaches the tolerance on both sides of the edge, using max(6, thickness
        ''' dots × zoom with zoom floored at 1). Example: thickness 3 at zoom 2 gives 6 px, so for a
        ''' 40 × 30 rectangle the band runs from 52 × 42 in to 28 × 18, and the centre misses.
        ''' </summary>
        Private Function RectangleBorderContainsPoint(ByVal element As RectangleElement, ByVal r As Rectangle, ByVal hitPoint As Point) As Boolean
            Dim borderDots As Double = CDbl(Math.Max(1, element.BorderThicknessDots)) * CDbl(Math.Max(1.0F, Zoom))
            Dim tolerance As Integer = Math.Max(MinimumHitTolerancePixels, CInt(borderDots))
            Dim outer As Rectangle = r
            outer.Inflate(tolerance, tolerance)
            If Not outer.Contains(hitPoint) Then
                Return False
            End If

            Dim inner As Rectangle = r
            inner.Inflate(-tolerance, -tolerance)
            ' When the rectangle is too small to leave an inner area, any point inside its bounds
            ' counts as a hit.
            If inner.Width <= 0 OrElse inner.Height <= 0 Then
                Return r.Contains(hitPoint)
            End If

            Return Not inner.Contains(hitPoint)
        End Function

        Private Function LineContainsPoint(ByVal element As LineElement, ByVal r As Rectangle, ByVal hitPoint As Point) As Boolean
            ' Same rule as the rectangle border: at least 6 pixels, or the stroke thickness scaled
            ' by zoom when that is larger.
            Dim tolerance As Double = Math.Max(MinimumHitTolerancePixels, CDbl(Math.Max(1, element.ThicknessDots)) * CDbl(Math.Max(1.0F, Zoom)))
            ' The line is treated as running from the top-left to the bottom-right corner of its
            ' bounds; turned 90 or 270 degrees, as the renderer draws it, from the top-right to the
            ' bottom-left corner.
            Dim startX As Double = r.Left
            Dim startY As Double = r.Top
            Dim endX As Double = r.Right
            Dim endY As Double = r.Bottom
            If element.Rotation = ElementRotation.Rotate90 OrElse element.Rotation = ElementRotation.Rotate270 Then
                startX = r.Right
                endX = r.Left
            End If
            If DistanceToSegment(hitPoint.X, hitPoint.Y, startX, startY, endX, endY) > tolerance Then
                Return False
            End If

            ' The point must also lie within the bounds grown by the tolerance rounded up.
            Dim hitBounds As Rectangle = r
            hitBounds.Inflate(CInt(Math.Ceiling(tolerance)), CInt(Math.Ceiling(tolerance)))
            Return hitBounds.Contains(hitPoint)
        End Function

        ''' <summary>
        ''' Projects the point onto the segment and clamps the projection to the ends, so points
        ''' beyond an end are measured to that end. Example: segment (0,0) to (10,0) and point
        ''' (15,3) give t 1.5, clamped to 1, and distance √34 ≈ 5.83. A segment shorter than 0.0001
        ''' is treated as a point, avoiding division by zero.
        ''' </summary>
        Private Shared Function DistanceToSegment(ByVal px As Double, ByVal py As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Dim dx As Double = x2 - x1
            Dim dy As Double = y2 - y1
            If Math.Abs(dx) < 0.0001 AndAlso Math.Abs(dy) < 0.0001 Then
                Return Math.Sqrt((px - x1) * (px - x1) + (py - y1) * (py - y1))
            End If

            Dim t As Double = ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy)
            t = Math.Max(0.0, Math.Min(1.0, t))
            Dim projectionX As Double = x1 + t * dx
            Dim projectionY As Double = y1 + t * dy
            Return Math.Sqrt((px - projectionX) * (px - projectionX) + (py - projectionY) * (py - projectionY))
        End Function

        ''' <summary>
        ''' Only the primary element has handles. They are tested in the order NW, N, NE, E, SE, S,
        ''' SW, W and the first match wins, which decides overlaps on tiny elements.
        ''' </summary>
        Private Function HitTestHandle(ByVal hitPoint As Point) As DesignerDragMode
            If SelectedElement Is Nothing OrElse Not SelectedElement.Visible OrElse SelectedElement.Locked Then
                Return DesignerDragMode.None
            End If

            Dim r As Rectangle = GetScaledElementRect(SelectedElement)
            If GetHandleRect(r.Left, r.Top).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeNorthWest
            End If
            If GetHandleRect(r.Left + r.Width \ 2, r.Top).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeNorth
            End If
            If GetHandleRect(r.Right, r.Top).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeNorthEast
            End If
            If GetHandleRect(r.Right, r.Top + r.Height \ 2).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeEast
            End If
            If GetHandleRect(r.Right, r.Bottom).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeSouthEast
            End If
            If GetHandleRect(r.Left + r.Width \ 2, r.Bottom).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeSouth
            End If
            If GetHandleRect(r.Left, r.Bottom).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeSouthWest
            End If
            If GetHandleRect(r.Left, r.Top + r.Height \ 2).Contains(hitPoint) Then
                Return DesignerDragMode.ResizeWest
            End If

            Return DesignerDragMode.None
        End Function

        ''' <summary>
        ''' Same order and centres as HitTestHandle: the four corners and the four edge midpoints,
        ''' going clockwise from the top-left.
        ''' </summary>
        Private Function GetHandleRects(ByVal r As Rectangle) As IEnumerable(Of Rectangle)
            Return New Rectangle() {
                GetHandleRect(r.Left, r.Top),
                GetHandleRect(r.Left + r.Width \ 2, r.Top),
                GetHandleRect(r.Right, r.Top),
                GetHandleRect(r.Right, r.Top + r.Height \ 2),
                GetHandleRect(r.Right, r.Bottom),
                GetHandleRect(r.Left + r.Width \ 2, r.Bottom),
                GetHandleRect(r.Left, r.Bottom),
                GetHandleRect(r.Left, r.Top + r.Height \ 2)}
        End Function

        Private Shared Function GetHandleRect(ByVal centerX As Integer, ByVal centerY As Integer) As Rectangle
            Return New Rectangle(centerX - ResizeHandleSize \ 2, centerY - ResizeHandleSize \ 2, ResizeHandleSize, ResizeHandleSize)
        End Function

        ''' <summary>
        ''' A handle under the pointer sets the matching resize cursor; otherwise any unlocked
        ''' element under it shows the move cursor.
        ''' </summary>
        Private Sub UpdateHoverCursor(ByVal hitPoint As Point)
            Dim dragHandle As DesignerDragMode = HitTestHandle(hitPoint)
            If dragHandle <> DesignerDragMode.None Then
                Cursor = CursorForDragMode(dragHandle)
                Return
            End If

            Dim element As LabelElement = HitTest(hitPoint)
            If element IsNot Nothing AndAlso Not element.Locked Then
                Cursor = Cursors.SizeAll
            Else
                Cursor = Cursors.Default
            End If
        End Sub

        ''' <summary>
        ''' Opposite handles share a cursor because both resize along the same axis or diagonal.
        ''' </summary>
        Private Shared Function CursorForDragMode(ByVal mode As DesignerDragMode) As Cursor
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
            ' AutoScrollPosition is negative once scrolled, so adding it moves the page up and
            ' left as the view scrolls.
            Return New Point(CanvasPadding + AutoScrollPosition.X, CanvasPadding + AutoScrollPosition.Y)
        End Function

        Private Function GetPageRectangle(ByVal bitmapWidth As Integer, ByVal bitmapHeight As Integer) As Rectangle
            ' The page rectangle takes the size of the rendered bitmap, so the screen
            ' preview stays aligned with print without a second designer-only border.
            Dim origin As Point = GetPageOrigin()
            Return New Rectangle(origin.X, origin.Y, bitmapWidth, bitmapHeight)
        End Function

        Private Function GetSelectionMarqueeBounds() As Rectangle
            Return NormalizeRectangle(_marqueeStart, _marqueeEnd)
        End Function

        Private Function GetSelectionMarqueeInvalidationBounds() As Rectangle
            Dim invalidationBounds As Rectangle = GetSelectionMarqueeBounds()
            invalidationBounds.Inflate(2, 2)
            Return invalidationBounds
        End Function

        ''' <summary>
        ''' Converts the millimetre bounds at the preview DPI and offsets them by the page origin.
        ''' Width and height are at least 1 pixel, so zero-thickness lines still get an outline and
        ''' can be hit. Without a page it returns Empty, which hit tests reject.
        ''' </summary>
        Private Function GetScaledElementRect(ByVal element As LabelElement) As Rectangle
            If _template Is Nothing OrElse _template.Page Is Nothing Then
                Return Rectangle.Empty
            End If

            Dim dpi As Integer = GetPreviewDpi()
            Dim origin As Point = GetPageOrigin()
            Dim r As Rectangle = UnitConverter.MmRectToPixelRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm, dpi)
            Return New Rectangle(origin.X + r.X, origin.Y + r.Y, Math.Max(1, r.Width), Math.Max(1, r.Height))
        End Function

        ''' <summary>
        ''' The scroll size is the page in preview pixels plus padding on both sides plus 8 pixels,
        ''' which leaves room for the 4-pixel shadow. Example: a 100 mm wide page at 406 dpi is
        ''' about 1598 pixels, plus 56.
        ''' </summary>
        Private Sub UpdateAutoScrollArea()
            If _template Is Nothing OrElse _template.Page Is Nothing Then
                AutoScrollMinSize = Size.Empty
                Return
            End If

            Dim dpi As Integer = GetPreviewDpi()
            Dim scrollWidth As Integer = UnitConverter.MmToPixels(_template.Page.WidthMm, dpi) + CanvasPadding * 2 + 8
            Dim scrollHeight As Integer = UnitConverter.MmToPixels(_template.Page.HeightMm, dpi) + CanvasPadding * 2 + 8
            AutoScrollMinSize = New Size(Math.Max(0, scrollWidth), Math.Max(0, scrollHeight))
        End Sub

        Private Function ScreenPixelsToMm(ByVal pixelDelta As Integer, ByVal dpi As Integer) As Decimal
            ' The division is done in Double and converted to Decimal. The DPI is floored at 1 so
            ' it can never divide by zero.
            Return CDec(pixelDelta / Math.Max(1, dpi) * 25.4)
        End Function

        Private Function RenderPreviewBitmap() As Bitmap
            ' Capacity is checked before rendering, so an oversized barcode value shows its error
            ' message through OnPaint's catch.
            If TypeOf _renderer Is IProductionLabelRenderer Then
                ValidatePreviewBarcodeCapacity()
                Return DirectCast(_renderer, IProductionLabelRenderer).Render(_template, _sampleData, CreatePreviewRenderSettings())
            End If

            Return _renderer.Render(_template, _sampleData)
        End Function

        ''' <summary>
        ''' Uses the template's own output settings, not the zoomed preview settings, so the check
        ''' matches the printed size at any zoom. Hidden barcodes and barcodes with blank resolved
        ''' values are skipped. Anything the service throws reaches the catch in OnPaint.
        ''' </summary>
        Private Sub ValidatePreviewBarcodeCapacity()
            If _template Is Nothing OrElse _template.Page Is Nothing OrElse _template.Elements Is Nothing Then
                Return
            End If

            Dim settings As LabelRenderSettings = LabelRenderSettings.FromTemplate(_template)
            For Each element As LabelElement In _template.Elements
                If element Is Nothing OrElse Not element.Visible OrElse Not TypeOf element Is BarcodeElement Then
                    Continue For
                End If

                Dim barcodeElement As BarcodeElement = DirectCast(element, BarcodeElement)
                Dim value As String = _previewResolver.Resolve(barcodeElement.ValueExpression, _sampleData)
                If String.IsNullOrWhiteSpace(value) Then
                    Continue For
                End If

                Dim dotRect As Rectangle = settings.MmRectToDotRect(barcodeElement.Xmm, barcodeElement.Ymm, barcodeElement.WidthMm, barcodeElement.HeightMm)
                ' For 90 and 270 degree rotation the dot width and height are swapped, so capacity
                ' is measured along the barcode's own axes.
                Dim localContentSize As Size = PreviewLocalContentSize(dotRect.Size, barcodeElement.Rotation)
                Dim horizontalQuietZone As Integer = settings.ScaleHorizontalDots(barcodeElement.QuietZonePixels, _template.Page.Dpi)
                Dim verticalQuietZone As Integer = settings.ScaleVerticalDots(barcodeElement.QuietZonePixels, _template.Page.Dpi)
                ' Horizontal and vertical quiet zones are scaled separately and averaged, halves
                ' rounded up. Example: 10 and 11 give 11.
                Dim averageQuietZone As Integer = Math.Max(0, CInt(Math.Round((horizontalQuietZone + verticalQuietZone) / 2.0R, MidpointRounding.AwayFromZero)))
                ' The font size is scaled like the output, by the content scale and by the
                ' vertical DPI relative to 96, with a floor of 1.
                Dim scaledFontSize As Single = Math.Max(1.0F, barcodeElement.FontSize * CSng(settings.ScaleFactor) * settings.DpiY / 96.0F)
                _previewBarcodeService.ValidateBarcodeCapacity(barcodeElement, value, localContentSize.Width, localContentSize.Height, averageQuietZone, scaledFontSize)
            Next
        End Sub

        ''' <summary>
        ''' Both lengths are at least 1, so a zero-size element never passes a zero extent to
        ''' capacity validation.
        ''' </summary>
        Private Shared Function PreviewLocalContentSize(ByVal dotSize As Size, ByVal rotation As ElementRotation) As Size
            If rotation = ElementRotation.Rotate90 OrElse rotation = ElementRotation.Rotate270 Then
                Return New Size(Math.Max(1, dotSize.Height), Math.Max(1, dotSize.Width))
            End If

            Return New Size(Math.Max(1, dotSize.Width), Math.Max(1, dotSize.Height))
        End Function

        Private Function CreatePreviewRenderSettings() As LabelRenderSettings
            ' The output size is the page in preview pixels, with no offset, 100% content scale
            ' and monochrome off, so the preview keeps colour and fills the whole bitmap.
            Dim dpi As Integer = GetPreviewDpi()

            ' The designer preview and physical output share the production
            ' renderer integer-dot scaling service; only the DPI follows the zoom.
            Return New LabelRenderSettings() With {
                .DpiX = dpi,
                .DpiY = dpi,
                .OutputWidthDots = UnitConverter.MmToPixels(_template.Page.WidthMm, dpi),
                .OutputHeightDots = UnitConverter.MmToPixels(_template.Page.HeightMm, dpi),
                .ContentScalePercent = 100D,
                .OffsetXDots = 0,
                .OffsetYDots = 0,
                .ProductionMonochrome = False,
                .MonochromeThreshold = 160,
                .DitherMode = MonochromeDitherMode.FloydSteinberg}
        End Function

        ''' <summary>
        ''' Without a template or page, 96 dpi is used. Example: 203 dpi at zoom 0.25 gives 50.75,
        ''' which rounds to 51.
        ''' </summary>
        Private Function GetPreviewDpi() As Integer
            If _template Is Nothing OrElse _template.Page Is Nothing Then
                Return 96
            End If

            ' The preview DPI is the template output DPI scaled by the zoom.
            Dim baseDpi As Integer = Math.Max(1, _template.Page.Dpi)
            Return Math.Max(1, CInt(Math.Round(CDbl(baseDpi) * CDbl(Math.Max(0.01F, Zoom)), MidpointRounding.AwayFromZero)))
        End Function

        ''' <summary>
        ''' Rounds to the nearest grid multiple, halves away from zero. Example: with a 0.5 mm grid,
        ''' 1.3 becomes 2.6 steps, which rounds to 3, giving 1.5 mm.
        ''' </summary>
        Private Function SnapMm(ByVal value As Decimal) As Decimal
            If GridSizeMm <= 0D Then
                Return value
            End If

            Return Math.Round(value / GridSizeMm, 0, MidpointRounding.AwayFromZero) * GridSizeMm
        End Function

        Private Function SnapDragMm(ByVal value As Decimal) As Decimal
            Return If(SnapToGrid, SnapMm(value), value)
        End Function

        ''' <summary>
        ''' Every stored bound is rounded to 0.01 mm, so comparisons against stored values see the
        ''' same precision.
        ''' </summary>
        Private Shared Function RoundMm(ByVal value As Decimal) As Decimal
            Return Math.Round(value, 2, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' Gives a positive-size rectangle whichever way the marquee was dragged.
        ''' </summary>
        Private Shared Function NormalizeRectangle(ByVal startPoint As Point, ByVal endPoint As Point) As Rectangle
            Dim minX As Integer = Math.Min(startPoint.X, endPoint.X)
            Dim minY As Integer = Math.Min(startPoint.Y, endPoint.Y)
            Dim maxX As Integer = Math.Max(startPoint.X, endPoint.X)
            Dim maxY As Integer = Math.Max(startPoint.Y, endPoint.Y)
            Return Rectangle.FromLTRB(minX, minY, maxX, maxY)
        End Function

        ''' <summary>
        ''' Copies the bounds by value, so later edits to the element do not change the saved start
        ''' of a drag.
        ''' </summary>
        Private Function CreateBoundsState(ByVal element As LabelElement) As ElementBoundsState
            Return New ElementBoundsState() With {
                .Element = element,
                .Xmm = element.Xmm,
                .Ymm = element.Ymm,
                .WidthMm = element.WidthMm,
                .HeightMm = element.HeightMm}
        End Function

        ''' <summary>
        ''' A newly added element goes to the front and becomes primary. Removing the primary
        ''' promotes the next element in the list.
        ''' </summary>
        Private Sub ToggleElementSelection(ByVal element As LabelElement)
            If element Is Nothing OrElse Not ElementBelongsToTemplate(element) Then
                Return
            End If

            If _selectedElements.Contains(element) Then
                _selectedElements.Remove(element)
            Else
                _selectedElements.Insert(0, element)
            End If

            RaiseSelectionChanged()
        End Sub

        ''' <summary>
        ''' Does nothing when already empty, so repeated clears raise no event; every caller here
        ''' passes True.
        ''' </summary>
        Private Sub ClearSelectionInternal(ByVal raiseChanged As Boolean)
            If _selectedElements.Count = 0 Then
                Return
            End If

            _selectedElements.Clear()
            If raiseChanged Then
                RaiseSelectionChanged()
            End If
        End Sub

        Private Sub RemoveMissingSelectedElements()
            If _selectedElements.Count = 0 Then
                Return
            End If

            Dim removedAny As Boolean = False
            ' Walks backwards so RemoveAt does not skip the entry after each removed one.
            For index As Integer = _selectedElements.Count - 1 To 0 Step -1
                If Not ElementBelongsToTemplate(_selectedElements(index)) Then
                    _selectedElements.RemoveAt(index)
                    removedAny = True
                End If
            Next

            If removedAny Then
                RaiseSelectionChanged()
            End If
        End Sub

        Private Function ElementBelongsToTemplate(ByVal element As LabelElement) As Boolean
            Return element IsNot Nothing AndAlso _template IsNot Nothing AndAlso _template.Elements IsNot Nothing AndAlso _template.Elements.Contains(element)
        End Function

        ''' <summary>
        ''' Compares by reference and by position, so the same elements in a different order count
        ''' as a different selection.
        ''' </summary>
        Private Function SameSelection(ByVal newSelection As IList(Of LabelElement)) As Boolean
            If newSelection Is Nothing Then
                Return _selectedElements.Count = 0
            End If

            If newSelection.Count <> _selectedElements.Count Then
                Return False
            End If

            For index As Integer = 0 To newSelection.Count - 1
                If Not ReferenceEquals(newSelection(index), _selectedElements(index)) Then
                    Return False
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Every selection change also repaints, because outline colours, handles and the group box
        ''' depend on the selection.
        ''' </summary>
        Private Sub RaiseSelectionChanged()
            RaiseEvent SelectedElementChanged(Me, EventArgs.Empty)
            Invalidate()
        End Sub

        ''' <summary>
        ''' None means no drag; Move drags the selection; each Resize value names the compass handle
        ''' being dragged, which decides the edges ApplyDrag changes.
        ''' </summary>
        Private Enum DesignerDragMode
            None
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
        ''' Element bounds saved when a drag or keyboard move starts, so offsets are applied to the
        ''' starting position rather than the current one.
        ''' </summary>
        Private Class ElementBoundsState
            Public Property Element As LabelElement
            Public Property Xmm As Decimal
            Public Property Ymm As Decimal
            Public Property WidthMm As Decimal
            Public Property HeightMm As Decimal
        End Class
    End Class
End Namespace
