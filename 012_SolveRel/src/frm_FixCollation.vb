' Shows the collation of the saved connection's database and of its server when the form loads,
' fills the list with the server's collations and preselects the server's. The fix button checks
' the chosen name, asks for confirmation, changes the database collation, then lists the user
' tables' char, varchar, nchar and nvarchar columns that still differ and alters each one with a
' statement from AlterColumnStatement. Each column runs on its own: a SqlException there is
' counted and logged and the loop goes on, while any other error ends the run. The log box records
' each step and a closing count.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports GreenTechDatabaseManager

''' <summary>
''' Sets the database of the saved connection, and its text columns, to one collation (by default
''' the server's, so joins with tempdb compare alike). Columns that an index or constraint holds
''' cannot be altered; they are listed as failed and the rest go on.
''' </summary>
Public Class frm_FixCollation
    ''' <summary>
    ''' Load treats a DB of Nothing as a failed connection; btnFix_Click uses DB without that check
    ''' and relies on the button being enabled only after a successful load.
    ''' </summary>
    Public Property DB As DatabaseManager

    ''' <summary>
    ''' Two result sets: one row holding the database's collation and then the server's, followed by
    ''' every collation name in order; Load reads them in that order with NextResult between them.
    ''' </summary>
    Private Const CollationsSql As String =
        "SELECT CONVERT(nvarchar(128), DATABASEPROPERTYEX(DB_NAME(), 'Collation')), CONVERT(nvarchar(128), SERVERPROPERTY('Collation')); " &
        "SELECT name FROM sys.fn_helpcollations() ORDER BY name;"

    ' The collation cannot be a parameter of ALTER DATABASE: the batch checks it against the
    ' server's list and builds the statement itself. The database leaves single-user mode even
    ' when the change fails.
    Private Const DatabaseCollationSql As String =
        "IF NOT EXISTS (SELECT 1 FROM sys.fn_helpcollations() WHERE name = @collation) " &
        "BEGIN RAISERROR(N'Unknown collation.', 16, 1); RETURN; END; " &
        "DECLARE @db nvarchar(300) = QUOTENAME(DB_NAME()); " &
        "DECLARE @sql nvarchar(max) = N'ALTER DATABASE ' + @db + N' SET SINGLE_USER WITH ROLLBACK IMMEDIATE; " &
        "BEGIN TRY ALTER DATABASE ' + @db + N' COLLATE ' + @collation + N'; END TRY " &
        "BEGIN CATCH ALTER DATABASE ' + @db + N' SET MULTI_USER; THROW; END CATCH; " &
        "ALTER DATABASE ' + @db + N' SET MULTI_USER;'; " &
        "EXEC (@sql);"

    ''' <summary>
    ''' Column positions 0 to 4 are the quoted schema.table, the quoted column name, the type name,
    ''' max_length in bytes and is_nullable, which AlterColumnStatement reads by index. Computed
    ''' columns, shipped tables and columns already on the target are left out, so a rerun lists
    ''' only what is left. Joining types on user_type_id means a column of an alias type carries the
    ''' alias's name and fails the type filter.
    ''' </summary>
    Private Const ColumnsSql As String =
        "SELECT QUOTENAME(s.name) + N'.' + QUOTENAME(t.name), QUOTENAME(c.name), ty.name, c.max_length, c.is_nullable " &
        "FROM sys.columns c JOIN sys.tables t ON t.object_id = c.object_id " &
        "JOIN sys.schemas s ON s.schema_id = t.schema_id JOIN sys.types ty ON ty.user_type_id = c.user_type_id " &
        "WHERE t.is_ms_shipped = 0 AND c.is_computed = 0 AND c.collation_name <> @collation " &
        "AND ty.name IN (N'char', N'varchar', N'nchar', N'nvarchar') ORDER BY 1, c.column_id;"

    Private Sub frm_FixCollation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The button stays disabled unless reading succeeds and a collation ends up selected.
        btnFix.Enabled = False
        Try
            Using conn As SqlConnection = If(DB Is Nothing, Nothing, DB.GetConnection(10, 200, 5))
                If conn Is Nothing Then
                    lblCurrent.Text = "Cannot connect to the database of the saved connection."
                    Exit Sub
                End If
                Using cmd As New SqlCommand(CollationsSql, conn)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        reader.Read()
                        Dim databaseCollation As String = reader.GetString(0)
                        Dim serverCollation As String = reader.GetString(1)
                        lblCurrent.Text = "Database collation: " & databaseCollation & "    Server collation: " & serverCollation
                        reader.NextResult()
                        While reader.Read()
                            cmbCollation.Items.Add(reader.GetString(0))
                        End While
                        cmbCollation.SelectedItem = serverCollation
                    End Using
                End Using
            End Using
            ' An exception skips this line, so after a failed read the button stays disabled.
            btnFix.Enabled = cmbCollation.SelectedIndex >= 0
        Catch ex As Exception
            lblCurrent.Text = "Reading the collation failed: " & ex.Message
        End Try
    End Sub

    Private Sub btnFix_Click(sender As Object, e As EventArgs) Handles btnFix.Click
        Dim target As String = cmbCollation.Text
        ' Collation names are letters, digits and underscores; nothing else reaches the DDL.
        If Not Regex.IsMatch(target, "^\w+$") Then Exit Sub
        If MessageBox.Show("Change the database and its text columns to " & target & "?" & Environment.NewLine &
                           "Other users of the database are disconnected.", "Fix Collation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Exit Sub
        End If

        txtLog.Clear()
        Dim failed As Integer = 0
        Try
            ' A fresh connection is opened here; Nothing ends the run with a message before any
            ' change.
            Using conn As SqlConnection = DB.GetConnection(10, 200, 5)
                If conn Is Nothing Then
                    MessageBox.Show("Cannot connect to the database.", "Fix Collation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Using cmd As New SqlCommand(DatabaseCollationSql, conn)
                    ' A timeout of 0 means the command may run without limit, since changing a
                    ' whole database can take long.
                    cmd.CommandTimeout = 0
                    ' An unknown name raises an error in the batch, which arrives as a
                    ' SqlException in the outer Catch and stops the run before any column is
                    ' touched.
                    cmd.Parameters.Add("@collation", SqlDbType.NVarChar, 128).Value = target
                    cmd.ExecuteNonQuery()
                End Using
                Log("Database collation set to " & target & ".")

                Dim columns As New DataTable()
                Using cmd As New SqlCommand(ColumnsSql, conn)
                    cmd.Parameters.Add("@collation", SqlDbType.NVarChar, 128).Value = target
                    ' Load reads every row before the loop, so no reader is open on the connection
                    ' while the ALTER statements run on it.
                    columns.Load(cmd.ExecuteReader())
                End Using
                For Each column As DataRow In columns.Rows
                    Dim statement As String = AlterColumnStatement(column, target)
                    ' Only a SqlException is counted against a column; any other exception reaches
                    ' the outer Catch and stops the remaining columns.
                    Try
                        Using cmd As New SqlCommand(statement, conn)
                            cmd.CommandTimeout = 0
                            cmd.ExecuteNonQuery()
                        End Using
                        Log("OK      " & column(0).ToString() & "." & column(1).ToString())
                    Catch ex As SqlException
                        failed += 1
                        Log("FAILED  " & column(0).ToString() & "." & column(1).ToString() & ": " & ex.Message)
                    End Try
                Next
                Log(columns.Rows.Count.ToString() & " columns, " & failed.ToString() & " failed.")
            End Using
            ' This message is reached only when the run got through every column; any failed
            ' column turns it into a warning.
            MessageBox.Show("Collation fixed" & If(failed > 0, " except " & failed.ToString() & " columns (see the list).", "."), "Fix Collation", MessageBoxButtons.OK, If(failed > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
        Catch ex As Exception
            ' The database collation and some columns may already be changed when this runs; the
            ' log shows how far the run got.
            Log("Stopped: " & ex.Message)
            MessageBox.Show("Fix Collation failed: " & ex.Message, "Fix Collation", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ALTER TABLE [s].[t] ALTER COLUMN [c] nvarchar(50) COLLATE x NOT NULL: the column keeps its
    ''' type, length (max for -1; n-types count characters, half the bytes) and nullability.
    ''' </summary>
    Private Shared Function AlterColumnStatement(column As DataRow, collation As String) As String
        Dim typeName As String = column(2).ToString()
        Dim maxLength As Integer = CInt(column(3))
        ' For example, nchar with max_length 20 gives nchar(10) and varchar with 20 gives
        ' varchar(20); among the four listed types only nchar and nvarchar start with "n".
        Dim length As String = If(maxLength = -1, "max", If(typeName.StartsWith("n"), maxLength \ 2, maxLength).ToString())
        ' Positions 0 and 1 are already bracketed by QUOTENAME in the query, and the collation
        ' passed the pattern check in btnFix_Click before it reaches this string.
        Return "ALTER TABLE " & column(0).ToString() & " ALTER COLUMN " & column(1).ToString() & " " & typeName & "(" & length & ") COLLATE " & collation &
            If(CBool(column(4)), " NULL", " NOT NULL")
    End Function

    Private Sub Log(line As String)
        txtLog.AppendText(line & Environment.NewLine)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
