' Connects the designer form's toolbar buttons, toolbox buttons, canvas context-menu items,
' layer-panel buttons, property grid and quick-editor controls to the command methods in the rest
' of the class. It also holds the shared editing state: undo and redo stacks of serialized
' template text, the element clipboard, the current file name and the SQL save settings. Each
' constructor builds the full UI and loads a sample template first; the overloads then swap in a
' copy of the caller's template and bind again. The quick-editor panel is refilled from the single
' selected element, with the `_updatingQuickControls` flag raised while its values are written.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Design
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Samples
Imports BarcodeTemplate.Core.Serialization
Imports WeifenLuo.WinFormsUI.Docking

Namespace Forms

Partial Public Class FrmTemplateDesigner
    Inherits Global.System.Windows.Forms.Form

    ''' <summary>
    ''' Used to copy incoming templates by serializing them to XML and deserializing the result, so
    ''' the designer works on its own instance.
    ''' </summary>
    Private ReadOnly _serializer As New XmlTemplateSerializer()
    ''' <summary>
    ''' Only the SQL constructor assigns these three SQL settings; the other constructors leave an
    ''' empty string, an empty string and `ZplRaster`.
    ''' </summary>
    Private _sqlConnectionString As String = ""
    Private _sqlCompanyCode As String = ""
    Private _sqlPrinterMode As PrinterMode = PrinterMode.ZplRaster
    Private _lastAutoRecoverySnapshot As String = ""
    ''' <summary>
    ''' Both stacks hold whole templates as serialized strings, not individual edits; the preflight
    ''' handler pushes the text it captured before its dialog opened.
    ''' </summary>
    Private ReadOnly _undoStack As New Stack(Of String)()
    Private ReadOnly _redoStack As New Stack(Of String)()
    Private ReadOnly _clipboardElements As New List(Of LabelElement)()
    Private ReadOnly _sideDocumentTabs As New List(Of TabPage)()
    Private ReadOnly _inspectorDockContents As New Dictionary(Of TabPage, DockContent)()
    Private _currentFileName As String = ""
    Private _pendingPropertyEditSnapshot As String = ""
    Private _savedSnapshot As String = ""
    ''' <summary>
    ''' Filled from the sample text boxes and presets, and passed to the preview, preflight and
    ''' scanner QA dialogs through `BuildSampleData`.
    ''' </summary>
    Private _currentSampleData As New LabelData()

    ''' <summary>
    ''' The order matters: controls must exist before styling, validation and quick-editor setup
    ''' touch them. The quick-editor lists are filled before the first `BindTemplate`, so font and
    ''' alignment values have items to select.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ApplyProfessionalUi()
        InitializeLiveValidation()
        InitializeQuickEditors()
        _template = SampleTemplateFactory.CreateRetail50x30()
        BindTemplate(False)
        ' Called here with `True`, and called again from the split container's handle creation and
        ' from `Shown`, because real sizes are only known once the form is laid out.
        ApplyDesignerSplitLayout(True)
        InitializeAutoRecovery()
    End Sub

    ''' <summary>
    ''' A copy of the caller's template on files only, with no SQL save (a Nothing template keeps
    ''' the sample).
    ''' </summary>
    Public Sub New(template As LabelTemplate)
        ' Runs the full default construction, including the sample template and a first bind,
        ' before the caller's template is applied.
        Me.New()
        ' A `Nothing` template keeps the sample. Any other template is round-tripped through XML,
        ' so edits never reach the caller's object.
        If template IsNot Nothing Then _template = _serializer.Deserialize(_serializer.Serialize(template))
        ' Binding again is required because `Me.New()` already bound the sample template.
        BindTemplate(False)
    End Sub

    Public Sub New(sqlConnectionString As String,
                   companyCode As String,
                   template As LabelTemplate,
                   printerMode As PrinterMode)
        ' Default construction runs before the argument check, so a blank connection string throws
        ' only after the UI has been built.
        Me.New()

        ' Empty and whitespace-only strings are rejected, as well as `Nothing`.
        If String.IsNullOrWhiteSpace(sqlConnectionString) Then
            Throw New ArgumentException("SQL connection string is required.", NameOf(sqlConnectionString))
        End If

        _sqlSaveEnabled = True
        _sqlConnectionString = sqlConnectionString
        ' A `Nothing` code becomes an empty string, and surrounding spaces are removed, so " 01 "
        ' is stored as "01".
        _sqlCompanyCode = If(companyCode, "").Trim()
        _sqlPrinterMode = printerMode

        If template IsNot Nothing Then
            _template = _serializer.Deserialize(_serializer.Serialize(template))
        End If

        ' Clearing the file name leaves this template with no file path attached.
        _currentFileName = ""
        BindTemplate(False)
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        NewTemplate()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        OpenTemplateXml()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveTemplateXml(False)
    End Sub

    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs) Handles btnSaveAs.Click
        SaveTemplateXml(True)
    End Sub

    Private Sub btnRecovery_Click(sender As Object, e As EventArgs) Handles _btnRecovery.Click
        ShowRecoveryManager()
    End Sub

    Private Sub btnSqlTemplates_Click(sender As Object, e As EventArgs) Handles _btnSqlTemplates.Click
        ShowTemplateBrowser()
    End Sub

    Private Sub btnItemLookup_Click(sender As Object, e As EventArgs) Handles _btnItemLookup.Click
        ShowItemLookup()
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles _btnUndo.Click
        UndoTemplateChange()
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As EventArgs) Handles _btnRedo.Click
        RedoTemplateChange()
    End Sub

    ''' <summary>
    ''' Each add handler serves both the main button and the matching toolbox button, so the two
    ''' entry points behave the same.
    ''' </summary>
    Private Sub btnAddText_Click(sender As Object, e As EventArgs) Handles btnAddText.Click, _btnToolText.Click
        AddTextElement()
    End Sub

    Private Sub btnAddBarcode_Click(sender As Object, e As EventArgs) Handles btnAddBarcode.Click, _btnToolBarcode.Click
        AddBarcodeElement()
    End Sub

    Private Sub btnAddImage_Click(sender As Object, e As EventArgs) Handles btnAddImage.Click, _btnToolImage.Click
        AddImageElement()
    End Sub

    Private Sub btnAddRect_Click(sender As Object, e As EventArgs) Handles btnAddRect.Click, _btnToolRectangle.Click
        AddRectangleElement()
    End Sub

    Private Sub btnAddLine_Click(sender As Object, e As EventArgs) Handles btnAddLine.Click, _btnToolLine.Click
        AddLineElement()
    End Sub

    Private Sub btnToolProductName_Click(sender As Object, e As EventArgs) Handles _btnToolProductName.Click
        AddProductNameElement()
    End Sub

    Private Sub btnToolPrice_Click(sender As Object, e As EventArgs) Handles _btnToolPrice.Click
        AddPriceElement()
    End Sub

    Private Sub btnToolQr_Click(sender As Object, e As EventArgs) Handles _btnToolQr.Click
        AddQrCodeElement()
    End Sub

    Private Sub btnToolBorder_Click(sender As Object, e As EventArgs) Handles _btnToolBorder.Click
        AddBorderElement()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles _btnCopy.Click
        CopySelectedElements()
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles _btnPaste.Click
        PasteClipboardElements()
    End Sub

    Private Sub btnDuplicate_Click(sender As Object, e As EventArgs) Handles _btnDuplicate.Click
        DuplicateSelectedElements()
    End Sub

    ''' <summary>
    ''' Layer order moves by one step: -1 moves backward and +1 moves forward. The same values are
    ''' used by the canvas menu and the layer panel.
    ''' </summary>
    Private Sub btnBackward_Click(sender As Object, e As EventArgs) Handles _btnBackward.Click
        MoveSelectedElements(-1)
    End Sub

    Private Sub btnForward_Click(sender As Object, e As EventArgs) Handles _btnForward.Click
        MoveSelectedElements(1)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles _btnDelete.Click
        DeleteSelectedElements()
    End Sub

    Private Sub btnToggleLock_Click(sender As Object, e As EventArgs) Handles _btnToggleLock.Click
        ToggleSelectedLocked()
    End Sub

    Private Sub btnToggleVisible_Click(sender As Object, e As EventArgs) Handles _btnToggleVisible.Click
        ToggleSelectedVisible()
    End Sub

    Private Sub CanvasCopy_Click(sender As Object, e As EventArgs) Handles mnuCanvasCopy.Click
        CopySelectedElements()
    End Sub

    Private Sub CanvasPaste_Click(sender As Object, e As EventArgs) Handles mnuCanvasPaste.Click
        PasteClipboardElements()
    End Sub

    Private Sub CanvasDuplicate_Click(sender As Object, e As EventArgs) Handles mnuCanvasDuplicate.Click
        DuplicateSelectedElements()
    End Sub

    Private Sub CanvasDelete_Click(sender As Object, e As EventArgs) Handles mnuCanvasDelete.Click
        DeleteSelectedElements()
    End Sub

    Private Sub CanvasForward_Click(sender As Object, e As EventArgs) Handles mnuCanvasForward.Click
        MoveSelectedElements(1)
    End Sub

    Private Sub CanvasBackward_Click(sender As Object, e As EventArgs) Handles mnuCanvasBackward.Click
        MoveSelectedElements(-1)
    End Sub

    Private Sub CanvasLock_Click(sender As Object, e As EventArgs) Handles mnuCanvasLock.Click
        ToggleSelectedLocked()
    End Sub

    Private Sub CanvasVisible_Click(sender As Object, e As EventArgs) Handles mnuCanvasVisible.Click
        ToggleSelectedVisible()
    End Sub

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        ValidateTemplate()
    End Sub

    Private Sub btnPreflight_Click(sender As Object, e As EventArgs) Handles _btnPreflight.Click
        ' The template is captured as text before the dialog opens, so any change the dialog makes
        ' can be detected and undone.
        Dim before = SafeSerializeTemplate()
        Using dialog As New FrmPreflightReport(_template, BuildSampleData())
            ' Nothing is refreshed when the dialog is cancelled.
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                Dim after = SafeSerializeTemplate()
                ' An ordinal text comparison decides whether anything changed. If the text is
                ' identical, no undo entry is pushed and the template is not marked dirty.
                If Not String.Equals(before, after, StringComparison.Ordinal) Then
                    ' The pre-dialog text is pushed, so one Undo returns to the state before
                    ' preflight.
                    PushUndoSnapshot(before)
                    ' Integrity is repaired and elements are clamped to the page before the canvas
                    ' redraws, so the redraw never shows elements left off the page.
                    EnsureTemplateIntegrity()
                    ClampAllElementsToPage()
                    _canvas.RefreshTemplateLayout()
                    _propertyGrid.Refresh()
                    SetPropertyGridForCurrentSelection()
                    UpdateQuickControls()
                    UpdateLayerList()
                    RefreshValidationList(False)
                    ' The template is marked dirty only in this branch, so an OK with no changes
                    ' does not make the template look modified.
                    MarkDirty()
                    UpdateStatus()
                    UpdateUiState()
                End If
            End If
        End Using
    End Sub

    Private Sub btnScannerQa_Click(sender As Object, e As EventArgs) Handles _btnScannerQa.Click
        ' The scanner QA dialog gets the template and the current sample data. Its result is
        ' ignored and nothing is refreshed afterwards.
        Using dialog As New FrmScannerQa(_template, BuildSampleData())
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnPrintForm_Click(sender As Object, e As EventArgs) Handles btnPrintForm.Click
        ' The print dialogs receive only the template, not the designer's sample data.
        Using dialog As New FrmPrintBarcode(_template)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnBatchPrint_Click(sender As Object, e As EventArgs) Handles _btnBatchPrint.Click
        Using dialog As New FrmBatchPrint(_template)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The toolbar button and the canvas context-menu item both open the same settings dialog.
    ''' </summary>
    Private Sub btnTemplateSettings_Click(sender As Object, e As EventArgs) Handles _btnTemplateSettings.Click, mnuCanvasTemplateSettings.Click
        ShowTemplateSettings()
    End Sub

    Private Sub btnCalibration_Click(sender As Object, e As EventArgs) Handles _btnCalibration.Click
        ShowPrinterCalibration()
    End Sub

    Private Sub btnPrinterDiagnostics_Click(sender As Object, e As EventArgs) Handles _btnPrinterDiagnostics.Click
        ShowPrinterDiagnostics()
    End Sub

    ''' <summary>
    ''' The grid and snap toggles copy the button state straight to the canvas, then refresh the
    ''' status text.
    ''' </summary>
    Private Sub btnGrid_CheckedChanged(sender As Object, e As EventArgs) Handles _btnGrid.CheckedChanged
        _canvas.GridVisible = _btnGrid.Checked
        UpdateStatus()
    End Sub

    Private Sub btnSnap_CheckedChanged(sender As Object, e As EventArgs) Handles _btnSnap.CheckedChanged
        _canvas.SnapToGrid = _btnSnap.Checked
        UpdateStatus()
    End Sub

    Private Sub zoomCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _zoomCombo.SelectedIndexChanged
        ApplyZoomComboValue()
    End Sub

    Private Sub canvas_DeleteSelectedRequested(sender As Object, e As EventArgs) Handles _canvas.DeleteSelectedRequested
        DeleteSelectedElements()
    End Sub

    ''' <summary>
    ''' Raised by the canvas before it changes an element, so the change can be prepared for before
    ''' the template is modified.
    ''' </summary>
    Private Sub canvas_EditStarting(sender As Object, e As EventArgs) Handles _canvas.EditStarting
        BeginDesignerChange()
    End Sub

    Private Sub canvas_ZoomChanged(sender As Object, e As EventArgs) Handles _canvas.ZoomChanged
        UpdateZoomCombo()
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Layout is applied fully (`True`) on handle creation and when the form is shown, and as a
    ''' resize update (`False`) on each size change.
    ''' </summary>
    Private Sub splitMain_HandleCreated(sender As Object, e As EventArgs) Handles splitMain.HandleCreated
        ApplyDesignerSplitLayout(True)
    End Sub

    Private Sub splitMain_SizeChanged(sender As Object, e As EventArgs) Handles splitMain.SizeChanged
        ApplyDesignerSplitLayout(False)
    End Sub

    Private Sub splitWorkspace_HandleCreated(sender As Object, e As EventArgs) Handles splitWorkspace.HandleCreated
        ApplyToolboxSplitLayout(splitWorkspace, True)
    End Sub

    Private Sub splitWorkspace_SizeChanged(sender As Object, e As EventArgs) Handles splitWorkspace.SizeChanged
        ApplyToolboxSplitLayout(splitWorkspace, False)
    End Sub

    Private Sub FrmTemplateDesigner_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ApplyDesignerSplitLayout(True)
    End Sub

    Private Sub AlignLeft_Click(sender As Object, e As EventArgs) Handles mnuAlignLeft.Click
        AlignSelectedElements(ArrangeCommand.AlignLeft)
    End Sub

    Private Sub AlignRight_Click(sender As Object, e As EventArgs) Handles mnuAlignRight.Click
        AlignSelectedElements(ArrangeCommand.AlignRight)
    End Sub

    Private Sub AlignTop_Click(sender As Object, e As EventArgs) Handles mnuAlignTop.Click
        AlignSelectedElements(ArrangeCommand.AlignTop)
    End Sub

    Private Sub AlignBottom_Click(sender As Object, e As EventArgs) Handles mnuAlignBottom.Click
        AlignSelectedElements(ArrangeCommand.AlignBottom)
    End Sub

    Private Sub AlignHorizontalCenter_Click(sender As Object, e As EventArgs) Handles mnuAlignHorizontalCenter.Click
        AlignSelectedElements(ArrangeCommand.AlignHorizontalCenter)
    End Sub

    Private Sub AlignVerticalCenter_Click(sender As Object, e As EventArgs) Handles mnuAlignVerticalCenter.Click
        AlignSelectedElements(ArrangeCommand.AlignVerticalCenter)
    End Sub

    Private Sub SameWidth_Click(sender As Object, e As EventArgs) Handles mnuSameWidth.Click
        AlignSelectedElements(ArrangeCommand.SameWidth)
    End Sub

    Private Sub SameHeight_Click(sender As Object, e As EventArgs) Handles mnuSameHeight.Click
        AlignSelectedElements(ArrangeCommand.SameHeight)
    End Sub

    ''' <summary>
    ''' `True` distributes along the horizontal axis and `False` along the vertical axis.
    ''' </summary>
    Private Sub DistributeHorizontal_Click(sender As Object, e As EventArgs) Handles mnuDistributeHorizontal.Click
        DistributeSelectedElements(True)
    End Sub

    Private Sub DistributeVertical_Click(sender As Object, e As EventArgs) Handles mnuDistributeVertical.Click
        DistributeSelectedElements(False)
    End Sub

    Private Sub LayerMoveUp_Click(sender As Object, e As EventArgs) Handles mnuLayerUp.Click, _btnLayerUp.Click
        MoveSelectedElements(1)
    End Sub

    Private Sub LayerMoveDown_Click(sender As Object, e As EventArgs) Handles mnuLayerDown.Click, _btnLayerDown.Click
        MoveSelectedElements(-1)
    End Sub

    ''' <summary>
    ''' `True` moves the selection to the top of the layer order and `False` moves it to the bottom.
    ''' </summary>
    Private Sub LayerMoveTop_Click(sender As Object, e As EventArgs) Handles mnuLayerTop.Click, _btnLayerTop.Click
        MoveSelectedElementsToEdge(True)
    End Sub

    Private Sub LayerMoveBottom_Click(sender As Object, e As EventArgs) Handles mnuLayerBottom.Click, _btnLayerBottom.Click
        MoveSelectedElementsToEdge(False)
    End Sub

    Private Sub LayerRename_Click(sender As Object, e As EventArgs) Handles mnuLayerRename.Click, _btnLayerRename.Click
        RenameSelectedLayer()
    End Sub

    Private Sub LayerLock_Click(sender As Object, e As EventArgs) Handles mnuLayerLock.Click, _btnLayerLock.Click
        ToggleSelectedLocked()
    End Sub

    Private Sub LayerVisible_Click(sender As Object, e As EventArgs) Handles mnuLayerVisible.Click, _btnLayerVisible.Click
        ToggleSelectedVisible()
    End Sub

    Private Sub LayerDelete_Click(sender As Object, e As EventArgs) Handles mnuLayerDelete.Click, _btnLayerDelete.Click
        DeleteSelectedElements()
    End Sub

    ''' <summary>
    ''' Entering the grid, pressing a mouse button in it and pressing a key in it all call the same
    ''' preparation. This means it can run several times for one edit, but always before the grid
    ''' commits a value.
    ''' </summary>
    Private Sub PropertyGrid_Enter(sender As Object, e As EventArgs) Handles _propertyGrid.Enter
        PreparePropertyGridEdit()
    End Sub

    Private Sub PropertyGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles _propertyGrid.MouseDown
        PreparePropertyGridEdit()
    End Sub

    Private Sub PropertyGrid_KeyDown(sender As Object, e As KeyEventArgs) Handles _propertyGrid.KeyDown
        PreparePropertyGridEdit()
    End Sub

    ''' <summary>
    ''' A change in any of the four sample text boxes reapplies all sample data at once.
    ''' </summary>
    Private Sub SampleData_TextChanged(sender As Object, e As EventArgs) Handles _txtSampleBarcode.TextChanged, _txtSampleProduct.TextChanged, _txtSamplePrice.TextChanged, _txtSampleCurrency.TextChanged
        ApplySampleDataFromControls()
    End Sub

    ''' <summary>
    ''' One handler covers every quick-editor control. It also fires while `UpdateQuickControls`
    ''' writes values, which is when `_updatingQuickControls` is set.
    ''' </summary>
    Private Sub QuickEditorValueChanged(sender As Object, e As EventArgs) Handles _txtQuickName.TextChanged, _cmbQuickBindTo.TextChanged, _nudQuickX.ValueChanged, _nudQuickY.ValueChanged, _nudQuickWidth.ValueChanged, _nudQuickHeight.ValueChanged, _cmbQuickFont.SelectedIndexChanged, _nudQuickFontSize.ValueChanged, _cmbQuickAlign.SelectedIndexChanged, _chkQuickBold.CheckedChanged, _chkQuickItalic.CheckedChanged, _chkQuickUnderline.CheckedChanged, _chkQuickRightToLeft.CheckedChanged, _chkQuickVisible.CheckedChanged, _chkQuickLocked.CheckedChanged
        ApplyQuickEditorValues()
    End Sub

    Private Sub QuickBindBrowse_Click(sender As Object, e As EventArgs) Handles _btnQuickBindBrowse.Click
        ShowVariableMenu(_btnQuickBindBrowse)
    End Sub

    Private Sub QuickBarcodeSettings_Click(sender As Object, e As EventArgs) Handles _btnQuickBarcodeSettings.Click
        ShowBarcodeSettingsForSelectedElement()
    End Sub

    Private Sub RunValidation_Click(sender As Object, e As EventArgs) Handles _btnRunValidation.Click
        RefreshValidationList(True)
    End Sub

    Private Sub ApplyPreset_Click(sender As Object, e As EventArgs) Handles _btnApplyPreset.Click
        ApplySelectedPreset()
    End Sub

    Private Sub ApplySamplePreset_Click(sender As Object, e As EventArgs) Handles _btnApplySamplePreset.Click
        ApplySelectedSamplePreset()
    End Sub

    Private Sub TabsSide_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabsSide.SelectedIndexChanged
        RefreshCanvasPreviewAfterSideTabChange()
    End Sub

    ''' <summary>
    ''' The side-tab change is routed through the inspector refresh using the currently active tab.
    ''' </summary>
    Private Sub RefreshCanvasPreviewAfterSideTabChange()
        RefreshCanvasPreviewAfterInspectorPaneChange(GetActiveInspectorTab())
    End Sub

    Private Sub RefreshCanvasPreviewAfterInspectorPaneChange(selectedTab As TabPage)
        ' This does nothing until the template and a live canvas both exist, so it is safe to call
        ' during construction or disposal.
        If _template Is Nothing OrElse _canvas Is Nothing OrElse _canvas.IsDisposed Then
            Return
        End If

        ' The template is reassigned only when the canvas holds a different instance, for example
        ' after the designer's template object has been replaced.
        If Not Object.ReferenceEquals(_canvas.Template, _template) Then
            _canvas.Template = _template
        End If

        ' Sample data is rebuilt before the layout refresh, so the preview shows the current
        ' sample values.
        _canvas.SampleData = BuildSampleData()
        _canvas.RefreshTemplateLayout()

        ' The layer list is fully rebuilt only when the Layers tab is the one shown; otherwise
        ' only its selection is synchronized.
        If tabLayers IsNot Nothing AndAlso Object.ReferenceEquals(selectedTab, tabLayers) Then
            UpdateLayerList()
        Else
            UpdateLayerListSelection()
        End If

        UpdateStatus()
    End Sub

    Private Sub InitializeQuickEditors()
        PopulateVariableCombo()
        PopulateFontCombo()
        PopulateAlignmentCombo()
        PopulatePresets()
        PopulateSamplePresets()
    End Sub

    ''' <summary>
    ''' The bind-to list comes from the binding expression catalog. Users can still type text that
    ''' is not in the list.
    ''' </summary>
    Private Sub PopulateVariableCombo()
        If _cmbQuickBindTo Is Nothing Then Return
        _cmbQuickBindTo.Items.Clear()
        _cmbQuickBindTo.Items.AddRange(BindingExpressionCatalog.GetExpressions().Cast(Of Object)().ToArray())
    End Sub

    Private Sub PopulateFontCombo()
        If _cmbQuickFont Is Nothing Then Return
        Dim names As New List(Of String)()
        ' Errors while reading installed fonts are swallowed, keeping any names already collected.
        ' If the list ends up empty, six common font names are used instead.
        Try
            For Each family In FontFamily.Families
                If family IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(family.Name) Then
                    names.Add(family.Name)
                End If
            Next
        Catch
        End Try
        If names.Count = 0 Then
            names.AddRange({"Arial", "Tahoma", "Calibri", "Segoe UI", "Times New Roman", "Courier New"})
        End If
        ' Names are de-duplicated ignoring case (the first spelling seen is kept), then sorted by
        ' current culture ignoring case.
        Dim sorted = names.Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(Function(name) name, StringComparer.CurrentCultureIgnoreCase).ToArray()
        ' Updating is suspended while the items are replaced, and `EndUpdate` runs in `Finally` so
        ' the combo is never left frozen.
        _cmbQuickFont.BeginUpdate()
        Try
            _cmbQuickFont.Items.Clear()
            _cmbQuickFont.Items.AddRange(sorted.Cast(Of Object)().ToArray())
        Finally
            _cmbQuickFont.EndUpdate()
        End Try
    End Sub

    Private Sub PopulateAlignmentCombo()
        If _cmbQuickAlign Is Nothing Then Return
        _cmbQuickAlign.Items.Clear()
        ' Each item is stored as a `ContentAlignment` value rather than a number or text. This is
        ' what lets `SelectComboItem` match `TextAlign` values using `Object.Equals`.
        For Each value In [Enum].GetValues(GetType(ContentAlignment))
            _cmbQuickAlign.Items.Add(CType(CInt(value), ContentAlignment))
        Next
    End Sub

    ''' <summary>
    ''' Four fixed preset captions are listed here. `ApplySelectedPreset` acts on whichever one is
    ''' selected.
    ''' </summary>
    Private Sub PopulatePresets()
        If _lstPresets Is Nothing Then Return
        _lstPresets.Items.Clear()
        _lstPresets.Items.Add("Readable text - Tahoma 9pt")
        _lstPresets.Items.Add("Compact text - Tahoma 7pt")
        _lstPresets.Items.Add("Barcode with readable text")
        _lstPresets.Items.Add("Barcode without text")
    End Sub

    Private Sub PopulateSamplePresets()
        If _cmbSamplePreset Is Nothing Then Return
        _cmbSamplePreset.Items.Clear()
        _cmbSamplePreset.Items.AddRange(New Object() {
            "Retail normal",
            "Long product name",
            "Arabic product name",
            "EAN / UPC test",
            "QR URL test",
            "Zero price"
        })
        ' The first sample preset, "Retail normal", is preselected whenever the list is not empty.
        If _cmbSamplePreset.Items.Count > 0 Then
            _cmbSamplePreset.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Refills the quick-editor panel from the canvas selection. It returns early if the panel or
    ''' the canvas does not exist yet.
    ''' </summary>
    Private Sub UpdateQuickControls()
        If _txtQuickName Is Nothing OrElse _canvas Is Nothing Then Return

        ' The flag is raised for the whole refill and lowered in `Finally`, so every early return
        ' below also clears it.
        _updatingQuickControls = True
        Try
            Dim selected = _canvas.SelectedElements
            ' With no selection the title reads "Template / Page", and with two or more elements
            ' it reads "Multiple elements selected". In both cases the editors are cleared and
            ' disabled.
            If selected.Count <> 1 Then
                lblQuickTitle.Text = If(selected.Count = 0, "Template / Page", "Multiple elements selected")
                ClearQuickControls()
                SetQuickControlsEnabled(False)
                Return
            End If

            Dim element = selected(0)
            If element Is Nothing Then
                lblQuickTitle.Text = "Element"
                ClearQuickControls()
                SetQuickControlsEnabled(False)
                Return
            End If

            ' Everything is enabled first, and the type-specific branches below then disable what
            ' does not apply. Reversing this order would re-enable those controls.
            SetQuickControlsEnabled(True)
            lblQuickTitle.Text = ElementTypeName(element) & " - " & ElementCaption(element)
            _txtQuickName.Text = If(element.Name, "")
            _cmbQuickBindTo.Text = GetElementExpression(element)
            SetNumericValue(_nudQuickX, element.Xmm)
            SetNumericValue(_nudQuickY, element.Ymm)
            SetNumericValue(_nudQuickWidth, element.WidthMm)
            SetNumericValue(_nudQuickHeight, element.HeightMm)
            _chkQuickVisible.Checked = element.Visible
            _chkQuickLocked.Checked = element.Locked
            ' This must be set before `SetTextStyleEditors` runs, because that method reads this
            ' visibility to keep the font controls enabled for barcodes.
            _btnQuickBarcodeSettings.Visible = TypeOf element Is BarcodeElement

            ' Text elements get full font, alignment and style editing. If a text element has a
            ' blank font name, `SetFontEditorValues` disables the font controls, but
            ' `SetTextStyleEditors(True, ...)` enables them again.
            If TypeOf element Is TextElement Then
                Dim textItem = DirectCast(element, TextElement)
                SetFontEditorValues(textItem.FontName, textItem.FontSizePt)
                SelectComboItem(_cmbQuickAlign, textItem.TextAlign)
                SetTextStyleEditors(True, textItem.Bold, textItem.Italic, textItem.Underline, textItem.RightToLeft)
                _cmbQuickAlign.Enabled = True
                lblQuickAlign.Enabled = True
            ElseIf TypeOf element Is BarcodeElement Then
                Dim barcodeItem = DirectCast(element, BarcodeElement)
                SetFontEditorValues(barcodeItem.FontName, barcodeItem.FontSize)
                SelectComboItem(_cmbQuickAlign, ContentAlignment.MiddleCenter)
                SetTextStyleEditors(False, False, False, False, False)
                _cmbQuickAlign.Enabled = False
                lblQuickAlign.Enabled = False
            Else
                SetFontEditorValues("", 8.0F)
                SelectComboItem(_cmbQuickAlign, ContentAlignment.MiddleLeft)
                SetFontControlsEnabled(False)
                SetTextStyleEditors(False, False, False, False, False)
                _cmbQuickAlign.Enabled = False
                lblQuickAlign.Enabled = False
            End If

            ' Only text and barcode elements have an expression to bind, so the bind-to box and
            ' its browse button are available only for those types.
            Dim hasExpression = (TypeOf element Is TextElement) OrElse (TypeOf element Is BarcodeElement)
            lblQuickBindTo.Enabled = hasExpression
            _cmbQuickBindTo.Enabled = hasExpression
            _btnQuickBindBrowse.Enabled = hasExpression
        Finally
            _updatingQuickControls = False
        End Try
    End Sub

    ''' <summary>
    ''' Resets every editor to a neutral value. Because a blank font name is passed, the font combo
    ''' falls back to selecting "Arial" and the font controls end up disabled.
    ''' </summary>
    Private Sub ClearQuickControls()
        _txtQuickName.Text = ""
        _cmbQuickBindTo.Text = ""
        SetNumericValue(_nudQuickX, Decimal.Zero)
        SetNumericValue(_nudQuickY, Decimal.Zero)
        SetNumericValue(_nudQuickWidth, Decimal.Zero)
        SetNumericValue(_nudQuickHeight, Decimal.Zero)
        SetFontEditorValues("", 8.0F)
        SelectComboItem(_cmbQuickAlign, ContentAlignment.MiddleLeft)
        _chkQuickBold.Checked = False
        _chkQuickItalic.Checked = False
        _chkQuickUnderline.Checked = False
        _chkQuickRightToLeft.Checked = False
        _chkQuickVisible.Checked = False
        _chkQuickLocked.Checked = False
        _btnQuickBarcodeSettings.Visible = False
    End Sub

    ''' <summary>
    ''' Controls that are `Nothing` are skipped, so the method works before every editor has been
    ''' created.
    ''' </summary>
    Private Sub SetQuickControlsEnabled(isEnabled As Boolean)
        For Each quickControl As Control In New Control() {_txtQuickName, _cmbQuickBindTo, _btnQuickBindBrowse, _btnQuickBarcodeSettings, _nudQuickX, _nudQuickY, _nudQuickWidth, _nudQuickHeight, _cmbQuickFont, _nudQuickFontSize, _cmbQuickAlign, _chkQuickBold, _chkQuickItalic, _chkQuickUnderline, _chkQuickRightToLeft, _chkQuickVisible, _chkQuickLocked}
            If quickControl IsNot Nothing Then quickControl.Enabled = isEnabled
        Next
        For Each quickLabel As Control In New Control() {lblQuickName, lblQuickBindTo, lblQuickX, lblQuickY, lblQuickWidth, lblQuickHeight, lblQuickFont, lblQuickFontSize, lblQuickAlign}
            If quickLabel IsNot Nothing Then quickLabel.Enabled = isEnabled
        Next
    End Sub

    Private Sub SetFontControlsEnabled(isEnabled As Boolean)
        lblQuickFont.Enabled = isEnabled
        _cmbQuickFont.Enabled = isEnabled
        lblQuickFontSize.Enabled = isEnabled
        _nudQuickFontSize.Enabled = isEnabled
    End Sub

    Private Sub SetTextStyleEditors(isEnabled As Boolean, bold As Boolean, italic As Boolean, underline As Boolean, isRightToLeft As Boolean)
        ' Font controls stay enabled either when text styling is allowed or when a barcode is
        ' selected (signalled by the visible settings button).
        SetFontControlsEnabled(isEnabled OrElse _btnQuickBarcodeSettings.Visible)
        _chkQuickBold.Enabled = isEnabled
        _chkQuickItalic.Enabled = isEnabled
        _chkQuickUnderline.Enabled = isEnabled
        _chkQuickRightToLeft.Enabled = isEnabled
        _chkQuickBold.Checked = bold
        _chkQuickItalic.Checked = italic
        _chkQuickUnderline.Checked = underline
        _chkQuickRightToLeft.Checked = isRightToLeft
    End Sub

    Private Sub SetFontEditorValues(fontName As String, fontSize As Single)
        SelectFontName(fontName)
        ' The size is raised to at least 1 before it is clamped to the editor's range, so a stored
        ' size of 0 shows as 1.
        SetNumericValue(_nudQuickFontSize, CDec(Math.Max(1.0F, fontSize)))
        Dim hasFontText = Not String.IsNullOrWhiteSpace(fontName)
        ' A blank font name disables the font controls, even though the combo still shows the
        ' "Arial" fallback.
        SetFontControlsEnabled(hasFontText)
    End Sub

    Private Sub SelectFontName(fontName As String)
        If _cmbQuickFont Is Nothing Then Return
        ' A blank name falls back to "Arial", and other names are trimmed before the
        ' case-insensitive lookup, so "arial " selects an existing "Arial" item.
        Dim value = If(String.IsNullOrWhiteSpace(fontName), "Arial", fontName.Trim())
        Dim index = FindComboItemIndex(_cmbQuickFont, value)
        ' A font that is missing from the list, such as one that is not installed, is appended so
        ' the element's stored name can still be shown.
        If index < 0 Then
            _cmbQuickFont.Items.Add(value)
            index = _cmbQuickFont.Items.Count - 1
        End If
        _cmbQuickFont.SelectedIndex = index
    End Sub

    Private Shared Function FindComboItemIndex(combo As ComboBox, value As String) As Integer
        If combo Is Nothing Then Return -1
        For i = 0 To combo.Items.Count - 1
            ' Each item is converted to text using the current culture and compared ignoring case.
            ' The first match wins.
            If String.Equals(Convert.ToString(combo.Items(i), Globalization.CultureInfo.CurrentCulture), value, StringComparison.CurrentCultureIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Items are matched with `Object.Equals`, so the value must be the same type as the stored
    ''' items (for example a `ContentAlignment`, not an `Integer`). If nothing matches, the
    ''' selection is cleared and the value is shown as text.
    ''' </summary>
    Private Shared Sub SelectComboItem(combo As ComboBox, value As Object)
        If combo Is Nothing Then Return
        For i = 0 To combo.Items.Count - 1
            If Object.Equals(combo.Items(i), value) Then
                combo.SelectedIndex = i
                Return
            End If
        Next
        combo.SelectedIndex = -1
        combo.Text = If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.CurrentCulture))
    End Sub

    Private Shared Sub SetNumericValue(editor As NumericUpDown, value As Decimal)
        If editor Is Nothing Then Return
        ' The value is clamped to the editor's range and then rounded half away from zero to its
        ' decimal places. With one decimal place, 2.25 becomes 2.3, and a value above `Maximum`
        ' becomes `Maximum`.
        Dim safeValue = Math.Max(editor.Minimum, Math.Min(editor.Maximum, value))
        editor.Value = Math.Round(safeValue, editor.DecimalPlaces, MidpointRounding.AwayFromZero)
    End Sub

    ''' <summary>
    ''' Text elements return their text expression and barcode elements return their value
    ''' expression. Every other type returns an empty string.
    ''' </summary>
    Private Shared Function GetElementExpression(element As LabelElement) As String
        If TypeOf element Is TextElement Then Return DirectCast(element, TextElement).TextExpression
        If TypeOf element Is BarcodeElement Then Return DirectCast(element, BarcodeElement).ValueExpression
        Return ""
    End Function
End Class
End Namespace
