' Reports whether code runs inside a designer. It returns True when LicenseManager reports
' design-time use or the host process is devenv or blend; any error gives False.
Imports System
Imports System.ComponentModel

Public Module DesignTime
    Public Function InDesigner() As Boolean
        Try
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
                Return True
            End If

            Dim processName As String = Process.GetCurrentProcess().ProcessName.ToLowerInvariant()
            If processName = "devenv" OrElse processName = "blend" Then
                Return True
            End If
        Catch
        End Try

        Return False
    End Function
End Module
