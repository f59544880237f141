' Finds calibration profiles for a printer and mode and saves them. Stored profiles live in a
' folder with one file per printer/mode pair, named from a sanitized printer name, plus the single
' active file owned by PrinterCalibrationProfile. SaveProfile writes both files.
' LoadForPrinterSafe searches in a fixed order: profiles that name the printer first, then
' profiles with no printer name, and finally a new default stamped with the requested printer and
' mode. The two Has… functions check the same sources as booleans. Printer names are compared
' trimmed and ignoring case, and a blank name never counts as a match.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.IO
Imports BarcodeTemplate.Core.Models

Namespace Printing
    Public NotInheritable Class PrinterCalibrationProfileStore
        ''' <summary>
        ''' The private constructor blocks instances, so every member is called on the type.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Sits next to the active file under the same application-data subfolder.
        ''' </summary>
        Public Shared Function ProfilesFolderName() As String
            Return Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "BarcodeTemplateSuite",
                "printer-calibration-profiles")
        End Function

        Public Shared Function LoadActiveSafe() As PrinterCalibrationProfile
            Return PrinterCalibrationProfile.LoadDefaultSafe()
        End Function

        ''' <summary>
        ''' An error while listing or reading stops the loop and keeps the profiles loaded so far.
        ''' The list is sorted by printer name, then by the PrinterMode enum value, then by profile
        ''' name, each ignoring case under the current culture.
        ''' </summary>
        Public Shared Function LoadProfilesSafe() As List(Of PrinterCalibrationProfile)
            Dim result As New List(Of PrinterCalibrationProfile)()

            Try
                Dim folder = ProfilesFolderName()
                If Directory.Exists(folder) = False Then Return result

                For Each fileName In Directory.GetFiles(folder, "*.txt")
                    Dim profile = PrinterCalibrationProfile.LoadSafe(fileName)
                    If profile IsNot Nothing Then
                        profile.Normalize()
                        result.Add(profile)
                    End If
                Next
            Catch
            End Try

            result.Sort(Function(left, right)
                            Dim nameCompare = StringComparer.CurrentCultureIgnoreCase.Compare(left.PrinterName, right.PrinterName)
                            If nameCompare <> 0 Then Return nameCompare

                            Dim modeCompare = left.PrinterMode.CompareTo(right.PrinterMode)
                            If modeCompare <> 0 Then Return modeCompare

                            Return StringComparer.CurrentCultureIgnoreCase.Compare(left.ProfileName, right.ProfileName)
                        End Function)
            Return result
        End Function

        ''' <summary>
        ''' A blank printerName never passes SamePrinter, so for it only the printerless steps or
        ''' the fresh default can answer.
        ''' </summary>
        Public Shared Function LoadForPrinterSafe(printerName As String, mode As PrinterMode) As PrinterCalibrationProfile
            Dim selectedPrinter = (If(printerName, "")).Trim()

            ' Without this existence check, LoadSafe would return a default with a blank printer
            ' in WindowsBitmap mode, and the printerless step below would hand that back as if a
            ' profile had been saved.
            Dim active = If(File.Exists(PrinterCalibrationProfile.DefaultProfileFileName()), LoadActiveSafe(), Nothing)
            If active IsNot Nothing Then
                active.Normalize()
                If active.PrinterMode = mode AndAlso SamePrinter(active.PrinterName, selectedPrinter) Then Return active
            End If

            ' The file's contents are checked again because sanitizing can map different printers
            ' to one file name: "HP/1" and "HP 1" both become "HP_1_<mode>.txt".
            Dim printerFallbackPath = ProfileFileNameForPrinter(selectedPrinter, mode)
            If File.Exists(printerFallbackPath) Then
                Dim printerFallback = PrinterCalibrationProfile.LoadSafe(printerFallbackPath)
                printerFallback.Normalize()
                If printerFallback.PrinterMode = mode AndAlso SamePrinter(printerFallback.PrinterName, selectedPrinter) Then Return printerFallback
            End If

            ' Next, use the newest profile that names the same printer, even when
            ' filenames or folders disagree with older builds of the app.
            Dim profiles = LoadProfilesNewestFirstSafe()
            For Each candidate In profiles
                If candidate.PrinterMode = mode AndAlso SamePrinter(candidate.PrinterName, selectedPrinter) Then Return candidate
            Next

            ' Compatibility with early beta profiles that might have been saved
            ' without a printer name. Never use those first; they are ambiguous.
            If active IsNot Nothing AndAlso active.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(active.PrinterName) Then Return active

            ' A blank printer name maps to "AnyPrinter_<mode>.txt".
            Dim legacyPath = ProfileFileNameForPrinter("", mode)
            If File.Exists(legacyPath) Then
                Dim legacy = PrinterCalibrationProfile.LoadSafe(legacyPath)
                legacy.Normalize()
                If legacy.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(legacy.PrinterName) Then Return legacy
            End If

            For Each candidate In profiles
                If candidate.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(candidate.PrinterName) Then Return candidate
            Next

            ' This default is not saved here. If it is later passed to SaveProfile, it lands in
            ' this printer's own file.
            Dim fallbackProfile = PrinterCalibrationProfile.CreateDefault()
            fallbackProfile.PrinterName = selectedPrinter
            fallbackProfile.PrinterMode = mode
            Return fallbackProfile
        End Function

        ''' <summary>
        ''' Checks the same three named-printer sources as LoadForPrinterSafe, in the same order.
        ''' The order of the folder scan does not matter for a yes/no answer.
        ''' </summary>
        Public Shared Function HasExactProfileForPrinter(printerName As String, mode As PrinterMode) As Boolean
            Dim selectedPrinter = (If(printerName, "")).Trim()
            Dim activePath = PrinterCalibrationProfile.DefaultProfileFileName()
            If File.Exists(activePath) Then
                Dim active = PrinterCalibrationProfile.LoadSafe(activePath)
                If active.PrinterMode = mode AndAlso SamePrinter(active.PrinterName, selectedPrinter) Then Return True
            End If

            Dim filePath = ProfileFileNameForPrinter(selectedPrinter, mode)
            If File.Exists(filePath) Then
                Dim profile = PrinterCalibrationProfile.LoadSafe(filePath)
                If profile.PrinterMode = mode AndAlso SamePrinter(profile.PrinterName, selectedPrinter) Then Return True
            End If

            For Each profile In LoadProfilesSafe()
                If profile.PrinterMode = mode AndAlso SamePrinter(profile.PrinterName, selectedPrinter) Then Return True
            Next

            Return False
        End Function

        ''' <summary>
        ''' Also counts printerless profiles, matching the later steps of LoadForPrinterSafe. It
        ''' returns True when that lookup would find a stored profile instead of building the fresh
        ''' default.
        ''' </summary>
        Public Shared Function HasProfileForPrinter(printerName As String, mode As PrinterMode) As Boolean
            If HasExactProfileForPrinter(printerName, mode) Then Return True

            Dim activePath = PrinterCalibrationProfile.DefaultProfileFileName()
            If File.Exists(activePath) Then
                Dim active = PrinterCalibrationProfile.LoadSafe(activePath)
                If active.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(active.PrinterName) Then Return True
            End If

            Dim legacyPath = ProfileFileNameForPrinter("", mode)
            If File.Exists(legacyPath) Then
                Dim legacy = PrinterCalibrationProfile.LoadSafe(legacyPath)
                If legacy.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(legacy.PrinterName) Then Return True
            End If

            For Each profile In LoadProfilesSafe()
                If profile.PrinterMode = mode AndAlso String.IsNullOrWhiteSpace(profile.PrinterName) Then Return True
            Next

            Return False
        End Function

        ''' <summary>
        ''' Writes the printer/mode file first and then the active file, so the active file always
        ''' holds the last profile saved and any earlier profile for the same printer and mode is
        ''' overwritten.
        ''' </summary>
        Public Shared Sub SaveProfile(profile As PrinterCalibrationProfile)
            If profile Is Nothing Then Throw New ArgumentNullException(NameOf(profile))
            profile.Normalize()

            Directory.CreateDirectory(ProfilesFolderName())
            profile.Save(ProfileFileNameForPrinter(profile.PrinterName, profile.PrinterMode))

            ' Keep the legacy singular file updated for simple installations,
            ' but the printer-named file is the authoritative one used for printing.
            profile.Save(PrinterCalibrationProfile.DefaultProfileFileName())
        End Sub

        ''' <summary>
        ''' The printer " Zebra ZD420 " in WindowsBitmap mode gives "Zebra_ZD420_WindowsBitmap.txt".
        ''' </summary>
        Public Shared Function ProfileFileNameForPrinter(printerName As String, mode As PrinterMode) As String
            Dim printerPart = If(String.IsNullOrWhiteSpace(printerName), "AnyPrinter", printerName.Trim())
            Dim modePart = mode.ToString()
            Dim safeName = SafeFilePart(printerPart & "_" & modePart)
            Return Path.Combine(ProfilesFolderName(), safeName & ".txt")
        End Function

        Private Shared Function LoadProfilesNewestFirstSafe() As List(Of PrinterCalibrationProfile)
            Dim result As New List(Of PrinterCalibrationProfile)()
            Try
                Dim folder = ProfilesFolderName()
                If Directory.Exists(folder) = False Then Return result

                Dim files = Directory.GetFiles(folder, "*.txt")
                ' The comparer puts right before left, so the sort is newest first by UTC last
                ' write time.
                Array.Sort(files, Function(left As String, right As String) File.GetLastWriteTimeUtc(right).CompareTo(File.GetLastWriteTimeUtc(left)))
                For Each fileName In files
                    Dim profile = PrinterCalibrationProfile.LoadSafe(fileName)
                    If profile IsNot Nothing Then
                        profile.Normalize()
                        result.Add(profile)
                    End If
                Next
            Catch
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Two blank names do not match each other either, which is why printerless profiles need
        ''' their own lookup steps.
        ''' </summary>
        Private Shared Function SamePrinter(left As String, right As String) As Boolean
            If String.IsNullOrWhiteSpace(left) OrElse String.IsNullOrWhiteSpace(right) Then Return False
            Return String.Equals(left.Trim(), right.Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Whitespace, characters that are invalid in file names and anything other than letters,
        ''' digits, "_", "-" or "." become "_". "HP: Laser #2" becomes "HP__Laser__2".
        ''' </summary>
        Private Shared Function SafeFilePart(value As String) As String
            Dim invalid = Path.GetInvalidFileNameChars()
            Dim builder As New System.Text.StringBuilder()
            For Each ch In If(value, "")
                If Char.IsWhiteSpace(ch) OrElse Array.IndexOf(invalid, ch) >= 0 Then
                    builder.Append("_"c)
                ElseIf Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "-"c OrElse ch = "."c Then
                    builder.Append(ch)
                Else
                    builder.Append("_"c)
                End If
            Next
            ' Trims only leading and trailing underscores. Inner runs are kept, so the result
            ' stays close to the printer name.
            Dim result = builder.ToString().Trim("_"c)
            If result.Length = 0 Then result = "Default"
            ' A name longer than 120 characters loses its tail, which can include the mode suffix.
            ' The lookups compare the mode and printer read from the file's contents instead of
            ' trusting the file name.
            If result.Length > 120 Then result = result.Substring(0, 120)
            Return result
        End Function

    End Class
End Namespace
