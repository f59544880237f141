' Handles the main label-printing form's buttons and field events and the helpers they share.
' Every edit to an item or label field queues a debounced preview; the timer tick renders through
' _printService. Print, export and preview saving all build the same LabelData through
' BuildLabelData. Preferences fill the printer, mode, quantity and a pending template code; they
' are written after a single print succeeds. Templates come from the SQL list when
' ActiveConnectionString succeeds, and otherwise from an XML file. Bulk-file rows and
' purchase-document lines both go through PrintItem, with the current template, printer and mode.
Imports System.Globalization
Imports System.IO
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Designer.WinForms.Forms
Imports LanmeLin.Models

Namespace Forms
''' <summary>
''' The main form's buttons and the helpers its loading code calls: status line, live preview,
''' template selection, printer and print preferences, price-embedded barcodes, printing, export,
''' bulk files and purchase documents.
''' </summary>
Partial Public Class FrmPrintMain

    Private Sub SetStatus(message As String)
        ' A Nothing message clears the status line, so callers can pass ex.Message or any string
        ' unchecked.
        _lblStatus.Text = If(message, "")
    End Sub

    Private Sub ShowError(ex As Exception)
        ' The status line keeps the message after the dialog is closed.
        SetStatus(ex.Message)
        MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#Region "Preferences"
    Private Shared Function PreferencePath(fileName As String) As String
        ' The folder is created on every call, so a first save finds it; CreateDirectory does
        ' nothing when it already exists.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "LanmeLin")
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, fileName)
    End Function

    ''' <summary>
    ''' Selects the printer saved in last-printer.txt when it is still installed.
    ''' </summary>
    Private Function RestoreLastPrinterSelection() As Boolean
        ' Any failure, such as an unreadable file or an uncreatable folder, is reported as False
        ' rather than thrown.
        Try
            Dim file = PreferencePath(LastPrinterPreferenceFileName)
            If Not IO.File.Exists(file) Then Return False
            ' The trimmed text must equal one of the combo's items, so a saved "Label Printer"
            ' plus a line break still matches; a printer since removed gives -1.
            Dim index = _cboPrinter.Items.IndexOf(IO.File.ReadAllText(file).Trim())
            If index < 0 Then Return False
            _cboPrinter.SelectedIndex = index
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' print-settings.txt holds key=value lines: the printer mode and the template last printed,
    ''' which is selected again once templates load.
    ''' </summary>
    Private Sub LoadPrintPreferences()
        ' While this flag is set, LabelFields_Changed ignores the mode and quantity changes made
        ' here; Finally clears it even when reading fails.
        _loadingPreferences = True
        Try
            Dim file = PreferencePath(PrintPreferenceFileName)
            If Not IO.File.Exists(file) Then Return
            For Each line In IO.File.ReadAllLines(file)
                ' A count of 2 keeps any later '=' in the value: "TemplateCode=A=B" gives the key
                ' TemplateCode and the value "A=B". Lines without '=' and unknown keys are
                ' ignored.
                Dim parts = line.Split(New Char() {"="c}, 2)
                If parts.Length < 2 Then Continue For
                Select Case parts(0).Trim()
                    Case "Mode"
                        Dim mode As PrinterMode
                        If [Enum].TryParse(parts(1).Trim(), mode) Then
                            ' Only a parsable mode is remembered, and the Loaded flag lets
                            ' ApplyLoadedPreferredMode reapply it after a template sets its own
                            ' mode.
                            _preferredPrinterMode = mode
                            _preferredPrinterModeLoaded = True
                            _cboMode.SelectedItem = mode
                        End If
                    Case "TemplateCode"
                        _pendingTemplateCode = parts(1).Trim()
                    Case "Quantity"
                        Dim quantity As Decimal
                        ' Parsed with the invariant culture, matching how SavePrintPreferences
                        ' writes it. The value is clamped because setting Value outside
                        ' Minimum..Maximum throws: a saved 500 with Maximum 100 becomes 100.
                        If Decimal.TryParse(parts(1), NumberStyles.Number, CultureInfo.InvariantCulture, quantity) Then
                            _nudQuantity.Value = Math.Min(_nudQuantity.Maximum, Math.Max(_nudQuantity.Minimum, quantity))
                        End If
                End Select
            Next
        Catch ex As Exception
            SetStatus("Print preferences could not be read: " & ex.Message)
        Finally
            _loadingPreferences = False
        End Try
    End Sub

    Private Sub SavePrintPreferences()
        Try
            ' Convert.ToString turns an empty printer selection into "", which
            ' RestoreLastPrinterSelection will not find among the items.
            IO.File.WriteAllText(PreferencePath(LastPrinterPreferenceFileName), Convert.ToString(_cboPrinter.SelectedItem))
            ' The whole file is rewritten each time. A template loaded from a file has no summary
            ' and saves an empty code, which SelectTemplateByCode rejects as blank.
            IO.File.WriteAllLines(PreferencePath(PrintPreferenceFileName), {
                "Mode=" & SelectedMode().ToString(),
                "TemplateCode=" & If(_templateSummary Is Nothing, "", _templateSummary.TemplateCode),
                "Quantity=" & _nudQuantity.Value.ToString(CultureInfo.InvariantCulture)
            })
        Catch ex As Exception
            SetStatus("Print preferences could not be saved: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The saved mode wins over the mode stored with the template.
    ''' </summary>
    Private Sub ApplyLoadedPreferredMode()
        ' Without a mode read from the file, the mode set by the template stands.
        If _preferredPrinterModeLoaded Then
            _cboMode.SelectedItem = _preferredPrinterMode
        End If
    End Sub
#End Region

#Region "Templates"
    ''' <summary>
    ''' Selects and loads the listed template with this code; False when it is not listed.
    ''' </summary>
    Private Function SelectTemplateByCode(templateCode As String) As Boolean
        If String.IsNullOrWhiteSpace(templateCode) Then Return False
        ' Returns False when the combo is not bound to a TemplateSummary list, for example before
        ' any templates are loaded.
        Dim templates = TryCast(_cmbTemplates.DataSource, List(Of TemplateSummary))
        If templates Is Nothing Then Return False

        ' Trimmed and case-insensitive, so " abc " finds a listed "ABC"; the first match wins.
        Dim index = templates.FindIndex(Function(t) String.Equals(t.TemplateCode, templateCode.Trim(), StringComparison.OrdinalIgnoreCase))
        If index < 0 Then Return False

        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the template
        ' is loaded explicitly.
        _cmbTemplates.SelectedIndex = index
        LoadSelectedTemplate()
        Return True
    End Function

    ''' <summary>
    ''' Raised only when the user changes the selection, never by code setting the index.
    ''' </summary>
    Private Sub cmbTemplates_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles _cmbTemplates.SelectionChangeCommitted
        Try
            LoadSelectedTemplate()
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks a template from the SQL list; with no saved connection, a template XML file.
    ''' </summary>
    Private Sub btnSelectTemplate_Click(sender As Object, e As EventArgs) Handles _btnSelectTemplate.Click
        Try
            Dim connectionString As String = Nothing
            Try
                ' An InvalidOperationException here means no saved connection and switches to the
                ' file picker; any other error goes to the outer handler.
                connectionString = ActiveConnectionString()
            Catch ex As InvalidOperationException
                LoadTemplateFile()
                Return
            End Try

            Using dialog As New FrmTemplateSelect(connectionString, TemplateListCompanyCode())
                If dialog.ShowDialog(Me) <> DialogResult.OK OrElse dialog.SelectedSummary Is Nothing Then Return
                ' Kept as pending before selecting; when the code is not in the current list, the
                ' list is reloaded and the pending code is left for that reload.
                _pendingTemplateCode = dialog.SelectedSummary.TemplateCode
                If Not SelectTemplateByCode(_pendingTemplateCode) Then LoadTemplates()
            End Using
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    Private Sub LoadTemplateFile()
        Using dialog As New OpenFileDialog()
            dialog.Filter = "Template XML (*.xml)|*.xml|All files (*.*)|*.*"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            ' A parse failure propagates to the caller's error handler and leaves the current
            ' template in place.
            _template = New XmlTemplateSerializer().Deserialize(File.ReadAllText(dialog.FileName))
            ' Clearing the summary marks the template as file-based, so preferences save no
            ' template code for it.
            _templateSummary = Nothing
            _lblTemplateInfo.Text = Path.GetFileName(dialog.FileName) & " - " & _template.TemplateNameEn
            SetStatus("Template loaded from file.")
            QueuePreviewRefresh()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the label designer on the selected template; a template saved there is listed and
    ''' selected again when the designer closes. Without a saved connection the designer works on
    ''' files only.
    ''' </summary>
    Private Sub btnEditTemplate_Click(sender As Object, e As EventArgs) Handles _btnEditTemplate.Click
        Try
            Dim connectionString As String = Nothing
            Try
                connectionString = ActiveConnectionString()
            Catch ex As InvalidOperationException
            End Try

            If connectionString Is Nothing Then
                Using designer As New FrmTemplateDesigner(_template)
                    designer.ShowDialog(Me)
                End Using
                ' Without a connection the template list is not reloaded.
                Return
            End If

            Using designer As New FrmTemplateDesigner(connectionString, TemplateCompanyCode(_templateSummary), _template, SelectedMode())
                designer.ShowDialog(Me)
            End Using
            ' Re-queues the current template's code so the reload selects it again; a file-based
            ' template leaves any earlier pending code as it was.
            If _templateSummary IsNot Nothing Then _pendingTemplateCode = _templateSummary.TemplateCode
            LoadTemplates()
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub
#End Region

#Region "Connections"
    Private Sub btnLoadGreenTech_Click(sender As Object, e As EventArgs) Handles _btnLoadGreenTech.Click
        Try
            LoadGreenTechConnection(True)
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    Private Sub btnTestConnection_Click(sender As Object, e As EventArgs) Handles _btnTestConnection.Click
        Try
            ' The confirmation appears only when TestConnection returns; a failure reaches
            ' ShowError instead.
            TestConnection()
            MessageBox.Show(Me, "Connection OK.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works with the connection picked in the list and loads its templates.
    ''' </summary>
    Private Sub ChooseSelectedConnection()
        Dim connection = TryCast(_cmbConnections.SelectedItem, ConnectionInfo)
        ' Nothing is selected, for example while the list is empty.
        If connection Is Nothing Then Return
        Try
            ' Order matters here: the provider is switched first, then the on-screen info, tax
            ' data and templates. An error at any step stops the rest.
            _connectionProvider.SelectConnection(connection)
            ApplyConnectionInfo(connection)
            LoadTaxInformation()
            TryLoadTemplatesForSelectedConnection()
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    Private Sub cmbConnections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _cmbConnections.SelectedIndexChanged
        ' Binding or refilling the list raises this event, and the flag keeps that from switching
        ' connections.
        If _loadingConnections Then Return
        ChooseSelectedConnection()
    End Sub

    Private Sub btnChooseConnection_Click(sender As Object, e As EventArgs) Handles _btnChooseConnection.Click
        ChooseSelectedConnection()
    End Sub
#End Region

#Region "Items"
    Private Sub btnFindBarcode_Click(sender As Object, e As EventArgs) Handles _btnFindBarcode.Click
        Try
            FindBarcode()
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    Private Sub txtBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles _txtBarcode.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        ' This keeps Enter from reaching the text box, so no key press or beep follows the search.
        e.SuppressKeyPress = True
        btnFindBarcode_Click(sender, e)
    End Sub

    Private Sub btnItemLookup_Click(sender As Object, e As EventArgs) Handles _btnItemLookup.Click
        Try
            If _itemRepository Is Nothing Then
                ' Created on the first lookup and kept. PrintBulkRows looks names up by barcode
                ' only once this exists.
                _itemRepository = New Data.MaxItemLookupRepository(ActiveConnectionString(), _taxService)
            End If
            Using dialog As New FrmItemLookup(_itemRepository, _txtPriceCode.Text)
                If dialog.ShowDialog(Me) = DialogResult.OK AndAlso dialog.SelectedItem IsNot Nothing Then
                    ApplyItem(dialog.SelectedItem)
                End If
            End Using
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A price-embedded barcode fits only a weighed item whose scale prefix, item code and price
    ''' fit their places in the EAN-13: 2 prefix digits, 5 item digits, 5 price digits (cents).
    ''' The box follows the item; the user does not tick it.
    ''' </summary>
    Private Sub SyncPriceEmbeddedEligibility()
        ' A missing StockType counts as "", so the item is not eligible; the match is
        ' case-insensitive on the prefix only.
        Dim eligible = _item IsNot Nothing AndAlso If(_item.StockType, "").StartsWith("Weighed", StringComparison.OrdinalIgnoreCase)
        If eligible Then
            ' Only digits count: an item code of "A-0123" counts as 4. Cents round away from zero,
            ' so a label price of 12.345 gives 1235.
            Dim itemDigits = _txtItemCode.Text.Count(AddressOf Char.IsDigit)
            Dim cents = Math.Round(LabelPrice() * 100D, MidpointRounding.AwayFromZero)
            eligible = _txtScalePrefix.Text.Trim().Length = PriceEmbeddedPrefixDigits AndAlso _txtScalePrefix.Text.Trim().All(AddressOf Char.IsDigit) AndAlso
                       itemDigits > 0 AndAlso itemDigits <= PriceEmbeddedBarcodeDigits AndAlso cents <= PriceEmbeddedMaxPriceValue
        End If
        ' Setting Checked raises CheckedChanged, which queues another preview refresh through
        ' LabelFields_Changed.
        _chkWeighted.Checked = eligible
    End Sub

    Private Shared Function ParseDecimal(text As String) As Decimal
        Dim value As Decimal
        ' Blank, Nothing or non-numeric text gives 0; the text is always read with the invariant
        ' culture, e.g. "2.5" is 2.5 whatever the user's culture.
        If Decimal.TryParse(If(text, "").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, value) Then Return value
        Return 0D
    End Function

    ''' <summary>
    ''' The unit price times the weight when a weight is given, else the unit price.
    ''' </summary>
    Private Function LabelPrice() As Decimal
        Dim price = ParseDecimal(_txtPrice.Text)
        Dim weight = ParseDecimal(_txtWeight.Text)
        ' Rounded to 3 places: price 4.99 with weight 0.3333 gives 1.663167, shown as 1.663. A
        ' weight of zero, a negative weight or a blank weight leaves the unit price.
        Return If(weight > 0D, Decimal.Round(price * weight, 3, MidpointRounding.AwayFromZero), price)
    End Function

    Private Sub ItemFields_TextChanged(sender As Object, e As EventArgs) Handles _txtPrice.TextChanged, _txtWeight.TextChanged, _txtScalePrefix.TextChanged, _txtItemCode.TextChanged
        ' Eligibility is checked first, so the preview queued next uses the updated check box.
        SyncPriceEmbeddedEligibility()
        QueuePreviewRefresh()
    End Sub

    Private Sub LabelFields_Changed(sender As Object, e As EventArgs) Handles _txtBarcode.TextChanged, _txtProductName.TextChanged, _txtProductNameAr.TextChanged, _txtCurrency.TextChanged,
            _nudQuantity.ValueChanged, _dtpProduction.ValueChanged, _dtpExpiry.ValueChanged, _cboPrinter.SelectedIndexChanged, _cboMode.SelectedIndexChanged, _chkWeighted.CheckedChanged
        ' Skipped while preferences load, so setting mode and quantity there does not queue
        ' renders.
        If _loadingPreferences Then Return
        QueuePreviewRefresh()
    End Sub

    ''' <summary>
    ''' The label data of the item on screen, with the price-embedded EAN-13 as its barcode when
    ''' the item is weighed.
    ''' </summary>
    Private Function BuildLabelData() As LabelData
        ' When an item is loaded, the text boxes are written into _item itself, so these edits
        ' stay on that object.
        Dim item = If(_item, New MaxItemInfo())
        item.ItemCode = _txtItemCode.Text
        item.ProductName = _txtProductName.Text
        item.ProductNameAr = _txtProductNameAr.Text
        Dim price = LabelPrice()
        ' The weighed barcode is built from the computed label price, not the raw unit price;
        ' otherwise the typed barcode is used, trimmed.
        Dim barcode = If(_chkWeighted.Checked, _weightedBarcode.BuildPriceEmbeddedEan13(_txtScalePrefix.Text, _txtItemCode.Text, price), _txtBarcode.Text.Trim())
        ' The weight is passed apart from the already multiplied price, and the dates drop their
        ' time of day.
        Return _mapper.FromItem(item, barcode, price, _txtCurrency.Text, _nudQuantity.Value, ParseDecimal(_txtWeight.Text), _dtpProduction.Value.Date, _dtpExpiry.Value.Date)
    End Function
#End Region

#Region "Preview"
    Private Function SelectedMode() As PrinterMode
        If TypeOf _cboMode.SelectedItem Is PrinterMode Then Return DirectCast(_cboMode.SelectedItem, PrinterMode)
        ' Used when the combo holds no PrinterMode yet, for example before its items are filled.
        Return _preferredPrinterMode
    End Function

    ''' <summary>
    ''' Edits come in bursts; the preview is drawn once they pause for the timer's interval.
    ''' </summary>
    Private Sub QueuePreviewRefresh()
        _previewRefreshPending = True
        ' Restarting the timer on every edit pushes the render back, so a burst of typing renders
        ' once.
        _livePreviewTimer.Stop()
        _livePreviewTimer.Start()
    End Sub

    Private Sub livePreviewTimer_Tick(sender As Object, e As EventArgs)
        _livePreviewTimer.Stop()
        ' This skips a render already in progress and a tick with nothing pending, such as after a
        ' manual preview.
        If _isPreviewRendering OrElse Not _previewRefreshPending Then Return
        RefreshPreview()
    End Sub

    Private Sub RefreshPreview()
        ' Cleared before rendering, so an edit made during a render queues a fresh one.
        _previewRefreshPending = False
        If _template Is Nothing Then
            ' With no template the preview is emptied, and the old image is still disposed.
            ReplacePreviewImage(Nothing)
            Return
        End If

        _isPreviewRendering = True
        Try
            ReplacePreviewImage(_printService.RenderProductionPreview(_template, BuildLabelData(), Convert.ToString(_cboPrinter.SelectedItem), SelectedMode()))
        Catch ex As Exception
            SetStatus("Preview failed: " & ex.Message)
        Finally
            _isPreviewRendering = False
        End Try
    End Sub

    Private Sub ReplacePreviewImage(image As Image)
        Dim old = _picPreview.Image
        ' The new image is shown before the old one is disposed, so the PictureBox never paints a
        ' disposed image.
        _picPreview.Image = image
        If old IsNot Nothing Then old.Dispose()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles _btnPreview.Click
        If Not RequireTemplate() Then Return
        ' Stopping the timer keeps a queued tick from redrawing the preview straight after this
        ' one.
        _livePreviewTimer.Stop()
        RefreshPreview()
        SetStatus("Preview updated.")
    End Sub

    Private Sub btnSavePreview_Click(sender As Object, e As EventArgs) Handles _btnSavePreview.Click
        If Not RequireTemplate() Then Return
        Try
            Using dialog As New SaveFileDialog()
                dialog.Filter = "PNG image (*.png)|*.png|Bitmap (*.bmp)|*.bmp"
                dialog.FileName = "label.png"
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ' The image is rendered again from the current fields, not copied from the
                ' on-screen preview, so it is current even if a queued refresh has not run.
                _printService.SaveProductionPreview(_template, BuildLabelData(), Convert.ToString(_cboPrinter.SelectedItem), SelectedMode(), dialog.FileName)
                SetStatus("Preview saved: " & dialog.FileName)
            End Using
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub
#End Region

#Region "Print and export"
    Private Function RequireTemplate() As Boolean
        If _template IsNot Nothing Then Return True
        MessageBox.Show(Me, "Select a template first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles _btnPrint.Click
        If Not RequireTemplate() Then Return
        Try
            Dim data = BuildLabelData()
            ' Prints with the same LabelData that is recorded below, so _lastPrintBarcodeValue
            ' holds the barcode actually printed (the price-embedded one for weighed items).
            _printService.Print(_template, data, Convert.ToString(_cboPrinter.SelectedItem), SelectedMode(), CInt(_nudQuantity.Value))
            _lastPrintBarcodeValue = data.Barcode
            ' Preferences are saved only after Print returns; a print that throws leaves the saved
            ' file as it was.
            SavePrintPreferences()
            SetStatus(String.Format(CultureInfo.CurrentCulture, "Printed {0} label(s) of {1}.", _nudQuantity.Value, _lastPrintBarcodeValue))
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    Private Sub btnExportCommand_Click(sender As Object, e As EventArgs) Handles _btnExportCommand.Click
        If Not RequireTemplate() Then Return
        Try
            Using dialog As New SaveFileDialog()
                ' The filter offers command files for ZPL and EPL modes and images for every other
                ' mode.
                Select Case SelectedMode()
                    Case PrinterMode.ZplRaster
                        dialog.Filter = "ZPL command (*.zpl)|*.zpl|All files (*.*)|*.*"
                    Case PrinterMode.EplRaster
                        dialog.Filter = "EPL command (*.epl)|*.epl|All files (*.*)|*.*"
                    Case Else
                        dialog.Filter = "PNG image (*.png)|*.png|Bitmap (*.bmp)|*.bmp"
                End Select
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim written = _printService.ExportCommand(_template, BuildLabelData(), Convert.ToString(_cboPrinter.SelectedItem), SelectedMode(), CInt(_nudQuantity.Value), dialog.FileName)
                ' Shows the path ExportCommand reports as written.
                SetStatus("Exported: " & written)
            End Using
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one item's labels; the price and barcode come from the row, the rest from the item.
    ''' </summary>
    Private Sub PrintItem(item As MaxItemInfo, price As Decimal, currency As String, quantity As Decimal, weight As Decimal, productionDate As Date?, expiryDate As Date?)
        ' The barcode comes from the item, not the screen, and the template, printer and mode are
        ' whatever is currently selected.
        Dim data = _mapper.FromItem(item, item.Barcode, price, currency, quantity, weight, productionDate, expiryDate)
        ' Fractional quantities round up: 2.3 prints 3 labels.
        _printService.Print(_template, data, Convert.ToString(_cboPrinter.SelectedItem), SelectedMode(), CInt(Math.Ceiling(quantity)))
        _lastPrintBarcodeValue = data.Barcode
    End Sub
#End Region

#Region "Bulk files"
    ''' <summary>
    ''' Yes imports an Excel or CSV list and prints its selected rows; No saves an empty list file
    ''' (with one sample row) to fill in.
    ''' </summary>
    Private Sub btnBulkPrintImport_Click(sender As Object, e As EventArgs) Handles _btnBulkPrintImport.Click
        Dim bulkFiles As New Services.BulkPrintFileService()
        Try
            ' Cancel, or closing the box, falls through to the check below and returns.
            Dim choice = MessageBox.Show(Me, "Import a bulk print file (Yes), or save an empty bulk print file to fill in (No)?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If choice = DialogResult.No Then
                Using dialog As New SaveFileDialog()
                    dialog.Filter = "Excel workbook (*.xlsx)|*.xlsx|CSV file (*.csv)|*.csv"
                    dialog.FileName = "bulk-print.xlsx"
                    If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                    ' Any extension other than ".csv", including none, is written as an Excel
                    ' workbook.
                    If Path.GetExtension(dialog.FileName).Equals(".csv", StringComparison.OrdinalIgnoreCase) Then
                        bulkFiles.ExportCsvTemplate(dialog.FileName)
                    Else
                        bulkFiles.ExportExcelTemplate(dialog.FileName)
                    End If
                    SetStatus("Bulk print file saved: " & dialog.FileName)
                End Using
                Return
            End If
            ' A template is required only for importing; saving an empty list works without one.
            If choice <> DialogResult.Yes OrElse Not RequireTemplate() Then Return

            Using dialog As New OpenFileDialog()
                dialog.Filter = "Bulk print files (*.xlsx;*.csv)|*.xlsx;*.csv"
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ' The rows are filled in place by PrintBulkRows, and their Status values are
                ' counted afterwards.
                Dim rows = If(Path.GetExtension(dialog.FileName).Equals(".csv", StringComparison.OrdinalIgnoreCase),
                              bulkFiles.ImportCsv(dialog.FileName), bulkFiles.ImportExcel(dialog.FileName))
                PrintBulkRows(rows)
                Dim failed = rows.Where(Function(r) r.Status = "Error").ToList()
                Dim summary = String.Format(CultureInfo.CurrentCulture, "{0} row(s) printed, {1} skipped, {2} with errors.",
                                            rows.Where(Function(r) r.Status = "Printed").Count(), rows.Where(Function(r) r.Status = "Skipped").Count(), failed.Count)
                SetStatus(summary)
                ' Only the first 10 error rows are listed, to keep the box bounded; the summary
                ' still counts them all.
                MessageBox.Show(Me, summary & String.Concat(failed.Take(10).Select(Function(r) Environment.NewLine & "Row " & r.SourceRowNumber & ": " & r.Message)),
                                Text, MessageBoxButtons.OK, If(failed.Count = 0, MessageBoxIcon.Information, MessageBoxIcon.Warning))
            End Using
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks each row and prints the selected, valid ones; each row gets its Status (Printed,
    ''' Skipped or Error) and Message. A row without a product name is looked up by barcode when a
    ''' connection is open.
    ''' </summary>
    Private Sub PrintBulkRows(rows As List(Of BulkPrintRow))
        For Each row In rows
            Try
                ' One message variable is shared by all the checks. AndAlso stops at the first
                ' failure, so the message names that field and later fields are not parsed.
                Dim message As String = ""
                Dim selected As Boolean, quantity As Decimal
                Dim hasPrice, hasWeight, hasFactor, hasTax, hasProduction, hasExpiry As Boolean
                Dim price, weight, factor As Decimal, taxHeaderId As Integer, production, expiry As Date
                If Not (row.TryGetIsSelected(selected, message) AndAlso row.TryGetQuantity(quantity, message) AndAlso
                        row.TryGetOptionalPrice(hasPrice, price, message) AndAlso row.TryGetOptionalWeight(hasWeight, weight, message) AndAlso
                        row.TryGetOptionalFactor(hasFactor, factor, message) AndAlso row.TryGetOptionalTaxHeaderId(hasTax, taxHeaderId, message) AndAlso
                        row.TryGetOptionalProductionDate(hasProduction, production, message) AndAlso row.TryGetOptionalExpiryDate(hasExpiry, expiry, message)) Then
                    row.Status = "Error"
                    row.Message = message
                    Continue For
                End If
                ' The selection flag is checked after validation, so an invalid row that is not
                ' selected is still reported as an Error.
                If Not selected Then
                    row.Status = "Skipped"
                    Continue For
                End If

                Dim item As MaxItemInfo = Nothing
                ' The lookup happens only for an unnamed row and only when a repository exists;
                ' the row's price code wins over the one on screen.
                If BulkPrintRow.Clean(row.ProductName).Length = 0 AndAlso _itemRepository IsNot Nothing Then
                    item = _itemRepository.FindByBarcode(BulkPrintRow.Clean(row.Barcode), row.EffectivePriceCode(_txtPriceCode.Text))
                End If
                If item Is Nothing Then
                    ' The fallback item is built from the row. Factor defaults to 1, and a missing
                    ' price or tax header stays 0.
                    item = New MaxItemInfo With {
                        .Barcode = BulkPrintRow.Clean(row.Barcode), .ItemCode = BulkPrintRow.Clean(row.ItemCode),
                        .ProductName = BulkPrintRow.Clean(row.ProductName), .ProductNameAr = BulkPrintRow.Clean(row.ProductNameAr),
                        .Unit = BulkPrintRow.Clean(row.Unit), .Price = price, .Factor = If(hasFactor, factor, 1D), .TaxHeaderId = taxHeaderId
                    }
                End If
                ' Applies to both sources, so a repository item without a barcode is rejected too.
                If item.Barcode.Length = 0 Then
                    row.Status = "Error"
                    row.Message = "Barcode is required."
                    Continue For
                End If

                ' A price in the row wins over the item's price. A missing weight means 0, and
                ' missing dates stay Nothing rather than taking the screen's dates.
                PrintItem(item, If(hasPrice, price, item.Price), row.EffectiveCurrency(_txtCurrency.Text), quantity, If(hasWeight, weight, 0D),
                          If(hasProduction, production, CType(Nothing, Date?)), If(hasExpiry, expiry, CType(Nothing, Date?)))
                row.Status = "Printed"
            Catch ex As Exception
                ' Any failure, whether in lookup or in printing, marks only this row; the loop
                ' goes on with the next.
                row.Status = "Error"
                row.Message = ex.Message
            End Try
        Next
    End Sub
#End Region

#Region "Purchase documents"
    ''' <summary>
    ''' Prints the lines of a goods receipt or purchase invoice, each line's quantity of labels, at
    ''' the sales price of the chosen price list (tax added where the item's price excludes it).
    ''' </summary>
    Private Sub btnPrintFromDocuments_Click(sender As Object, e As EventArgs) Handles _btnPrintFromDocuments.Click
        If Not RequireTemplate() Then Return
        Try
            Dim lines As New List(Of DocumentPrintItem)()
            ' This needs a connection: without one, ActiveConnectionString throws and the outer
            ' handler shows the error.
            Using dialog As New frm_from_purchase(ActiveConnectionString())
                dialog.InitialPriceCode = _txtPriceCode.Text
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                ' Commits a cell still being edited, so its value is read below.
                dialog.DataGridView2.EndEdit()
                ' Skips the grid's empty new-row entry.
                For Each gridRow As DataGridViewRow In dialog.DataGridView2.Rows
                    If gridRow.IsNewRow Then Continue For
                    ' All lines are read before anything prints, so a cell that cannot be
                    ' converted aborts the whole run with no labels printed.
                    lines.Add(New DocumentPrintItem With {
                        .Barcode = Convert.ToString(gridRow.Cells("Barcode").Value).Trim(),
                        .ItemCode = Convert.ToString(gridRow.Cells("ItemCode").Value),
                        .ItemName = Convert.ToString(gridRow.Cells("item_name").Value),
                        .Unit = Convert.ToString(gridRow.Cells("Unit").Value),
                        .Factor = Convert.ToDecimal(gridRow.Cells("Factor").Value, CultureInfo.InvariantCulture),
                        .Price = Convert.ToDecimal(gridRow.Cells("Sales_Price").Value, CultureInfo.InvariantCulture),
                        .Quantity = Convert.ToDecimal(gridRow.Cells("Qty").Value, CultureInfo.InvariantCulture),
                        .TaxHeaderId = Convert.ToInt32(gridRow.Cells("TaxHeaderId").Value, CultureInfo.InvariantCulture),
                        .PriceCode = dialog.SelectedPriceCode
                    })
                Next
            End Using

            Dim printed = 0
            ' Lines with a zero or negative quantity, or with a blank barcode, are skipped
            ' silently and are not counted.
            For Each line In lines.Where(Function(l) l.Quantity > 0D AndAlso l.Barcode.Length > 0)
                Dim item As New MaxItemInfo With {
                    .Barcode = line.Barcode, .ItemCode = line.ItemCode, .ProductName = line.ItemName, .Unit = line.Unit,
                    .Factor = line.Factor, .TaxHeaderId = line.TaxHeaderId, .PriceBeforeTax = line.Price,
                    .TaxPercentage = _taxService.GetTaxPercentage(line.TaxHeaderId), .VatIncludePrice = _taxService.GetVatIncludePrice(line.TaxHeaderId)
                }
                ' The label price has tax added where needed, while PriceBeforeTax keeps the raw
                ' price. Dates come from the screen, and there is no weight.
                PrintItem(item, _taxService.ApplyTaxIfRequired(line.Price, line.TaxHeaderId), _txtCurrency.Text, line.Quantity, 0D, _dtpProduction.Value.Date, _dtpExpiry.Value.Date)
                printed += 1
            Next
            ' Counts document lines, not labels: one line with quantity 5 counts as 1.
            SetStatus(printed.ToString(CultureInfo.CurrentCulture) & " document line(s) printed.")
        Catch ex As Exception
            ShowError(ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
