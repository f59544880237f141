' Stand-in for the identity card (CPR) reader: the card reader is a device that is not here. It
' starts, reports that no reader or card is present, and raises no CardRead.
Imports BH.CIO.Smartcard.Data

Public Enum LogLevel
    Debug
    Info
    Warning
    [Error]
End Enum

Public Class GreenTechCprReader
    Implements IDisposable

    Public Event CardRead(data As SmartcardData)
    Public Event CardInserted()
    Public Event CardRemoved()
    Public Event ErrorOccurred(message As String, ex As Exception)
    Public Event LogMessage(level As LogLevel, msg As String)
    Public Event ReaderCrashed(message As String)

    ''' <summary>
    ''' Starts watching the named reader (Nothing = the first one). With no reader present it only
    ''' logs that no card can be read.
    ''' </summary>
    Public Sub Start(readerName As String)
        RaiseEvent LogMessage(LogLevel.Info, "Card reader " & If(readerName, "(first available)") & ": no smart card reader is connected, no card present.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
