Option Strict On
Imports PrisaVex
Namespace Global.FendaVex

''' <summary>
''' Compatibility enumeration for KSA invoice processing states.
''' </summary>
Public Class ZatcaInvoice

    ''' <summary>
    ''' The explicit values keep the stored or compared integers stable if the members are
    ''' reordered.
    ''' </summary>
    Public Enum RowStatus
        Loading = 0
        Success = 1
        Failed = 2
        Warning = 3
    End Enum

End Class
End Namespace
