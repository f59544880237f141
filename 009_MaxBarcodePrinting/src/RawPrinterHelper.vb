' Sends a string unchanged to a named Windows printer through the print spooler. The printer
' driver does not render it, so the printer gets the raw command text. SendStringToPrinter copies
' the text into unmanaged ANSI memory and passes it to SendBytesToPrinter. That method opens the
' printer, starts a RAW document and a page, and writes the bytes. It then ends the page and the
' document and closes the printer in reverse order. The result reports only whether the write call
' succeeded.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class RawPrinterHelper

    ' Structure and API declarions:
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Class DOCINFOA
        ''' <summary>
        ''' The field order must match the Win32 DOC_INFO_1 layout, because sequential layout
        ''' marshals these strings as ANSI char pointers in declaration order.
        ''' </summary>
        Public pDocName As String
        ''' <summary>
        ''' When this is left as Nothing, the job goes to the printer rather than to a file.
        ''' </summary>
        Public pOutputFile As String
        Public pDataType As String
    End Class

    ''' <summary>
    ''' On success, hPrinter receives the handle that every later call uses; passing IntPtr.Zero for
    ''' pd opens the printer with its default settings.
    ''' </summary>
    <DllImport("winspool.drv", EntryPoint:="OpenPrinterA", CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function OpenPrinter(szPrinter As String, ByRef hPrinter As IntPtr, pd As IntPtr) As Boolean

    End Function

    <DllImport("winspool.drv", EntryPoint:="ClosePrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function ClosePrinter(hPrinter As IntPtr) As Boolean

    End Function

    ''' <summary>
    ''' Level 1 tells the spooler that di is a DOC_INFO_1 structure; DOCINFOA is a class, so it is
    ''' passed as a pointer.
    ''' </summary>
    <DllImport("winspool.drv", EntryPoint:="StartDocPrinterA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartDocPrinter(hPrinter As IntPtr, level As Integer, di As DOCINFOA) As Boolean

    End Function

    <DllImport("winspool.drv", EntryPoint:="EndDocPrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndDocPrinter(hPrinter As IntPtr) As Boolean

    End Function

    <DllImport("winspool.drv", EntryPoint:="StartPagePrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartPagePrinter(hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.drv", EntryPoint:="EndPagePrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndPagePrinter(hPrinter As IntPtr) As Boolean

    End Function

    ''' <summary>
    ''' dwWritten reports how many bytes were actually accepted, and the caller does not compare it
    ''' with dwCount.
    ''' </summary>
    <DllImport("winspool.drv", EntryPoint:="WritePrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function WritePrinter(hPrinter As IntPtr, pBytes As IntPtr, dwCount As Integer, ByRef dwWritten As Integer) As Boolean
    End Function

    ' Function to send a string to a printer:
    Public Shared Function SendStringToPrinter(szPrinterName As String, szString As String) As Boolean

        ' The unmanaged buffer must be freed after the send, so the result is stored before the
        ' buffer is released.
        Dim pBytes As IntPtr
        Dim dwCount As Integer

        ' How many characters are in the string?
        dwCount = szString.Length()

        ' Assume that the printer is expecting ANSI text, and then convert
        ' the string to ANSI text:
        pBytes = Marshal.StringToCoTaskMemAnsi(szString)

        ' Send the converted ANSI string to the printer and return success/fail.
        SendStringToPrinter = SendBytesToPrinter(szPrinterName, pBytes, dwCount)

        ' Free the memory allocated by  StringToCoTaskMemAnsi():
        Marshal.FreeCoTaskMem(pBytes)
    End Function

    Private Shared Function SendBytesToPrinter(szPrinterName As String, pBytes As IntPtr, dwCount As Integer) As Boolean

        Dim hPrinter As IntPtr = IntPtr.Zero
        Dim di As New DOCINFOA
        Dim dwWritten As Integer = 0
        Dim bSuccess As Boolean = False

        di.pDocName = "RAW ZPL Document"
        di.pDataType = "RAW"

        ' Each End or Close call runs only when its matching Open or Start call succeeded, so no
        ' handle or document is left open.
        If OpenPrinter(szPrinterName, hPrinter, IntPtr.Zero) Then
            If StartDocPrinter(hPrinter, 1, di) Then
                If StartPagePrinter(hPrinter) Then
                    ' Only this call sets bSuccess, so any failure to open or start leaves the
                    ' result False.
                    bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                    EndPagePrinter(hPrinter)
                End If

                EndDocPrinter(hPrinter)
            End If
            ClosePrinter(hPrinter)
        End If

        Return bSuccess
    End Function
End Class
