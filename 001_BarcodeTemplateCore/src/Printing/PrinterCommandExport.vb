' Property bag for an exported printer command: format name, file extension, text form, byte form
' and IsText flag.
Namespace Printing

    Public Class PrinterCommandExport

        Public Property FormatName As String = ""
        Public Property FileExtension As String = ""
        Public Property TextCommand As String = ""
        Public Property BytesCommand As Byte() = New Byte() {}
        Public Property IsText As Boolean = True

    End Class

End Namespace
