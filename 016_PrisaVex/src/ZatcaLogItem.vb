' Shows one archived log as a clickable tile, coloured and labelled by its outcome. On load,
' OnLoad runs BuildUI before ProcessLogFile, so fonts, layout and hover handlers exist before any
' text is set. ProcessLogFile opens the zip at filePath, parses the first "_log.json" entry and
' passes it to RenderLog. RenderLog picks the icon and colours from the reporting, clearance,
' warning and error fields. A missing log entry gives a yellow fallback tile. Any exception while
' opening, parsing or rendering gives a gray one.
Imports System.IO
Imports System.IO.Compression
Imports Newtonsoft.Json.Linq

Public Class ZatcaLogItem
    ''' <summary>
    ''' Must be assigned before the control loads, because OnLoad reads it once. A null or
    ''' unreadable path ends in the gray failure tile through the catch in ProcessLogFile.
    ''' </summary>
    Public Property filePath As String

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        BuildUI()
        ProcessLogFile(filePath)
    End Sub

    Private Sub BuildUI()
        With iconLabel
            .Font = New Drawing.Font("Segoe UI Emoji", 18)
            .Size = New Size(40, 40)
            .Location = New Point(10, 10)
        End With
        ' Stylized Title
        With titleLabel
            .Font = New Drawing.Font("Segoe UI", 10, FontStyle.Bold)
            .Location = New Point(60, 10)
            .AutoSize = True
        End With

        ' Stylized Message
        With messageLabel
            .Font = New Drawing.Font("Segoe UI", 9)
            .Location = New Point(60, 35)
            .Size = New Size(340, 50)
            .AutoEllipsis = True
        End With

        ' Add hover highlight
        For Each ctrl As Control In Controls
            ' Controls holds only direct children, here TableLayoutPanel2; the panel and labels
            ' nested inside it are wired in the loop below.
            AddHandler ctrl.MouseEnter, AddressOf OnHoverEnter
            AddHandler ctrl.MouseLeave, AddressOf OnHoverLeave
            AddHandler ctrl.MouseHover, AddressOf OnMouseHover
            ' MouseMove reuses the hover handler, so the border comes back after moving from one
            ' child to another: the first child's MouseLeave clears it before the next MouseEnter.
            AddHandler ctrl.MouseMove, AddressOf OnMouseHover
            ctrl.ForeColor = Color.Black
        Next
        For Each lbl As Control In New Control() {TableLayoutPanel1, iconLabel, titleLabel, messageLabel}
            AddHandler lbl.MouseEnter, AddressOf OnHoverEnter
            AddHandler lbl.MouseLeave, AddressOf OnHoverLeave
            AddHandler lbl.MouseMove, AddressOf OnMouseHover
        Next
        AddHandler Me.MouseEnter, AddressOf OnHoverEnter
        AddHandler Me.MouseLeave, AddressOf OnHoverLeave
    End Sub
    Protected Sub OnMouseHover(sender As Object, e As EventArgs)
        BorderStyle = BorderStyle.FixedSingle
        Cursor = Cursors.Hand
    End Sub
    Private Sub OnHoverEnter(sender As Object, e As EventArgs)
        BorderStyle = BorderStyle.FixedSingle
        Cursor = Cursors.Hand
    End Sub

    Private Sub OnHoverLeave(sender As Object, e As EventArgs)
        BorderStyle = BorderStyle.None
        Cursor = Cursors.Default
    End Sub

    Private Sub ProcessLogFile(zipPath As String)
        Try
            Using archive = ZipFile.OpenRead(zipPath)
                For Each entry In archive.Entries
                    ' The match ignores case, so "A_LOG.JSON" counts. Only the first matching
                    ' entry is rendered, because the Return below also skips the fallback text
                    ' after the loop.
                    If entry.Name.EndsWith("_log.json", StringComparison.OrdinalIgnoreCase) Then
                        Using reader As New StreamReader(entry.Open())
                            Dim json = reader.ReadToEnd()
                            Dim parsed = JObject.Parse(json)
                            RenderLog(parsed, zipPath)
                            Return
                        End Using
                    End If
                Next
            End Using
            ' Reached only when no entry matched, including an empty archive.
            titleLabel.Text = Path.GetFileName(zipPath)
            messageLabel.Text = "⚠️ No _log.json found in archive."
            iconLabel.Text = "⚠️"
            BackColor = Color.LightYellow
        Catch ex As Exception
            titleLabel.Text = Path.GetFileName(zipPath)
            messageLabel.Text = "❌ Failed to open zip: " & ex.Message
            iconLabel.Text = "❌"
            BackColor = Color.LightGray
        End Try
    End Sub
    ''' <summary>
    ''' RenderLog overwrites titleLabel.Text right after this call, so only the icon, title colour
    ''' and background stay visible.
    ''' </summary>
    Private Sub ApplyStatusStyle(statusName As String, icon As String, backColor As Color, titleColor As Color)
        iconLabel.Text = icon
        titleLabel.Text = statusName
        titleLabel.ForeColor = titleColor
        Me.BackColor = backColor
    End Sub
    Private Sub RenderLog(parsed As JObject, filePath As String)

        ' Each ?. chain yields Nothing when any level is missing. VB string comparison then treats
        ' Nothing as "", and interpolation prints it as an empty field.
        Dim status = parsed("response")?("validationResults")?("status")?.ToString()
        Dim reportingStatus = parsed("response")?("reportingStatus")?.ToString()
        Dim clearanceStatus = parsed("response")?("clearanceStatus")?.ToString()
        Dim signingTime = parsed("signing_time")?.ToString()

        Dim warnings = parsed("response")?.Item("validationResults")?.Item("warningMessages")?.Select(Function(w) w("message").ToString()).ToList()
        If warnings Is Nothing Then warnings = New List(Of String)

        Dim errors = parsed("response")?.Item("validationResults")?.Item("errorMessages")?.Select(Function(e) e("message").ToString()).ToList()
        If errors Is Nothing Then errors = New List(Of String)

        ' Default visual
        If (reportingStatus = "REPORTED" OrElse clearanceStatus = "CLEARED") AndAlso errors.Count = 0 Then
            If warnings.Count > 0 Then
                ApplyStatusStyle("Success with Warnings", "⚠️✅", Color.FromArgb(255, 255, 220), Color.FromArgb(218, 165, 32))
            Else
                ApplyStatusStyle("Success", "✅", Color.FromArgb(232, 248, 232), Color.FromArgb(34, 139, 34))
            End If
        ElseIf errors.Count > 0 Then
            ApplyStatusStyle("Error", "❌", Color.FromArgb(255, 235, 235), Color.FromArgb(178, 34, 34))
        ElseIf warnings.Count > 0 Then
            ApplyStatusStyle("Warning", "⚠️", Color.FromArgb(255, 250, 205), Color.FromArgb(218, 165, 32))
        Else
            ApplyStatusStyle("Info", "ℹ️", Color.FromArgb(230, 240, 255), Color.FromArgb(70, 130, 180))
        End If

        ' Show content
        titleLabel.Text = $"{Path.GetFileName(filePath)}  |  {signingTime}"
        messageLabel.Text = $"Status: {status} | Reporting: {reportingStatus} | Clearance: {clearanceStatus}"
    End Sub
End Class
