' Defines one contract for resolving a raw scanned barcode, within a POS session, into a scan
' result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosScannerService
        ''' <summary>
        ''' Callers that omit forceSpecificBarcode pass False; its effect is left to each
        ''' implementation.
        ''' </summary>
        Function ResolveScan(rawBarcode As String, session As ModernPosSessionContext,
                             Optional forceSpecificBarcode As Boolean = False) As ModernPosScanResult
    End Interface
End Namespace
