''' <summary>
''' Windows Forms view that builds a POSScreen in retail mode at construction and initializes it
''' when the form loads. It exposes its host panel and mode label through IPOSScreenView, and raises
''' a mode-request event for each mode button.
''' </summary>
Public Class frmPOSScreenTemplate
    Implements IPOSScreenView

    Public Event RetailModeRequested() Implements IPOSScreenView.RetailModeRequested
    Public Event RestaurantModeRequested() Implements IPOSScreenView.RestaurantModeRequested

    Private ReadOnly _screen As POSScreen

    Public Sub New()
        InitializeComponent()
        _screen = New POSScreen(Me, POSLayoutMode.Retail)
    End Sub

    Public ReadOnly Property HostPanel As Panel Implements IPOSScreenView.HostPanel
        Get
            Return pnlHost
        End Get
    End Property

    Public Sub SetModeLabel(mode As POSLayoutMode) Implements IPOSScreenView.SetModeLabel
        ' Shows the enum member name, such as "Retail".
        lblModeValue.Text = mode.ToString()
    End Sub

    Private Sub frmPOSScreenTemplate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _screen.Initialize()
    End Sub

    Private Sub btnRetailMode_Click(sender As Object, e As EventArgs) Handles btnRetailMode.Click
        ' Only signals the request; this form does not change the layout itself.
        RaiseEvent RetailModeRequested()
    End Sub

    Private Sub btnRestaurantMode_Click(sender As Object, e As EventArgs) Handles btnRestaurantMode.Click
        RaiseEvent RestaurantModeRequested()
    End Sub
End Class
