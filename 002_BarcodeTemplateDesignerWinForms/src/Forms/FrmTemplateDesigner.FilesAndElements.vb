' Implements the designer form's commands for starting, opening, saving and recovering templates,
' and for editing sample data, element settings, element names and stacking order. Template
' changes follow one pattern: take an undo point first, mutate `_template`, then call
' `AfterTemplateMutated(True)`. The undo point comes from `BeginDesignerChange` or from a
' serialized "before" copy, which is pushed only when the serialized template actually differs.
' Loading replaces `_template` and calls `BindTemplate`. Saving records a fresh `_savedSnapshot`
' and clears `_dirty`. In `_template.Elements`, index 0 is the back of the stack and the end of
' the list is the front.
Imports System.Globalization
Imports System.IO
Imports BarcodeGenerator
Imports BarcodeTemplate.Core
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Samples
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Designer.WinForms.Services

Namespace Forms
Partial Public Class FrmTemplateDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the canvas sample from the sample text boxes. The guard skips the call while
    ''' `ApplyLookupDataToSample` is filling those boxes, so no sample is built from half-updated
    ''' fields.
    ''' </summary>
    Private Sub ApplySampleDataFromControls()
        If _updatingSampleControls OrElse _canvas Is Nothing Then
            Return
        End If

        _canvas.SampleData = BuildSampleData()
        QueueLiveValidation(False)
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' A selection change retargets the property grid and syncs the side panels. It does not call
    ''' `MarkDirty`, because the template itself is unchanged.
    ''' </summary>
    Private Sub CanvasSelectedElementChanged(sender As Object, e As EventArgs) Handles _canvas.SelectedElementChanged
        SetPropertyGridForCurrentSelection()
        UpdateQuickControls()
        UpdateLayerListSelection()
        UpdateStatus()
        UpdateUiState()
    End Sub

    ''' <summary>
    ''' The canvas reports an element edit, so the grid is redrawn, the template is marked dirty and
    ''' the layer list is rebuilt to match the new values.
    ''' </summary>
    Private Sub CanvasElementChanged(sender As Object, e As EventArgs) Handles _canvas.ElementChanged
        _propertyGrid.Refresh()
        UpdateQuickControls()
        MarkDirty()
        UpdateLayerList()
        QueueLiveValidation(False)
        UpdateStatus()
        UpdateUiState()
    End Sub

    ''' <summary>
    ''' With nothing selected, the grid edits the template itself. One element is shown through
    ''' `SelectedObject` and several through `SelectedObjects`. The unused property is cleared first
    ''' so the two never point at different targets.
    ''' </summary>
    Private Sub SetPropertyGridForCurrentSelection()
        Dim selectedElements = _canvas.SelectedElements

        If selectedElements.Count = 0 Then
            _propertyGrid.SelectedObjects = Nothing
            _propertyGrid.SelectedObject = _template
        ElseIf selectedElements.Count = 1 Then
            _propertyGrid.SelectedObjects = Nothing
            _propertyGrid.SelectedObject = selectedElements(0)
        Else
            _propertyGrid.SelectedObject = Nothing
            ' `SelectedObjects` takes an `Object` array, so each element is cast before building
            ' it.
            _propertyGrid.SelectedObjects = selectedElements.Select(Function(element) CObj(element)).ToArray()
        End If

        ' A snapshot captured for the previous target must not become the undo point for edits on
        ' the new one.
        _pendingPropertyEditSnapshot = ""
    End Sub

    ''' <summary>
    ''' Captures the serialized template before a grid edit. Only the first capture is kept until
    ''' `PropertyGridValueChanged` consumes it. Nothing is captured while history is being restored.
    ''' </summary>
    Private Sub PreparePropertyGridEdit()
        If _restoringHistory OrElse Not String.IsNullOrEmpty(_pendingPropertyEditSnapshot) Then
            Return
        End If

        _pendingPropertyEditSnapshot = SafeSerializeTemplate()
    End Sub

    Private Sub PropertyGridValueChanged(sender As Object, e As PropertyValueChangedEventArgs) Handles _propertyGrid.PropertyValueChanged
        ' Prefers the snapshot captured before the edit as the undo point. If none was captured,
        ' it falls back to `BeginDesignerChange`.
        If Not String.IsNullOrEmpty(_pendingPropertyEditSnapshot) Then
            PushUndoSnapshot(_pendingPropertyEditSnapshot)
        Else
            BeginDesignerChange()
        End If

        ' Cleared so the next edit captures a fresh pre-edit state.
        _pendingPropertyEditSnapshot = ""

        ' A grid edit can rename an element into a clash or move or resize it off the page. Names
        ' and bounds are normalized before the canvas re-lays out the template.
        EnsureUniqueElementNames()
        ClampAllElementsToPage()
        _canvas.RefreshTemplateLayout()
        _propertyGrid.Refresh()
        UpdateQuickControls()
        MarkDirty()
        UpdateLayerList()
        QueueLiveValidation(True)
        UpdateStatus()
        UpdateUiState()
    End Sub

    ''' <summary>
    ''' Starts from the built-in retail sample. Clearing `_currentFileName` makes the next
    ''' `SaveTemplateXml` prompt for a path.
    ''' </summary>
    Private Sub NewTemplate()
        If Not ConfirmDiscardChanges() Then
            Return
        End If

        _template = SampleTemplateFactory.CreateRetail50x30()
        _currentFileName = ""
        BindTemplate(False)
    End Sub

    Private Sub OpenTemplateXml()
        If Not ConfirmDiscardChanges() Then
            Return
        End If

        Using dialog As New OpenFileDialog()
            dialog.Filter = "Template XML (*.xml)|*.xml|All files (*.*)|*.*"

            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If

            ' `_template` and `_currentFileName` change only after the file is read and
            ' deserialized without error. A failed open leaves the current template in place.
            Try
                _template = _serializer.Deserialize(File.ReadAllText(dialog.FileName))
                _currentFileName = dialog.FileName
                BindTemplate(False)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Without `forcePrompt`, an enabled SQL save takes over entirely. With `forcePrompt`, the
    ''' template always goes to XML through the dialog. The method returns False on dialog cancel or
    ''' on any error, which is shown in a message box.
    ''' </summary>
    Private Function SaveTemplateXml(forcePrompt As Boolean) As Boolean
        Try
            If _sqlSaveEnabled AndAlso Not forcePrompt Then
                Return SaveTemplateToSql()
            End If

            Dim fileName = _currentFileName

            ' A forced prompt or an empty current path opens the save dialog, pre-filled from
            ' `SuggestedFileName`.
            If forcePrompt OrElse String.IsNullOrWhiteSpace(fileName) Then
                Using dialog As New SaveFileDialog()
                    dialog.Filter = "Template XML (*.xml)|*.xml|All files (*.*)|*.*"
                    dialog.FileName = SuggestedFileName()

                    If dialog.ShowDialog(Me) <> DialogResult.OK Then
                        Return False
                    End If

                    fileName = dialog.FileName
                End Using
            End If

            ' Integrity is enforced before serializing, so the written XML reflects the corrected
            ' template.
            EnsureTemplateIntegrity()

            ' Any existing file at the target path is backed up before it is overwritten.
            DesignerAutoRecovery.BackupExistingTemplateFile(fileName)
            File.WriteAllText(fileName, _serializer.Serialize(_template))
            _currentFileName = fileName
            SaveManualRecoverySnapshot("saved")
            ' The serialized saved state becomes the new clean baseline, and the title, status and
            ' UI are refreshed.
            _savedSnapshot = SafeSerializeTemplate()
            _dirty = False
            UpdateTitle()
            UpdateStatus()
            UpdateUiState()

            Return True
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing connection string is raised as an exception so the shared catch shows it and
    ''' returns False.
    ''' </summary>
    Private Function SaveTemplateToSql() As Boolean
        Try
            If String.IsNullOrWhiteSpace(_sqlConnectionString) Then
                Throw New InvalidOperationException("SQL connection string is required.")
            End If

            EnsureTemplateIntegrity()

            ' A template code is needed for the SQL save. `InputBox` returns an empty string on
            ' cancel, so cancel and blank input both abort with False.
            If String.IsNullOrWhiteSpace(_template.TemplateCode) Then
                Dim code = InputBox("Enter template code for SQL save:", Me.Text, "RETAIL_50X30")
                If String.IsNullOrWhiteSpace(code) Then
                    Return False
                End If

                _template.TemplateCode = code.Trim()
            End If

            ' An empty English name falls back to the template code.
            If String.IsNullOrWhiteSpace(_template.TemplateNameEn) Then
                _template.TemplateNameEn = _template.TemplateCode
            End If

            ' A new repository is created for each save from the stored connection settings. The
            ' company code and printer mode pass straight through.
            Dim repository As New TemplateRepository(New ConnectionFactory(_sqlConnectionString), Nothing)
            repository.Save(_sqlCompanyCode, _template, _sqlPrinterMode)
            SaveManualRecoverySnapshot("saved-sql")
            _savedSnapshot = SafeSerializeTemplate()
            _dirty = False
            UpdateTitle()
            UpdateStatus()
            UpdateUiState()

            Return True
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For example, the template code `RETAIL_50X30` gives `RETAIL_50X30.xml`. A missing template
    ''' or blank code gives `template.xml`.
    ''' </summary>
    Private Function SuggestedFileName() As String
        If _template IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_template.TemplateCode) Then
            Return _template.TemplateCode & ".xml"
        End If

        Return "template.xml"
    End Function

    ''' <summary>
    ''' The list dialog is opened on the current template. A template picked there is loaded only
    ''' after discard is confirmed, with no file path. When nothing is loaded but the dialog reports
    ''' the current template saved, the designer marks itself clean.
    ''' </summary>
    Private Sub ShowTemplateBrowser()
        Using dialog As New FrmTemplateList(_template)
            If dialog.ShowDialog(Me) = DialogResult.OK AndAlso dialog.SelectedTemplate IsNot Nothing Then
                If Not ConfirmDiscardChanges() Then
                    Return
                End If

                _template = dialog.SelectedTemplate
                _currentFileName = ""
                BindTemplate(False)
                Return
            End If

            If dialog.CurrentTemplateSaved Then
                _savedSnapshot = SafeSerializeTemplate()
                _dirty = False
                UpdateTitle()
                UpdateStatus()
                UpdateUiState()
            End If
        End Using
    End Sub

    Private Sub ShowItemLookup()
        ' The lookup starts from the current template and the sample built from the controls. Only
        ' an OK result applies the chosen data.
        Using dialog As New FrmItemLookup(_template, BuildSampleData())
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If

            ApplyLookupDataToSample(dialog.SelectedData)
        End Using
    End Sub

    ''' <summary>
    ''' Stores the full lookup record, then mirrors its fields into the text boxes under
    ''' `_updatingSampleControls`. The `Finally` clears that flag even if writing a field throws.
    ''' </summary>
    Private Sub ApplyLookupDataToSample(data As LabelData)
        If data Is Nothing Then
            Return
        End If

        _currentSampleData = data
        _updatingSampleControls = True

        Try
            _txtSampleBarcode.Text = If(data.Barcode, "")
            ' The product box shows `ProductName` when it is not blank, otherwise the Arabic name,
            ' otherwise an empty string.
            _txtSampleProduct.Text = If(String.IsNullOrWhiteSpace(data.ProductName), If(data.ProductNameAr, ""), data.ProductName)
            ' The price is written with three decimals in invariant culture, so 1.5 appears as
            ' "1.500" whatever the machine's locale.
            _txtSamplePrice.Text = data.Price.ToString("0.000", CultureInfo.InvariantCulture)
            _txtSampleCurrency.Text = If(String.IsNullOrWhiteSpace(data.Currency), "BD", data.Currency)
        Finally
            _updatingSampleControls = False
        End Try

        ' The canvas sample is rebuilt once after all boxes are set, then the sample tab is shown
        ' and validation refreshed.
        If _canvas IsNot Nothing Then
            _canvas.SampleData = BuildSampleData()
        End If

        SelectSideDocumentTab(tabSampleData)
        RefreshValidationList(False)
        UpdateStatus()
    End Sub

    Private Sub ShowTemplateSettings()
        If _template Is Nothing Then
            Return
        End If

        ' The settings dialog edits `_template` directly, so the serialized copy taken here is
        ' both the change test and the undo point. Cancel or an unchanged result leaves history
        ' untouched.
        Dim before = SafeSerializeTemplate()

        Using dialog As New FrmTemplateSettings(_template)
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If
        End Using

        If SafeSerializeTemplate() = before Then
            Return
        End If

        PushUndoSnapshot(before)
        AfterTemplateMutated(True)
        UpdateTitle()
    End Sub

    Private Sub ShowBarcodeSettingsForSelectedElement()
        ' Acts only on a single selection. A non-barcode element sends the user to the advanced
        ' tab and the property grid instead.
        If _canvas Is Nothing OrElse _canvas.SelectedElements.Count <> 1 Then
            Return
        End If

        Dim barcode = TryCast(_canvas.SelectedElements(0), BarcodeElement)
        If barcode Is Nothing Then
            SelectSideDocumentTab(tabAdvanced)
            If _propertyGrid IsNot Nothing Then
                _propertyGrid.Focus()
            End If
            Return
        End If

        ' The same before/after comparison as template settings: the undo point is pushed only
        ' when the barcode dialog really changed the serialized template.
        Dim before = SafeSerializeTemplate()

        Using dialog As New FrmBarcodeSettings(barcode)
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If
        End Using

        If SafeSerializeTemplate() = before Then
            Return
        End If

        PushUndoSnapshot(before)
        AfterTemplateMutated(True)
    End Sub

    ''' <summary>
    ''' Calibration and diagnostics open on the current template, and their results are not read
    ''' back here.
    ''' </summary>
    Private Sub ShowPrinterCalibration()
        Using dialog As New FrmPrinterCalibration(_template)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ShowPrinterDiagnostics()
        Using dialog As New FrmPrinterDiagnostics(_template)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' A recovered template loads with no file path. `_savedSnapshot` is emptied and `MarkDirty`
    ''' runs after `BindTemplate`, so the template counts as unsaved until the user saves it.
    ''' </summary>
    Private Sub ShowRecoveryManager()
        Using dialog As New FrmRecoveryManager()
            If dialog.ShowDialog(Me) <> DialogResult.OK OrElse dialog.SelectedTemplate Is Nothing Then
                Return
            End If

            If Not ConfirmDiscardChanges() Then
                Return
            End If

            _template = dialog.SelectedTemplate
            _currentFileName = ""
            BindTemplate(False)
            _savedSnapshot = ""
            MarkDirty()
            UpdateUiState()
            MessageBox.Show(Me, "Recovered template loaded. Review it, then save it to XML or SQL.",
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Using
    End Sub

    ''' <summary>
    ''' Each Add method below builds an element with fixed default geometry in millimetres and hands
    ''' it to `AddElement`, which makes the name unique, clamps the element to the page and selects
    ''' it.
    ''' </summary>
    Private Sub AddTextElement()
        AddElement(New TextElement() With
        {
            .Name = "Text",
            .TextExpression = "{ProductName}",
            .Xmm = 2D,
            .Ymm = 2D,
            .WidthMm = 30D,
            .HeightMm = 5D,
            .FontName = "Tahoma",
            .FontSizePt = 8,
            .TextAlign = ContentAlignment.MiddleLeft
        }, False)
    End Sub

    Private Sub AddProductNameElement()
        AddElement(New TextElement() With
        {
            .Name = "Product Name",
            .TextExpression = "{ProductName}",
            .Xmm = 2D,
            .Ymm = 2D,
            .WidthMm = 46D,
            .HeightMm = 7D,
            .FontName = "Tahoma",
            .FontSizePt = 10,
            .AutoFitMode = TextAutoFitMode.ShrinkToFit,
            .MinFontSizePt = 5,
            .MaxFontSizePt = 16,
            .Bold = True,
            .TextAlign = ContentAlignment.MiddleCenter,
            .RightToLeft = True
        }, False)
    End Sub

    ''' <summary>
    ''' Placed at 21 mm with a height of 7 mm, so its bottom edge sits at 28 mm, inside a 30 mm
    ''' label.
    ''' </summary>
    Private Sub AddPriceElement()
        AddElement(New TextElement() With
        {
            .Name = "Price",
            .TextExpression = "{Currency} {Price}",
            .Xmm = 2D,
            .Ymm = 21D,
            .WidthMm = 46D,
            .HeightMm = 7D,
            .FontName = "Arial",
            .FontSizePt = 16,
            .Bold = True,
            .TextAlign = ContentAlignment.MiddleCenter
        }, False)
    End Sub

    Private Sub AddBarcodeElement()
        AddElement(New BarcodeElement() With
        {
            .Name = "Barcode",
            .ValueExpression = "{Barcode}",
            .Symbology = BarcodeType.Code128,
            .Xmm = 5D,
            .Ymm = 8D,
            .WidthMm = 40D,
            .HeightMm = 14D,
            .ShowText = True
        }, False)
    End Sub

    ''' <summary>
    ''' A square 18 mm symbol with a 4-pixel quiet zone and no human-readable text beneath it.
    ''' </summary>
    Private Sub AddQrCodeElement()
        AddElement(New BarcodeElement() With
        {
            .Name = "QR Code",
            .ValueExpression = "{Barcode}",
            .Symbology = BarcodeType.QRCode,
            .Xmm = 2D,
            .Ymm = 8D,
            .WidthMm = 18D,
            .HeightMm = 18D,
            .ShowText = False,
            .QuietZonePixels = 4
        }, False)
    End Sub

    ''' <summary>
    ''' The image bytes are embedded as Base64 and the source path is kept as well. A read failure
    ''' is shown in a message box and nothing is added.
    ''' </summary>
    Private Sub AddImageElement()
        Using dialog As New OpenFileDialog()
            dialog.Filter = "Image files (*.png;*.jpg;*.jpeg;*.bmp;*.gif)|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All files (*.*)|*.*"

            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If

            Try
                AddElement(New ImageElement() With
                {
                    .Name = System.IO.Path.GetFileNameWithoutExtension(dialog.FileName),
                    .ImageBase64 = Convert.ToBase64String(File.ReadAllBytes(dialog.FileName)),
                    .ImageFilePath = dialog.FileName,
                    .Xmm = 2D,
                    .Ymm = 2D,
                    .WidthMm = 15D,
                    .HeightMm = 15D,
                    .KeepAspectRatio = True
                }, False)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    Private Sub AddRectangleElement()
        AddElement(New RectangleElement() With
        {
            .Name = "Rectangle",
            .Xmm = 1D,
            .Ymm = 1D,
            .WidthMm = 20D,
            .HeightMm = 10D,
            .BorderThicknessDots = 1
        }, False)
    End Sub

    ''' <summary>
    ''' Falls back to a 50 x 30 mm page when the template has no page. The border is inset 0.5 mm on
    ''' each side, so a 50 x 30 page gives a 49 x 29 rectangle at (0.5, 0.5). `Math.Max` keeps each
    ''' side at least 1 mm.
    ''' </summary>
    Private Sub AddBorderElement()
        Dim pageWidth = 50D
        Dim pageHeight = 30D
        If _template IsNot Nothing AndAlso _template.Page IsNot Nothing Then
            pageWidth = _template.Page.WidthMm
            pageHeight = _template.Page.HeightMm
        End If

        AddElement(New RectangleElement() With
        {
            .Name = "Border",
            .Xmm = 0.5D,
            .Ymm = 0.5D,
            .WidthMm = Math.Max(1D, pageWidth - 1D),
            .HeightMm = Math.Max(1D, pageHeight - 1D),
            .BorderThicknessDots = 1,
            .BorderColor = "#000000",
            .FillColor = "",
            .Locked = True
        }, True)
    End Sub

    Private Sub AddLineElement()
        AddElement(New LineElement() With
        {
            .Name = "Line",
            .Xmm = 2D,
            .Ymm = 2D,
            .WidthMm = 25D,
            .HeightMm = 0D,
            .ThicknessDots = 1
        }, False)
    End Sub

    ''' <summary>
    ''' Creates the element list if it is missing and calls `BeginDesignerChange` before any
    ''' mutation. A blank name falls back to the element's type name. The element is then made
    ''' unique and clamped, and it goes to index 0 (back) or the end (front). It is selected before
    ''' `AfterTemplateMutated` refreshes everything.
    ''' </summary>
    Private Sub AddElement(element As LabelElement, Optional sendToBack As Boolean = False)
        If element Is Nothing Then
            Return
        End If

        If _template.Elements Is Nothing Then
            _template.Elements = New List(Of LabelElement)()
        End If

        BeginDesignerChange()

        element.Name = MakeUniqueElementName(If(String.IsNullOrWhiteSpace(element.Name), ElementTypeName(element), element.Name))
        ClampElementToPage(element)

        If sendToBack Then
            _template.Elements.Insert(0, element)
        Else
            _template.Elements.Add(element)
        End If

        _canvas.SelectedElement = element
        AfterTemplateMutated(True)
    End Sub

    ''' <summary>
    ''' Appends a counter starting at 2, compared case-insensitively. If "Text" and "text 2" already
    ''' exist, a new "Text" becomes "Text 3". A blank base becomes "Element".
    ''' </summary>
    Private Function MakeUniqueElementName(baseName As String) As String
        If _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return baseName
        End If

        Dim displayName = If(String.IsNullOrWhiteSpace(baseName), "Element", baseName.Trim())
        Dim candidate = displayName
        Dim suffix = 2

        While ElementNameExists(candidate)
            candidate = $"{displayName} {suffix.ToString(CultureInfo.InvariantCulture)}"
            suffix += 1
        End While

        Return candidate
    End Function

    ''' <summary>
    ''' Same numbering, but `currentElement` is ignored, so an element keeping its own name does not
    ''' count as a clash.
    ''' </summary>
    Private Function MakeUniqueElementNameForElement(baseName As String, currentElement As LabelElement) As String
        If _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return baseName
        End If

        Dim displayName = If(String.IsNullOrWhiteSpace(baseName), "Element", baseName.Trim())
        Dim candidate = displayName
        Dim suffix = 2

        While ElementNameExists(candidate, currentElement)
            candidate = $"{displayName} {suffix.ToString(CultureInfo.InvariantCulture)}"
            suffix += 1
        End While

        Return candidate
    End Function

    Private Function ElementNameExists(name As String, excludeElement As LabelElement) As Boolean
        If _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return False
        End If

        For Each item In _template.Elements
            ' The exclusion is by instance, so another element with equal data but a different
            ' reference still counts.
            If item IsNot Nothing AndAlso Not Object.ReferenceEquals(item, excludeElement) AndAlso
               String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Function ElementNameExists(name As String) As Boolean
        If _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return False
        End If

        For Each item In _template.Elements
            If item IsNot Nothing AndAlso String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Walks the list in order: the first holder of a name keeps it and later duplicates get
    ''' suffixes. Names are also trimmed, and blank names take the type name. For example, "Price",
    ''' "price", "Price" become "Price", "price 2", "Price 3". Returns True when any name changed.
    ''' </summary>
    Private Function EnsureUniqueElementNames() As Boolean
        If _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return False
        End If

        Dim changed As Boolean = False
        Dim usedNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each item In _template.Elements
            If item Is Nothing Then
                Continue For
            End If

            Dim baseName = If(String.IsNullOrWhiteSpace(item.Name), ElementTypeName(item), item.Name.Trim())
            Dim candidate = baseName
            Dim suffix = 2

            ' A suffixed candidate is checked against every earlier name too, so "A", "A", "A 2"
            ' become "A", "A 2", "A 2 2".
            While usedNames.Contains(candidate)
                candidate = $"{baseName} {suffix.ToString(CultureInfo.InvariantCulture)}"
                suffix += 1
            End While

            If item.Name <> candidate Then
                item.Name = candidate
                changed = True
            End If

            usedNames.Add(candidate)
        Next

        Return changed
    End Function

    Private Sub DeleteSelectedElements()
        Dim selected = _canvas.SelectedElements

        If selected.Count = 0 OrElse _template.Elements Is Nothing Then
            Return
        End If

        BeginDesignerChange()

        ' Removes each selected instance from the template, then clears the selection before the
        ' shared refresh.
        For Each element In selected
            _template.Elements.Remove(element)
        Next

        _canvas.ClearSelection()
        AfterTemplateMutated(True)
    End Sub

    ''' <summary>
    ''' Only the sign of `offset` matters: negative moves one step toward index 0 (back), positive
    ''' one step toward the end (front), and zero does nothing. A selected element swaps only with
    ''' an unselected neighbour, so a selected block moves as a unit and stops at the edge.
    ''' </summary>
    Private Sub MoveSelectedElements(offset As Integer)
        Dim selected = _canvas.SelectedElements

        If selected.Count = 0 OrElse _template.Elements Is Nothing Then
            Return
        End If

        BeginDesignerChange()

        Dim moved As Boolean = False

        If offset < 0 Then
            ' The scan runs upward when moving back, so an element already swapped is not swapped
            ' again. For example, [A,B,C,D] with C and D selected becomes [A,C,B,D] and then
            ' [A,C,D,B].
            For index = 1 To _template.Elements.Count - 1
                If selected.Contains(_template.Elements(index)) AndAlso
                   Not selected.Contains(_template.Elements(index - 1)) Then

                    Dim current = _template.Elements(index - 1)
                    _template.Elements(index - 1) = _template.Elements(index)
                    _template.Elements(index) = current
                    moved = True
                End If
            Next
        ElseIf offset > 0 Then
            ' This mirrors the backward move and scans downward when moving toward the front.
            For index = _template.Elements.Count - 2 To 0 Step -1
                If selected.Contains(_template.Elements(index)) AndAlso
                   Not selected.Contains(_template.Elements(index + 1)) Then

                    Dim current = _template.Elements(index + 1)
                    _template.Elements(index + 1) = _template.Elements(index)
                    _template.Elements(index) = current
                    moved = True
                End If
            Next
        End If

        If moved Then
            ' The selection is reapplied after the list is reordered. When nothing could move,
            ' only the UI state is refreshed.
            _canvas.SelectElements(selected)
            AfterTemplateMutated(True)
        Else
            UpdateUiState()
        End If
    End Sub

    Private Sub MoveSelectedElementsToEdge(toFront As Boolean)
        Dim selected = _canvas.SelectedElements

        If selected.Count = 0 OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then
            Return
        End If

        ' The elements to move are taken in template order, so their relative order survives.
        ' Selected items not in the template are dropped. For example, [A,B,C,D] with D and B sent
        ' to the back becomes [B,D,A,C].
        Dim moving = _template.Elements.Where(Function(element) selected.Contains(element)).ToList()

        If moving.Count = 0 Then
            Return
        End If

        BeginDesignerChange()

        For Each element In moving
            _template.Elements.Remove(element)
        Next

        If toFront Then
            _template.Elements.AddRange(moving)
        Else
            _template.Elements.InsertRange(0, moving)
        End If

        _canvas.SelectElements(moving)
        AfterTemplateMutated(True)
    End Sub

End Class
End Namespace
