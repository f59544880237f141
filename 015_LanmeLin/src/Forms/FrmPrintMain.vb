' The form drives label printing: it fills the installed-printer and printer-mode lists, loads
' saved SQL Server connections, then loads label templates and looks up items by barcode against
' the selected connection. Applying a connection rebuilds the item repository around the shared
' tax service, loads tax data and clears any loaded template and item, so later lookups all go
' through that connection. A selected template or a found item queues a preview refresh rather
' than drawing at once, backed by a 250 ms timer. When no connection has been applied yet,
' ActiveConnectionString loads the saved one on demand, so template loading and barcode lookup can
' run first.
Imports System.Drawing.Printing
Imports BarcodeTemplate.Core.Models
Imports LanmeLin.Data
Imports LanmeLin.Models
Imports LanmeLin.Services

Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmPrintMain
    Inherits System.Windows.Forms.Form

    Private Const LastPrinterPreferenceFileName As String = "last-printer.txt"
    Private Const PrintPreferenceFileName As String = "print-settings.txt"
    ''' <summary>
    ''' Limits for price-embedded barcodes; 99999 is the largest value that
    ''' PriceEmbeddedBarcodeDigits (5) digits can hold.
    ''' </summary>
    Private Const PriceEmbeddedPrefixDigits As Integer = 2
    Private Const PriceEmbeddedBarcodeDigits As Integer = 5
    Private Const PriceEmbeddedMaxPriceValue As Integer = 99999

    Private ReadOnly _connectionProvider As New GreenTechConnectionProvider()
    Private ReadOnly _templateService As New TemplateSelectionService()
    Private ReadOnly _mapper As New LabelDataMapper()
    Private ReadOnly _weightedBarcode As New WeightedBarcodeService()
    Private ReadOnly _printService As New MaxPrintJobService()
    Private ReadOnly _taxService As New MaxTaxService()

    Private _connectionInfo As ConnectionInfo
    Private _itemRepository As MaxItemLookupRepository
    Private _templateSummary As TemplateSummary
    Private _template As LabelTemplate
    Private _item As MaxItemInfo
    ''' <summary>
    ''' Set only while the connection combo box is being refilled, and cleared in a Finally block.
    ''' </summary>
    Private _loadingConnections As Boolean
    Private _loadingPreferences As Boolean
    ''' <summary>
    ''' Template code to reselect after the template list reloads; if SelectTemplateByCode does not
    ''' find it, LoadTemplates falls back to the first template.
    ''' </summary>
    Private _pendingTemplateCode As String = ""
    Private _preferredPrinterModeLoaded As Boolean
    ''' <summary>
    ''' Holds ZplRaster until a preference is loaded.
    ''' </summary>
    Private _preferredPrinterMode As PrinterMode = PrinterMode.ZplRaster
    Private _lastPrintBarcodeValue As String = ""
    Private _isPreviewRendering As Boolean
    Private _previewRefreshPending As Boolean
    ''' <summary>
    ''' Ticks drive the queued preview refresh; interval and handler are set in the constructor.
    ''' </summary>
    Private ReadOnly _livePreviewTimer As New Timer()

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPriceCode As Label
    Friend WithEvents lblBarcode As Label
    Friend WithEvents printGroup As GroupBox
    Friend WithEvents printLayoutPanel As TableLayoutPanel
    Friend WithEvents printPrefixPanel As FlowLayoutPanel
    Friend WithEvents printActionPanel As FlowLayoutPanel
    Friend WithEvents lblMode As Label
    Friend WithEvents lblPrinter As Label
    Friend WithEvents lblExpiry As Label
    Friend WithEvents lblProduction As Label
    Friend WithEvents lblQuantity As Label
    Friend WithEvents lblScalePrefix As Label
    Friend WithEvents lblWeight As Label
    Friend WithEvents previewPanel As Panel
    Friend WithEvents previewLayoutPanel As TableLayoutPanel
    Friend WithEvents lblPreviewTitle As Label
    Friend WithEvents connectionGroup As GroupBox
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblUser As Label
    Friend WithEvents lblDatabase As Label
    Friend WithEvents lblServer As Label

    Public Sub New()
        InitializeComponent()
        ' With AutoCheck off, clicking the box does not toggle it, so its checked state changes
        ' only from code.
        _chkWeighted.AutoCheck = False
        _livePreviewTimer.Interval = 250
        AddHandler _livePreviewTimer.Tick, AddressOf livePreviewTimer_Tick
    End Sub

    ''' <summary>
    ''' Printers and modes are filled before preferences load, and connections load last with
    ''' template auto-load on and message boxes off.
    ''' </summary>
    Private Sub FrmPrintMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadPrinterList()
        LoadPrinterModes()
        LoadPrintPreferences()
        LoadConnectionChoices(False, True)
    End Sub

    Private Sub LoadPrinterList()
        _cboPrinter.Items.Clear()

        For Each printer As String In PrinterSettings.InstalledPrinters
            _cboPrinter.Items.Add(printer)
        Next

        ' The first installed printer is used when no saved printer is restored; with no printers
        ' installed nothing is selected.
        If Not RestoreLastPrinterSelection() AndAlso _cboPrinter.Items.Count > 0 Then
            _cboPrinter.SelectedIndex = 0
        End If
    End Sub

    Private Sub LoadPrinterModes()
        _cboMode.DropDownStyle = ComboBoxStyle.DropDownList
        ' Binding the enum values with DropDownList style limits the mode to defined PrinterMode
        ' members.
        _cboMode.DataSource = [Enum].GetValues(GetType(PrinterMode))
    End Sub

    Private Sub LoadGreenTechConnection(showMessages As Boolean)
        Dim message As String = ""
        Dim connection As ConnectionInfo = Nothing

        ' Handles a single saved connection; on failure the provider's message becomes the status
        ' text and the current connection state is left as it was.
        If _connectionProvider.TryLoadSavedConnection(connection, message) Then
            _connectionProvider.SelectConnection(connection)
            ' ApplyConnectionInfo builds the repository with _taxService before LoadTaxInformation
            ' fills it, so the repository and the tax load use the same service field.
            ApplyConnectionInfo(connection)
            LoadTaxInformation()
            SetStatus("Loaded saved connection and tax information from GreenTechConnections.")
            If showMessages Then
                MessageBox.Show(Me, "GreenTech connection loaded.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            SetStatus(message)
            If showMessages Then
                MessageBox.Show(Me, message, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub LoadConnectionChoices(showMessages As Boolean, Optional autoLoadTemplatesForSelectedConnection As Boolean = False)
        Dim message As String = ""
        Dim connections As List(Of ConnectionInfo) = Nothing
        Dim shouldAutoLoadTemplates As Boolean = False

        Try
            _loadingConnections = True
            ' Clearing the data source first lets DisplayMember and ValueMember be set before the
            ' new list is bound.
            _cmbConnections.DataSource = Nothing

            If _connectionProvider.TryLoadSavedConnections(connections, message) Then
                _cmbConnections.DisplayMember = "DisplayName"
                _cmbConnections.ValueMember = "DisplayName"
                _cmbConnections.DataSource = connections

                ' Only the first saved connection is selected and applied; an empty list leaves
                ' the previous connection in place.
                If connections.Count > 0 Then
                    _cmbConnections.SelectedIndex = 0
                    _connectionProvider.SelectConnection(connections(0))
                    ApplyConnectionInfo(connections(0))
                    LoadTaxInformation()
                End If

                ' Templates auto-load only when the caller asked for it and at least one
                ' connection exists.
                shouldAutoLoadTemplates = autoLoadTemplatesForSelectedConnection AndAlso connections.Count > 0
                SetStatus(connections.Count.ToString(Globalization.CultureInfo.CurrentCulture) & " saved connection(s) loaded.")
                If showMessages Then
                    MessageBox.Show(Me, "Saved connections loaded.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                SetStatus(message)
                If showMessages Then
                    MessageBox.Show(Me, message, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Finally
            ' Runs even when loading throws, so the flag cannot stay set and the label reflects
            ' whatever connection is now applied.
            _loadingConnections = False
            UpdateConnectionDisplay()
        End Try

        ' Kept outside the Try so the loading flag is already cleared; template errors are turned
        ' into status text by TryLoadTemplatesForSelectedConnection.
        If shouldAutoLoadTemplates Then
            TryLoadTemplatesForSelectedConnection()
        End If
    End Sub

    Private Sub TryLoadTemplatesForSelectedConnection()
        Try
            LoadTemplates()
        Catch ex As Exception
            ' Errors are reported in the status bar instead of propagating, so a bad template
            ' source does not abort connection loading.
            SetStatus("Connection loaded. Template auto-load failed: " & ex.Message)
        End Try
    End Sub

    Private Sub ApplyConnectionInfo(info As ConnectionInfo)
        _connectionInfo = info
        ' The repository is rebuilt first, then the old template, item and preview are cleared
        ' because they came from the previous connection.
        CreateRepository()
        ClearLoadedTemplateAndItem()
        UpdateConnectionDisplay()
    End Sub

    Private Sub LoadTaxInformation()
        ' Without selected connection details the tax service keeps whatever it last loaded.
        If _connectionProvider.SelectedConnectionDetails IsNot Nothing Then
            _taxService.Load(_connectionProvider.SelectedConnectionDetails)
        End If
    End Sub

    Private Function ActiveConnectionString() As String
        If _connectionInfo Is Nothing Then
            Dim message As String = ""
            Dim info As ConnectionInfo = Nothing

            ' With nothing applied, the saved connection is loaded here; failure surfaces as
            ' InvalidOperationException carrying the provider's message.
            If Not _connectionProvider.TryLoadSavedConnection(info, message) Then
                Throw New InvalidOperationException(message)
            End If

            ApplyConnectionInfo(info)
            LoadTaxInformation()
        End If

        Return _connectionInfo.ToConnectionString()
    End Function

    Private Sub CreateRepository()
        ' With no connection this returns early, leaving any existing repository untouched.
        If _connectionInfo Is Nothing Then
            Return
        End If

        _itemRepository = New MaxItemLookupRepository(_connectionInfo.ToConnectionString(), _taxService)
    End Sub

    Private Sub ClearLoadedTemplateAndItem()
        _template = Nothing
        _templateSummary = Nothing
        _item = Nothing
        _cmbTemplates.DataSource = Nothing
        _lblTemplateInfo.Text = "Load templates from SQL."
        _lblItemInfo.Text = "No item loaded."
        ' Runs after _item is cleared so eligibility is recalculated for the no-item state.
        SyncPriceEmbeddedEligibility()
        ReplacePreviewImage(Nothing)
    End Sub

    Private Sub UpdateConnectionDisplay()
        ' Returns without doing anything while the label is Nothing.
        If _lblConnectionInfo Is Nothing Then
            Return
        End If

        If _connectionInfo Is Nothing Then
            _lblConnectionInfo.Text = "Connection: not selected"
            Return
        End If

        Dim companyCode = SelectedCompanyCode()
        If String.IsNullOrWhiteSpace(companyCode) Then
            companyCode = "not selected"
        End If

        _lblConnectionInfo.Text = "Company: " & companyCode & " | " & _connectionInfo.ToString()
    End Sub

    Private Function SelectedCompanyCode() As String
        ' The combo box's selected connection wins over the applied one; for example a selected
        ' item with CompanyName " 01 " yields "01" even if _connectionInfo names another company.
        Dim selectedConnection = TryCast(_cmbConnections.SelectedItem, ConnectionInfo)
        If selectedConnection IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(selectedConnection.CompanyName) Then
            Return selectedConnection.CompanyName.Trim()
        End If

        If _connectionInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_connectionInfo.CompanyName) Then
            Return _connectionInfo.CompanyName.Trim()
        End If

        Return ""
    End Function

    Private Function TemplateCompanyCode(summary As TemplateSummary) As String
        If summary IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(summary.CompanyCode) Then
            Return summary.CompanyCode.Trim()
        End If

        ' Falls back to the same company code used to list templates, so listing and loading use
        ' matching values.
        Return TemplateListCompanyCode()
    End Function

    Private Shared Function TemplateListCompanyCode() As String
        Return ""
    End Function

    Private Sub TestConnection()
        _connectionProvider.TestConnection()

        If _connectionProvider.CurrentConnection Is Nothing Then
            ' TestConnection on the provider must leave a CurrentConnection; otherwise the form
            ' refuses to continue with an exception.
            Throw New InvalidOperationException("GreenTechConnections did not return a saved SQL Server connection.")
        End If

        _connectionProvider.SelectConnection(_connectionProvider.CurrentConnection)
        ApplyConnectionInfo(_connectionProvider.CurrentConnection)
        LoadTaxInformation()
        CreateRepository()
        SetStatus("Connection OK.")
    End Sub

    Private Sub LoadTemplates()
        Dim connectionString = ActiveConnectionString()
        CreateRepository()

        ' Templates are listed for the active connection, and the repository is rebuilt from the
        ' connection just resolved.
        Dim templates = _templateService.LoadSummaries(connectionString, TemplateListCompanyCode())
        _cmbTemplates.DataSource = Nothing
        _cmbTemplates.DisplayMember = "TemplateNameEn"
        _cmbTemplates.ValueMember = "TemplateCode"
        _cmbTemplates.DataSource = templates

        If templates.Count > 0 Then
            ' A successful reselect skips this branch, so LoadSelectedTemplate is called here only
            ' on the first-template fallback.
            If Not SelectTemplateByCode(_pendingTemplateCode) Then
                _cmbTemplates.SelectedIndex = 0
                LoadSelectedTemplate()
            End If
            ' Runs after the template has set its own printer mode in the mode combo.
            ApplyLoadedPreferredMode()
        Else
            ' An empty list drops the current template without clearing the preview image.
            _template = Nothing
            _templateSummary = Nothing
            _lblTemplateInfo.Text = "No templates found."
        End If

        SetStatus(templates.Count.ToString(Globalization.CultureInfo.CurrentCulture) & " template(s) loaded.")
    End Sub

    Private Sub LoadSelectedTemplate()
        Dim summary = TryCast(_cmbTemplates.SelectedItem, TemplateSummary)
        ' Nothing happens when no template summary is selected.
        If summary Is Nothing Then
            Return
        End If

        Dim connectionString = ActiveConnectionString()
        Dim template = _templateService.LoadTemplate(connectionString, TemplateCompanyCode(summary), summary.TemplateCode)
        If template Is Nothing Then
            ' The summary and template fields are assigned only after the XML loads, so a failed
            ' load keeps the previously loaded template.
            Throw New InvalidOperationException("Template XML was not found for code: " & summary.TemplateCode)
        End If

        _templateSummary = summary
        _template = template
        ' The template's stored printer mode replaces the user's mode choice each time a template
        ' is selected.
        _cboMode.SelectedItem = summary.PrinterMode
        ' Uses "0.##", so WidthMm 50 and HeightMm 30.25 at 203 dpi show as "50 x 30.25 mm, 203
        ' dpi".
        _lblTemplateInfo.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "{0} - {1} ({2:0.##} x {3:0.##} mm, {4} dpi)", summary.TemplateCode, summary.TemplateNameEn, summary.WidthMm, summary.HeightMm, summary.Dpi)
        QueuePreviewRefresh()

    End Sub

    Private Sub FindBarcode()
        ' The repository is created on demand, which may first load and apply the saved connection
        ' through ActiveConnectionString.
        If _itemRepository Is Nothing Then
            _itemRepository = New MaxItemLookupRepository(ActiveConnectionString(), _taxService)
        End If

        Dim barcode = _txtBarcode.Text.Trim()
        If String.IsNullOrWhiteSpace(barcode) Then
            MessageBox.Show(Me, "Enter barcode first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The barcode is trimmed but the price code text is passed as typed.
        Dim item = _itemRepository.FindByBarcode(barcode, _txtPriceCode.Text)


        ' A miss reports in both the status bar and a message box and keeps the previously loaded
        ' item.
        If item Is Nothing Then
            SetStatus("No item found for barcode: " & barcode)
            MessageBox.Show(Me, "No item found for barcode: " & barcode, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ApplyItem(item)

    End Sub

    Private Sub ApplyItem(item As MaxItemInfo)
        _item = item
        ' The barcode box is overwritten with the item's stored barcode, replacing what the user
        ' typed.
        _txtBarcode.Text = item.Barcode
        _txtItemCode.Text = item.ItemCode
        _txtProductName.Text = item.ProductName
        _txtProductNameAr.Text = item.ProductNameAr
        ' Invariant culture and "0.000" give a fixed dot-separated form, so a price of 1.5 shows
        ' as "1.500" on every locale.
        _txtPrice.Text = item.Price.ToString("0.000", Globalization.CultureInfo.InvariantCulture)

        ' OnHand shows up to three decimals and TaxPercentage up to two, so 12.5 and 5 appear as
        ' "12.5" and "5%".
        _lblItemInfo.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "Unit: {0}  |  Type: {1}  |  On hand: {2:0.###}  |  Supplier: {3}  |  Tax: {4:0.##}%",
                                          item.Unit, item.StockType, item.OnHand, item.SupplierItemCode, item.TaxPercentage)
        SetStatus("Item loaded: " & item.ItemCode)
        ' Eligibility is re-evaluated only after _item is set, then the preview is queued with the
        ' new item data.
        SyncPriceEmbeddedEligibility()
        QueuePreviewRefresh()

    End Sub

End Class
End Namespace
