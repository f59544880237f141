' Sends an already-built printer command to a Windows print queue unchanged, using the spooler's
' RAW data type so the driver does not render it. SendBytes follows the spooler sequence: open
' printer, start document, start page, write, end page, end document. Any failing call becomes a
' Win32Exception carrying the system error code. SendString only encodes text as ASCII and hands
' it to SendBytes.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Printing

    Public Class RawPrinterTransport

        ''' <summary>
        ''' Mirrors the Win32 DOC_INFO_1A structure with ANSI strings, matching the "A" entry points
        ''' imported below.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Private Structure DOCINFOA
            <MarshalAs(UnmanagedType.LPStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPStr)> Public pDataType As String
        End Structure

        ''' <summary>
        ''' SetLastError:=True on each import lets Marshal.GetLastWin32Error return the code set by
        ''' that particular call.
        ''' </summary>
        <DllImport("winspool.Drv", EntryPoint:="OpenPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True)>
        Private Shared Function OpenPrinter(szPrinter As String, ByRef hPrinter As IntPtr, pd As IntPtr) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function ClosePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True)>
        Private Shared Function StartDocPrinter(hPrinter As IntPtr, level As Int32, ByRef di As DOCINFOA) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function EndDocPrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function StartPagePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function EndPagePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function WritePrinter(hPrinter As IntPtr, pBytes As IntPtr, dwCount As Int32, ByRef dwWritten As Int32) As Boolean
        End Function

        Public Sub SendString(printerName As String, command As String)
            If command Is Nothing Then command = ""
            ' ASCII encoding replaces any character above 127 with "?", so commands are expected
            ' to be plain ASCII; a Nothing command sends zero bytes.
            SendBytes(printerName, Encoding.ASCII.GetBytes(command))
        End Sub

        Public Sub SendBytes(printerName As String, data As Byte())
            If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))
            If data Is Nothing Then Throw New ArgumentNullException(NameOf(data))

            Dim hPrinter As IntPtr = IntPtr.Zero
            Dim unmanagedBytes As IntPtr = IntPtr.Zero

            Try
                If Not OpenPrinter(printerName, hPrinter, IntPtr.Zero) Then
                    ThrowLastWin32("OpenPrinter failed.")
                End If

                ' The "RAW" data type makes the spooler pass the bytes straight to the printer; a
                ' Nothing output file means the job goes to the queue rather than to a file.
                Dim documentInfo As New DOCINFOA With {
                    .pDocName = "Barcode Label",
                    .pDataType = "RAW",
                    .pOutputFile = Nothing
                }

                If Not StartDocPrinter(hPrinter, 1, documentInfo) Then
                    ThrowLastWin32("StartDocPrinter failed.")
                End If

                If Not StartPagePrinter(hPrinter) Then
                    ThrowLastWin32("StartPagePrinter failed.")
                End If

                ' WritePrinter takes an unmanaged pointer, so the data is copied into HGlobal
                ' memory, which the Finally block frees.
                unmanagedBytes = Marshal.AllocHGlobal(data.Length)
                Marshal.Copy(data, 0, unmanagedBytes, data.Length)

                Dim written As Int32 = 0
                If Not WritePrinter(hPrinter, unmanagedBytes, data.Length, written) Then
                    ThrowLastWin32("WritePrinter failed.")
                End If

                ' A partial write is treated as a failure rather than retrying the remainder.
                If written <> data.Length Then
                    Throw New InvalidOperationException($"WritePrinter wrote {written} of {data.Length} bytes.")
                End If

                If Not EndPagePrinter(hPrinter) Then
                    ThrowLastWin32("EndPagePrinter failed.")
                End If

                If Not EndDocPrinter(hPrinter) Then
                    ThrowLastWin32("EndDocPrinter failed.")
                End If
            Finally
                ' Cleanup runs whether or not a step threw, so the buffer and the printer handle
                ' are released on every path; the zero checks skip anything that was never
                ' acquired.
                If unmanagedBytes <> IntPtr.Zero Then Marshal.FreeHGlobal(unmanagedBytes)
                If hPrinter <> IntPtr.Zero Then ClosePrinter(hPrinter)
            End Try
        End Sub

        Private Shared Sub ThrowLastWin32(message As String)
            Throw New Win32Exception(Marshal.GetLastWin32Error(), message)
        End Sub

    End Class

End Namespace
