' Builds a point-of-sale window whose regions come from a layout template, defaulting to
' RetailTouchLayoutTemplate. It then hands itself to a CashMainModernController as its view. The
' form reports load, closing and command keys outward through view events, and redraws its
' buttons, totals and status from a CashMainModernViewState pushed back in. Throughout, it keeps
' keyboard focus on the barcode box: on load, on activation, and for printable keys typed while
' focus is outside any text box.
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Processing
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Shell

''' <summary>
''' Minimal modern POS form boundary. It owns the window, builds layout regions,
''' forwards Form events to the view interface, and applies view state.
''' </summary>
Public Class CashMainModern
    Inherits MyFrmStyle
    Implements ICashMainModernView

    Private ReadOnly layoutTemplate As ICashMainLayoutTemplate
    Private controller As CashMainModernController
    Private regions As CashMainLayoutRegions

    Public Event ViewReady As ICashMainModernView.ViewReadyEventHandler Implements ICashMainModernView.ViewReady
    Public Event ViewClosing As ICashMainModernView.ViewClosingEventHandler Implements ICashMainModernView.ViewClosing
    Public Event ShortcutRequested As ICashMainModernView.ShortcutRequestedEventHandler Implements ICashMainModernView.ShortcutRequested

    Public Sub New()
        Me.New(New RetailTouchLayoutTemplate())
    End Sub

    Public Sub New(ByVal layoutTemplate As ICashMainLayoutTemplate)
        ' A Nothing argument falls back to the default template, so layoutTemplate is never
        ' Nothing after construction.
        Me.layoutTemplate = If(layoutTemplate, New RetailTouchLayoutTemplate())
        InitializeComponent()
        BuildLayout()
        ' The controller is created last, so regions is already assigned by BuildLayout when the
        ' controller receives this view.
        controller = New CashMainModernController(Me)
    End Sub

    Public ReadOnly Property LayoutRegions As CashMainLayoutRegions Implements ICashMainModernView.LayoutRegions
        Get
            Return regions
        End Get
    End Property

    Private Sub BuildLayout()
        regions = layoutTemplate.Build(Me)
        Me.Text = "Modern POS - " & layoutTemplate.TemplateName
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' ViewReady is raised after the base OnLoad, so Load handlers run first; focus moves to
        ' the barcode box afterwards.
        RaiseEvent ViewReady(Me, EventArgs.Empty)
        FocusBarcodeInput()
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        FocusBarcodeInput()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' ViewClosing is raised before FormClosing handlers run and carries no cancel flag, so
        ' listeners cannot stop the close through it.
        RaiseEvent ViewClosing(Me, EventArgs.Empty)
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim args As New KeyEventArgs(keyData)
        ' Every command key is offered to ShortcutRequested first; returning True when a listener
        ' sets Handled swallows the key before the focused control sees it.
        RaiseEvent ShortcutRequested(Me, args)
        If args.Handled Then Return True

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' Only printable characters are redirected; control characters such as Enter or Backspace
        ' pass through. For example, typing "5" while a button is focused appends "5" to the
        ' barcode box and marks the key handled.
        If e IsNot Nothing AndAlso Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then
            Dim activeTextBox As TextBoxBase = TryCast(ActiveControl, TextBoxBase)
            If regions IsNot Nothing AndAlso regions.BarcodeTextBox IsNot Nothing AndAlso activeTextBox Is Nothing Then
                regions.BarcodeTextBox.Focus()
                regions.BarcodeTextBox.AppendText(e.KeyChar.ToString())
                e.Handled = True
            End If
        End If

        MyBase.OnKeyPress(e)
    End Sub

    Public Sub ApplyViewState(ByVal state As CashMainModernViewState) Implements ICashMainModernView.ApplyViewState
        ' State that arrives before the layout exists is dropped, not queued.
        If state Is Nothing OrElse regions Is Nothing Then Return

        regions.ShiftInfoButton.Text = "Shift" & Environment.NewLine & state.ShiftInfo
        regions.BillInfoButton.Text = "Bill" & Environment.NewLine & state.BillInfo
        ' Unlike the other buttons, this caption is fixed and does not read the state.
        regions.DineInInfoButton.Text = "Dine In"
        regions.CustomerInfoButton.Text = "Customer" & Environment.NewLine & state.CustomerInfo
        regions.OrderModeButton.Text = state.OrderModeInfo

        If regions.QtyTotalValueLabel IsNot Nothing Then
            ' The format "0.##" trims trailing zeros, so 3.50 shows "3.5" and 2 shows "2". The
            ' totals below use "N2", which always shows two decimals with culture grouping.
            regions.QtyTotalValueLabel.Text = state.QtyTotal.ToString("0.##")
        End If
        If regions.NetTotalValueLabel IsNot Nothing Then
            regions.NetTotalValueLabel.Text = state.NetTotal.ToString("N2")
        End If
        If regions.VatTotalValueLabel IsNot Nothing Then
            regions.VatTotalValueLabel.Text = state.VatTotal.ToString("N2")
        End If
        SetStatus(state.StatusText)
    End Sub

    Public Sub SetStatus(ByVal message As String) Implements ICashMainModernView.SetStatus
        If regions Is Nothing OrElse regions.StatusLabel Is Nothing Then Return
        regions.StatusLabel.Text = If(message, "")
    End Sub

    Public Sub FocusBarcodeInput() Implements ICashMainModernView.FocusBarcodeInput
        ' The disposed check stops focus calls after the box is torn down, for example on
        ' activation during shutdown.
        If regions Is Nothing OrElse regions.BarcodeTextBox Is Nothing OrElse regions.BarcodeTextBox.IsDisposed Then Return
        If Not regions.BarcodeTextBox.Focused Then regions.BarcodeTextBox.Focus()
        ' A zero-length selection at the end puts the caret after the existing text, so new
        ' keystrokes append instead of replacing a selection.
        regions.BarcodeTextBox.Select(regions.BarcodeTextBox.TextLength, 0)
    End Sub

End Class

End Namespace
