' Builds a per-printer calibration profile without altering the one passed in.
' CreateEffectiveProfile works on a CopyProfile duplicate and stamps it with the printer name and
' mode. Only in WindowsBitmap mode does it fill missing head DPI from the Windows driver. It tries
' the driver's default page resolution first and a measurement Graphics second, accepting each
' only within 50–2400 DPI; any exception leaves the DPI as it was. Normalize runs both before and
' after the lookup.
Imports System.Drawing.Printing
Imports BarcodeTemplate.Core.Models

Namespace Printing

    ''' <summary>
    ''' Creates a normalized effective calibration profile for one concrete printer.
    ''' It never changes template coordinates.
    ''' </summary>
    Public NotInheritable Class PrinterResolutionResolver

        Private Sub New()
        End Sub

        Public Shared Function CreateEffectiveProfile(profile As PrinterCalibrationProfile, printerName As String, mode As PrinterMode) As PrinterCalibrationProfile
            ' Working on a copy keeps the caller's profile unchanged; a Nothing profile starts
            ' from CreateDefault.
            Dim effective As PrinterCalibrationProfile = CopyProfile(If(profile, PrinterCalibrationProfile.CreateDefault()))
            ' A Nothing printerName keeps the name already stored in the profile, but the driver
            ' lookup below also needs a non-blank printerName.
            effective.PrinterName = If(printerName, effective.PrinterName)
            effective.PrinterMode = mode
            effective.Normalize()

            If mode <> PrinterMode.WindowsBitmap Then
                Return effective
            End If

            ' DPI already set on both axes takes precedence over anything the driver reports.
            If effective.HeadDpiX > 0 AndAlso effective.HeadDpiY > 0 Then
                Return effective
            End If

            If String.IsNullOrWhiteSpace(printerName) Then
                Return effective
            End If

            Try
                Dim settings As New PrinterSettings()
                settings.PrinterName = printerName
                If Not settings.IsValid Then Return effective

                Dim dpi As PrinterResolution = settings.DefaultPageSettings.PrinterResolution
                If dpi IsNot Nothing Then
                    ' Each axis is filled only while it is still unset, so an explicit value on
                    ' one axis is never overwritten by the driver.
                    If effective.HeadDpiX <= 0 AndAlso IsUsableDpi(dpi.X) Then effective.HeadDpiX = dpi.X
                    If effective.HeadDpiY <= 0 AndAlso IsUsableDpi(dpi.Y) Then effective.HeadDpiY = dpi.Y
                End If

                ' The measurement Graphics is queried only when the default resolution left an
                ' axis unset or out of range.
                If effective.HeadDpiX <= 0 OrElse effective.HeadDpiY <= 0 Then
                    Using g As Drawing.Graphics = settings.CreateMeasurementGraphics()
                        If g IsNot Nothing Then
                            Dim measuredX As Integer = SafeDpi(g.DpiX)
                            Dim measuredY As Integer = SafeDpi(g.DpiY)
                            If effective.HeadDpiX <= 0 AndAlso measuredX > 0 Then effective.HeadDpiX = measuredX
                            If effective.HeadDpiY <= 0 AndAlso measuredY > 0 Then effective.HeadDpiY = measuredY
                        End If
                    End Using
                End If
            Catch
                ' The template DPI remains a safe fallback.
            End Try

            ' A driver that reported only X yields square DPI: X 300 with Y unset becomes 300 ×
            ' 300.
            If effective.HeadDpiY <= 0 AndAlso effective.HeadDpiX > 0 Then
                effective.HeadDpiY = effective.HeadDpiX
            End If

            effective.Normalize()
            Return effective
        End Function

        ''' <summary>
        ''' Copies the listed settings into a new instance, so later edits to the result leave the
        ''' source untouched; a Nothing profile produces a copy of the defaults.
        ''' </summary>
        Public Shared Function CopyProfile(profile As PrinterCalibrationProfile) As PrinterCalibrationProfile
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()

            Return New PrinterCalibrationProfile With {
                .ProfileName = profile.ProfileName,
                .PrinterName = profile.PrinterName,
                .PrinterMode = profile.PrinterMode,
                .XOffsetMm = profile.XOffsetMm,
                .YOffsetMm = profile.YOffsetMm,
                .ScalePercent = profile.ScalePercent,
                .HeadDpiX = profile.HeadDpiX,
                .HeadDpiY = profile.HeadDpiY,
                .MonochromeThreshold = profile.MonochromeThreshold,
                .DitherMode = profile.DitherMode,
                .Darkness = profile.Darkness,
                .Speed = profile.Speed,
                .MediaMode = profile.MediaMode,
                .WindowsBitmapLayoutMode = profile.WindowsBitmapLayoutMode
            }
        End Function

        Private Shared Function SafeDpi(value As Single) As Integer
            If Single.IsNaN(value) OrElse Single.IsInfinity(value) Then Return 0
            ' Rounds half away from zero and returns 0 for anything outside the usable range, so
            ' callers can simply test for "> 0".
            Dim rounded As Integer = CInt(Math.Round(CDbl(value), MidpointRounding.AwayFromZero))
            Return If(IsUsableDpi(rounded), rounded, 0)
        End Function

        Private Shared Function IsUsableDpi(value As Integer) As Boolean
            Return value >= 50 AndAlso value <= 2400
        End Function

    End Class

End Namespace
