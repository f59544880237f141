' Turns scanned input into a command. Nothing or whitespace gives a None command with a message;
' otherwise it gives an item search carrying the trimmed text.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class CashMainModernBarcodeProcessor
    Public Function BuildBarcodeCommand(barcode As String) As PosCommandModel
        If String.IsNullOrWhiteSpace(barcode) Then
            Return New PosCommandModel(PosCommandKind.None, "Empty barcode")
        End If

        Return New PosCommandModel(PosCommandKind.ItemSearch, barcode.Trim())
    End Function
End Class
End Namespace
