Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

Namespace EllaRa
''' <summary>
''' One spooler job on a named printer: the constructor opens the printer and starts the document
''' in the given data type, WritePage sends one page of bytes, CompleteJob ends the document and
''' releases the printer. Built on the winspool declarations in NativeMethods.
''' </summary>
Public Class GdiPrintJob
    Private _printerHandle As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' outputFileName, when given, makes the spooler write the job to that file instead of the
    ''' port.
    ''' </summary>
    Public Sub New(printerName As String, dataType As GdiPrintJobDataType, jobName As String, outputFileName As String)
        If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))

        If Not NativeMethods.OpenPrinter(printerName.Normalize(), _printerHandle, IntPtr.Zero) Then
            Throw New Win32Exception(Marshal.GetLastWin32Error(), "OpenPrinter failed for " & printerName)
        End If

        Dim docInfo As New NativeMethods.DOC_INFO_1 With {
            .DocName = jobName,
            .OutputFile = outputFileName,
            .Datatype = SpoolerDataTypeName(dataType)
        }
        Dim docInfoPointer As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(docInfo))
        Try
            Marshal.StructureToPtr(docInfo, docInfoPointer, False)
            If NativeMethods.StartDocPrinter(_printerHandle, 1, docInfoPointer) = 0 Then
                Dim failure As New Win32Exception(Marshal.GetLastWin32Error(), "StartDocPrinter failed for " & printerName)
                NativeMethods.ClosePrinter(_printerHandle)
                _printerHandle = IntPtr.Zero
                Throw failure
            End If
        Finally
            Marshal.FreeHGlobal(docInfoPointer)
        End Try
    End Sub

    ''' <summary>
    ''' The spooler's name of each data type (Unknown lets the printer's default apply).
    ''' </summary>
    Private Shared Function SpoolerDataTypeName(dataType As GdiPrintJobDataType) As String
        Select Case dataType
            Case GdiPrintJobDataType.Raw : Return "RAW"
            Case GdiPrintJobDataType.RawAppendFF : Return "RAW [FF appended]"
            Case GdiPrintJobDataType.RawAuto : Return "RAW [FF auto]"
            Case GdiPrintJobDataType.NtEmf1003 : Return "NT EMF 1.003"
            Case GdiPrintJobDataType.NtEmf1006 : Return "NT EMF 1.006"
            Case GdiPrintJobDataType.NtEmf1007 : Return "NT EMF 1.007"
            Case GdiPrintJobDataType.NtEmf1008 : Return "NT EMF 1.008"
            Case GdiPrintJobDataType.Text : Return "TEXT"
            Case GdiPrintJobDataType.XpsPass : Return "XPS_PASS"
            Case GdiPrintJobDataType.Xps2Gdi : Return "XPS2GDI"
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Sends the stream, from its current position to its end, as one page.
    ''' </summary>
    Public Sub WritePage(data As Stream)
        If _printerHandle = IntPtr.Zero Then Throw New InvalidOperationException("The print job is already complete.")

        Dim bytes As Byte()
        Using buffer As New MemoryStream()
            data.CopyTo(buffer)
            bytes = buffer.ToArray()
        End Using

        If Not NativeMethods.StartPagePrinter(_printerHandle) Then Throw New Win32Exception(Marshal.GetLastWin32Error(), "StartPagePrinter failed.")
        Try
            Dim written As UInteger = 0
            If Not NativeMethods.WritePrinter(_printerHandle, bytes, CUInt(bytes.Length), written) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error(), "WritePrinter failed.")
            End If
        Finally
            NativeMethods.EndPagePrinter(_printerHandle)
        End Try
    End Sub

    Public Sub CompleteJob()
        If _printerHandle = IntPtr.Zero Then Return
        Try
            If Not NativeMethods.EndDocPrinter(_printerHandle) Then Throw New Win32Exception(Marshal.GetLastWin32Error(), "EndDocPrinter failed.")
        Finally
            NativeMethods.ClosePrinter(_printerHandle)
            _printerHandle = IntPtr.Zero
        End Try
    End Sub
End Class
End Namespace
