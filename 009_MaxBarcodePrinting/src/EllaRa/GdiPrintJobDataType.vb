Imports System.Runtime.InteropServices


Namespace EllaRa
    ''' <summary>
    ''' The datatype in which the print job is sent.
    ''' </summary>
    Public Enum GdiPrintJobDataType
        ''' <summary>
        ''' Unknown data type.
        ''' </summary>
        Unknown = 0
        ''' <summary>
        ''' Data type must be used for printjobs containing only text (supported by printer drivers: ascii plain/folgeblatt).
        ''' </summary>
        Raw = 1
        ''' <summary>
        ''' Data type must be used for printjobs containing only text. It's raw text with appended "form feed" character. (supported by printer drivers: ascii plain/folgeblatt).
        ''' </summary>
        RawAppendFF = 2
        ''' <summary>
        ''' Datatype for printjobs witch contains text and graphics. Printjobdata includes printerspecific-commands (supported by zebra printerdrivers).
        ''' </summary>
        ''' <remarks>System decides: If the printjob only contains text use data type
        ''' RawAuto to send printjob in native-modus. This increase the
        ''' speed by printing text documents.
        ''' But if the printjobs contains text and graphics or only
        ''' graphics RawAuto selects the data type NtEmf1003, only if the
        ''' os supports this dataformat. If the os doesn't support the
        ''' data format the data type Text is choosen and the pritjobdata
        ''' are sent with a handshake for each pagedata.</remarks>
        RawAuto = 3

        ''' <summary>
        ''' Datatype NtEmf1003 can only be used for printjobs witch contains text and graphics. Printjob is sent without any driver 
        ''' specific commands, so fonts cant be used in the printjob (supported by all printerdrivers).
        ''' This datatype enables the pritperfomance over TCP as a gain of time and the best result for the page code conversion.
        ''' </summary>
        NtEmf1003 = 4
        NtEmf1006 = 5
        NtEmf1007 = 6
        NtEmf1008 = 7
        Text = 8
        XpsPass = 9
        Xps2Gdi = 10
    End Enum
End Namespace
