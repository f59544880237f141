Namespace NewPOSScreen.CashMainModern.Zatca

Partial Public Class ModernZatcaStatusControl

    Private ReadOnly root As TableLayoutPanel
    Private ReadOnly header As TableLayoutPanel
    Private ReadOnly iconLabel As Label
    Private ReadOnly titleLabel As Label
    Private ReadOnly messageLabel As Label
    Private ReadOnly footer As TableLayoutPanel
    Private ReadOnly btnToggle As Button
    Private ReadOnly btnDetails As Button

End Class

End Namespace
