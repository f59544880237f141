' Applies a database upgrade when the form is first shown. It reads SQL scripts from an XML
' dataset embedded in the assembly and keeps only the rows created or modified on or after
' upgradeDate. PrepareQueryData normalizes each kept row's name and script text. Run then sends
' every pending row through ProcessFileTypeWithProgress to a handler for its type, in a fixed type
' order over one SqlConnection, and finishes with UpdateDatabaseSettings. An error on one object
' is logged and the run goes on, while an error outside those per-object handlers fails the whole
' run; the shared stop_install flag lets a cancel stop it between rows.
Imports System.Data.SqlClient

Public Class frm_upgrade_wizard
    ''' <summary>
    ''' Get_Types returns these values, but the run path dispatches on the file_type text instead.
    ''' </summary>
    Public Enum SQLTypes
        StoredProcedure
        View
        Tables
        Query
    End Enum
    ''' <summary>
    ''' Set by the cancel button and by any close without OK. It is checked before each row and
    ''' after the type loop, so a cancel (which the DoEvents calls let through) takes effect only at
    ''' a row boundary.
    ''' </summary>
    Private stop_install As Boolean = False
    ''' <summary>
    ''' Inclusive cutoff for choosing rows. If it is never set it stays Date.MinValue, and then
    ''' every row passes, including rows whose null dates default to MinValue.
    ''' </summary>
    Public Property upgradeDate As Date
    Public Old_Version As String
    ''' <summary>
    ''' Any close without OK, including the window's close box, counts as a cancel and forces the
    ''' result to Cancel.
    ''' </summary>
    Private Sub frm_welcome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            stop_install = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Strips the export's prefixes, suffixes, schema and brackets to leave a bare object name,
    ''' e.g. "dbo_Customers_View" → "Customers". Replace removes a match anywhere and is
    ''' case-sensitive, so "Order_Table_Items" becomes "Order_Items" and only the upper-case
    ''' "_TRIGGER" is removed.
    ''' </summary>
    Public Function GetObjectName(ByVal vl As String) As String
        vl = vl.Replace("dbo_", "")
        vl = vl.Replace("_View", "")
        vl = vl.Replace("_StoredProcedure", "")
        vl = vl.Replace("_Table", "")
        vl = vl.Replace("_Function", "")
        vl = vl.Replace("_TRIGGER", "")

        vl = vl.Replace("dbo.", "")
        vl = vl.Replace("[", "")
        vl = vl.Replace("]", "")
        Return vl
    End Function

    Public Sub Run()
        Dim failed As Boolean = False
        Try
            ' Load the embedded dataset
            Dim dst_query As New DataSet
            ' XmlReadMode.Auto uses any schema in the file or infers one. Later steps read the
            ' file_name, file_type, file_data, create_date and modifiy_date columns of the first
            ' table.
            dst_query.ReadXml(Me.GetType().Assembly.GetManifestResourceStream("Setup_Wizard.aitdata.xml"), XmlReadMode.Auto)

            Me.btn_cancel.Enabled = True
            Me.RichTextBox1.AppendText("Please Wait ... Updating Database Now" + Environment.NewLine)
            ' Lets the message paint before the blocking database work on the UI thread.
            Application.DoEvents()

            ' Identify partial scripts and prepare dataset for actions
            Dim dst_updates As DataSet = PrepareQueryData(dst_query)

            ' Setup progress bar
            Dim count As Integer = dst_updates.Tables(0).Select("state = 'False'").Length
            ' Keeps Maximum at least 1, so with 0 pending rows the bar gets Maximum 1 and Value 0.
            ' Value only rises on successful rows, so failures leave it short of full.
            ProgressBar1.Maximum = If(count > 0, count, 1)
            ProgressBar1.Value = 0

            ' Begin database operations
            ' The connection opens the upgrade screen's database, so scripts whose USE lines
            ' Filter_Query removed run there.
            Using cn As SqlConnection = frmupgradeprocess.connect()
                ' Dependency order: tables come first so later queries, views, procedures,
                ' functions and triggers can refer to them. A row whose file_type matches none of
                ' these strings is never run.
                Dim fileTypes As String() = {"Tables", "Query", "View", "StoredProcedure", "Function", "TRIGGER"}
                For Each fileType As String In fileTypes
                    ProcessFileTypeWithProgress(fileType, dst_updates, cn)
                Next
                If stop_install Then Exit Sub
                ' Apply database settings
                UpdateDatabaseSettings(cn)
            End Using

            RichTextBox1.AppendText(Environment.NewLine & "Successfully Updated Database...")
            btn_next.Enabled = True
            btn_cancel.Enabled = True
        Catch ex As Exception
            failed = True
            RichTextBox1.AppendText(Environment.NewLine & "Update failed : " & ex.Message)
        Finally
            ' Next is enabled only when Run does not fail.
            btn_next.Enabled = Not failed
        End Try
    End Sub

    ''' <summary>
    ''' Runs the pending rows of one type. A row is marked done only after its handler succeeds. Any
    ''' exception is logged through HandleProcessError and the loop moves on to the next row.
    ''' </summary>
    Private Sub ProcessFileTypeWithProgress(fileType As String, dst_query As DataSet, cn As SqlConnection)
        Dim rows As DataRow() = dst_query.Tables(0).Select($"state = 'False' AND file_type = '{fileType}'")
        For Each row As DataRow In rows
            If stop_install Then Exit For
            Dim objectname As String = row("file_name").ToString()
            Try
                ' Process the row data
                Select Case fileType
                    Case "Tables"
                        ProcessTables(row, cn, objectname)
                    Case "Query"
                        ProcessQuery(row, cn, objectname)
                    Case "View"
                        ProcessView(row, cn, objectname)
                    Case "StoredProcedure"
                        ProcessStoredProcedure(row, cn, objectname)
                    Case "Function"
                        ProcessFunction(row, cn, objectname)
                    Case "TRIGGER"
                        ProcessTrigger(row, cn, objectname)
                End Select

                ' Update progress after processing the row
                row("state") = True
                ' The rows were already copied into the array, so committing the state change does
                ' not disturb this loop.
                dst_query.AcceptChanges()
                ProgressBar1.Value += 1
                Application.DoEvents() ' Allow the UI to update
            Catch ex As Exception
                HandleProcessError(fileType, objectname, ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copy keeps the schema and Clear drops the rows, so ImportRow adds rows with matching
    ''' columns. The source dataset is left unchanged.
    ''' </summary>
    Private Function PrepareQueryData(dst_database As DataSet) As DataSet
        Dim dst_updates As DataSet = dst_database.Copy()
        dst_updates.Tables(0).Clear()

        Try
            For Each dst As DataRow In dst_database.Tables(0).Rows
                Dim createDate As DateTime = DateTime.MinValue
                Dim modifiedDate As DateTime = DateTime.MinValue

                If Not IsDBNull(dst("create_date")) Then
                    ' DateTimeOffset.Parse accepts text with an offset. Taking .DateTime keeps the
                    ' clock time as written and ignores the offset.
                    createDate = DateTimeOffset.Parse(dst("create_date").ToString()).DateTime
                End If
                If Not IsDBNull(dst("modifiy_date")) Then
                    modifiedDate = DateTimeOffset.Parse(dst("modifiy_date").ToString()).DateTime
                End If

                ' Either date is enough. Example: upgradeDate 1 Mar, created 1 Jan, modified 5 Mar
                ' → the row is imported.
                If createDate >= upgradeDate OrElse modifiedDate >= upgradeDate Then
                    dst_updates.Tables(0).ImportRow(dst)
                End If
            Next

            dst_updates.Tables(0).Columns.Add("state", GetType(Boolean))
            For Each row As DataRow In dst_updates.Tables(0).Rows
                row("state") = False
                ' Bare names are needed because the existence checks and DROP statements compare
                ' against sys.objects and INFORMATION_SCHEMA names.
                row("file_name") = GetObjectName(row("file_name").ToString())
                row("file_data") = Filter_Query(row("file_data").ToString())
            Next
            dst_updates.AcceptChanges()
            Return dst_updates
        Catch ex As Exception
            ' The exception is rethrown after the message box, so Run also logs it and ends in its
            ' failed state.
            MsgBox("PrepareQueryData failed : " & ex.Message)
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Only a missing table is created. An existing table with the same name in any schema skips
    ''' the script, so changed table definitions are not applied. INFORMATION_SCHEMA.TABLES also
    ''' lists views, so a view with that name skips it as well.
    ''' </summary>
    Private Sub ProcessTables(row As DataRow, cn As SqlConnection, tableName As String)
        ' Check if the table already exists
        Using cmd As New SqlCommand("IF EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @name) SELECT 1 ELSE SELECT 0", cn)
            cmd.Parameters.AddWithValue("@name", tableName)
            Dim exists As Integer = CInt(cmd.ExecuteScalar())
            If exists = 1 Then Return ' Skip processing if the table already exists
        End Using

        ' Create the table if it does not exist
        Using cmd As New SqlCommand(row("file_data").ToString(), cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub


    Private Sub ProcessQuery(row As DataRow, cn As SqlConnection, objname As String)
        ' Each "#" character ends a piece wherever it appears, and blank pieces are skipped.
        ' Example: "A#B##" runs A, then B.
        Dim list() As String = row("file_data").ToString().Split("#")
        For Each lst As String In list
            If Not String.IsNullOrWhiteSpace(lst) Then
                Using cmd As New SqlCommand(lst, cn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Next
    End Sub

    Private Sub ProcessView(row As DataRow, cn As SqlConnection, objname As String)
        ' Doubling "]" lets the name sit safely inside brackets. DROP VIEW IF EXISTS needs a SQL
        ' Server version that supports that syntax.
        Dim quotedName As String = row("file_name").ToString().Replace("]", "]]")
        ' Drop existing view if it exists
        Using cmd As New SqlCommand($"DROP VIEW IF EXISTS [{quotedName}];", cn)
            cmd.ExecuteNonQuery()
        End Using

        ' Create the view
        Using cmd As New SqlCommand(row("file_data").ToString(), cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub


    ''' <summary>
    ''' The lookup matches the name by parameter with no schema filter, then drops the object by its
    ''' bracketed name. Dropping first lets the CREATE script run on an upgrade.
    ''' </summary>
    Private Sub ProcessStoredProcedure(row As DataRow, cn As SqlConnection, objname As String)
        Dim quotedName As String = row("file_name").ToString().Replace("]", "]]")
        ' Drop existing stored procedure if it exists
        Using cmd As New SqlCommand($"IF EXISTS (SELECT * FROM sys.objects WHERE type = 'P' AND name = @name) DROP PROCEDURE [{quotedName}];", cn)
            cmd.Parameters.AddWithValue("@name", row("file_name").ToString())
            cmd.ExecuteNonQuery()
        End Using

        ' Create the stored procedure
        Using cmd As New SqlCommand(row("file_data").ToString(), cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub


    Private Sub ProcessFunction(row As DataRow, cn As SqlConnection, objname As String)
        Dim quotedName As String = row("file_name").ToString().Replace("]", "]]")
        ' Drop existing function if it exists
        Using cmd As New SqlCommand($"IF EXISTS (SELECT * FROM sys.objects WHERE type IN ('TF', 'FN') AND name = @name) DROP FUNCTION [{quotedName}];", cn)
            cmd.Parameters.AddWithValue("@name", row("file_name").ToString())
            cmd.ExecuteNonQuery()
        End Using

        ' Create the function
        Using cmd As New SqlCommand(row("file_data").ToString(), cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub


    Private Sub ProcessTrigger(row As DataRow, cn As SqlConnection, objname As String)
        Dim quotedName As String = row("file_name").ToString().Replace("]", "]]")
        ' Drop existing trigger if it exists
        Using cmd As New SqlCommand($"IF EXISTS (SELECT * FROM sys.objects WHERE type = 'TR' AND name = @name) DROP TRIGGER [{quotedName}];", cn)
            cmd.Parameters.AddWithValue("@name", row("file_name").ToString())
            cmd.ExecuteNonQuery()
        End Using

        ' Create the trigger
        Using cmd As New SqlCommand(row("file_data").ToString(), cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' ComboBox2's text is bracket-escaped, e.g. "a]b" → "[a]]b]". USE master also switches this
    ''' connection's current database for any later command on it.
    ''' </summary>
    Private Sub UpdateDatabaseSettings(cn As SqlConnection)
        Dim databaseName As String = "[" & frmupgradeprocess.ComboBox2.Text.Replace("]", "]]") & "]"
        ' Enable necessary database configurations
        Using cmd As New SqlCommand($"USE master; ALTER DATABASE {databaseName} SET READ_COMMITTED_SNAPSHOT ON; ALTER DATABASE {databaseName} SET ALLOW_SNAPSHOT_ISOLATION ON;", cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' A SQL Server duplicate-name error is reported as a skip. Any other error is logged a second
    ''' time with a prefix. Neither branch rethrows, so the run continues.
    ''' </summary>
    Private Sub HandleProcessError(fileType As String, objname As String, ex As Exception)
        Dim errorMessage As String = $"{fileType} - {objname} - {ex.Message}"
        Me.RichTextBox1.AppendText(Environment.NewLine & errorMessage)
        If ex.Message.Contains("There is already an object named") Then
            Me.RichTextBox1.AppendText(Environment.NewLine & "Skipping duplicate object: " & objname)
        Else
            Me.RichTextBox1.AppendText(Environment.NewLine & "Error encountered: " & errorMessage)
        End If
    End Sub



    ''' <summary>
    ''' Closes the connection only if one is passed, then disposes the form. The cancel button
    ''' passes Nothing, so there it only logs and disposes.
    ''' </summary>
    Public Sub cancel_setup(cn As SqlConnection)
        Me.RichTextBox1.AppendText(vbCrLf & "Process Canceled Created  ...")
        If Not IsNothing(cn) Then
            cn.Close()
            cn.Dispose()
        End If
        GC.Collect()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Makes scripts run as one command on the current connection. It removes USE lines for two
    ''' fixed database names and turns "GO" lines into line breaks, since GO is a client batch
    ''' separator that SqlCommand does not accept. It also drops SET lines so CREATE
    ''' VIEW/PROCEDURE/FUNCTION/TRIGGER can stay the first statement. Matching is case-sensitive and
    ''' needs "GO" after a line feed.
    ''' </summary>
    Public Function Filter_Query(ByVal i As String) As String
        i = i.Replace("USE [ait2]", vbCrLf)
        i = i.Replace("USE [ait_erp]", vbCrLf)

        i = i.Replace(vbLf & "GO", vbCrLf)
        i = i.Replace(vbLf & " GO", vbCrLf)

        i = i.Replace("SET ANSI_NULLS ON", "")
        i = i.Replace("SET QUOTED_IDENTIFIER ON", "")

        i = i.Replace("SET QUOTED_IDENTIFIER OFF", "")
        i = i.Replace("SET ANSI_NULLS OFF", "")
        Return i
    End Function

    ''' <summary>
    ''' The first line containing "CREATE " (case-sensitive) with a known keyword decides the type.
    ''' "procedure" is tested before "view" and "table", so "CREATE PROCEDURE ReviewTable" →
    ''' StoredProcedure. With no match the result defaults to StoredProcedure.
    ''' </summary>
    Public Function Get_Types(ByVal vl As String) As SQLTypes
        Dim lst As String() = vl.Split(vbCr)
        For Each t As String In lst
            If t.Contains("CREATE ") Then
                Dim gg As String = t.ToString.ToLower
                If gg.Contains("Procedure".ToLower) Then
                    Return SQLTypes.StoredProcedure
                ElseIf gg.Contains("View".ToLower) Then
                    Return SQLTypes.View
                ElseIf gg.Contains("Table".ToLower) Then
                    Return SQLTypes.Tables
                End If

            End If
        Next
        Return SQLTypes.StoredProcedure
    End Function
    ''' <summary>
    ''' Sets the stop flag before disposing this form, then returns to frmupgrade.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        stop_install = True
        cancel_setup(Nothing)
        frmupgrade.Show()
    End Sub

    Private Sub btn_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next.Click
        frmcreatefiles.Is_Upgrade = True
        frmcreatefiles.Show()
        ' Setting OK lets the FormClosing handler treat this close as success, not a cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Run runs on the UI thread once the form is visible, so its progress output can be seen.
    ''' </summary>
    Private Sub frm_apply_wizard_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Run()
    End Sub

    Private Sub frm_upgrade_wizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub


End Class
