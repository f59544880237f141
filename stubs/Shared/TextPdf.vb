' Part of the stand-ins (linked into the CrystalDecisions and Microsoft.Office.Interop.Excel
' stubs): writes text lines as a plain PDF of A4 Courier pages, 60 lines a page, for their exports.
Imports System.IO
Imports System.Text

Friend NotInheritable Class TextPdf
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The lines as PDF bytes; textStart opens each page's text (font size, leading and start
    ''' position, e.g. "BT /F1 9 Tf 11 TL 36 806 Td"). Characters outside Latin-1 become '?'.
    ''' </summary>
    Public Shared Function Build(lines As List(Of String), textStart As String) As Byte()
        Const PerPage As Integer = 60
        Dim pages = Enumerable.Range(0, Math.Max(1, (lines.Count + PerPage - 1) \ PerPage)) _
            .Select(Function(i) lines.Skip(i * PerPage).Take(PerPage).ToList()).ToList()
        Dim objects As New List(Of String) From {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [" & String.Join(" ", pages.Select(Function(p, i) (4 + i * 2) & " 0 R")) & "] /Count " & pages.Count & " >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>"}
        For Each page In pages
            Dim text As New StringBuilder(textStart)
            For Each l In page
                text.Append(" (" & l.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") '")
            Next
            text.Append(" ET")
            objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (objects.Count + 2) & " 0 R >>")
            objects.Add("<< /Length " & text.Length & " >>" & vbLf & "stream" & vbLf & text.ToString() & vbLf & "endstream")
        Next
        Dim latin1 = Encoding.GetEncoding("ISO-8859-1")
        Using ms As New MemoryStream()
            Dim offsets As New List(Of Long)
            Dim write = Sub(s As String)
                            Dim b = latin1.GetBytes(s)
                            ms.Write(b, 0, b.Length)
                        End Sub
            write("%PDF-1.4" & vbLf)
            For i = 0 To objects.Count - 1
                offsets.Add(ms.Position)
                write((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = ms.Position
            write("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                write(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            write("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
            Return ms.ToArray()
        End Using
    End Function
End Class
