' Tests two forms from outside their private code: Form1's non-public SplitBatchesOnGO and
' frm_FixCollation's shared AlterColumnStatement are called through reflection, and the collation
' form's Friend controls are read directly. The split test pins which GO lines separate batches.
' The form test covers the screen's state when no connection is returned. The statement test
' builds a DataTable shaped like the form's column query and checks the type, length and
' nullability each column keeps.
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports SolveRel

Public Class SolveRelTests
    ''' <summary>
    ''' A Form1 is made and disposed for each call; GetMethod finds the method by name, so if it is
    ''' renamed the lookup returns Nothing and Invoke fails.
    ''' </summary>
    Private Shared Function Split(script As String) As List(Of String)
        Using form As New Form1()
            Dim method = GetType(Form1).GetMethod("SplitBatchesOnGO", BindingFlags.NonPublic Or BindingFlags.Instance)
            Return CType(method.Invoke(form, {script}), List(Of String))
        End Using
    End Function

    <Fact>
    Public Sub ScriptsSplitOnLinesHoldingOnlyGo()
        ' The "  go 5 -- twice" line, with its leading spaces, count and trailing comment, still
        ' counts as a separator, and the two expected batches show that the count does not repeat
        ' the batch.
        Dim script = "GO" & vbCrLf &
                     "CREATE TABLE t (GOods int)" & vbCrLf &
                     "  go 5 -- twice" & vbCrLf &
                     "GO" & vbCrLf &
                     "SELECT 'GO' AS x" & vbCrLf &
                     "GOTO label" & vbCrLf &
                     "Go"

        Dim batches = Split(script)

        ' A leading GO and two GO lines in a row leave no empty batch; GO inside a line, in a
        ' string or as part of a word does not split.
        Assert.Equal(2, batches.Count)
        Assert.Equal("CREATE TABLE t (GOods int)", batches(0).Trim())
        Assert.Equal("SELECT 'GO' AS x" & vbCrLf & "GOTO label", batches(1).Trim())
    End Sub

    <Fact>
    Public Sub FixCollationSaysSoWhenTheDatabaseCannotBeReached()
        ' The expected text appears only when GetConnection gives Nothing; an exception would show
        ' the "Reading the collation failed" text instead.
        Using fix As New frm_FixCollation With {.DB = New DatabaseManager(New GreenTechConnection())}
            ' Show raises the form's Load event, so the load handler has finished before the
            ' assertions run.
            fix.Show()

            Assert.Equal("Cannot connect to the database of the saved connection.", fix.lblCurrent.Text)
            Assert.False(fix.btnFix.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnsKeepTheirTypeLengthAndNullabilityUnderTheNewCollation()
        Dim columns As New DataTable()
        columns.Columns.Add("table")
        columns.Columns.Add("column")
        columns.Columns.Add("type")
        ' max_length is a Short, as in the form's column query, and AlterColumnStatement converts
        ' it with CInt.
        columns.Columns.Add("max_length", GetType(Short))
        columns.Columns.Add("is_nullable", GetType(Boolean))
        columns.Rows.Add("[dbo].[t]", "[name]", "nvarchar", 100, False)
        columns.Rows.Add("[dbo].[t]", "[notes]", "varchar", -1, True)
        Dim method = GetType(frm_FixCollation).GetMethod("AlterColumnStatement", BindingFlags.NonPublic Or BindingFlags.Static)

        ' Traced: nvarchar with 100 bytes becomes nvarchar(50) and is_nullable False gives NOT
        ' NULL; the second row's -1 becomes max and True gives NULL.
        Assert.Equal("ALTER TABLE [dbo].[t] ALTER COLUMN [name] nvarchar(50) COLLATE Latin1_General_CI_AS NOT NULL", method.Invoke(Nothing, {columns.Rows(0), "Latin1_General_CI_AS"}))
        Assert.Equal("ALTER TABLE [dbo].[t] ALTER COLUMN [notes] varchar(max) COLLATE Latin1_General_CI_AS NULL", method.Invoke(Nothing, {columns.Rows(1), "Latin1_General_CI_AS"}))
    End Sub
End Class
