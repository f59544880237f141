' Stores HTML receipt and invoice templates in SQL Server and mirrors them to files. Each database
' call opens through OpenConnection, which first creates the table when it is missing. Reads go
' through Query, with Fill mapping the list columns and HtmlOf unpacking the gzip column through
' HtmlStorage. Save compresses the HTML, and after saving a main template it clears the flag on
' every other one. ExportToPath writes each stored template to its TemplateFilePath and deletes
' stale files, and LoadHtmlFromDiskById reads those files back.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Namespace Global.LanriDex

    ''' <summary>
    ''' The HTML receipt and invoice templates (table pos_html_templates, made when missing), their
    ''' HTML kept gzip-compressed through HtmlStorage. One template is the main one: the receipt
    ''' layout when a till names none. StartLazyExportToPath writes each template to
    ''' Report_Path\HtmlTemplates\template_{id}.html, where printing reads it first.
    ''' </summary>
    Public NotInheritable Class TemplateRepository
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Runs on every OpenConnection. It creates the table only when it is missing and never
        ''' alters an existing one.
        ''' </summary>
        Private Const EnsureTableSql As String =
"IF OBJECT_ID(N'dbo.pos_html_templates', N'U') IS NULL
CREATE TABLE dbo.pos_html_templates (
    template_id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    template_name NVARCHAR(200) NOT NULL,
    lang_code NVARCHAR(10) NOT NULL,
    is_main BIT NOT NULL DEFAULT 0,
    html_gzip VARBINARY(MAX) NULL,
    updated_at DATETIME NOT NULL DEFAULT GETDATE());"

        ''' <summary>
        ''' Fill reads exactly these columns by name, so any query that feeds Fill must select all
        ''' of them.
        ''' </summary>
        Private Const ListColumns As String = "template_id, template_name, lang_code, is_main, updated_at"

        Public Shared Function ListAll() As List(Of TemplateListItem)
            Dim list As New List(Of TemplateListItem)()
            Using table = Query("SELECT " & ListColumns & " FROM dbo.pos_html_templates ORDER BY template_name, lang_code;", Nothing)
                For Each r As DataRow In table.Rows
                    list.Add(Fill(New TemplateListItem(), r))
                Next
            End Using
            Return list
        End Function

        ''' <summary>The template with this id; when there is none (id 0 too), the main template.</summary>
        Public Shared Function GetById(templateId As Integer) As TemplateListItem
            ' Matches the requested id or any main template, and the ORDER BY puts the exact id
            ' first. With id 7 stored, 7 is returned. With 7 absent and template 3 marked main, 3
            ' is returned. With neither, the result is Nothing.
            Using table = Query("SELECT TOP 1 " & ListColumns & " FROM dbo.pos_html_templates WHERE template_id = @id OR is_main = 1 ORDER BY CASE WHEN template_id = @id THEN 0 ELSE 1 END;", templateId)
                If table.Rows.Count = 0 Then Return Nothing
                Return Fill(New TemplateListItem(), table.Rows(0))
            End Using
        End Function

        ''' <summary>The template with its HTML, or Nothing when the id is not stored.</summary>
        Public Shared Function LoadById(templateId As Integer) As TemplateWithContent
            Using table = Query("SELECT " & ListColumns & ", html_gzip FROM dbo.pos_html_templates WHERE template_id = @id;", templateId)
                If table.Rows.Count = 0 Then Return Nothing
                Dim r As DataRow = table.Rows(0)
                ' The cast holds because Fill returns the same instance it was given.
                Dim item = DirectCast(Fill(New TemplateWithContent(), r), TemplateWithContent)
                item.Html = HtmlOf(r)
                Return item
            End Using
        End Function

        ''' <summary>
        ''' Inserts (templateId Nothing) or updates the template and returns its id. A main template
        ''' takes the main flag from every other one.
        ''' </summary>
        Public Shared Function Save(templateId As Integer?, templateName As String, langCode As String, isMain As Boolean, html As String) As Integer
            Using con = OpenConnection(), cmd As New SqlCommand("", con)
                ' On insert this parameter is 0, which the INSERT statement does not use. Name and
                ' language are trimmed, and null becomes an empty string.
                cmd.Parameters.AddWithValue("@id", If(templateId, 0))
                cmd.Parameters.AddWithValue("@name", If(templateName, "").Trim())
                cmd.Parameters.AddWithValue("@lang", If(langCode, "").Trim())
                cmd.Parameters.AddWithValue("@main", isMain)
                cmd.Parameters.Add("@html", SqlDbType.VarBinary, -1).Value = HtmlStorage.CompressUtf8(html)
                ' Only a positive id takes the UPDATE path, and a missing, zero or negative id
                ' inserts. Updating an id that no longer exists changes nothing. Through
                ' @@ROWCOUNT it returns 0 and does not insert a row.
                cmd.CommandText = If(templateId.HasValue AndAlso templateId.Value > 0,
"UPDATE dbo.pos_html_templates SET template_name = @name, lang_code = @lang, is_main = @main, html_gzip = @html, updated_at = GETDATE() WHERE template_id = @id;
SELECT CASE WHEN @@ROWCOUNT > 0 THEN @id ELSE 0 END;",
"INSERT INTO dbo.pos_html_templates (template_name, lang_code, is_main, html_gzip) VALUES (@name, @lang, @main, @html);
SELECT CAST(SCOPE_IDENTITY() AS INT);")
                Dim savedId As Integer = CInt(cmd.ExecuteScalar())
                ' The command is reused, so its earlier parameters stay attached and @saved is
                ' added beside them. A save that returned 0 clears no flags.
                If isMain AndAlso savedId > 0 Then
                    cmd.CommandText = "UPDATE dbo.pos_html_templates SET is_main = 0 WHERE template_id <> @saved AND is_main = 1;"
                    cmd.Parameters.AddWithValue("@saved", savedId)
                    cmd.ExecuteNonQuery()
                End If
                Return savedId
            End Using
        End Function

        Public Shared Sub Delete(templateId As Integer)
            ' The exported file stays on disk until the next ExportToPath removes it.
            Using con = OpenConnection(), cmd As New SqlCommand("DELETE FROM dbo.pos_html_templates WHERE template_id = @id;", con)
                cmd.Parameters.AddWithValue("@id", templateId)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>The file a template is exported to under the report path.</summary>
        Public Shared Function TemplateFilePath(reportPath As String, templateId As Integer) As String
            ' A template with id 7 maps to the HtmlTemplates subfolder of reportPath, as
            ' template_7.html.
            Return Path.Combine(reportPath, "HtmlTemplates", "template_" & templateId & ".html")
        End Function

        ''' <summary>The exported HTML of the template, or "" when no file was written for it.</summary>
        Public Shared Function LoadHtmlFromDiskById(reportPath As String, templateId As Integer) As String
            Dim file As String = TemplateFilePath(reportPath, templateId)
            Return If(IO.File.Exists(file), IO.File.ReadAllText(file, Text.Encoding.UTF8), String.Empty)
        End Function

        ''' <summary>
        ''' Writes every template to the report path on a background thread (files of deleted
        ''' templates are removed), so the caller does not wait.
        ''' </summary>
        Public Shared Sub StartLazyExportToPath(reportPath As String)
            ' The task is neither awaited nor returned. ExportToPath catches and logs its own
            ' errors, so nothing reaches the caller.
            Threading.Tasks.Task.Run(Sub() ExportToPath(reportPath))
        End Sub

        Public Shared Sub ExportToPath(reportPath As String)
            Try
                ' The folder comes from TemplateFilePath, so it always matches where files are
                ' written and read.
                Dim folder As String = Path.GetDirectoryName(TemplateFilePath(reportPath, 0))
                Directory.CreateDirectory(folder)
                ' The set ignores letter case, like Windows file names, so a file written in this
                ' run is never taken as stale because of case.
                Dim written As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Using table = Query("SELECT template_id, html_gzip FROM dbo.pos_html_templates;", Nothing)
                    For Each r As DataRow In table.Rows
                        Dim file As String = TemplateFilePath(reportPath, CInt(r("template_id")))
                        ' A template with no stored HTML is written as an empty file, and an
                        ' existing file is overwritten.
                        IO.File.WriteAllText(file, If(HtmlOf(r), ""), Text.Encoding.UTF8)
                        written.Add(file)
                    Next
                End Using
                ' A template_*.html file not written in this run has no stored template and is
                ' deleted. If the query fails, this loop is skipped and no file is removed.
                For Each file In Directory.GetFiles(folder, "template_*.html")
                    If Not written.Contains(file) Then IO.File.Delete(file)
                Next
            Catch ex As Exception
                ' The export has no caller to report to, so errors go only to the event log. Files
                ' written before the error stay on disk.
                GreenTechEventViewer.GreenTechEvent.Message("TemplateRepository export: " & ex.Message, EventLogEntryType.Error, "TemplateRepository")
            End Try
        End Sub

        Private Shared Function Fill(item As TemplateListItem, r As DataRow) As TemplateListItem
            item.TemplateId = CInt(r("template_id"))
            item.TemplateName = Convert.ToString(r("template_name"))
            item.LangCode = Convert.ToString(r("lang_code"))
            ' A null main flag reads as false, and a null update time reads as Date.MinValue.
            item.IsMain = Not IsDBNull(r("is_main")) AndAlso CBool(r("is_main"))
            item.UpdatedAt = If(IsDBNull(r("updated_at")), Date.MinValue, CDate(r("updated_at")))
            Return item
        End Function

        Private Shared Function HtmlOf(r As DataRow) As String
            Return HtmlStorage.DecompressUtf8(If(IsDBNull(r("html_gzip")), Nothing, DirectCast(r("html_gzip"), Byte())))
        End Function

        Private Shared Function Query(sql As String, templateId As Object) As DataTable
            Using con = OpenConnection(), cmd As New SqlCommand(sql, con)
                ' @id is added only when a value is given. ListAll and ExportToPath pass Nothing
                ' because their SQL has no parameter.
                If templateId IsNot Nothing Then cmd.Parameters.AddWithValue("@id", templateId)
                Dim table As New DataTable()
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(table)
                End Using
                ' The table is filled in memory, so it stays usable after the connection is
                ' disposed here.
                Return table
            End Using
        End Function

        ''' <summary>The program's connection, with the templates table made when missing.</summary>
        Private Shared Function OpenConnection() As SqlConnection
            Dim con As SqlConnection = PrisaVex.Code.GetConnection(60)
            ' This throws instead of returning Nothing, so callers fail at once when no connection
            ' is available. The caller owns the returned connection and disposes it.
            If con Is Nothing Then Throw New InvalidOperationException("No database connection.")
            If con.State <> ConnectionState.Open Then con.Open()
            Using cmd As New SqlCommand(EnsureTableSql, con)
                cmd.ExecuteNonQuery()
            End Using
            Return con
        End Function
    End Class

End Namespace
