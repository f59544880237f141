' Decides whether the version reported by an update server is newer than the running version, and
' explains the outcome in a user-facing message. Evaluate rejects missing data, a blank version
' code or a missing download URL before comparing anything. It then compares the digit groups of
' both version strings through ExtractNumericParts and CompareVersionCodes. The result is an
' UpdateAvailabilityDecision whose Message is set on every path.
Imports PrisaVexUpdater

Public Class UpdateLaunchContext
    Property CurrentVersion As String
    Property ParentProcessId As Integer
    Property Server As String
    Property Database As String
    Property UserId As String
    Property Password As String
    Property ConnectionName As String
    Property AppPath As String
    Property InstallPath As String
End Class

Friend NotInheritable Class UpdateAvailabilityEvaluator

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Every early return leaves UpdateAvailable False and LatestVersion unset; only a strictly
    ''' newer server version fills both.
    ''' </summary>
    Public Shared Function Evaluate(data As LatestVersionData, currentVersion As String) As UpdateAvailabilityDecision
        Dim decision As New UpdateAvailabilityDecision() With {
            .UpdateAvailable = False,
            .Message = "There is no available update."
        }

        If data Is Nothing OrElse data.latest_version Is Nothing Then
            Return decision
        End If

        Dim latest As VersionInfo = data.latest_version
        Dim latestVersion As String = SafeValue(latest.version_code)
        Dim currentVersionSafe As String = SafeValue(currentVersion)

        If String.IsNullOrWhiteSpace(latestVersion) Then
            decision.Message = "The update server did not return a valid latest version."
            Return decision
        End If

        If String.IsNullOrWhiteSpace(SafeValue(latest.download_url)) Then
            decision.Message = "Version " & latestVersion & " is listed, but no download URL is available."
            Return decision
        End If

        ' For example, "1.10.0" against "1.9" gives parts [1,10,0] and [1,9]. The second parts
        ' compare 10 > 9, so the result is 1 and an update is offered.
        Dim comparison As Integer = CompareVersionCodes(latestVersion, currentVersionSafe)

        ' Equal or older server versions both count as no update. For example, "2.0" against
        ' "2.0.0" pads the shorter list with 0 and compares as 0.
        If comparison <= 0 Then
            decision.Message =
                "There is no available update." & Environment.NewLine &
                "Current version: " & currentVersionSafe & Environment.NewLine &
                "Latest server version: " & latestVersion
            Return decision
        End If

        If comparison > 0 Then
            decision.UpdateAvailable = True
            decision.LatestVersion = latest
            decision.Message = "Update is available."
            Return decision
        End If

        If Not String.IsNullOrWhiteSpace(latestVersion) Then
            decision.Message =
                "There is no available update." & Environment.NewLine &
                "Current version: " & currentVersionSafe & Environment.NewLine &
                "Latest server version: " & latestVersion
        End If

        Return decision
    End Function

    ''' <summary>
    ''' Returns 1, -1 or 0 by comparing parts pairwise and treating a missing trailing part as zero.
    ''' Strings with no digits at all compare as equal.
    ''' </summary>
    Private Shared Function CompareVersionCodes(latestVersion As String, currentVersion As String) As Integer
        Dim latestParts As List(Of Integer) = ExtractNumericParts(latestVersion)
        Dim currentParts As List(Of Integer) = ExtractNumericParts(currentVersion)

        Dim maxCount As Integer = Math.Max(latestParts.Count, currentParts.Count)

        For index As Integer = 0 To maxCount - 1
            Dim latestPart As Integer = If(index < latestParts.Count, latestParts(index), 0)
            Dim currentPart As Integer = If(index < currentParts.Count, currentParts(index), 0)

            If latestPart > currentPart Then
                Return 1
            End If

            If latestPart < currentPart Then
                Return -1
            End If
        Next

        If String.Equals(SafeValue(latestVersion), SafeValue(currentVersion), StringComparison.OrdinalIgnoreCase) Then
            Return 0
        End If

        Return 0
    End Function

    Private Shared Function ExtractNumericParts(value As String) As List(Of Integer)
        Dim parts As New List(Of Integer)()

        If String.IsNullOrWhiteSpace(value) Then
            Return parts
        End If

        Dim normalized As String = value

        ' Everything from the first hyphen on is dropped, so a suffix is ignored: "2.3.1-beta4"
        ' yields [2,3,1].
        Dim suffixIndex As Integer = normalized.IndexOf("-"c)
        If suffixIndex >= 0 Then
            normalized = normalized.Substring(0, suffixIndex)
        End If

        For Each match As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(normalized, "\d+")
            Dim number As Integer
            ' A digit run too long for Integer fails TryParse and is skipped, which shifts the
            ' positions of the later parts.
            If Integer.TryParse(match.Value, number) Then
                parts.Add(number)
            End If
        Next

        Return parts
    End Function

    ''' <summary>
    ''' Null or whitespace becomes an empty string, and anything else is trimmed, so callers never
    ''' need to check for Nothing.
    ''' </summary>
    Private Shared Function SafeValue(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return String.Empty
        End If

        Return value.Trim()
    End Function

End Class

''' <summary>
''' LatestVersion is filled only when UpdateAvailable is True.
''' </summary>
Friend Class UpdateAvailabilityDecision

    Public Property UpdateAvailable As Boolean
    Public Property LatestVersion As VersionInfo
    Public Property Message As String

End Class
