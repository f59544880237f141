' Shows one signed invoice and its submission history, and lets the user copy or export its parts.
' The constructor fills the text boxes from the first row of the signed table and binds the
' history table to the grid. Selecting a grid row parses that row's "response" JSON into an
' InvoiceResponse. Its values replace the text boxes, and its validation results are drawn as RTF
' in RichTextBox1. The clipboard and export buttons read whatever the text boxes hold at that
' moment, so after a selection they act on the selected history entry.
Imports FendaVex
Imports Newtonsoft.Json


Public Class DetailsForm
    ''' <summary>
    ''' Only row 0 of signedData is read; with zero rows the text boxes keep their designer values,
    ''' but the history grid is still bound.
    ''' </summary>
    Public Sub New(signedData As DataTable, historyData As DataTable)
        InitializeComponent()

        If signedData.Rows.Count > 0 Then
            txtDocRef.Text = signedData.Rows(0)("docRef").ToString()
            txtDocType.Text = signedData.Rows(0)("docType").ToString()
            txtBranch.Text = signedData.Rows(0)("branchCode").ToString()
            txtHash.Text = signedData.Rows(0)("hash").ToString()
            Dim xmlText = signedData.Rows(0)("xml").ToString()
            ' The stored XML is shown exactly as read, with no formatting applied.
            Dim formattedJson = xmlText
            txtXml.Text = formattedJson
            txtSigningTime.Text = signedData.Rows(0)("signing_time").ToString()
            txtQrValue.Text = signedData.Rows(0)("qr_value").ToString()
            txtClearanceStatus.Text = signedData.Rows(0)("clearanceStatus").ToString()
        End If

        DataGridViewHistory.DataSource = historyData
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' SetText throws on empty text, so nothing is copied when no invoice is loaded.
        If Not String.IsNullOrEmpty(txtXml.Text) Then My.Computer.Clipboard.SetText(txtXml.Text)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Uses the same empty-text guard as the XML copy button, here for the QR value.
        If Not String.IsNullOrEmpty(txtQrValue.Text) Then My.Computer.Clipboard.SetText(txtQrValue.Text)

    End Sub

    Private Sub DataGridViewHistory_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewHistory.CellContentClick

    End Sub

    Private Sub DataGridViewHistory_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewHistory.SelectionChanged
        Dim jsonString As String = Nothing
        Try
            If DataGridViewHistory.SelectedRows.Count > 0 Then
                ' A null cell value throws here, and the handler below catches it, so a bad row
                ' only changes the message text.
                jsonString = DataGridViewHistory.SelectedRows(0).Cells("response").Value.ToString()
                PopulateControlsFromJson(jsonString)
            End If
        Catch ex As Exception
            ' The Arabic prefix reads "Error while parsing JSON". The raw string follows it so the
            ' user can inspect the input.
            RichTextBox1.Text = "خطأ أثناء تحليل JSON: " & ex.Message
            RichTextBox1.AppendText(vbCrLf & jsonString)
        End Try
    End Sub

    ''' <summary>
    ''' Expects a top-level "response" object holding "validationResults", and reads that path
    ''' through late binding. Any missing key or wrong shape falls into the catch and yields a
    ''' one-line RTF error document.
    ''' </summary>
    Private Function FormatJsonToRTF(ByVal jsonString As String) As String
        Try
            ' استخدام مكتبة JSON لتحويل النص إلى كائن
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim jsonObject As Dictionary(Of String, Object) = serializer.Deserialize(Of Dictionary(Of String, Object))(jsonString)

            ' الحصول على "validationResults" من الاستجابة
            Dim validationResults As Dictionary(Of String, Object) = jsonObject("response")("validationResults")

            ' بناء النص باستخدام RTF
            Dim formattedText As String = "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\viewkind4\uc1\pard"

            formattedText &= "\b\fs24 Validation Results\b0\fs20\par"

            ' معالجة infoMessages
            If validationResults.ContainsKey("infoMessages") Then
                ' The heading is written whenever the key exists, even when its list is empty.
                formattedText &= "\cf2\b Info Messages:\b0\par" ' اللون الأخضر
                For Each msg As Dictionary(Of String, Object) In validationResults("infoMessages")
                    formattedText &= "\tab \b " & EscapeRtf(msg("category")) & ":\b0 " & EscapeRtf(msg("message")) & "\par"
                Next
            End If

            ' معالجة warningMessages (إن وجدت)
            If validationResults.ContainsKey("warningMessages") Then
                formattedText &= "\cf3\b Warning Messages:\b0\par" ' اللون الأصفر (أكثر قتامة)
                For Each msg As Dictionary(Of String, Object) In validationResults("warningMessages")
                    formattedText &= "\tab \b " & EscapeRtf(msg("category")) & ":\b0 " & EscapeRtf(msg("message")) & "\par"
                Next
            End If

            ' معالجة errorMessages (إن وجدت)
            If validationResults.ContainsKey("errorMessages") AndAlso validationResults("errorMessages").Count > 0 Then
                ' Error headings need at least one entry; a missing or empty list prints the "No
                ' Errors Found" line instead.
                formattedText &= "\cf4\b Error Messages:\b0\par" ' اللون الأحمر
                For Each msg As Dictionary(Of String, Object) In validationResults("errorMessages")
                    formattedText &= "\tab \b " & EscapeRtf(msg("category")) & ":\b0 " & EscapeRtf(msg("message")) & "\par"
                Next
            Else
                formattedText &= "\cf1\b No Errors Found\b0\par"
            End If

            ' Closes the group opened by "{\rtf1".
            formattedText &= "}"

            Return formattedText
        Catch ex As Exception
            ' إذا فشل التحويل، إرجاع رسالة خطأ
            Return "{\rtf1\ansi\deff0\uc1\fs20 " & EscapeRtf("خطأ أثناء تحليل JSON") & "}"
        End Try
    End Function

    ''' <summary>
    ''' Makes arbitrary text safe to place inside RTF. A null value becomes an empty string through
    ''' Convert.ToString.
    ''' </summary>
    Friend Shared Function EscapeRtf(ByVal value As Object) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In Convert.ToString(value)
            Dim code As Integer = AscW(c)
            ' Backslash and braces are RTF control characters, so each gets a backslash prefix.
            If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                sb.Append("\"c).Append(c)
            ElseIf code > 127 Then
                If code > 32767 Then code -= 65536
                sb.Append("\u").Append(code).Append("?"c)
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Maps only the b and h4 tags to RTF bold and paragraph codes; every other tag and character
    ''' passes through as is.
    ''' </summary>
    Private Function HtmlToRtf(ByVal html As String) As String
        Dim rtf As String =
        "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}" & _
        "\viewkind4\uc1\pard\fs20 " & _
        html.Replace("<b>", "\b ").Replace("</b>", "\b0 ").Replace("<h4>", "\par\b ").Replace("</h4>", "\b0\par ") & _
        "\par}"
        Return rtf
    End Function

    Private Function FormatJson(ByVal jsonString As String) As String
        Try
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim parsedJson = serializer.DeserializeObject(jsonString)

            ' Line breaks are added by plain text replacement over the whole serialized string,
            ' not by walking the parsed structure.
            Dim formattedJson = serializer.Serialize(parsedJson) _
                .Replace(",", "," & vbCrLf) _
                .Replace("{", "{" & vbCrLf) _
                .Replace("}", vbCrLf & "}")

            Return formattedJson
        Catch ex As Exception
            Return "Invalid JSON Format"
        End Try
    End Function

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim saveDialog As New SaveFileDialog()
        saveDialog.Filter = "XML Files (*.xml)|*.xml"
        ' The suggested file name is built from the document reference, so an empty reference
        ' gives "_invoice.xml".
        saveDialog.FileName = txtDocRef.Text + "_invoice.xml"

        If saveDialog.ShowDialog() = DialogResult.OK Then
            ' Writes the text box content as UTF-8, which includes a byte order mark.
            System.IO.File.WriteAllText(saveDialog.FileName, txtXml.Text, System.Text.Encoding.UTF8)
            MessageBox.Show("XML exported successfully.", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Any parse or mapping failure falls back to showing the raw JSON text.
    ''' </summary>
    Private Async Sub PopulateControlsFromJson(jsonString As String)
        Try
            ' تحويل النص إلى كائن
            Dim signedData As InvoiceResponse = JsonConvert.DeserializeObject(Of InvoiceResponse)(jsonString)

            txtHash.Text = signedData.hash
            txtSigningTime.Text = signedData.signing_time
            txtQrValue.Text = signedData.qr_value
            ' The null-conditional leaves the status box empty when the JSON has no "response"
            ' object.
            txtClearanceStatus.Text = signedData.response?.clearanceStatus
            txtXml.Text = signedData.xml

            ' The object is serialized back to JSON so that FormatJsonToRTF can read the
            ' "response"/"validationResults" path from it.
            Dim formattedJson = JsonConvert.SerializeObject(signedData, Formatting.Indented)
            Dim richText = FormatJsonToRTF(formattedJson)
            RichTextBox1.Rtf = richText
        Catch ex As Exception
            RichTextBox1.Text = jsonString
        End Try

    End Sub

End Class
