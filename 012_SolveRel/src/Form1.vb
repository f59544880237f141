' The form reads connection details under the "RETA" key at startup, builds a DatabaseManager from
' them, and lets the user run SQL script text typed into txtSQL. A script is split on GO separator
' lines into batches that all run over one connection; the first result set returned is shown in
' dgResult, otherwise the total of affected rows is reported. A second button opens
' frm_FixCollation with the same DB, so both buttons rely on Form1_Load having succeeded, and the
' application ends when loading fails.
Imports System.IO
Imports System.Text.RegularExpressions
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Public Class Form1
    Public Property selectedConnectionDetails As GreenTechConnection
    Public Property DB As DatabaseManager
    Public Property getConnection As SqlClient.SqlConnection
    ''' <summary>
    ''' Joins the device id and three connection fields with "|", for example "D1|SRV|SALES|L".
    ''' </summary>
    Public Function GenerateMachineID(ByVal deviceId As String, ByVal connection As GreenTechConnection) As String
        Return $"{deviceId}|{connection.Server_Name}|{connection.Database_Name}|{connection.License_Type}"
    End Function
    Public Function LoadConnectionFile() As Boolean
        Try
            selectedConnectionDetails = MyRegistryConnection.Get_Connection(False, "RETA")
            ' A missing server name counts as no usable connection, which makes Form1_Load end the
            ' application.
            If String.IsNullOrWhiteSpace(selectedConnectionDetails.Server_Name) Then
                Return False
            End If
            ' An empty report path or the literal "/reports" is replaced by a reports folder
            ' beside the executable; the change goes through a local and is assigned back, which
            ' also works if the type is a value type.
            If String.IsNullOrWhiteSpace(selectedConnectionDetails.Report_Path) OrElse selectedConnectionDetails.Report_Path = "/reports" Then
                Dim details As GreenTechConnection = selectedConnectionDetails
                details.Report_Path = Path.Combine(Application.StartupPath, "reports")
                selectedConnectionDetails = details
            End If
            ' The report folder is created up front so later use of it finds an existing
            ' directory.
            If Not Directory.Exists(selectedConnectionDetails.Report_Path) Then
                Directory.CreateDirectory(selectedConnectionDetails.Report_Path)
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show($"Error loading connection file: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Public Property DataBaseFilePath As String
    ''' <summary>
    ''' Returns the folder part of a path with its trailing backslash, e.g. "C:\a\b.txt" gives
    ''' "C:\a\"; the second Split and Join undo each other, and any exception, including a Nothing
    ''' argument, yields Nothing.
    ''' </summary>
    Public Function getfilepath(ByVal flname As String) As String
        Try
            Dim stringsplit() As String
            stringsplit = flname.Split("\")
            Dim filename = stringsplit(stringsplit.Length - 1)
            flname = flname.Substring(0, flname.Length - filename.Length)
            stringsplit = flname.Split("\")
            Return Join(stringsplit, "\")
        Catch ex As Exception

        End Try
    End Function
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If LoadConnectionFile() Then
            DB = New DatabaseManager(selectedConnectionDetails)
        Else
            End
        End If

    End Sub
    Private Sub btnExcute_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim commandText As String = txtSQL.Text.Trim()
        If String.IsNullOrWhiteSpace(commandText) Then
            MessageBox.Show("Please enter a SQL command.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim batches As List(Of String)
        Try
            Using conn As SqlClient.SqlConnection = DB.GetConnection(10, 200, 5)
                ' A connection that is missing or not open ends the click with no message.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Exit Sub
                End If
                batches = SplitBatchesOnGO(commandText)
                Dim totalRecordsAffected As Integer = 0
                Dim firstResultSet As DataTable = Nothing
                Dim hasFirstResult As Boolean = False
                For Each rawBatch As String In batches
                    Dim batchText As String = rawBatch.Trim()
                    If batchText.Length = 0 Then Continue For
                    Using cmd As New SqlClient.SqlCommand(batchText, conn)
                        ' A timeout of 0 lets long scripts run without a time limit.
                        cmd.CommandTimeout = 0
                        Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                            ' DataTable.Load reads one result set and moves the reader on, closing
                            ' it after the last one, so IsClosed is checked after each Load and
                            ' NextResult is called only while the reader is still open; result
                            ' sets with no columns are skipped.
                            Do
                                If reader.IsClosed Then Exit Do
                                If reader.FieldCount > 0 Then
                                    Dim dt As New DataTable()
                                    dt.Load(reader)
                                    ' Only the first table over all batches is kept; later ones
                                    ' are read and dropped.
                                    If Not hasFirstResult Then
                                        firstResultSet = dt
                                        hasFirstResult = True
                                    End If
                                    If reader.IsClosed Then Exit Do
                                End If
                            Loop While Not reader.IsClosed AndAlso reader.NextResult()
                            ' RecordsAffected is -1 for pure SELECTs, so Math.Max counts those as
                            ' 0; on a closed reader the read is wrapped so a failure cannot stop
                            ' the remaining batches.
                            If Not reader.IsClosed Then
                                totalRecordsAffected += Math.Max(0, reader.RecordsAffected)
                            Else
                                Try : totalRecordsAffected += Math.Max(0, reader.RecordsAffected) : Catch : End Try
                            End If
                        End Using
                    End Using
                Next
                ' When any batch returned columns, the grid shows that first set and the row total
                ' is not shown.
                If hasFirstResult AndAlso firstResultSet IsNot Nothing Then
                    dgResult.DataSource = firstResultSet
                Else
                    MessageBox.Show($"Executed. Total rows affected: {totalRecordsAffected}.", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End Using
        Catch ex As Exception
            MsgBox("btnExcute_Click: " & ex.Message, MsgBoxStyle.Critical, "btnExcute_Click")
        End Try
    End Sub
    ''' <param name="sql">Raw SQL script text.</param>
    ''' <returns>A list of batch strings (without the GO lines).</returns>
    Private Function SplitBatchesOnGO(sql As String) As List(Of String)
        Dim result As New List(Of String)
        If String.IsNullOrEmpty(sql) Then Return result
        ' Matches a line holding only GO, optionally with a number and a "--" comment; the number
        ' is matched but ignored, so each batch runs once.
        Dim goRegex As New Regex(
        "(?im)^\s*GO(?:\s+\d+)?\s*(?:--.*)?$",
        RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Dim idx As Integer = 0
        For Each m As Match In goRegex.Matches(sql)
            ' Text between the previous separator and this one is a batch, e.g. "A\nGO\nB" gives
            ' "A\n" and then "\nB" from the tail.
            Dim batchLen As Integer = m.Index - idx
            If batchLen > 0 Then
                result.Add(sql.Substring(idx, batchLen))
            Else
                result.Add(String.Empty)
            End If
            idx = m.Index + m.Length
        Next
        If idx < sql.Length Then
            result.Add(sql.Substring(idx))
        End If
        ' Walking backwards lets blank batches, including the empty placeholders, be removed
        ' without skipping entries.
        For i As Integer = result.Count - 1 To 0 Step -1
            If result(i).Trim().Length = 0 Then result.RemoveAt(i)
        Next
        Return result
    End Function
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' The dialog shares this form's DB and is disposed when it closes.
            Using fix As New frm_FixCollation()
                fix.DB = DB
                fix.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("Failed to open Fix Collation form: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
