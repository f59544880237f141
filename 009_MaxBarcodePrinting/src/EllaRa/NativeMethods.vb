' Declares the Unicode winspool entry points and the DOC_INFO_1 record that send raw bytes to a
' Windows printer. A caller opens a handle with OpenPrinter, then calls StartDocPrinter,
' StartPagePrinter, WritePrinter, EndPagePrinter, EndDocPrinter and ClosePrinter, in that order.
' SetLastError lets Marshal.GetLastWin32Error report why a call returned False or zero.
Imports System
Imports System.Runtime.InteropServices

Namespace EllaRa
Friend Class NativeMethods
    ' Structure and API declarations:
    <StructLayout(LayoutKind.Sequential)>
    Friend Structure DOC_INFO_1
        ''' <summary>
        ''' StartDocPrinter takes this record as an IntPtr, so it must be marshalled to unmanaged
        ''' memory before the call and freed afterwards.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)>
        Public DocName As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Public OutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Public Datatype As String
    End Structure

    <DllImport("winspool.Drv", EntryPoint:="OpenPrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function OpenPrinter(ByVal szPrinter As String, ByRef hPrinter As IntPtr, ByVal pd As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The returned job identifier is zero on failure.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="StartDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Int32, ByVal di As IntPtr) As UInt32
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' SizeParamIndex 2 ties the marshalled array length to dwCount, and dwWritten can come back
    ''' smaller than dwCount.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function WritePrinter(ByVal hPrinter As IntPtr, <MarshalAs(UnmanagedType.LPArray, SizeParamIndex:=2)> ByVal pBytes As Byte(), ByVal dwCount As UInt32, ByRef dwWritten As UInt32) As Boolean
    End Function
End Class
End Namespace
