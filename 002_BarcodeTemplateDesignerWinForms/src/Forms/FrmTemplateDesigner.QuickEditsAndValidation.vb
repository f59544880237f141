' Handles the designer's quick-edit panel, element presets, sample-data presets, live validation
' display and the toolbar and splitter styling. Quick edits and presets change only a single
' selected element. Each takes a serialized snapshot before changing anything and pushes it to
' undo only if some property actually changed, then refreshes the canvas, property grid, layer
' list and validation. Sample-data presets rewrite the sample text boxes, rebuild the sample data
' and re-run validation. Validation gathers template-level and per-barcode messages, fills the
' validation list and caches the counts that the button, tooltips and status text show.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Design
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Validation
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports BarcodeTemplate.Designer.WinForms.Diagnostics

Namespace Forms
Partial Public Class FrmTemplateDesigner
    Inherits Form

    ''' <summary>
    ''' Copies every quick-panel control into the single selected element and records one undo step
    ''' if anything differed. It returns early while _updatingQuickControls or _restoringHistory is
    ''' set, so values pushed into the controls during those updates are not written back.
    ''' Multi-selection or no selection does nothing.
    ''' </summary>
    Private Sub ApplyQuickEditorValues()
        If _updatingQuickControls OrElse _restoringHistory OrElse _canvas Is Nothing Then Return
        Dim selection As System.Collections.Generic.List(Of LabelElement) = _canvas.SelectedElements
        If selection.Count <> 1 Then Return
        Dim element As LabelElement = selection.Item(0)
        If element Is Nothing Then Return

        ' The snapshot is taken before any property is touched, so the undo entry pushed below
        ' restores the element as it was. It is serialized even when nothing ends up changing and
        ' is then discarded.
        Dim beforeState As String = SafeSerializeTemplate()
        Dim changed As Boolean = False
        Dim trimmedName As String = (If(_txtQuickName.Text, "")).Trim()

        ' A blank or whitespace-only name is not stored; the element's type name is used instead,
        ' so an element never ends up nameless.
        If String.IsNullOrWhiteSpace(trimmedName) Then trimmedName = ElementTypeName(element)
        If element.Name <> trimmedName Then
            element.Name = trimmedName
            changed = True
        End If

        ' Values are rounded before comparing, so a control value that rounds to the stored
        ' millimetre value counts as unchanged and adds no undo step.
        Dim newX As Decimal = RoundMm(_nudQuickX.Value)
        If element.Xmm <> newX Then
            element.Xmm = newX
            changed = True
        End If

        Dim newY As Decimal = RoundMm(_nudQuickY.Value)
        If element.Ymm <> newY Then
            element.Ymm = newY
            changed = True
        End If

        Dim newWidth As Decimal = RoundMm(_nudQuickWidth.Value)
        If element.WidthMm <> newWidth Then
            element.WidthMm = newWidth
            changed = True
        End If

        Dim newHeight As Decimal = RoundMm(_nudQuickHeight.Value)
        If element.HeightMm <> newHeight Then
            element.HeightMm = newHeight
            changed = True
        End If

        If element.Visible <> _chkQuickVisible.Checked Then
            element.Visible = _chkQuickVisible.Checked
            changed = True
        End If

        If element.Locked <> _chkQuickLocked.Checked Then
            element.Locked = _chkQuickLocked.Checked
            changed = True
        End If

        Dim textElement As TextElement = TryCast(element, TextElement)
        If textElement IsNot Nothing Then
            ' A null Text becomes an empty string, so clearing the combo stores an empty
            ' expression instead of skipping the update.
            Dim expression As String = If(_cmbQuickBindTo.Text, "")
            If textElement.TextExpression <> expression Then
                textElement.TextExpression = expression
                changed = True
            End If

            ' A listed font is taken from SelectedItem; a name typed into the combo is used when
            ' nothing is selected. A blank result leaves the element's font unchanged.
            Dim fontName As String = Convert.ToString(_cmbQuickFont.SelectedItem, Globalization.CultureInfo.CurrentCulture)
            If String.IsNullOrWhiteSpace(fontName) Then fontName = _cmbQuickFont.Text
            If (Not String.IsNullOrWhiteSpace(fontName)) AndAlso textElement.FontName <> fontName Then
                textElement.FontName = fontName
                changed = True
            End If

            Dim newFontSize As Single = CSng(_nudQuickFontSize.Value)
            ' Font size is a Single, so a tolerance of 0.01 is used instead of equality: 9.0
            ' against 9.005 is treated as unchanged, 9.0 against 9.5 is applied.
            If (Math.Abs(textElement.FontSizePt - newFontSize) > 0.01F) Then
                textElement.FontSizePt = newFontSize
                changed = True
            End If

            ' Alignment is applied only when the selected item is exactly a ContentAlignment
            ' value; any other item leaves the alignment unchanged.
            If _cmbQuickAlign.SelectedItem IsNot Nothing AndAlso _cmbQuickAlign.SelectedItem.GetType() Is GetType(ContentAlignment) Then
                Dim align As ContentAlignment = CType(_cmbQuickAlign.SelectedItem, ContentAlignment)
                If textElement.TextAlign <> align Then
                    textElement.TextAlign = align
                    changed = True
                End If
            End If

            If textElement.Bold <> _chkQuickBold.Checked Then
                textElement.Bold = _chkQuickBold.Checked
                changed = True
            End If

            If textElement.Italic <> _chkQuickItalic.Checked Then
                textElement.Italic = _chkQuickItalic.Checked
                changed = True
            End If

            If textElement.Underline <> _chkQuickUnderline.Checked Then
                textElement.Underline = _chkQuickUnderline.Checked
                changed = True
            End If

            If textElement.RightToLeft <> _chkQuickRightToLeft.Checked Then
                textElement.RightToLeft = _chkQuickRightToLeft.Checked
                changed = True
            End If

        Else
            ' Barcode elements take the bind expression as ValueExpression and the size into
            ' FontSize rather than FontSizePt; alignment and the style checkboxes do not apply to
            ' them.
            Dim barcodeElement As BarcodeElement = TryCast(element, BarcodeElement)
            If barcodeElement IsNot Nothing Then
                Dim expression As String = If(_cmbQuickBindTo.Text, "")
                If barcodeElement.ValueExpression <> expression Then
                    barcodeElement.ValueExpression = expression
                    changed = True
                End If

                Dim fontName As String = Convert.ToString(_cmbQuickFont.SelectedItem, Globalization.CultureInfo.CurrentCulture)
                If String.IsNullOrWhiteSpace(fontName) Then fontName = _cmbQuickFont.Text
                If (Not String.IsNullOrWhiteSpace(fontName)) AndAlso barcodeElement.FontName <> fontName Then
                    barcodeElement.FontName = fontName
                    changed = True
                End If

                Dim newFontSize As Single = CSng(_nudQuickFontSize.Value)
                If (Math.Abs(barcodeElement.FontSize - newFontSize) > 0.01F) Then
                    barcodeElement.FontSize = newFontSize
                    changed = True
                End If
            End If
        End If


        If changed Then
            ' The undo entry is pushed before names are made unique and the element is clamped, so
            ' a single undo also reverts those adjustments.
            PushUndoSnapshot(beforeState)
            ' Runs after the rename because a typed name may duplicate another element's name;
            ' UpdateQuickControls below then shows the adjusted name and position.
            EnsureUniqueElementNames()
            ClampElementToPage(element)
            _canvas.RefreshTemplateLayout()
            _propertyGrid.Refresh()
            MarkDirty()
            UpdateLayerList()
            UpdateQuickControls()
            ' Validation is queued here, unlike the preset path, which refreshes the validation
            ' list at once.
            QueueLiveValidation(False)
            UpdateStatus()
            UpdateUiState()
        End If
    End Sub

    ''' <summary>
    ''' A fresh menu is built from the binding catalog on every call and disposed once it closes. It
    ''' opens just below the anchor control's bottom-left corner.
    ''' </summary>
    Private Sub ShowVariableMenu(ByVal anchor As Control)
        If anchor Is Nothing Then Return

        Dim menu As New ContextMenuStrip()
        For Each item As BindingExpressionItem In BindingExpressionCatalog.GetItems()
            ' A separator goes before each item that starts a new group, except when the menu is
            ' still empty, so the menu never opens with a separator at the top.
            If item.StartsNewGroup AndAlso menu.Items.Count > 0 Then
                menu.Items.Add(New ToolStripSeparator())
            End If

            AddVariableMenuItem(menu, item.Caption, item.Expression)
        Next
        AddHandler menu.Closed, Sub(sender, e) menu.Dispose()
        menu.Show(anchor, New Point(0, anchor.Height))
    End Sub

    Private Sub AddVariableMenuItem(ByVal menu As ContextMenuStrip, ByVal caption As String, ByVal expression As String)
        Dim item As New ToolStripMenuItem(caption & "  " & expression)
        ' Clicking replaces the whole bind-to text with the expression captured for this item; it
        ' does not insert at the caret.
        AddHandler item.Click, Sub() If _cmbQuickBindTo IsNot Nothing Then _cmbQuickBindTo.Text = expression
        menu.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Rebuilds the validation list from scratch. A missing template, or any exception thrown
    ''' during validation, turns into a single error line, so the list and the indicator are always
    ''' refreshed.
    ''' </summary>
    Private Sub RefreshValidationList(Optional ByVal selectTab As Boolean = False)
        If _validationList Is Nothing Then Return
        Dim errors As New System.Collections.Generic.List(Of String)()
        Dim warnings As New System.Collections.Generic.List(Of String)()
        If _template Is Nothing Then
            errors.Add("No template loaded.")
        Else
            Try
                BuildValidationMessages(errors, warnings)
            Catch ex As Exception
                DesignerLogger.LogException(ex, "Refresh designer validation")
                errors.Add("Validation could not complete: " & ex.Message)
            End Try
        End If

        ' BeginUpdate and EndUpdate bracket the refill so the list redraws once; the Finally keeps
        ' drawing enabled if adding an item throws.
        _validationList.BeginUpdate()
        Try
            _validationList.Items.Clear()
            If errors.Count = 0 AndAlso warnings.Count = 0 Then
                _validationList.Items.Add("OK - Live validation passed for the current sample data.")
            Else
                ' Errors are listed before warnings; when both counts are zero a single OK line is
                ' shown instead.
                For Each message As String In errors
                    _validationList.Items.Add("Error - " & message)
                Next
                For Each message As String In warnings
                    _validationList.Items.Add("Warning - " & message)
                Next
            End If
        Finally
            _validationList.EndUpdate()
        End Try

        UpdateValidationIndicator(errors.Count, warnings.Count)
        If selectTab Then
            SelectSideDocumentTab(tabValidation)
        End If
    End Sub

    ''' <summary>
    ''' Stores the last counts, with negatives clamped to zero, and updates every place that shows
    ''' them. UpdateStatus runs last, after the cached values are set.
    ''' </summary>
    Private Sub UpdateValidationIndicator(ByVal errorCount As Integer, ByVal warningCount As Integer)
        _validationStateKnown = True
        _lastValidationErrorCount = Math.Max(0, errorCount)
        _lastValidationWarningCount = Math.Max(0, warningCount)

        Dim summary As String = ValidationSummaryText(_lastValidationErrorCount, _lastValidationWarningCount)

        If lblValidationHelp IsNot Nothing Then
            lblValidationHelp.Text = "Live validation: " & summary & Environment.NewLine & "Property, sample-data, and canvas changes are checked automatically without pop-up messages."
        End If

        If _btnRunValidation IsNot Nothing Then
            ' Errors take precedence in the button caption: with 2 errors and 1 warning it reads
            ' "(2 errors)", while the tooltips show the full summary "2 errors, 1 warning".
            If _lastValidationErrorCount > 0 Then
                _btnRunValidation.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "Refresh Validation ({0} error{1})", _lastValidationErrorCount, If(_lastValidationErrorCount = 1, "", "s"))
            ElseIf _lastValidationWarningCount > 0 Then
                _btnRunValidation.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "Refresh Validation ({0} warning{1})", _lastValidationWarningCount, If(_lastValidationWarningCount = 1, "", "s"))
            Else
                _btnRunValidation.Text = "Refresh Validation - OK"
            End If
        End If

        If tabValidation IsNot Nothing Then
            tabValidation.ToolTipText = "Live validation: " & summary
        End If

        If btnValidate IsNot Nothing Then
            btnValidate.ToolTipText = "Run validation now. Current live result: " & summary
        End If

        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Builds the pluralised summary text. For example, (0, 0) gives "OK", (1, 0) gives "1 error",
    ''' (0, 3) gives "3 warnings" and (2, 1) gives "2 errors, 1 warning". Zero or negative counts
    ''' are left out of the text.
    ''' </summary>
    Private Shared Function ValidationSummaryText(ByVal errorCount As Integer, ByVal warningCount As Integer) As String
        If errorCount <= 0 AndAlso warningCount <= 0 Then Return "OK"
        If errorCount > 0 AndAlso warningCount > 0 Then
            Return String.Format(Globalization.CultureInfo.CurrentCulture, "{0} error{1}, {2} warning{3}", errorCount, If(errorCount = 1, "", "s"), warningCount, If(warningCount = 1, "", "s"))
        End If
        If errorCount > 0 Then
            Return String.Format(Globalization.CultureInfo.CurrentCulture, "{0} error{1}", errorCount, If(errorCount = 1, "", "s"))
        End If
        Return String.Format(Globalization.CultureInfo.CurrentCulture, "{0} warning{1}", warningCount, If(warningCount = 1, "", "s"))
    End Function

    ''' <summary>
    ''' Adds template-level results first, then validates each barcode element against the current
    ''' sample data. Null arguments or a missing template add nothing.
    ''' </summary>
    Private Sub BuildValidationMessages(ByVal errors As System.Collections.Generic.List(Of String), ByVal warnings As System.Collections.Generic.List(Of String))
        If errors Is Nothing OrElse warnings Is Nothing OrElse _template Is Nothing Then Return
        Dim result As ValidationResult = New TemplateValidator().Validate(_template)
        errors.AddRange(result.Errors)
        warnings.AddRange(result.Warnings)
        ' With no element collection, only the template-level messages are kept.
        If _template.Elements Is Nothing Then Return

        Dim validationData As LabelData = BuildSampleData()
        Dim validator As New BarcodeValidator()
        For Each element As LabelElement In _template.Elements
            Dim barcode As BarcodeElement = TryCast(element, BarcodeElement)
            If barcode Is Nothing Then Continue For
            ' Each barcode is validated inside its own Try, so one failing element becomes a
            ' prefixed error and the rest are still checked. Every message is prefixed with the
            ' element's caption so the user can tell which barcode it belongs to.
            Try
                Dim r As ValidationResult = validator.Validate(barcode, validationData)
                For Each err As String In r.Errors
                    errors.Add(String.Format(Globalization.CultureInfo.CurrentCulture, "{0}: {1}", ElementCaption(barcode), err))
                Next
                For Each warning As String In r.Warnings
                    warnings.Add(String.Format(Globalization.CultureInfo.CurrentCulture, "{0}: {1}", ElementCaption(barcode), warning))
                Next
            Catch ex As Exception
                errors.Add(String.Format(Globalization.CultureInfo.CurrentCulture, "{0}: Validation failed: {1}", ElementCaption(barcode), ex.Message))
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Fills the sample text boxes from the chosen preset name, rebuilds the sample data from those
    ''' boxes and refreshes the validation list, so validation results reflect the new sample
    ''' straight away.
    ''' </summary>
    Private Sub ApplySelectedSamplePreset()
        If _cmbSamplePreset Is Nothing OrElse _cmbSamplePreset.SelectedItem Is Nothing Then Return
        Dim preset As String = Convert.ToString(_cmbSamplePreset.SelectedItem, Globalization.CultureInfo.CurrentCulture)

        ' The sample data is replaced before the boxes are filled, so values from the previous
        ' preset that no text box covers do not carry over; only the Arabic preset sets an extra
        ' field on it directly.
        _currentSampleData = New LabelData()
        ' The flag stays set while the four boxes are rewritten and is cleared in the Finally even
        ' if an assignment throws; the data is then rebuilt once through
        ' ApplySampleDataFromControls below.
        _updatingSampleControls = True
        Try
            Select Case preset
                Case "Long product name"
                    _txtSampleBarcode.Text = "123456789012"
                    _txtSampleProduct.Text = "Premium Imported Extra Long Product Name 500g"
                    _txtSamplePrice.Text = "12.345"
                    _txtSampleCurrency.Text = "BD"
                Case "Arabic product name"
                    _txtSampleBarcode.Text = "123456789012"
                    _txtSampleProduct.Text = "منتج تجريبي طويل"
                    _txtSamplePrice.Text = "1.500"
                    _txtSampleCurrency.Text = "د.ب"
                    _currentSampleData.ProductNameAr = "منتج تجريبي طويل"
                Case "EAN / UPC test"
                    _txtSampleBarcode.Text = "6291041500213"
                    _txtSampleProduct.Text = "Scanner Test Item"
                    _txtSamplePrice.Text = "0.950"
                    _txtSampleCurrency.Text = "BD"
                Case "QR URL test"
                    _txtSampleBarcode.Text = "https://example.com/item/123456789012"
                    _txtSampleProduct.Text = "QR Link Item"
                    _txtSamplePrice.Text = "3.250"
                    _txtSampleCurrency.Text = "BD"
                Case "Zero price"
                    _txtSampleBarcode.Text = "000000000000"
                    _txtSampleProduct.Text = "Free Sample"
                    _txtSamplePrice.Text = "0.000"
                    _txtSampleCurrency.Text = "BD"
                ' Any preset name not matched above, including one added to the list later, falls
                ' back to the plain default sample.
                Case Else
                    _txtSampleBarcode.Text = "123456789012"
                    _txtSampleProduct.Text = "Sample Product"
                    _txtSamplePrice.Text = "1.500"
                    _txtSampleCurrency.Text = "BD"
            End Select
        Finally
            _updatingSampleControls = False
        End Try

        ApplySampleDataFromControls()
        RefreshValidationList(selectTab:=False)
    End Sub

    ''' <summary>
    ''' Applies a named style preset to the single selected element, matching it by case-insensitive
    ''' prefix. A preset that does not fit the element's kind changes nothing and leaves no undo
    ''' entry.
    ''' </summary>
    Private Sub ApplySelectedPreset()
        If _lstPresets Is Nothing OrElse _lstPresets.SelectedItem Is Nothing OrElse _canvas Is Nothing OrElse _canvas.SelectedElements.Count <> 1 Then Return
        Dim element As LabelElement = _canvas.SelectedElements.Item(0)
        If element Is Nothing Then Return
        Dim before As String = SafeSerializeTemplate()
        Dim preset As String = Convert.ToString(_lstPresets.SelectedItem, Globalization.CultureInfo.CurrentCulture)
        Dim changed As Boolean = False

        Dim textElement As TextElement = TryCast(element, TextElement)
        If textElement IsNot Nothing Then
            If preset.StartsWith("Readable text", StringComparison.OrdinalIgnoreCase) Then
                textElement.FontName = "Tahoma" : textElement.FontSizePt = 9.0F : textElement.TextAlign = ContentAlignment.MiddleLeft : changed = True
            ElseIf preset.StartsWith("Compact text", StringComparison.OrdinalIgnoreCase) Then
                textElement.FontName = "Tahoma" : textElement.FontSizePt = 7.0F : textElement.TextAlign = ContentAlignment.MiddleLeft : changed = True
            End If
        Else
            Dim barcodeElement As BarcodeElement = TryCast(element, BarcodeElement)
            If barcodeElement IsNot Nothing Then
                ' "Barcode without" must be tested before "Barcode with", because a name starting
                ' with "Barcode without" also starts with "Barcode with" and would otherwise turn
                ' the text on.
                If preset.StartsWith("Barcode without", StringComparison.OrdinalIgnoreCase) Then
                    barcodeElement.ShowText = False : changed = True
                ElseIf preset.StartsWith("Barcode with", StringComparison.OrdinalIgnoreCase) Then
                    barcodeElement.ShowText = True : barcodeElement.FontName = "Arial" : barcodeElement.FontSize = 8.0F : changed = True
                End If
            End If
        End If


        If changed Then
            ' Only fonts, alignment and ShowText change here, so names and position are not
            ' re-checked. Validation is refreshed immediately, not queued.
            PushUndoSnapshot(before)
            _canvas.RefreshTemplateLayout()
            _propertyGrid.Refresh()
            MarkDirty()
            UpdateQuickControls()
            UpdateLayerList()
            RefreshValidationList(selectTab:=False)
            UpdateStatus()
            UpdateUiState()
        End If
    End Sub

    ''' <summary>
    ''' Applies the form-wide styling steps in order. Any exception is logged and the remaining
    ''' steps are skipped, so a styling failure does not stop the form from opening.
    ''' </summary>
    Private Sub ApplyProfessionalUi()
        Try
            Dim uiFont As New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
            ' Set on the form first, so child controls that do not set their own Font inherit it.
            Font = uiFont
            BackColor = Color.FromArgb(245, 247, 250)
            ConfigureDesignerSplitContainers()
            ConfigureToolStrip(toolbarMain, ToolStripGripStyle.Visible)
            ConfigureToolStrip(layerToolbar, ToolStripGripStyle.Hidden)
            AssignDesignerIcons()
            StyleToolbox()
            StyleQuickPanels()
            ConfigureSideDocumentTabs()
            ConfigureVisualStudioDockingWorkspace()
        Catch ex As Exception
            DesignerLogger.LogException(ex, "ApplyProfessionalUi")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves both splitters movable with no fixed panel, so resizing the window spreads space over
    ''' both panels. The wider splitter's back color makes the bar easy to see and grab.
    ''' </summary>
    Private Sub ConfigureDesignerSplitContainers()
        If splitMain IsNot Nothing Then
            splitMain.FixedPanel = FixedPanel.None
            splitMain.IsSplitterFixed = False
            splitMain.SplitterWidth = 7
            splitMain.BackColor = Color.FromArgb(221, 226, 232)
        End If

        If splitWorkspace IsNot Nothing Then
            splitWorkspace.FixedPanel = FixedPanel.None
            splitWorkspace.IsSplitterFixed = False
            splitWorkspace.SplitterWidth = 7
            splitWorkspace.BackColor = Color.FromArgb(221, 226, 232)
        End If
    End Sub

    ''' <summary>
    ''' Each strip gets its own Font instance. Only items present at the time of the call get the
    ''' margin and scaling settings; items added later keep their defaults.
    ''' </summary>
    Private Shared Sub ConfigureToolStrip(ByVal strip As ToolStrip, ByVal gripStyle As ToolStripGripStyle)
        If strip Is Nothing Then Return
        strip.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        strip.BackColor = Color.White
        strip.RenderMode = ToolStripRenderMode.Professional
        strip.GripStyle = gripStyle
        strip.CanOverflow = True
        ' With SizeToFit on each item, images are scaled to 18 by 18 pixels; CanOverflow moves
        ' items that don't fit into the overflow menu.
        strip.ImageScalingSize = New Size(18, 18)
        strip.Padding = New Padding(6, 3, 6, 3)
        For Each item As ToolStripItem In strip.Items
            item.Margin = New Padding(1, 1, 1, 1)
            item.ImageScaling = ToolStripItemImageScaling.SizeToFit
        Next
    End Sub

End Class
End Namespace
