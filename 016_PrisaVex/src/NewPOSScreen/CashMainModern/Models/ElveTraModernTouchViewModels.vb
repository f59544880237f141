' Holds plain data for the modern POS screen: a settings snapshot, a function-button description,
' the outcome of loading a source bill for return, and a readiness snapshot for return posting.
' None of the classes loads or saves data; callers fill the properties, and a few read-only
' properties derive flags or text from them. Every string property starts as non-null text and
' every list starts empty, so readers need no null checks unless a caller assigns Nothing. The
' function model checks the selected application language and the UI culture each time its display
' text is read.
Imports GreenTechConnections
Imports LanriDex

Namespace NewPOSScreen.CashMainModern.Models
    ''' <summary>
    ''' Read-only settings snapshot for the modern POS UI.
    ''' Keep business writes in classic CashMain until the modern layout is approved.
    ''' </summary>
    Public Class ModernPosLegacySettingsModel
        Public Property BillDiscountEnabled As Boolean
        Public Property GroupingItems As Boolean
        Public Property ScanMode As String = "Barcode"
        Public Property OpenPriceMode As String = "UnitPrice"
        Public Property ScaleMethod As String = "Qty"
        Public Property WeightBarcodeLength As Integer = 5
        Public Property CostMethod As String = "Average Cost"
        Public Property SoundEnabled As Boolean
        Public Property DisplayItemImage As Boolean
        Public Property BlockSalesNoStock As Boolean
        Public Property DayEndMode As String = "0"
        Public Property PrintSalesRepInReceipt As String = "No"
        Public Property PosInvoiceTopMarginLines As Integer
        Public Property SellSerialNoneStock As Boolean
        Public Property AllowNoneWarranty As Boolean

        ''' <summary>
        ''' The comparison ignores case, so "netprice" also counts; any other mode, including the
        ''' default "UnitPrice", gives False.
        ''' </summary>
        Public ReadOnly Property UsesNetPriceOpenEntry As Boolean
            Get
                Return OpenPriceMode.Equals("NetPrice", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' A blank or whitespace-only ScanMode is treated as barcode mode, matching the "Barcode"
        ''' default.
        ''' </summary>
        Public ReadOnly Property UsesBarcodeScanMode As Boolean
            Get
                Return String.IsNullOrWhiteSpace(ScanMode) OrElse ScanMode.Equals("Barcode", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Safe holder for modern POS Function configuration and button presentation.
    ''' </summary>
    Public Class ModernPosFunctionModel
        Public Property FunctionId As Integer
        Public Property FunctionEnName As String = ""
        Public Property FunctionArName As String = ""
        Public Property ShortcutText As String = ""
        Public Property Sort As Integer = 1000
        Public Property ForeColor As Drawing.Color = Drawing.Color.Empty
        Public Property BackColor As Drawing.Color = Drawing.Color.Empty
        Public Property FontName As String = ""
        Public Property FontSize As Single

        ''' <summary>
        ''' The language is resolved on every read. An explicit Arabic or English selection decides
        ''' it; any other selection, or an exception while reading it, falls back to whether the
        ''' current UI culture's two-letter code is "ar".
        ''' </summary>
        Public ReadOnly Property DisplayName As String
            Get
                Dim isArabic As Boolean = False
                Try
                    Select Case Code.Selected_language
                        Case LanriDex.LanriDex.Language.Arabic
                            isArabic = True
                        Case LanriDex.LanriDex.Language.English
                            isArabic = False
                        Case Else
                            isArabic = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.Equals("ar", StringComparison.OrdinalIgnoreCase)
                    End Select
                Catch
                    isArabic = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.Equals("ar", StringComparison.OrdinalIgnoreCase)
                End Try

                ' Fallback order: the Arabic name only in Arabic mode, then the English name, then
                ' the Arabic name in any language, and finally a generated label. For example,
                ' FunctionId 12 with both names blank gives "Function 12". Returned names are
                ' trimmed.
                If isArabic AndAlso Not String.IsNullOrWhiteSpace(FunctionArName) Then Return FunctionArName.Trim()
                If Not String.IsNullOrWhiteSpace(FunctionEnName) Then Return FunctionEnName.Trim()
                If Not String.IsNullOrWhiteSpace(FunctionArName) Then Return FunctionArName.Trim()
                Return "Function " & FunctionId.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The shortcut goes on its own line below the name, so "Pay" with shortcut "F5" becomes
        ''' "Pay", a newline, then "F5". A blank shortcut leaves only the name.
        ''' </summary>
        Public ReadOnly Property ButtonText As String
            Get
                Dim text As String = DisplayName
                If Not String.IsNullOrWhiteSpace(ShortcutText) Then
                    text &= Environment.NewLine & ShortcutText
                End If
                Return text
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Pure result returned by the service that loads an active source bill for return.
    ''' It contains no UI state and performs no return posting.
    ''' </summary>
    Public Class ModernPosReturnBillLoadResult
        Public Property SourceBillNo As String = ""
        Public Property SourceBranchCode As String = ""
        Public Property SourceBill As BillMasterModel
        ''' <summary>
        ''' Starts as an empty list, so a result with no earlier returns still has a usable
        ''' collection.
        ''' </summary>
        Public Property ReturnedSourceTranIds As New List(Of Integer)
        Public Property SourceLineCount As Integer
        Public Property EligibleLineCount As Integer
        Public Property AlreadyReturnedLineCount As Integer
        Public Property NetAmount As Decimal
        Public Property Message As String = ""
    End Class

    ''' <summary>
    ''' A posting readiness snapshot for the future modern POS return operation.
    ''' The first modern phase exposes no normal posting path.
    ''' </summary>
    Public Class ModernPosReturnPostingReadiness
        Public Property State As ModernPosBillState
        Public Property ConnectionDetails As GreenTechConnection
        Public Property SourceBillNo As String = ""
        Public Property SourceBranchCode As String = ""
        Public Property ReturnLineCount As Integer
        Public Property NetAmount As Decimal
        Public Property AbsoluteReturnAmount As Decimal
        Public Property GeneratedCreditNoteNumber As String = ""
        ''' <summary>
        ''' CanSubmit and PostingEnabled both start False, so a new snapshot allows nothing until a
        ''' caller sets them.
        ''' </summary>
        Public Property CanSubmit As Boolean
        Public Property PostingEnabled As Boolean
        ''' <summary>
        ''' The default reason text is present even when no blockers were added.
        ''' </summary>
        Public Property PostingBlockedReason As String = "Return posting is disabled until Modern POS return posting UAT is approved."
        Public Property Blockers As New List(Of String)
        Public Property Warnings As New List(Of String)
        ''' <summary>
        ''' Set to local time when the object is constructed, not when its values are filled in.
        ''' </summary>
        Public Property CreatedAt As Date = Date.Now
    End Class
End Namespace
