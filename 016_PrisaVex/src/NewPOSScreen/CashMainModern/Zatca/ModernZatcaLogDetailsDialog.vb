' Shows one ZATCA status snapshot in a resizable, centred, read-only dialog. Its monospaced text
' lists the status fields, the message and any raw JSON. The text is built once during
' construction, so later changes to the snapshot are not reflected.
Imports PrisaVex.NewPOSScreen.CashMainModern

Namespace NewPOSScreen.CashMainModern.Zatca

''' <summary>
''' Small read-only popup used when an operator needs the full ZATCA result.
''' </summary>
Public Class ModernZatcaLogDetailsDialog
    Inherits MyFrmStyle

    Private ReadOnly snapshot As ZatcaStatusSnapshot

    Public Sub New(ByVal snapshot As ZatcaStatusSnapshot)
        ' The snapshot must be stored before InitializeDialog runs, because BuildDetailsText reads
        ' it.
        Me.snapshot = snapshot
        InitializeDialog()
    End Sub

    Private Sub InitializeDialog()
        Text = "ZATCA Log Details"
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(720, 480)
        Size = New Size(860, 600)
        AutoScaleMode = AutoScaleMode.Dpi
        Padding = New Padding(12)

        Dim detailsBox As New RichTextBox()
        detailsBox.Dock = DockStyle.Fill
        detailsBox.ReadOnly = True
        detailsBox.BorderStyle = BorderStyle.FixedSingle
        detailsBox.BackColor = Color.White
        detailsBox.Font = New Font("Consolas", 10.0F, FontStyle.Regular)
        detailsBox.Text = BuildDetailsText()
        Controls.Add(detailsBox)
    End Sub

    Private Function BuildDetailsText() As String
        ' A Nothing snapshot yields a placeholder instead of failing on field access.
        If snapshot Is Nothing Then Return "No ZATCA status has been received yet."

        Dim detailsText As String =
            "Doc Ref: " & snapshot.DocRef & vbCrLf &
            "Validation: " & snapshot.ValidationStatus & vbCrLf &
            "Reporting: " & snapshot.ReportingStatus & vbCrLf &
            "Clearance: " & snapshot.ClearanceStatus & vbCrLf &
            "Signed: " & snapshot.SigningTime & vbCrLf &
            "Source: " & snapshot.SourceZipPath & vbCrLf & vbCrLf &
            snapshot.Message

        ' The raw JSON section is added only when the JSON is non-blank, separated from the
        ' message by a blank line.
        If Not String.IsNullOrWhiteSpace(snapshot.RawJson) Then
            detailsText = detailsText & vbCrLf & vbCrLf & "Raw JSON:" & vbCrLf & snapshot.RawJson
        End If

        Return detailsText
    End Function

End Class

End Namespace
