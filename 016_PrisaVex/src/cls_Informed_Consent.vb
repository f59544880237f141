' Renders one consent record as a self-contained HTML page, from either a record the caller
' supplies or a row read back from cl_form_informed_consent by document reference and branch. Both
' paths go through BuildHtml, which writes a fixed table of labelled rows and looks up each value
' by column name, so a missing or NULL column just leaves an empty cell. generate_html can first
' show the page in a modal preview, and RenderSavedDocument also hands back the template version
' through its ByRef argument.
Imports System.Data.SqlClient
Imports System.Net

''' <summary>
''' The informed consent document (a row of cl_form_informed_consent) as HTML: previewed from the
''' consent screen, and rendered as saved for the medical signature request.
''' </summary>
Public Class cls_Informed_Consent

    ''' <summary>The layout's version, sent with a signature request.</summary>
    Public Const TemplateVersion As String = "informed-consent-1"

    ''' <summary>The consent as HTML; with showPreview it opens in the HTML preview window.</summary>
    Public Function generate_html(record As IDataRecord, showPreview As Boolean) As String
        Dim html As String = BuildHtml(record)
        ' ShowDialog blocks until the preview is closed; the HTML is returned whether or not it
        ' was shown.
        If showPreview Then
            Using frm As New frm_html_preview()
                frm.Text = "Informed Consent"
                frm.WebBrowser1.DocumentText = html
                frm.ShowDialog()
            End Using
        End If
        Return html
    End Function

    ''' <summary>The saved consent as HTML, or "" when it is not found.</summary>
    Public Function RenderSavedDocument(docRef As String, branchCode As String, ByRef templateVersion As String) As String
        ' Set before the query, so the caller gets the version even when no row is found and "" is
        ' returned.
        templateVersion = cls_Informed_Consent.TemplateVersion
        Using conn As SqlConnection = Code.GetConnection(60),
              cmd As New SqlCommand("SELECT TOP 1 * FROM cl_form_informed_consent WHERE doc_ref = @doc_ref AND branch_code = @branch_code;", conn)
            ' A Nothing reference or branch is sent as "", so it matches only rows with empty
            ' values.
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 30).Value = If(docRef, "")
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
            ' TOP 1 has no ORDER BY, so if several rows match, which one is rendered is not
            ' defined.
            Using reader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                If Not reader.Read() Then Return String.Empty
                Return BuildHtml(reader)
            End Using
        End Using
    End Function

    Public Shared Function BuildHtml(record As IDataRecord) As String
        Dim sb As New Text.StringBuilder()
        sb.Append("<html><head><meta charset=""utf-8""><style>body{font-family:Tahoma;font-size:13px} td{padding:4px;border:1px solid #999} table{border-collapse:collapse;width:100%}</style></head><body>")
        sb.Append("<h2>Informed Consent</h2><table>")
        Row(sb, "Document", Field(record, "doc_ref"))
        Row(sb, "Date", Field(record, "doc_date"))
        Row(sb, "File No", Field(record, "file_no"))
        Row(sb, "Patient", Field(record, "patient_name"))
        Row(sb, "CPR", Field(record, "cpr"))
        Row(sb, "Doctor", Field(record, "doctor_name"))
        Row(sb, "Surgical procedure", YesNo(record, "surgical_procedure"))
        Row(sb, "Invasive procedure", YesNo(record, "invasive_procedure"))
        Row(sb, "High risk treatment", YesNo(record, "high_risk_treatment"))
        Row(sb, "Potential benefits", Field(record, "potential_benefits"))
        Row(sb, "Possible alternatives", Field(record, "possible_alternatives"))
        Row(sb, "Guardian", Field(record, "guardian_name"))
        Row(sb, "Relation to patient", Field(record, "relation_to_patient"))
        sb.Append("</table><p>Patient / guardian signature: ____________________</p></body></html>")
        Return sb.ToString()
    End Function

    Private Shared Sub Row(sb As Text.StringBuilder, label As String, value As String)
        ' The label is written raw and only the value is HTML-encoded, so labels must stay fixed
        ' text.
        sb.Append("<tr><td>").Append(label).Append("</td><td>").Append(WebUtility.HtmlEncode(value)).Append("</td></tr>")
    End Sub

    Private Shared Function Field(record As IDataRecord, name As String) As String
        For i As Integer = 0 To record.FieldCount - 1
            ' Column names match case-insensitively, and the first matching column wins.
            If String.Equals(record.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                If record.IsDBNull(i) Then Return String.Empty
                Dim value = record.GetValue(i)
                ' Dates keep only their day part, for example "2024-03-05"; other values go
                ' through Convert.ToString.
                Return If(TypeOf value Is Date, CDate(value).ToString("yyyy-MM-dd"), Convert.ToString(value))
            End If
        Next
        Return String.Empty
    End Function

    Private Shared Function YesNo(record As IDataRecord, name As String) As String
        Dim text As String = Field(record, name)
        ' An empty value, "0" or "False" in any case gives "No", so a NULL or missing column reads
        ' as "No"; anything else, such as "1" or "True", gives "Yes".
        Return If(text = "" OrElse text = "0" OrElse text.Equals("False", StringComparison.OrdinalIgnoreCase), "No", "Yes")
    End Function
End Class
