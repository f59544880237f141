' Builds the POS settings model from named parameters read through an IModernPosParameterService,
' replacing blank text with fixed defaults and clamping numeric values into ranges. Each setting
' is read once per LoadSettings call, so changed parameters take effect only when settings are
' loaded again.
Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosLegacySettingsService
        Implements IModernPosLegacySettingsService

        Private ReadOnly parameterService As IModernPosParameterService

        Public Sub New()
            Me.New(New ModernPosParameterService())
        End Sub

        ''' <summary>
        ''' A null service is replaced with a new ModernPosParameterService, so LoadSettings never
        ''' sees a null dependency.
        ''' </summary>
        Public Sub New(parameterService As IModernPosParameterService)
            Me.parameterService = If(parameterService, New ModernPosParameterService())
        End Sub

        Public Function LoadSettings() As Models.ModernPosLegacySettingsModel Implements IModernPosLegacySettingsService.LoadSettings
            ' Boolean settings default to False, and text settings fall back to defaults such as
            ' "Barcode" or "Qty" when the stored value is blank.
            Return New Models.ModernPosLegacySettingsModel() With {
                .BillDiscountEnabled = parameterService.GetBoolean("totalbilldiscount", False),
                .GroupingItems = parameterService.GetBoolean("posgroupingitems", False),
                .ScanMode = NormalizeText(parameterService.GetValue("scan_mode", "Barcode"), "Barcode"),
                .OpenPriceMode = NormalizeOpenPriceMode(parameterService.GetValue("popuppricemode", "UnitPrice")),
                .ScaleMethod = NormalizeText(parameterService.GetValue("SCALMETHOD", "Qty"), "Qty"),
                .WeightBarcodeLength = ClampInteger(parameterService.GetValue("weightbarcodelength", "5"), 1, 24, 5),
                .CostMethod = NormalizeText(parameterService.GetValue("COST_METHOD", "Average Cost"), "Average Cost"),
                .SoundEnabled = parameterService.GetBoolean("SOUND", False),
                .DisplayItemImage = parameterService.GetBoolean("display_pos_item_image", False),
                .BlockSalesNoStock = parameterService.GetBoolean("block_sales_no_stock", False),
                .DayEndMode = NormalizeText(parameterService.GetValue("DAYTM", "0"), "0"),
                .PrintSalesRepInReceipt = NormalizeText(parameterService.GetValue("PrintSalesReprInReceipt", "No"), "No"),
                .PosInvoiceTopMarginLines = ClampInteger(parameterService.GetValue("pos_inv_top_margin", "0"), 0, 20, 0),
                .SellSerialNoneStock = parameterService.GetBoolean("sell_serial_none_stock", False),
                .AllowNoneWarranty = parameterService.GetBoolean("allow_none_warranty", False)
            }
        End Function

        ''' <summary>
        ''' Only two modes come out: "NetPrice", matched case-insensitively, or "UnitPrice" for
        ''' anything else. For example, "netprice" becomes "NetPrice" and "Net" becomes "UnitPrice".
        ''' </summary>
        Private Shared Function NormalizeOpenPriceMode(value As String) As String
            Dim mode = NormalizeText(value, "UnitPrice")
            If mode.Equals("NetPrice", StringComparison.OrdinalIgnoreCase) Then
                Return "NetPrice"
            End If
            Return "UnitPrice"
        End Function

        Private Shared Function NormalizeText(value As String, defaultValue As String) As String
            If String.IsNullOrWhiteSpace(value) Then
                Return If(defaultValue, "")
            End If
            Return value.Trim()
        End Function

        ''' <summary>
        ''' Text that does not parse gives the default, and parsed values are pinned to the range.
        ''' With range 1..24 and default 5, "abc" gives 5, "30" gives 24 and "0" gives 1.
        ''' </summary>
        Private Shared Function ClampInteger(value As String, minimum As Integer, maximum As Integer, defaultValue As Integer) As Integer
            Dim parsed As Integer
            If Not Integer.TryParse(If(value, "").Trim(), parsed) Then
                Return defaultValue
            End If
            Return Math.Max(minimum, Math.Min(maximum, parsed))
        End Function

    End Class
End Namespace
