' Export fills one DataSet with a DataTable per entry in TableNames and writes it as indented
' UTF-8 JSON. Import reads that JSON back into a DataSet, then for each table deletes its rows and
' bulk-copies the file's rows in. All of those steps share one connection and one transaction, and
' nothing is committed until every table is done. Any exception is shown in a message box and
' makes the method return False; the progress callback is optional.
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Moves the translation tables (sys_controls and sys_control_translations) between databases as
''' one JSON file: export writes every row of each table; import replaces each table's rows with
''' the file's in one transaction. Progress goes to the caller as (percent, message).
''' </summary>
Public NotInheritable Class MultiTableImportExportManager
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The order here sets the order of reading, deleting and loading. It also sets the progress
    ''' steps: with two tables, progress reports 0 and 50, then 100.
    ''' </summary>
    Public Shared ReadOnly TableNames As String() = {"sys_controls", "sys_control_translations"}

    Public Shared Function ExportAllTablesToJson(filePath As String, progress As Action(Of Integer, String)) As Boolean
        Try
            Dim ds As New DataSet("translations")
            Using con = Code.GetConnection(60)
                For i As Integer = 0 To TableNames.Length - 1
                    Report(progress, i * 100 \ TableNames.Length, "Reading " & TableNames(i))
                    Using da As New SqlDataAdapter("SELECT * FROM dbo.[" & TableNames(i) & "];", con)
                        ' Each result is stored under its own table name, which is the key import
                        ' uses to find it in the file.
                        da.Fill(ds, TableNames(i))
                    End Using
                Next
            End Using
            File.WriteAllText(filePath, JsonConvert.SerializeObject(ds, Formatting.Indented), Text.Encoding.UTF8)
            Report(progress, 100, "Exported " & filePath)
            Return True
        Catch ex As Exception
            MsgBox("ExportAllTablesToJson: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Public Shared Function ImportAllTablesFromJson(filePath As String, progress As Action(Of Integer, String)) As Boolean
        Try
            Dim ds As DataSet = JsonConvert.DeserializeObject(Of DataSet)(File.ReadAllText(filePath, Text.Encoding.UTF8))
            ' The transaction is disposed without Commit if any step throws, which rolls back
            ' every delete and bulk copy made so far.
            Using con = Code.GetConnection(60), tran = con.BeginTransaction()
                For i As Integer = 0 To TableNames.Length - 1
                    Dim table As DataTable = If(ds Is Nothing, Nothing, ds.Tables(TableNames(i)))
                    ' A table missing from the file, or a file that deserializes to Nothing, is
                    ' skipped and its rows stay as they are. The import still commits and reports
                    ' that it finished.
                    If table Is Nothing Then Continue For
                    Report(progress, i * 100 \ TableNames.Length, "Importing " & TableNames(i))
                    Using cmd As New SqlCommand("DELETE FROM dbo.[" & TableNames(i) & "];", con, tran)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' KeepIdentity writes the file's identity values instead of letting the server
                    ' assign new ones.
                    Using bulk As New SqlBulkCopy(con, SqlBulkCopyOptions.KeepIdentity, tran) With {.DestinationTableName = "dbo.[" & TableNames(i) & "]"}
                        For Each column As DataColumn In table.Columns
                            ' Columns are mapped by name, so the column order in the file does not
                            ' need to match the table.
                            bulk.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                        Next
                        bulk.WriteToServer(table)
                    End Using
                Next
                tran.Commit()
            End Using
            Report(progress, 100, "Import finished")
            Return True
        Catch ex As Exception
            MsgBox("ImportAllTablesFromJson: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Shared Sub Report(progress As Action(Of Integer, String), percent As Integer, message As String)
        If progress IsNot Nothing Then progress(percent, message)
    End Sub
End Class
