' Keeps the designer's canvas, layer list, undo/redo history, window title, status bar and command
' states consistent as the template is edited. An edit calls BeginDesignerChange before it
' mutates, to push a serialized snapshot. It then calls AfterTemplateMutated to clamp geometry,
' refresh every view and mark the document dirty. Undo and redo move serialized snapshots between
' two stacks, and RestoreTemplateSnapshot rebuilds the views while _restoringHistory is set, so
' handlers fired during the rebuild make no new history. The same flags, _updatingLayerList and
' _restoringHistory, stop layer-list and canvas selection updates from feeding back into each
' other.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports BarcodeTemplate.Core.Enums
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports BarcodeTemplate.Designer.WinForms.Localization
Imports BarcodeTemplate.Designer.WinForms.Services
Imports System.ComponentModel
Imports WeifenLuo.WinFormsUI.Docking

Namespace Forms
Partial Public Class FrmTemplateDesigner
    Inherits Form

    ' ==============================================================
    '  Canvas / selection sync
    ' ==============================================================
    Private Sub SyncCanvasSelectionFromLayerList()
        ' The pending flag is cleared before the guard, so a deferred sync request is used up even
        ' when the method bails out. The guard skips work while code is rebuilding the layer list
        ' or restoring history, which would otherwise echo programmatic selection back as a user
        ' action.
        _pendingLayerSelectionSync = False
        If _updatingLayerList OrElse _restoringHistory OrElse _layerList Is Nothing OrElse _layerList.IsDisposed _
            OrElse _canvas Is Nothing OrElse _canvas.IsDisposed OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then Return

        ' Only elements still in the template are collected, so list items left over from deleted
        ' elements are ignored.
        Dim selected As New List(Of LabelElement)()
        Try
            For Each entry As Object In _layerList.Items
                Dim item = TryCast(entry, ListViewItem)
                If item IsNot Nothing AndAlso item.Selected Then
                    Dim element = GetLayerListItemElement(item)
                    If element IsNot Nothing AndAlso _template.Elements.Contains(element) Then selected.Add(element)
                End If
            Next
        Catch ex As ObjectDisposedException
            ' The list can be disposed or its items changed while being enumerated; the sync is
            ' dropped entirely rather than applied from a partial selection.
            Return
        Catch ex As InvalidOperationException
            Return
        Catch ex As ArgumentOutOfRangeException
            Return
        End Try

        ' The flag stays raised while the canvas selection changes, so any handler that checks it,
        ' this method included, ignores the resulting selection events; Finally lowers it even if
        ' SelectElements throws.
        _updatingLayerList = True
        Try
            _canvas.SelectElements(selected)
        Finally
            _updatingLayerList = False
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guards as the selection sync, so check states set by code during a list
    ''' rebuild or history restore are not turned into visibility edits.
    ''' </summary>
    Private Sub LayerListUserCheckStateCommitted(sender As Object, e As BarcodeTemplate.Designer.WinForms.Controls.SafeListViewCheckCommittedEventArgs) Handles _layerList.UserCheckStateCommitted
        If _updatingLayerList OrElse _restoringHistory OrElse _layerList Is Nothing OrElse _layerList.IsDisposed _
            OrElse e Is Nothing OrElse e.Items Is Nothing OrElse e.Items.Count = 0 OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then Return
        ApplyLayerVisibilityFromListItems(e.Items)
    End Sub

    ''' <summary>
    ''' Only elements whose visibility actually differs from the check box are recorded, so a commit
    ''' that changes nothing pushes no undo snapshot. Keying by element means several items for one
    ''' element collapse into one entry, and the last one read wins.
    ''' </summary>
    Private Sub ApplyLayerVisibilityFromListItems(items As IEnumerable(Of ListViewItem))
        If items Is Nothing OrElse _restoringHistory OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then Return

        Dim pendingChanges As New Dictionary(Of LabelElement, Boolean)()
        Try
            For Each item In items
                If item Is Nothing OrElse Not IsCurrentLayerListItem(item) Then Continue For
                Dim element = GetLayerListItemElement(item)
                If element IsNot Nothing AndAlso _template.Elements.Contains(element) AndAlso element.Visible <> item.Checked Then
                    pendingChanges(element) = item.Checked
                End If
            Next
        Catch ex As ObjectDisposedException
            Return
        Catch ex As InvalidOperationException
            Return
        Catch ex As ArgumentOutOfRangeException
            Return
        End Try

        ' A single snapshot is taken before any element changes, so one Ctrl+Z reverts the whole
        ' batch back to its prior visibility.
        If pendingChanges.Count = 0 Then Return
        BeginDesignerChange()
        For Each change In pendingChanges
            change.Key.Visible = change.Value
        Next
        ' False keeps the list items as they are and only resyncs selection, since their check
        ' boxes already show the new states.
        AfterTemplateMutated(False)
    End Sub

    ''' <summary>
    ''' Integrity and page clamping run first, so the canvas, property grid and validation all see
    ''' corrected geometry. UpdateUiState runs last, so button states reflect the final stacks and
    ''' selection.
    ''' </summary>
    Private Sub AfterTemplateMutated(Optional refreshLayerList As Boolean = True)
        EnsureTemplateIntegrity()
        ClampAllElementsToPage()
        _canvas.RefreshTemplateLayout()
        _propertyGrid.Refresh()
        UpdateQuickControls()
        RefreshValidationList(False)
        MarkDirty()
        If refreshLayerList Then UpdateLayerList() Else UpdateLayerListSelection()
        UpdateStatus()
        UpdateUiState()
    End Sub

    ' ==============================================================
    '  Undo / redo
    ' ==============================================================
    Private Sub BeginDesignerChange()
        ' No snapshot is pushed during a restore, so replaying history never records itself as a
        ' new change.
        If _restoringHistory Then Return
        PushUndoSnapshot(SafeSerializeTemplate())
    End Sub

    Private Sub PushUndoSnapshot(snapshot As String)
        ' An empty snapshot means there was no template or serialization failed, so there is
        ' nothing to store. An equal top entry is not pushed again: two BeginDesignerChange calls
        ' with no edit between them leave one undo step. Redo is cleared even then, because any
        ' new change breaks the redo chain.
        If _restoringHistory OrElse String.IsNullOrEmpty(snapshot) Then Return
        If _undoStack.Count = 0 OrElse _undoStack.Peek() <> snapshot Then _undoStack.Push(snapshot)
        _redoStack.Clear()
        UpdateUiState()
    End Sub

    ''' <summary>
    ''' The pending property-edit snapshot is cleared along with both stacks, so it cannot be pushed
    ''' later against a different template.
    ''' </summary>
    Private Sub ResetHistory()
        _undoStack.Clear()
        _redoStack.Clear()
        _pendingPropertyEditSnapshot = ""
    End Sub

    ''' <summary>
    ''' The current state is serialized before the restore so it can be redone. If serialization
    ''' fails, nothing goes onto redo, but the undo still proceeds.
    ''' </summary>
    Private Sub UndoTemplateChange()
        If _undoStack.Count = 0 Then Return
        Dim current = SafeSerializeTemplate()
        Dim previous = _undoStack.Pop()
        If Not String.IsNullOrEmpty(current) Then _redoStack.Push(current)
        RestoreTemplateSnapshot(previous)
    End Sub

    ''' <summary>
    ''' Mirrors UndoTemplateChange with the stacks swapped, so undo followed by redo returns to the
    ''' same serialized state.
    ''' </summary>
    Private Sub RedoTemplateChange()
        If _redoStack.Count = 0 Then Return
        Dim current = SafeSerializeTemplate()
        Dim nextSnapshot = _redoStack.Pop()
        If Not String.IsNullOrEmpty(current) Then _undoStack.Push(current)
        RestoreTemplateSnapshot(nextSnapshot)
    End Sub

    ''' <summary>
    ''' The flag is raised before the template is replaced, so canvas and layer-list events fired by
    ''' the rebuild neither push snapshots nor commit check states. Finally clears it after success
    ''' or error.
    ''' </summary>
    Private Sub RestoreTemplateSnapshot(snapshot As String)
        If String.IsNullOrEmpty(snapshot) Then Return
        Try
            _restoringHistory = True
            _template = _serializer.Deserialize(snapshot)
            EnsureTemplateIntegrity()
            _canvas.Template = _template
            _canvas.SampleData = BuildSampleData()
            SetPropertyGridForCurrentSelection()
            UpdateLayerList()
            UpdateQuickControls()
            RefreshValidationList(False)
            ' Dirty is recomputed instead of set, so undoing back to exactly the last saved state
            ' removes the asterisk from the title.
            _dirty = SafeSerializeTemplate() <> _savedSnapshot
            UpdateTitle()
            UpdateStatus()
            UpdateUiState()
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _restoringHistory = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" both when no template exists and when serialization throws; every caller treats
    ''' "" as having no snapshot.
    ''' </summary>
    Private Function SafeSerializeTemplate() As String
        Try
            If _template Is Nothing Then Return ""
            Return _serializer.Serialize(_template)
        Catch
            Return ""
        End Try
    End Function

    ' ==============================================================
    '  Title / status
    ' ==============================================================
    Private Sub MarkDirty()
        ' Only the title is refreshed here; status and command states are left to the caller's own
        ' update steps.
        _dirty = True
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' The title prefers the file name without folders, then the template code, then "Untitled".
    ''' For example, a dirty template saved as labels\box.xml shows "* Barcode Template Designer -
    ''' box.xml".
    ''' </summary>
    Private Sub UpdateTitle()
        Dim title = "Untitled"
        If Not String.IsNullOrWhiteSpace(_currentFileName) Then
            title = Path.GetFileName(_currentFileName)
        ElseIf _template IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_template.TemplateCode) Then
            title = _template.TemplateCode
        End If
        Text = (If(_dirty, "* ", "") & "Barcode Template Designer - " & title)
    End Sub

    Private Sub UpdateStatus()
        If _template Is Nothing OrElse _template.Page Is Nothing Then
            _lblStatus.Text = "No template loaded"
            _lblSelection.Text = ""
            Return
        End If
        Dim elementCount = If(_template.Elements Is Nothing, 0, _template.Elements.Count)
        ' Validation reads "pending" until a result is known, so stale counts are never shown as
        ' current.
        Dim validationStatus = If(_validationStateKnown, ValidationSummaryText(_lastValidationErrorCount, _lastValidationWarningCount), "pending")
        ' The "0.##" format shows up to two decimals, so 100.5 prints as 100.5 and 60 as 60. Zoom
        ' is a factor: 1.25 becomes 125%.
        _lblStatus.Text = String.Format(Globalization.CultureInfo.CurrentCulture,
            "{0:0.##} x {1:0.##} mm  |  {2} dpi  |  {3} element(s)  |  Zoom {4}%  |  Grid {5}  |  Snap {6}  |  Validation {7}",
            _template.Page.WidthMm, _template.Page.HeightMm, _template.Page.Dpi, elementCount,
            CInt(_canvas.Zoom * 100),
            If(_canvas.GridVisible, "on", "off"), If(_canvas.SnapToGrid, "on", "off"), validationStatus)

        Dim selected = _canvas.SelectedElements
        If selected.Count = 0 Then
            _lblSelection.Text = "Template selected"
        ElseIf selected.Count = 1 Then
            Dim item = selected(0)
            _lblSelection.Text = String.Format(Globalization.CultureInfo.CurrentCulture,
                "Selected: {0}  X={1:0.##} Y={2:0.##} W={3:0.##} H={4:0.##}",
                ElementCaption(item), item.Xmm, item.Ymm, item.WidthMm, item.HeightMm)
        Else
            ' With several elements selected, their union bounding box is shown. For example, A at
            ' X=10 W=20 and B at X=40 W=5 give minX 10, maxX 45, so W=35. Rotation is not taken
            ' into account.
            Dim minX = selected.Min(Function(element) element.Xmm)
            Dim minY = selected.Min(Function(element) element.Ymm)
            Dim maxX = selected.Max(Function(element) element.Xmm + element.WidthMm)
            Dim maxY = selected.Max(Function(element) element.Ymm + element.HeightMm)
            _lblSelection.Text = String.Format(Globalization.CultureInfo.CurrentCulture,
                "Selected: {0} elements  Bounds X={1:0.##} Y={2:0.##} W={3:0.##} H={4:0.##}",
                selected.Count, minX, minY, maxX - minX, maxY - minY)
        End If
    End Sub

    Private Sub UpdateUiState()
        Dim selectedCount = _canvas.SelectionCount
        ' Aligning needs at least two unlocked selected elements. AndAlso skips the
        ' GetUnlockedSelection call when too few are selected at all.
        Dim hasAlignable = selectedCount >= 2 AndAlso GetUnlockedSelection().Count >= 2
        _btnUndo.Enabled = _undoStack.Count > 0
        _btnRedo.Enabled = _redoStack.Count > 0
        _btnCopy.Enabled = selectedCount > 0
        _btnDuplicate.Enabled = selectedCount > 0
        _btnDelete.Enabled = selectedCount > 0
        _btnPaste.Enabled = _clipboardElements.Count > 0
        _btnBackward.Enabled = selectedCount > 0
        _btnForward.Enabled = selectedCount > 0
        _btnToggleLock.Enabled = selectedCount > 0
        _btnToggleVisible.Enabled = selectedCount > 0
        _alignMenu.Enabled = hasAlignable
        ' Distributing needs three unlocked elements, since spacing is only defined between at
        ' least three.
        _distributeMenu.Enabled = selectedCount >= 3 AndAlso GetUnlockedSelection().Count >= 3
        ' Layer-panel buttons and context menu items are checked for Nothing, so this method can
        ' run before those controls exist. Rename is enabled only for exactly one selected
        ' element.
        If _btnLayerUp IsNot Nothing Then _btnLayerUp.Enabled = selectedCount > 0
        If _btnLayerDown IsNot Nothing Then _btnLayerDown.Enabled = selectedCount > 0
        If _btnLayerTop IsNot Nothing Then _btnLayerTop.Enabled = selectedCount > 0
        If _btnLayerBottom IsNot Nothing Then _btnLayerBottom.Enabled = selectedCount > 0
        If _btnLayerRename IsNot Nothing Then _btnLayerRename.Enabled = selectedCount = 1
        If _btnLayerLock IsNot Nothing Then _btnLayerLock.Enabled = selectedCount > 0
        If _btnLayerVisible IsNot Nothing Then _btnLayerVisible.Enabled = selectedCount > 0
        If _btnLayerDelete IsNot Nothing Then _btnLayerDelete.Enabled = selectedCount > 0
        If mnuCanvasCopy IsNot Nothing Then mnuCanvasCopy.Enabled = selectedCount > 0
        If mnuCanvasPaste IsNot Nothing Then mnuCanvasPaste.Enabled = _clipboardElements.Count > 0
        If mnuCanvasDuplicate IsNot Nothing Then mnuCanvasDuplicate.Enabled = selectedCount > 0
        If mnuCanvasDelete IsNot Nothing Then mnuCanvasDelete.Enabled = selectedCount > 0
        If mnuCanvasForward IsNot Nothing Then mnuCanvasForward.Enabled = selectedCount > 0
        If mnuCanvasBackward IsNot Nothing Then mnuCanvasBackward.Enabled = selectedCount > 0
        If mnuCanvasLock IsNot Nothing Then mnuCanvasLock.Enabled = selectedCount > 0
        If mnuCanvasVisible IsNot Nothing Then mnuCanvasVisible.Enabled = selectedCount > 0
        If mnuLayerRename IsNot Nothing Then mnuLayerRename.Enabled = selectedCount = 1
        If mnuLayerUp IsNot Nothing Then mnuLayerUp.Enabled = selectedCount > 0
        If mnuLayerDown IsNot Nothing Then mnuLayerDown.Enabled = selectedCount > 0
        If mnuLayerTop IsNot Nothing Then mnuLayerTop.Enabled = selectedCount > 0
        If mnuLayerBottom IsNot Nothing Then mnuLayerBottom.Enabled = selectedCount > 0
        If mnuLayerLock IsNot Nothing Then mnuLayerLock.Enabled = selectedCount > 0
        If mnuLayerVisible IsNot Nothing Then mnuLayerVisible.Enabled = selectedCount > 0
        If mnuLayerDelete IsNot Nothing Then mnuLayerDelete.Enabled = selectedCount > 0

    End Sub

    ' ==============================================================
    '  Window closing
    ' ==============================================================
    Private Function ConfirmDiscardChanges() As Boolean
        ' Returns True when the caller may go on. Yes returns the save result, so a cancelled or
        ' failed save keeps the user in place. No discards the changes.
        If Not _dirty Then Return True
        Dim result = MessageBox.Show(Me, "Save changes before continuing?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result = DialogResult.Cancel Then Return False
        If result = DialogResult.Yes Then Return SaveTemplateXml(False)
        Return True
    End Function

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Only closes started by the user are prompted and can be cancelled. Other close reasons
        ' skip the prompt but still write the recovery snapshot.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not ConfirmDiscardChanges() Then
            e.Cancel = True
            Return
        End If
        ' The recovery snapshot is written before the timers are torn down.
        SaveAutoRecoverySnapshot(True)
        ' Each timer is stopped and unhooked before disposal, so no tick can run against a form
        ' that is closing.
        If _liveValidationTimer IsNot Nothing Then
            _liveValidationTimer.Stop()
            RemoveHandler _liveValidationTimer.Tick, AddressOf LiveValidationTimer_Tick
            _liveValidationTimer.Dispose()
            _liveValidationTimer = Nothing
        End If
        If _autoSaveTimer IsNot Nothing Then
            _autoSaveTimer.Stop()
            RemoveHandler _autoSaveTimer.Tick, AddressOf AutoSaveTimer_Tick
            _autoSaveTimer.Dispose()
            _autoSaveTimer = Nothing
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ' ==============================================================
    '  Keyboard shortcuts
    ' ==============================================================
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Clipboard and undo keys typed in a text box or combo box go to the base handling, so
        ' normal text editing works instead of acting on canvas elements.
        If IsTextEditingShortcut(keyData) Then Return MyBase.ProcessCmdKey(msg, keyData)

        Select Case keyData
            Case Keys.Control Or Keys.N
                NewTemplate() : Return True
            Case Keys.Control Or Keys.O
                OpenTemplateXml() : Return True
            Case Keys.Control Or Keys.S
                SaveTemplateXml(False) : Return True
            Case Keys.Control Or Keys.Shift Or Keys.S
                SaveTemplateXml(True) : Return True
            Case Keys.Control Or Keys.Shift Or Keys.R
                ShowRecoveryManager() : Return True
            Case Keys.Control Or Keys.Z
                UndoTemplateChange() : Return True
            Case Keys.Control Or Keys.Y, Keys.Control Or Keys.Shift Or Keys.Z
                RedoTemplateChange() : Return True
            Case Keys.Control Or Keys.C
                CopySelectedElements() : Return True
            Case Keys.Control Or Keys.V
                PasteClipboardElements() : Return True
            Case Keys.Control Or Keys.D
                DuplicateSelectedElements() : Return True
            Case Keys.Control Or Keys.A
                _canvas.SelectAllElements() : Return True
            Case Keys.Delete
                DeleteSelectedElements() : Return True
            Case Keys.Control Or Keys.Shift Or Keys.F4
                RestoreAllSideDocumentTabs() : Return True
            Case Keys.Control Or Keys.F4
                ' Ctrl+F4 reports whatever the tab-closing method returns as the handled result,
                ' unlike the other shortcuts, which always claim the key.
                Return CloseSelectedSideDocumentTab()
            Case Keys.Control Or Keys.Alt Or Keys.T
                ToggleToolboxDock() : Return True
            Case Keys.Control Or Keys.Alt Or Keys.I
                ToggleInspectorDock() : Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    Private Function IsTextEditingShortcut(keyData As Keys) As Boolean
        ' Masking with KeyCode drops the modifier bits, so Ctrl+Shift+Z still has code Z and also
        ' passes through inside text fields.
        Dim code = keyData And Keys.KeyCode
        Dim isClipboardOrUndo = (keyData And Keys.Control) = Keys.Control AndAlso
            (code = Keys.C OrElse code = Keys.V OrElse code = Keys.X OrElse
             code = Keys.A OrElse code = Keys.Z OrElse code = Keys.Y)
        If Not isClipboardOrUndo Then Return False
        Dim focused = FindFocusedControl(Me)
        Return TypeOf focused Is TextBoxBase OrElse TypeOf focused Is ComboBox
    End Function

    ''' <summary>
    ''' Walks down through containers whose ContainsFocus is set until it reaches the control that
    ''' holds focus itself. Returns Nothing if no control in the tree has focus.
    ''' </summary>
    Private Shared Function FindFocusedControl(parent As Control) As Control
        If parent Is Nothing Then Return Nothing
        If parent.Focused Then Return parent
        For Each child As Control In parent.Controls
            If child.ContainsFocus Then Return FindFocusedControl(child)
        Next
        Return Nothing
    End Function

    ' ==============================================================
    '  Element cloning
    ' ==============================================================
    Private Function CloneElement(source As LabelElement, offsetMm As Decimal, makeUniqueName As Boolean) As LabelElement
        ' Type-specific properties are copied per concrete type, and any other element type
        ' throws. The shared geometry and state are copied afterwards.
        If source Is Nothing Then Return Nothing

        Dim clone As LabelElement
        If TypeOf source Is TextElement Then
            Dim textElement = DirectCast(source, TextElement)
            clone = New TextElement() With {
                .TextExpression = textElement.TextExpression, .FontName = textElement.FontName, .FontSizePt = textElement.FontSizePt,
                .AutoFitMode = textElement.AutoFitMode, .MinFontSizePt = textElement.MinFontSizePt, .MaxFontSizePt = textElement.MaxFontSizePt,
                .Bold = textElement.Bold, .Italic = textElement.Italic, .Underline = textElement.Underline,
                .TextAlign = textElement.TextAlign, .ForeColor = textElement.ForeColor, .RightToLeft = textElement.RightToLeft}
        ElseIf TypeOf source Is BarcodeElement Then
            Dim barcode = DirectCast(source, BarcodeElement)
            clone = New BarcodeElement() With {
                .ValueExpression = barcode.ValueExpression, .AutoDetectMode = barcode.AutoDetectMode, .Symbology = barcode.Symbology,
                .VisualStyle = barcode.VisualStyle, .ShowText = barcode.ShowText, .QuietZonePixels = barcode.QuietZonePixels,
                .AutoCheckDigit = barcode.AutoCheckDigit, .FontName = barcode.FontName, .FontSize = barcode.FontSize}
        ElseIf TypeOf source Is ImageElement Then
            Dim image = DirectCast(source, ImageElement)
            clone = New ImageElement() With {
                .ImageFilePath = image.ImageFilePath, .ImageBase64 = image.ImageBase64,
                .KeepAspectRatio = image.KeepAspectRatio, .FitMode = image.FitMode, .PrintMode = image.PrintMode,
                .InterpolationQuality = image.InterpolationQuality, .MonochromeMode = image.MonochromeMode,
                .Threshold = image.Threshold, .Brightness = image.Brightness, .Contrast = image.Contrast,
                .Gamma = image.Gamma, .Invert = image.Invert, .CropLeftPercent = image.CropLeftPercent,
                .CropTopPercent = image.CropTopPercent, .CropRightPercent = image.CropRightPercent,
                .CropBottomPercent = image.CropBottomPercent}
        ElseIf TypeOf source Is RectangleElement Then
            Dim rectangle = DirectCast(source, RectangleElement)
            clone = New RectangleElement() With {
                .BorderThicknessDots = rectangle.BorderThicknessDots, .BorderLineStyle = rectangle.BorderLineStyle,
                .BorderColor = rectangle.BorderColor, .FillColor = rectangle.FillColor, .CornerRadiusMm = rectangle.CornerRadiusMm}
        ElseIf TypeOf source Is LineElement Then
            Dim line = DirectCast(source, LineElement)
            clone = New LineElement() With {.ThicknessDots = line.ThicknessDots, .LineStyle = line.LineStyle, .LineColor = line.LineColor}
        Else
            Throw New NotSupportedException("Unsupported element type: " & source.GetType().FullName)
        End If

        ' Every clone gets a fresh 32-hex-digit Id without hyphens, so it never shares an identity
        ' with its source.
        clone.Id = Guid.NewGuid().ToString("N")
        ' With makeUniqueName, a named source gives "<name> Copy" and an unnamed one gives its
        ' type name; either is passed through MakeUniqueElementName. Without it, the name is kept
        ' unchanged.
        clone.Name = If(makeUniqueName, MakeUniqueElementName(If(String.IsNullOrWhiteSpace(source.Name), ElementTypeName(source), source.Name & " Copy")), source.Name)
        ' The same offset moves both axes: a source at (10, 5) with offset 2 gives (12, 7). No
        ' clamping to the page happens here.
        clone.Xmm = source.Xmm + offsetMm
        clone.Ymm = source.Ymm + offsetMm
        clone.WidthMm = source.WidthMm
        clone.HeightMm = source.HeightMm
        clone.Rotation = source.Rotation
        clone.Visible = source.Visible
        clone.Locked = source.Locked
        Return clone
    End Function

    ' ==============================================================
    '  Page clamping
    ' ==============================================================
    Private Sub ClampAllElementsToPage()
        ' Clamps each element in place against the current page size.
        If _template Is Nothing OrElse _template.Elements Is Nothing Then Return
        For Each element In _template.Elements
            ClampElementToPage(element)
        Next
    End Sub

    Private Sub ClampElementToPage(element As LabelElement)
        If element Is Nothing OrElse _template Is Nothing OrElse _template.Page Is Nothing Then Return
        ' Negative page sizes are treated as zero, so the min/max bounds below stay ordered.
        Dim pageW = Math.Max(0D, _template.Page.WidthMm)
        Dim pageH = Math.Max(0D, _template.Page.HeightMm)

        ' A line may have zero width or height, since it runs horizontal or vertical, but not
        ' both. A fully collapsed line gets 1 mm of width, or the page width if that is smaller.
        If TypeOf element Is LineElement Then
            element.WidthMm = Math.Max(0D, Math.Min(pageW, element.WidthMm))
            element.HeightMm = Math.Max(0D, Math.Min(pageH, element.HeightMm))
            If element.WidthMm = 0D AndAlso element.HeightMm = 0D Then element.WidthMm = Math.Min(pageW, 1D)
        Else
            ' Other elements are at least 0.5 mm and at most the page size on each axis. On a page
            ' narrower than 0.5 mm, the minimum wins and the element overhangs.
            element.WidthMm = Math.Max(0.5D, Math.Min(pageW, element.WidthMm))
            element.HeightMm = Math.Max(0.5D, Math.Min(pageH, element.HeightMm))
        End If
        ' Negative positions move to zero, then elements that overrun the far edge are pulled
        ' back. For example, page width 50 with X=45 and W=10 gives X=40.
        If element.Xmm < 0D Then element.Xmm = 0D
        If element.Ymm < 0D Then element.Ymm = 0D
        If element.Xmm + Math.Max(0D, element.WidthMm) > pageW Then element.Xmm = Math.Max(0D, pageW - Math.Max(0D, element.WidthMm))
        If element.Ymm + Math.Max(0D, element.HeightMm) > pageH Then element.Ymm = Math.Max(0D, pageH - Math.Max(0D, element.HeightMm))
        ' Rounding happens last, so stored bounds keep at most two decimals, matching the status
        ' bar format.
        RoundElementBounds(element)
    End Sub

    Private Shared Sub RoundElementBounds(element As LabelElement)
        If element Is Nothing Then Return
        element.Xmm = RoundMm(element.Xmm)
        element.Ymm = RoundMm(element.Ymm)
        element.WidthMm = RoundMm(element.WidthMm)
        element.HeightMm = RoundMm(element.HeightMm)
    End Sub

    ''' <summary>
    ''' Rounds to 0.01 mm with ties away from zero: 1.005 becomes 1.01, where the default banker's
    ''' rounding would give 1.00. Decimal keeps such ties exact.
    ''' </summary>
    Private Shared Function RoundMm(value As Decimal) As Decimal
        Return Math.Round(value, 2, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Uses the current culture, so 12.5 prints as "12.5" or "12,5" depending on the user's
    ''' settings, with at most two decimals.
    ''' </summary>
    Private Shared Function FormatMm(value As Decimal) As String
        Return value.ToString("0.##", Globalization.CultureInfo.CurrentCulture)
    End Function

End Class
End Namespace
