' Contract the processing side uses to drive the cash screen view. The view raises ready, closing
' and shortcut-key events, exposes its layout regions, and accepts a view state, status text and a
' request to focus barcode input.
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface ICashMainModernView
        Event ViewReady(sender As Object, e As EventArgs)
        Event ViewClosing(sender As Object, e As EventArgs)
        Event ShortcutRequested(sender As Object, e As KeyEventArgs)
        ReadOnly Property LayoutRegions As CashMainLayoutRegions
        Sub ApplyViewState(state As CashMainModernViewState)
        Sub SetStatus(message As String)
        Sub FocusBarcodeInput()
    End Interface
End Namespace
