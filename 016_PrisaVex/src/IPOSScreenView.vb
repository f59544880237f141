''' <summary>
''' Screen contract that raises restaurant or retail mode requests, exposes a host panel for
''' content, and displays the current mode.
''' </summary>
Public Interface IPOSScreenView

    Event RestaurantModeRequested()

    Event RetailModeRequested()

    ReadOnly Property HostPanel As Panel

    Sub SetModeLabel(mode As POSLayoutMode)

End Interface
