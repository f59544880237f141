' Holds the print-time calibration settings for one printer and mode, and stores them as a plain
' text file of key=value lines. LoadSafe splits the file into a case-insensitive dictionary.
' FromValues lays those values over a default profile, parsing each one with a fallback, and then
' calls Normalize to clamp the ranges. Save also normalizes first and writes through
' ToKeyValueText, which uses the invariant culture, so a saved file reads back to the same values
' on any machine locale. The DPI and offset helpers turn the millimeter offsets into printer dots
' for a given resolution.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports BarcodeTemplate.Core.Models

Namespace Printing
    Public Class PrinterCalibrationProfile
        Public Property ProfileName As String = "Default"
        Public Property PrinterName As String = ""
        Public Property PrinterMode As PrinterMode = PrinterMode.WindowsBitmap

        ' WYSIWYG-ish calibration fields (millimeters).
        ' Left/top are real physical offsets for each printed label.
        ' Negative values are kept because printer drivers may have their own printable-area origin.
        Public Property XOffsetMm As Decimal = 0D
        Public Property YOffsetMm As Decimal = 0D
        ''' <summary>
        ''' Normalize clamps this to 50–150, so a file value of 200 comes back as 150.
        ''' </summary>
        Public Property ScalePercent As Decimal = 100D

        ' 0 = no DPI override. Use the template/profile DPI when exported.
        Public Property HeadDpiX As Integer = 0
        ''' <summary>
        ''' When this is 0, EffectiveDpiY falls back to HeadDpiX before it uses the template DPI.
        ''' Nonzero overrides on both axes are clamped to 50–2400.
        ''' </summary>
        Public Property HeadDpiY As Integer = 0

        ''' <summary>
        ''' Gray level on a 0–255 scale, clamped by Normalize.
        ''' </summary>
        Public Property MonochromeThreshold As Integer = 160
        Public Property DitherMode As MonochromeDitherMode = MonochromeDitherMode.Threshold

        ' NiimBot "B" labels are easier to read on thermal printers with slightly darker bars/text.
        ' Keep this as a print-time profile setting so the source template remains independent.
        Public Property Darkness As Integer = 10

        ' NiimBot speed/quality. Lower values can produce cleaner 1D barcode bars
        ' on small thermal printheads; values near 1 are too fast and may look noisy.
        Public Property Speed As Integer = 4
        ''' <summary>
        ''' Free text that is not checked against any list. Normalize only replaces a blank value
        ''' with "Gap label".
        ''' </summary>
        Public Property MediaMode As String = "Gap label"
        Public Property WindowsBitmapLayoutMode As WindowsBitmapLayoutMode = WindowsBitmapLayoutMode.Auto

        Public Shared Function CreateDefault() As PrinterCalibrationProfile
            Return New PrinterCalibrationProfile()
        End Function

        ''' <summary>
        ''' The single "active" profile file, under roaming application data. The profile store
        ''' reads and writes this same path.
        ''' </summary>
        Public Shared Function DefaultProfileFileName() As String
            Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BarcodeTemplateSuite", "printer-calibration.txt")
        End Function

        Public Shared Function LoadDefaultSafe() As PrinterCalibrationProfile
            Return LoadSafe(DefaultProfileFileName())
        End Function

        ''' <summary>
        ''' Returns a default profile for a blank name, a missing file or any exception while
        ''' reading, so callers never see a failure. Lines with no "=" or a leading "=" are skipped.
        ''' Keys are trimmed and matched ignoring case, and a repeated key keeps its last value.
        ''' Only the first "=" splits a line, so a value may itself contain "=": "MediaMode = a=b"
        ''' gives key "MediaMode" and value "a=b".
        ''' </summary>
        Public Shared Function LoadSafe(fileName As String) As PrinterCalibrationProfile
            Try
                If String.IsNullOrWhiteSpace(fileName) OrElse System.IO.File.Exists(fileName) = False Then Return CreateDefault()

                Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each rawLine In System.IO.File.ReadAllLines(fileName)
                    Dim line = rawLine
                    Dim separatorIndex = line.IndexOf("="c)
                    If separatorIndex <= 0 Then Continue For
                    values(line.Substring(0, separatorIndex).Trim()) = line.Substring(separatorIndex + 1).Trim()
                Next

                Return FromValues(values)
            Catch
                Return CreateDefault()
            End Try
        End Function

        ''' <summary>
        ''' Starts from defaults, so a missing key keeps its default and an unparseable number or
        ''' enum name falls back to the default value. A null dictionary returns a plain default
        ''' profile.
        ''' </summary>
        Public Shared Function FromValues(values As IDictionary(Of String, String)) As PrinterCalibrationProfile
            Dim profile = CreateDefault()
            If values Is Nothing Then Return profile

            profile.ProfileName = GetValue(values, "ProfileName", profile.ProfileName)
            profile.PrinterName = GetValue(values, "PrinterName", profile.PrinterName)
            profile.PrinterMode = ParsePrinterMode(GetValue(values, "PrinterMode", profile.PrinterMode.ToString()), profile.PrinterMode)
            profile.XOffsetMm = ParseDecimal(GetValue(values, "XOffsetMm", "0"), profile.XOffsetMm)
            profile.YOffsetMm = ParseDecimal(GetValue(values, "YOffsetMm", "0"), profile.YOffsetMm)
            profile.ScalePercent = ParseDecimal(GetValue(values, "ScalePercent", "100"), profile.ScalePercent)
            profile.HeadDpiX = ParseInteger(GetValue(values, "HeadDpiX", "0"), profile.HeadDpiX)
            profile.HeadDpiY = ParseInteger(GetValue(values, "HeadDpiY", "0"), profile.HeadDpiY)
            profile.MonochromeThreshold = ParseInteger(GetValue(values, "MonochromeThreshold", "160"), profile.MonochromeThreshold)
            ' The "MonochromeDitherMode" key wins, and a file that only has "DitherMode" is still
            ' read. ToKeyValueText writes only the first key.
            profile.DitherMode = ParseMonochromeDitherMode(GetValue(values, "MonochromeDitherMode", GetValue(values, "DitherMode", profile.DitherMode.ToString())), profile.DitherMode)
            profile.Darkness = ParseInteger(GetValue(values, "Darkness", "10"), profile.Darkness)
            profile.Speed = ParseInteger(GetValue(values, "Speed", "4"), profile.Speed)
            profile.MediaMode = GetValue(values, "MediaMode", profile.MediaMode)
            profile.WindowsBitmapLayoutMode = ParseWindowsBitmapLayoutMode(GetValue(values, "WindowsBitmapLayoutMode", profile.WindowsBitmapLayoutMode.ToString()), profile.WindowsBitmapLayoutMode)
            ' Clamps after parsing, so out-of-range file values such as Speed=20 or
            ' MonochromeThreshold=-5 become 14 and 0.
            profile.Normalize()

            Return profile
        End Function

        ''' <summary>
        ''' Normalizes this instance in place before writing, so the caller's object changes too.
        ''' Creates any missing parent folder and overwrites an existing file.
        ''' </summary>
        Public Sub Save(fileName As String)
            If String.IsNullOrWhiteSpace(fileName) Then Throw New ArgumentException("Calibration file name is required.", NameOf(fileName))

            Normalize()

            Dim directory = System.IO.Path.GetDirectoryName(fileName)
            If String.IsNullOrWhiteSpace(directory) = False Then System.IO.Directory.CreateDirectory(directory)
            System.IO.File.WriteAllText(fileName, ToKeyValueText())
        End Sub

        ''' <summary>
        ''' Numbers use the invariant culture, so 1.5 is always written as "1.5" and ParseDecimal's
        ''' first, invariant attempt reads it back. Enums are written by name, and the text ends
        ''' with a trailing newline.
        ''' </summary>
        Public Function ToKeyValueText() As String
            Dim invariant = CultureInfo.InvariantCulture
            Dim lines As New List(Of String) From {
                "ProfileName=" & ProfileName,
                "PrinterName=" & PrinterName,
                "PrinterMode=" & PrinterMode.ToString(),
                "XOffsetMm=" & XOffsetMm.ToString(invariant),
                "YOffsetMm=" & YOffsetMm.ToString(invariant),
                "ScalePercent=" & ScalePercent.ToString(invariant),
                "HeadDpiX=" & HeadDpiX.ToString(invariant),
                "HeadDpiY=" & HeadDpiY.ToString(invariant),
                "MonochromeThreshold=" & MonochromeThreshold.ToString(invariant),
                "MonochromeDitherMode=" & DitherMode.ToString(),
                "Darkness=" & Darkness.ToString(invariant),
                "Speed=" & Speed.ToString(invariant),
                "MediaMode=" & MediaMode,
                "WindowsBitmapLayoutMode=" & WindowsBitmapLayoutMode.ToString()
            }
            Return String.Join(Environment.NewLine, lines.ToArray()) & Environment.NewLine
        End Function

        ''' <summary>
        ''' Clamps scale, DPI overrides, threshold, darkness and speed into their ranges. The X/Y
        ''' offsets are left unclamped, so negative values survive. A null PrinterName becomes "".
        ''' </summary>
        Public Sub Normalize()
            If String.IsNullOrWhiteSpace(ProfileName) Then ProfileName = "Default"
            PrinterName = (If(PrinterName, "")).Trim()
            If ScalePercent < 50D Then ScalePercent = 50D
            If ScalePercent > 150D Then ScalePercent = 150D
            HeadDpiX = NormalizeDpiOverride(HeadDpiX)
            HeadDpiY = NormalizeDpiOverride(HeadDpiY)
            If MonochromeThreshold < 0 Then MonochromeThreshold = 0
            If MonochromeThreshold > 255 Then MonochromeThreshold = 255
            If Darkness < 0 Then Darkness = 0
            If Darkness > 30 Then Darkness = 30
            If Speed < 1 Then Speed = 1
            If Speed > 14 Then Speed = 14
            If String.IsNullOrWhiteSpace(MediaMode) Then MediaMode = "Gap label"
        End Sub

        ''' <summary>
        ''' A positive override wins. Otherwise the template DPI is used, raised to at least 1:
        ''' HeadDpiX=0 with templateDpi=0 gives 1.
        ''' </summary>
        Public Function EffectiveDpiX(templateDpi As Integer) As Integer
            If HeadDpiX > 0 Then Return HeadDpiX
            Return Math.Max(1, templateDpi)
        End Function

        ''' <summary>
        ''' Uses the X override when only X is set, so one value can cover both axes: HeadDpiX=300
        ''' and HeadDpiY=0 give 300.
        ''' </summary>
        Public Function EffectiveDpiY(templateDpi As Integer) As Integer
            If HeadDpiY > 0 Then Return HeadDpiY
            If HeadDpiX > 0 Then Return HeadDpiX
            Return Math.Max(1, templateDpi)
        End Function

        Public Function OffsetXDots(dpi As Integer) As Integer
            Return MmToDots(XOffsetMm, dpi)
        End Function

        Public Function OffsetYDots(dpi As Integer) As Integer
            Return MmToDots(YOffsetMm, dpi)
        End Function

        ''' <summary>
        ''' A dpi of 0 or less is treated as 1. At 203 dpi there are 203/25.4 ≈ 7.992 dots per mm,
        ''' so 2.5 mm gives 19.98, which rounds to 20. Midpoints round away from zero, so -0.5 dot
        ''' becomes -1 rather than 0.
        ''' </summary>
        Public Shared Function MmToDots(mm As Decimal, dpi As Integer) As Integer
            Dim dotsPerMm = CDec(Math.Max(1, dpi)) / 25.4D
            Return CInt(Math.Round(mm * dotsPerMm, MidpointRounding.AwayFromZero))
        End Function

        ''' <summary>
        ''' A value of 0 or less means no override. Any other value is clamped: 30 becomes 50 and
        ''' 3000 becomes 2400.
        ''' </summary>
        Private Shared Function NormalizeDpiOverride(value As Integer) As Integer
            If value <= 0 Then Return 0
            Return Math.Max(50, Math.Min(2400, value))
        End Function

        ''' <summary>
        ''' A key that is present but empty returns "". Numeric fields then fail to parse and take
        ''' their fallback, while text fields keep the empty string until Normalize resets
        ''' ProfileName or MediaMode.
        ''' </summary>
        Private Shared Function GetValue(values As IDictionary(Of String, String), key As String, fallback As String) As String
            Dim value As String = Nothing
            If values IsNot Nothing AndAlso values.TryGetValue(key, value) Then Return value
            Return fallback
        End Function

        ''' <summary>
        ''' Tries the invariant culture first so "1.5" reads the same everywhere. The current
        ''' culture comes second to accept hand-edited values such as "1,5" on comma-decimal
        ''' locales.
        ''' </summary>
        Private Shared Function ParseDecimal(value As String, fallback As Decimal) As Decimal
            Dim result As Decimal
            If Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, result) Then Return result
            If Decimal.TryParse(value, NumberStyles.Any, CultureInfo.CurrentCulture, result) Then Return result
            Return fallback
        End Function

        ''' <summary>
        ''' Same two-step order as ParseDecimal: invariant culture first, then the current culture.
        ''' </summary>
        Private Shared Function ParseInteger(value As String, fallback As Integer) As Integer
            Dim result As Integer
            If Integer.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, result) Then Return result
            If Integer.TryParse(value, NumberStyles.Integer, CultureInfo.CurrentCulture, result) Then Return result
            Return fallback
        End Function

        ''' <summary>
        ''' Enum names match ignoring case, and Enum.Parse also accepts numeric strings. An empty or
        ''' unknown name throws, which is caught and turned into the fallback.
        ''' </summary>
        Private Shared Function ParsePrinterMode(value As String, fallback As PrinterMode) As PrinterMode
            Try
                Return CType([Enum].Parse(GetType(PrinterMode), value, True), PrinterMode)
            Catch
                Return fallback
            End Try
        End Function

        Private Shared Function ParseMonochromeDitherMode(value As String, fallback As MonochromeDitherMode) As MonochromeDitherMode
            Try
                Return CType([Enum].Parse(GetType(MonochromeDitherMode), value, True), MonochromeDitherMode)
            Catch
                Return fallback
            End Try
        End Function

        Private Shared Function ParseWindowsBitmapLayoutMode(value As String, fallback As WindowsBitmapLayoutMode) As WindowsBitmapLayoutMode
            Try
                Return CType([Enum].Parse(GetType(WindowsBitmapLayoutMode), value, True), WindowsBitmapLayoutMode)
            Catch
                Return fallback
            End Try
        End Function
    End Class

End Namespace
