' Sends a string to a printer as raw bytes, one byte per character through code page 28591
' (Latin-1). On non-Windows platforms the bytes go to a temporary file that lp prints with -o raw
' through WkHtmlToPdfPrinter.RunTool. On Windows they go through the winspool calls, which must
' run in this order: open, start document, start page, write, end page, end document, close.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Sends printer commands (e.g. ESC/POS) to a printer unchanged: through the Windows spooler, or
''' through lp -o raw elsewhere.
''' </summary>
Public NotInheritable Class RawPrinter
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Field order and Unicode strings match what StartDocPrinterW reads at level 1. A Nothing
    ''' output file leaves the job on the printer, and the RAW data type asks the spooler to pass
    ''' the bytes through unchanged.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Class DOCINFO
        Public pDocName As String = "Raw document"
        Public pOutputFile As String
        Public pDataType As String = "RAW"
    End Class

    Private Declare Unicode Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterW" (pPrinterName As String, ByRef phPrinter As IntPtr, pDefault As IntPtr) As Boolean
    Private Declare Function ClosePrinter Lib "winspool.drv" (hPrinter As IntPtr) As Boolean
    Private Declare Unicode Function StartDocPrinter Lib "winspool.drv" Alias "StartDocPrinterW" (hPrinter As IntPtr, level As Integer, <[In]> di As DOCINFO) As Boolean
    Private Declare Function EndDocPrinter Lib "winspool.drv" (hPrinter As IntPtr) As Boolean
    Private Declare Function StartPagePrinter Lib "winspool.drv" (hPrinter As IntPtr) As Boolean
    Private Declare Function EndPagePrinter Lib "winspool.drv" (hPrinter As IntPtr) As Boolean
    Private Declare Function WritePrinter Lib "winspool.drv" (hPrinter As IntPtr, pBytes As Byte(), dwCount As Integer, ByRef dwWritten As Integer) As Boolean

    ''' <summary>
    ''' Each character of the text is sent as one byte. Returns False when the printer refused.
    ''' </summary>
    Public Shared Function PrintRaw(printerName As String, text As String) As Boolean
        ' Characters above U+00FF cannot be encoded and come out as '?'; a Nothing text sends zero
        ' bytes.
        Dim bytes As Byte() = System.Text.Encoding.GetEncoding(28591).GetBytes(If(text, ""))
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Dim file As String = Path.GetTempFileName()
            IO.File.WriteAllBytes(file, bytes)
            Try
                Return WkHtmlToPdfPrinter.RunTool("lp", "-o raw -d """ & printerName & """ """ & file & """", 30000)
            Finally
                IO.File.Delete(file)
            End Try
        End If
        Dim handle As IntPtr
        If Not OpenPrinter(printerName, handle, IntPtr.Zero) Then Return False
        Try
            Dim written As Integer
            ' AndAlso stops at the first call that returns False, so the later steps are skipped
            ' and the function returns False.
            Return StartDocPrinter(handle, 1, New DOCINFO()) AndAlso StartPagePrinter(handle) AndAlso
                WritePrinter(handle, bytes, bytes.Length, written) AndAlso EndPagePrinter(handle) AndAlso EndDocPrinter(handle)
        Finally
            ' Runs after both success and failure, once OpenPrinter has given a handle.
            ClosePrinter(handle)
        End Try
    End Function
End Class
