' Builds the opening view state of the modern cash screen from an optional session, using fixed
' default captions where data is missing, and resolves the selected device's export folder.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class CashMainModernInitializer
    Public Function CreateInitialState(Optional session As ModernPosSessionContext = Nothing) As CashMainModernViewState
        ' ShiftCaption is used whenever a session exists, even if it is blank. The other session
        ' fields also fall back when they are whitespace, so a CustomerName of spaces shows
        ' Walk-in.
        Return New CashMainModernViewState() With {
            .ShiftInfo = If(session Is Nothing, "Shift info", session.ShiftCaption),
            .BillInfo = "New bill",
            .DineInInfo = "Dine in",
            .CustomerInfo = If(session Is Nothing OrElse String.IsNullOrWhiteSpace(session.CustomerName), "Walk-in", session.CustomerName),
            .OrderModeInfo = If(session Is Nothing OrElse String.IsNullOrWhiteSpace(session.OrderModeName), "Retail", session.OrderModeName),
            .QtyTotal = 0D,
            .NetTotal = 0D,
            .VatTotal = 0D,
            .StatusText = If(session Is Nothing OrElse String.IsNullOrWhiteSpace(session.Message), "Modern POS loading catalog at " & DateTime.Now.ToString("HH:mm"), session.Message)
        }
    End Function

    Public Function ResolveZatcaExportFolder() As String
        ' Any missing link or thrown exception yields an empty string, never Nothing.
        Try
            If Code.FendaVex Is Nothing Then Return ""
            Dim dev = Code.FendaVex.GetSelectedDevice()
            If dev Is Nothing Then Return ""
            Return If(dev.exportPath, "")
        Catch
            Return ""
        End Try
    End Function
End Class
End Namespace
