''' <summary>
''' Holds one order-mode record as auto-implemented properties with no logic or validation: Integer
''' ids, counters and settings, name strings, a price list code, the Decimal values srvAmount and
''' srvPerc, and a Drawing.Image in img.
''' </summary>
Public Class OrderModeModel

    Property orderModeID As Integer          '-- OrderMode

    Property orderModeEnName As String          '-- OrderMode

    Property orderModeArName As String          '-- OrderMode

    Property modeRequireID As Integer          '-- OrderMode

    Property countHoldReceipt As Integer          '-- OrderMode

    Property countPaidReceipt As Integer          '-- OrderMode

    Property priceListCode As String          '-- OrderMode

    Property askForWaiter As Integer          '-- OrderMode

    Property srvAmount As Decimal              '-- OrderMode

    Property srvPerc As Decimal              '-- OrderMode

    Property img As Drawing.Image              '-- OrderMode
    Property vatInclude As Integer              '-- OrderMode

End Class
