Imports System.IO
Imports System.IO.Compression
Imports System.Collections.Generic
Imports Newtonsoft.Json.Linq
Imports PrisaVex.NewPOSScreen.CashMainModern

Namespace NewPOSScreen.CashMainModern.Zatca

''' <summary>
''' Reads the first _log.json entry from the selected ZATCA ZIP and converts it
''' into a UI-friendly snapshot. This class has no UI and no POS workflow dependency.
''' </summary>
Public Class ModernZatcaLogParser

    Public Function ParseZip(ByVal zipPath As String) As ZatcaStatusSnapshot
        ' Outcomes: a blank path gives Waiting, a missing file or missing entry gives Warning, and
        ' an archive that cannot be read gives Error. Every other result comes from ParseJson.
        If String.IsNullOrWhiteSpace(zipPath) Then
            Return ZatcaStatusSnapshot.Waiting("No ZATCA ZIP path was provided.")
        End If

        If Not File.Exists(zipPath) Then
            Return New ZatcaStatusSnapshot() With {
                .StatusKind = ZatcaStatusKind.Warning,
                .SourceZipPath = zipPath,
                .Message = "The ZATCA ZIP file could not be found."
            }
        End If

        ' Matches by file-name suffix, so an entry like "INV1_log.json" counts, and the first
        ' match in archive order wins. Throws when the archive could not be read after all
        ' retries.
        Dim jsonText As String = ""
        Try
            jsonText = ReadEntryFromZip(zipPath, "_log.json")
        Catch ex As Exception
            Return New ZatcaStatusSnapshot() With {
                .StatusKind = ZatcaStatusKind.Error,
                .SourceZipPath = zipPath,
                .Message = "Unable to read ZATCA ZIP: " & ex.Message
            }
        End Try
        If String.IsNullOrWhiteSpace(jsonText) Then
            Return New ZatcaStatusSnapshot() With {
                .StatusKind = ZatcaStatusKind.Warning,
                .SourceZipPath = zipPath,
                .Message = "No _log.json file was found in the ZATCA ZIP."
            }
        End If

        Return ParseJson(jsonText, zipPath)
    End Function

    Public Function ParseJson(ByVal jsonString As String, Optional ByVal sourceZipPath As String = "") As ZatcaStatusSnapshot
        Dim snapshot As New ZatcaStatusSnapshot()
        ' Kept even if parsing fails, so the raw text can still be shown.
        snapshot.RawJson = If(jsonString, "")
        snapshot.SourceZipPath = If(sourceZipPath, "")

        ' Any parse error, including a non-object root, becomes an Error snapshot; fields already
        ' set before the failure are kept.
        Try
            Dim root As JObject = JObject.Parse(snapshot.RawJson)
            snapshot.DocRef = ValueOf(root, "docRef")
            ' A missing path yields Nothing and therefore an empty string. A non-string token
            ' becomes its JSON text.
            snapshot.ValidationStatus = ValueOf(root.SelectToken("response.validationResults.status"))
            snapshot.ReportingStatus = ValueOf(root.SelectToken("response.reportingStatus"))
            snapshot.ClearanceStatus = ValueOf(root.SelectToken("response.clearanceStatus"))
            snapshot.SigningTime = ValueOf(root, "signing_time")
            FillMessages(root.SelectToken("response.validationResults.warningMessages"), snapshot.WarningMessages)
            FillMessages(root.SelectToken("response.validationResults.errorMessages"), snapshot.ErrorMessages)

            ' Classification needs the message lists filled first.
            snapshot.StatusKind = Classify(snapshot.ReportingStatus, snapshot.ClearanceStatus, snapshot.WarningMessages.Count, snapshot.ErrorMessages.Count)
            snapshot.Message = BuildMessage(snapshot)
        Catch ex As Exception
            snapshot.StatusKind = ZatcaStatusKind.Error
            snapshot.Message = "Unable to parse ZATCA log: " & ex.Message
        End Try

        Return snapshot
    End Function

    Private Shared Function ReadEntryFromZip(ByVal zipPath As String, ByVal entrySuffix As String) As String
        ' Up to six attempts; each open or read failure before the last sleeps 250 ms, and the
        ' last failure is rethrown, blocking the calling thread
        ' for up to about 1.25 s. An archive without a matching entry is reopened each attempt with
        ' no wait.
        For attempt As Integer = 1 To 6
            Try
                Using archive As ZipArchive = ZipFile.OpenRead(zipPath)
                    For Each entry As ZipArchiveEntry In archive.Entries
                        If entry.Name.EndsWith(entrySuffix, StringComparison.OrdinalIgnoreCase) Then
                            Using reader As New StreamReader(entry.Open())
                                Return reader.ReadToEnd()
                            End Using
                        End If
                    Next
                End Using
            Catch
                If attempt = 6 Then Throw
                System.Threading.Thread.Sleep(250)
            End Try
        Next

        Return ""
    End Function

    Private Shared Function ValueOf(ByVal token As JToken) As String
        If token Is Nothing Then Return ""
        Return token.ToString()
    End Function

    Private Shared Function ValueOf(ByVal parent As JObject, ByVal propertyName As String) As String
        If parent Is Nothing Then Return ""
        Return ValueOf(parent(propertyName))
    End Function

    Private Shared Sub FillMessages(ByVal token As JToken, ByVal target As IList(Of String))

        If token Is Nothing OrElse target Is Nothing Then Return

        ' Blank or absent "message" values are skipped. A child that is not an object makes the
        ' indexer throw, which ParseJson turns into an Error snapshot.
        For Each item As JToken In token.Children()

            Dim msg As String = ValueOf(item("message"))

            If Not String.IsNullOrWhiteSpace(msg) Then
                target.Add(msg)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Precedence: errors, then accepted with warnings, then accepted, then warnings only, then
    ''' Info. For example, REPORTED with 1 warning gives Warning, and no status with no messages
    ''' gives Info. Comparisons ignore case.
    ''' </summary>
    Private Shared Function Classify(ByVal reportingStatus As String, ByVal clearanceStatus As String, ByVal warningCount As Integer, ByVal errorCount As Integer) As ZatcaStatusKind
        Dim reported As Boolean = String.Equals(reportingStatus, "REPORTED", StringComparison.OrdinalIgnoreCase)
        Dim cleared As Boolean = String.Equals(clearanceStatus, "CLEARED", StringComparison.OrdinalIgnoreCase)

        If errorCount > 0 Then Return ZatcaStatusKind.Error
        If (reported OrElse cleared) AndAlso warningCount > 0 Then Return ZatcaStatusKind.Warning
        If reported OrElse cleared Then Return ZatcaStatusKind.Success
        If warningCount > 0 Then Return ZatcaStatusKind.Warning
        Return ZatcaStatusKind.Info
    End Function

    Private Shared Function BuildMessage(ByVal snapshot As ZatcaStatusSnapshot) As String

        Dim text As String =
            "Doc Ref: " & snapshot.DocRef & Environment.NewLine &
            "Status: " & snapshot.ValidationStatus & Environment.NewLine &
            "Reporting: " & snapshot.ReportingStatus & Environment.NewLine &
            "Clearance: " & snapshot.ClearanceStatus & Environment.NewLine &
            "Signed: " & snapshot.SigningTime

        ' Empty lists add no line; entries are joined with " | ".
        If snapshot.WarningMessages.Count > 0 Then
            text &= Environment.NewLine & "Warnings: " & String.Join(" | ", snapshot.WarningMessages.ToArray())
        End If

        If snapshot.ErrorMessages.Count > 0 Then
            text &= Environment.NewLine & "Errors: " & String.Join(" | ", snapshot.ErrorMessages.ToArray())
        End If

        Return text
    End Function

End Class

End Namespace
