' Classifies a printer name as a virtual, file or service target by case-insensitive substring
' matching against a fixed token list; only shared members exist and the constructor is private,
' so the class is never instantiated.
Option Strict On
Option Explicit On

Namespace Printing
    ' Helper for deciding whether a Windows printer is a real device printer
    ' or a virtual/file/service target.
    Public NotInheritable Class PrinterDeviceClassifier

        Private Sub New()
        End Sub

        Public Shared Function IsVirtualFilePrinter(printerName As String) As Boolean
            ' Blank or null names are never classed as virtual.
            If String.IsNullOrWhiteSpace(printerName) Then Return False

            Dim tokens = {
                "snagit",
                "pdf",
                "xps",
                "onenote",
                "fax",
                "document writer",
                "print to file"
            }

            ' The first token found anywhere in the name decides, so "Office PDF Writer" matches
            ' "pdf".
            For Each t In tokens
                If printerName.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Return True
                End If
            Next

            Return False
        End Function

    End Class
End Namespace
