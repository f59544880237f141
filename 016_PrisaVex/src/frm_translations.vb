' Shows the stored control captions of a chosen form in a grid, with one editable column for the
' selected language, and saves each edited cell back to the database. Captions reach sys_controls
' in two ways: a scan that builds an instance of the selected form and walks its controls, and,
' for frmfirst, rows read from sys_pages. Both feed BulkUpsertControls, which writes every insert
' and every changed caption to an audit table that it creates when missing. Load_All is the only
' method that rebuilds the grid, and it runs again after scans, deletions and combo changes. Long
' operations sit between BeginLoading and EndLoading, which share a nesting counter so an inner
' call does not unlock the UI early.
Imports System.Data.SqlClient
Imports System.Reflection

Public Class frm_translations
    ''' <summary>
    ''' Replaced on every Load_All. Its first table becomes the grid's DataSource, so edits in the
    ''' grid change this table's rows.
    ''' </summary>
    Dim dst_controls As DataSet
    ''' <summary>
    ''' Counts BeginLoading calls that EndLoading has not yet matched. Button1_Click raises it to 1
    ''' and its nested Load_All raises it to 2. Load_All's EndLoading drops it to 1 and returns
    ''' early, and only Button1_Click's final EndLoading reaches 0 and re-enables the controls.
    ''' </summary>
    Private _busyDepth As Integer = 0

    ''' <summary>
    ''' One row bound for sys_controls. The form, control name and control type together form the
    ''' key that BulkUpsertControls dedupes and merges on, and the caption is the stored value.
    ''' </summary>
    Private Class TranslationControlItem
        Public Property FormName As String
        Public Property ControlName As String
        Public Property ControlType As String
        Public Property ControlCaption As String
    End Class

    ''' <summary>
    ''' Raises the nesting depth, shows the status and bar, and disables the combos and buttons so
    ''' they cannot start another operation. For Continuous style the range becomes 0..maxValue,
    ''' with Maximum at least 1; Marquee leaves the range alone. DoEvents lets the status and
    ''' disabled state paint before the blocking work that follows on the UI thread.
    ''' </summary>
    Private Sub BeginLoading(statusText As String, Optional progressStyle As ProgressBarStyle = ProgressBarStyle.Marquee, Optional maxValue As Integer = 100)
        _busyDepth += 1

        lblStatus.Text = statusText
        ProgressBar1.Visible = True
        ProgressBar1.Style = progressStyle

        If progressStyle = ProgressBarStyle.Continuous Then
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = Math.Max(1, maxValue)
            ProgressBar1.Value = 0
        End If

        Me.UseWaitCursor = True
        cmbformname.Enabled = False
        cmb_language.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        btnExport.Enabled = False
        btnImport.Enabled = False

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The value is ignored unless the bar is Continuous, and it is clamped into range. With
    ''' Maximum 40, a value of 45 becomes 40, which avoids the ArgumentOutOfRangeException the
    ''' ProgressBar raises for out-of-range values.
    ''' </summary>
    Private Sub UpdateLoading(statusText As String, Optional value As Integer? = Nothing)
        lblStatus.Text = statusText
        If value.HasValue AndAlso ProgressBar1.Style = ProgressBarStyle.Continuous Then
            Dim safeValue As Integer = Math.Max(ProgressBar1.Minimum, Math.Min(value.Value, ProgressBar1.Maximum))
            ProgressBar1.Value = safeValue
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The depth never drops below zero, so an unmatched call still resets the UI. While an outer
    ''' operation is open, this returns without changes and leaves its status and disabled controls
    ''' in place. At depth zero it restores the default 0..100 Continuous bar, sets the status text
    ''' and re-enables everything BeginLoading disabled.
    ''' </summary>
    Private Sub EndLoading(Optional statusText As String = "Ready")
        If _busyDepth > 0 Then
            _busyDepth -= 1
        End If

        If _busyDepth > 0 Then
            Return
        End If

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        lblStatus.Text = statusText

        Me.UseWaitCursor = False
        cmbformname.Enabled = True
        cmb_language.Enabled = True
        Button1.Enabled = True
        Button2.Enabled = True
        Button3.Enabled = True
        btnExport.Enabled = True
        btnImport.Enabled = True

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A picked list item wins; otherwise the typed text is used, which is only possible in
    ''' DropDown style (see CheckBox1). Both are trimmed, so whitespace-only input gives an empty
    ''' string, which callers treat as no selection.
    ''' </summary>
    Private Function GetSelectedFormName() As String
        If cmbformname.SelectedItem IsNot Nothing Then
            Return cmbformname.SelectedItem.ToString().Trim()
        End If

        Return cmbformname.Text.Trim()
    End Function

    ''' <summary>
    ''' Only frmfirst, matched without regard to case, has an extra caption source. For any other
    ''' form, or a blank name, nothing is written.
    ''' </summary>
    Private Sub EnsureTranslationSource(formName As String)
        If String.IsNullOrWhiteSpace(formName) Then
            Return
        End If

        If formName.Equals("frmfirst", StringComparison.OrdinalIgnoreCase) Then
            SyncFrmFirstPages()
        End If
    End Sub

    ''' <summary>
    ''' Turns every sys_pages row with a non-blank page_id into a sys_page control of frmfirst, with
    ''' the page's name as its caption. These are merged into sys_controls so Load_All's query finds
    ''' them. The counter also advances for skipped rows, so the bar still reaches the row count
    ''' when blank ids are dropped.
    ''' </summary>
    Private Sub SyncFrmFirstPages()
        Dim pagesDs As DataSet = Load_Pages()

        ' Load_Pages returns Nothing when it has no connection or its query failed, after showing
        ' its own message, so the sync is skipped without a further message.
        If pagesDs Is Nothing OrElse pagesDs.Tables.Count = 0 Then
            Return
        End If

        Dim items As New List(Of TranslationControlItem)()
        ' Switches the bar from the Marquee style set by Load_All's BeginLoading to Continuous,
        ' because UpdateLoading only applies values in Continuous style.
        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Math.Max(1, pagesDs.Tables(0).Rows.Count)
        ProgressBar1.Value = 0
        Dim i As Integer = 0

        For Each row As DataRow In pagesDs.Tables(0).Rows
            i += 1
            Dim pageId As String = Convert.ToString(row("page_id")).Trim()

            If String.IsNullOrWhiteSpace(pageId) Then
                Continue For
            End If

            UpdateLoading("Loading frmfirst pages... " & i & "/" & pagesDs.Tables(0).Rows.Count, i)

            items.Add(New TranslationControlItem() With {
                .FormName = "frmfirst",
                .ControlName = pageId,
                .ControlType = "sys_page",
                .ControlCaption = Convert.ToString(row("name"))
            })
        Next

        ' One bulk merge covers all pages instead of a round trip per page, and duplicate page ids
        ' collapse there.
        BulkUpsertControls(items)
    End Sub

    ''' <summary>
    ''' Lists classes in this assembly whose direct base type is Form or a type named MyFrmStyle; a
    ''' form that derives through any other intermediate class is not listed. Entries are short type
    ''' names in sorted order, which Button1_Click and Button3_Click turn back into types.
    ''' </summary>
    Private Sub Load_project_forms()
        Try
            Dim projectAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim formNames As List(Of String) = projectAssembly.GetTypes() _
                .Where(Function(t) t.BaseType IsNot Nothing AndAlso
                       (t.BaseType.Name = "MyFrmStyle" OrElse t.BaseType Is GetType(Form))) _
                .Select(Function(t) t.Name) _
                .OrderBy(Function(n) n) _
                .ToList()

            ' Clearing first means repeated calls replace the list rather than append to it.
            cmbformname.Items.Clear()

            For Each formName As String In formNames
                cmbformname.Items.Add(formName)
            Next

        Catch ex As Exception
            MsgBox("Failed to load project forms: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load_All(ByVal langName As String, ByVal formName As String)
        Dim functionName As String = "Load_All"

        Try
            BeginLoading("Loading controls...")

            ' Runs before the query so that, for frmfirst, newly added pages are already in
            ' sys_controls when the first result set is read.
            EnsureTranslationSource(formName)

            UpdateLoading("Reading saved controls...")

            ' CODE: START CONNECTION
            Using con As SqlConnection = GetConnection(60)
                ' With no connection the method exits, but the Finally block still runs
                ' EndLoading, so the UI is unlocked.
                If con Is Nothing Then  ' START CONDITION
                    Exit Sub
                End If ' END CONDITION

                ' CODE: INIT QUERY
                Dim sql As String =
"SELECT sc.*, CAST('' AS NVARCHAR(MAX)) AS [" & Replace(langName, "]", "]]") & "]
 FROM sys_controls sc
 WHERE sc.form_name = @form_name
   AND sc.control_type IN
   ('Label','RadioButton','Button','GroupBox','CheckBox',
    'ToolStripMenuItem','ToolStripButton','TabControl','TabPage',
    'sys_page','ToolStripLabel','ToolStripDropDownButton',
    'LinkLabel','DataGridViewColumn');

 SELECT control_name, control_caption_language
 FROM sys_control_translations
 WHERE form_name = @form_name
   AND language_master_id = @lang_id;"

                ' The batch returns two result sets, which fill Tables(0) and Tables(1). The first
                ' adds an empty NVARCHAR(MAX) column named after the language, with any ] doubled
                ' to keep a valid bracketed identifier: a language named a]b becomes [a]]b]. Only
                ' the listed control types come back, so other scanned types are stored but not
                ' shown. The second set holds this form's captions for the selected language id.
                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@form_name", formName)
                    ' The id comes from SelectedValue and the column name from the combo's display
                    ' text, so both describe the same selected language row.
                    cmd.Parameters.AddWithValue("@lang_id", cmb_language.SelectedValue)

                    Using adp As New SqlDataAdapter(cmd)
                        dst_controls = New DataSet()
                        adp.Fill(dst_controls)
                    End Using
                End Using
            End Using

            ' CODE: CHECK DATA SET
            If dst_controls Is Nothing OrElse dst_controls.Tables.Count < 2 Then ' START CONDITION
                Exit Sub
            End If ' END CONDITION

            Dim tbl_controls As DataTable = dst_controls.Tables(0)
            Dim tbl_translations As DataTable = dst_controls.Tables(1)

            UpdateLoading("Preparing translations...")

            ' CODE: BUILD TRANSLATION MAP
            Dim translationMap As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Keys compare without regard to case. If a control name appears twice, the later
            ' row's caption wins.
            For Each trow As DataRow In tbl_translations.Rows
                translationMap(trow("control_name").ToString()) = trow("control_caption_language").ToString()
            Next

            ' The bar switches to Continuous with the row count as its maximum, kept at least 1
            ' for an empty table.
            ProgressBar1.Style = ProgressBarStyle.Continuous
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = Math.Max(1, tbl_controls.Rows.Count)
            ProgressBar1.Value = 0


            Dim processedRows As Integer = 0
            ' CODE: BIND TRANSLATIONS
            For Each row As DataRow In tbl_controls.Rows
                processedRows += 1
                Dim controlNameValue As String = row("control_name").ToString()
                ' A control with no saved translation keeps the empty string from the query's cast
                ' column.
                If translationMap.ContainsKey(controlNameValue) Then ' START CONDITION
                    row(langName) = translationMap(controlNameValue)
                End If ' END CONDITION

                ' Progress is reported on the first row, every 25th row and the last row, which
                ' limits DoEvents calls. For 60 rows that means rows 1, 25, 50 and 60.
                If processedRows = 1 OrElse processedRows Mod 25 = 0 OrElse processedRows = tbl_controls.Rows.Count Then
                    UpdateLoading("Binding controls... " & processedRows & "/" & tbl_controls.Rows.Count, processedRows)
                End If
            Next

            UpdateLoading("Rendering grid...", tbl_controls.Rows.Count)

            ' CODE: BIND GRID
            With DataGridView1
                .AutoGenerateColumns = True
                ' Setting DataSource regenerates the columns from the table, so the lock-and-hide
                ' pass below must run after it on every load.
                .DataSource = tbl_controls

                ' CODE: MAKE READ-ONLY
                For Each col As DataGridViewColumn In .Columns
                    col.ReadOnly = True
                    col.DefaultCellStyle.BackColor = Color.LightGray
                Next

                ' CODE: UNLOCK LAST CULUMN
                If .Columns.Contains(langName) Then ' START CONDITION
                    .Columns(langName).ReadOnly = False
                    .Columns(langName).DefaultCellStyle.BackColor = Color.White
                End If ' END CONDITION

                ' CODE: HIDE
                If .Columns.Contains("control_type") Then ' START CONDITION
                    .Columns("control_type").Visible = False
                End If ' END CONDITION

                If .Columns.Contains("form_name") Then ' START CONDITION
                    .Columns("form_name").Visible = False
                End If ' END CONDITION

                If .Columns.Contains("sys_control_id") Then ' START CONDITION
                    .Columns("sys_control_id").Visible = False
                End If ' END CONDITION
            End With 'WITH: DataGridView1

        Catch ex As Exception ' CATCH: GENERAL
            ' Any error shows the method name with the message, and Finally still unlocks the UI.
            MsgBox(functionName & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Finally
            EndLoading()
        End Try
    End Sub

    ''' <summary>
    ''' Binds every language from hr_language_master, sorted by English name, with the id as the
    ''' value. Binding raises SelectedValueChanged, and until ValueMember is set SelectedValue can
    ''' hold the DataRowView itself, which the combo handlers skip.
    ''' </summary>
    Public Sub Fill_employee_language()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    Exit Sub
                End If

                Dim Sql As String =
               "SELECT language_master_id, language_en_name 
                 FROM hr_language_master
                 ORDER BY language_en_name"

                Using cmd As New SqlCommand(Sql, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using Adp As New SqlDataAdapter(cmd)
                        Dim dtlanguage As New DataTable()
                        Adp.Fill(dtlanguage)

                        cmb_language.DataSource = dtlanguage
                        cmb_language.DisplayMember = "language_en_name"
                        cmb_language.ValueMember = "language_master_id"

                        If dtlanguage.Rows.Count > 0 Then
                            ' An explicit selection puts the first id into SelectedValue for the
                            ' Load handler's guard. With an empty table nothing is selected, and
                            ' no grid load happens at startup.
                            cmb_language.SelectedValue = dtlanguage.Rows(0)("language_master_id")
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Failed to load languages: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Languages must be bound before the guards below read SelectedValue. The grid loads only when
    ''' both a language and a form name are present.
    ''' </summary>
    Private Sub frm_translations_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fill_employee_language()
            Load_project_forms()

            If cmb_language.SelectedValue Is Nothing Then
                Return
            End If

            If String.IsNullOrWhiteSpace(GetSelectedFormName()) Then
                Return
            End If

            Load_All(cmb_language.Text, GetSelectedFormName())
        Catch ex As Exception
            MsgBox("Failed to load translations form: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the form reloads the grid with the current language. The DataRowView guard skips
    ''' the moment during language binding when SelectedValue holds a row object instead of an id.
    ''' </summary>
    Private Sub cmbformname_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbformname.SelectedValueChanged
        Try
            If String.IsNullOrWhiteSpace(GetSelectedFormName()) Then
                Return
            End If

            If cmb_language.SelectedValue Is Nothing Then
                Return
            End If

            If TypeOf cmb_language.SelectedValue Is DataRowView Then
                Return
            End If

            Load_All(cmb_language.Text, GetSelectedFormName())
        Catch ex As Exception
            MsgBox("Failed to reload translations (form change): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guards as the form handler. A language can be chosen while no form is
    ''' selected, and then nothing loads.
    ''' </summary>
    Private Sub cmb_language_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_language.SelectedValueChanged
        Try
            If String.IsNullOrWhiteSpace(GetSelectedFormName()) Then
                Return
            End If

            If cmb_language.SelectedValue Is Nothing Then
                Return
            End If

            If TypeOf cmb_language.SelectedValue Is DataRowView Then
                Return
            End If

            Load_All(cmb_language.Text, GetSelectedFormName())
        Catch ex As Exception
            MsgBox("Failed to reload translations (language change): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the row's translation as soon as an edit ends, with one upsert per edit. The other
    ''' columns are read-only, so the edit that ends here is in the language cell; all values are
    ''' read from the row by column name.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try
            ' A negative row index means the header row.
            If e.RowIndex < 0 Then
                Return
            End If

            If cmb_language.SelectedValue Is Nothing Then
                Return
            End If

            If TypeOf cmb_language.SelectedValue Is DataRowView Then
                Return
            End If

            Dim langName As String = cmb_language.Text

            ' The column is found by the combo's text, the same name Load_All gave it. Without it
            ' there is nothing to save.
            If Not DataGridView1.Columns.Contains(langName) Then
                Return
            End If

            Dim controlName As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("control_name").Value)
            Dim formName As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("form_name").Value)
            Dim controlCaption As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("control_caption").Value)
            Dim controlCaptionLanguage As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells(langName).Value)

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    Exit Sub
                End If

                ' IF EXISTS, keyed on language, control name and form, updates the one translation
                ' row or inserts it, and the source caption is stored with it. Control type is not
                ' part of the key, so same-named controls of different types share one
                ' translation.
                Dim sql As String =
"IF EXISTS (
    SELECT 1
    FROM sys_control_translations
    WHERE language_master_id = @language_master_id
      AND control_name = @control_name
      AND form_name = @form_name
)
BEGIN
    UPDATE sys_control_translations
       SET control_caption_language = @control_caption_language,
           control_caption = @control_caption
     WHERE language_master_id = @language_master_id
       AND control_name = @control_name
       AND form_name = @form_name
END
ELSE
BEGIN
    INSERT INTO sys_control_translations
        (language_master_id, control_name, form_name,
         control_caption, control_caption_language)
    VALUES
        (@language_master_id, @control_name, @form_name,
         @control_caption, @control_caption_language)
END"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@language_master_id", cmb_language.SelectedValue)
                    cmd.Parameters.AddWithValue("@control_name", controlName)
                    cmd.Parameters.AddWithValue("@form_name", formName)
                    cmd.Parameters.AddWithValue("@control_caption", controlCaption)
                    cmd.Parameters.AddWithValue("@control_caption_language", controlCaptionLanguage)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Failed to save translation: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Brings dbo.sys_controls_audit to the shape that the OUTPUT INTO clauses write to. It can run
    ''' on every call, because each step checks the catalog first.
    ''' </summary>
    Private Sub EnsureSysControlsAuditTable(con As SqlConnection)
        ' Steps in order: create the table and index if absent; add changed_by if absent; add
        ' changed_at as nullable, backfill it and then make it NOT NULL; give changed_at a default
        ' if it has none; create the index if missing. Statements that touch a column added
        ' earlier in the same batch go through EXEC, which compiles them separately, after the
        ' column exists.
        Dim sqlEnsureAudit As String =
"IF OBJECT_ID('dbo.sys_controls_audit', 'U') IS NULL
BEGIN
    CREATE TABLE dbo.sys_controls_audit
    (
        audit_id BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
        sys_control_id INT NULL,
        form_name NVARCHAR(255) NOT NULL,
        control_name NVARCHAR(255) NOT NULL,
        control_type NVARCHAR(100) NULL,
        old_caption NVARCHAR(MAX) NULL,
        new_caption NVARCHAR(MAX) NULL,
        action_type NVARCHAR(20) NOT NULL,
        changed_by NVARCHAR(255) NULL,
        changed_at DATETIME NOT NULL CONSTRAINT DF_sys_controls_audit_changed_at DEFAULT (GETDATE())
    );

    CREATE INDEX IX_sys_controls_audit_form_control
        ON dbo.sys_controls_audit(form_name, control_name, changed_at);
END

IF COL_LENGTH('dbo.sys_controls_audit', 'changed_by') IS NULL
BEGIN
    ALTER TABLE dbo.sys_controls_audit
    ADD changed_by NVARCHAR(255) NULL;
END

IF COL_LENGTH('dbo.sys_controls_audit', 'changed_at') IS NULL
BEGIN
    ALTER TABLE dbo.sys_controls_audit
    ADD changed_at DATETIME NULL;

    EXEC('UPDATE dbo.sys_controls_audit
             SET changed_at = GETDATE()
           WHERE changed_at IS NULL;');

    EXEC('ALTER TABLE dbo.sys_controls_audit
          ALTER COLUMN changed_at DATETIME NOT NULL;');
END

IF COL_LENGTH('dbo.sys_controls_audit', 'changed_at') IS NOT NULL
   AND NOT EXISTS (
       SELECT 1
       FROM sys.default_constraints dc
       INNER JOIN sys.columns c
           ON c.object_id = dc.parent_object_id
          AND c.column_id = dc.parent_column_id
       WHERE dc.parent_object_id = OBJECT_ID('dbo.sys_controls_audit')
         AND c.name = 'changed_at'
   )
BEGIN
    EXEC('ALTER TABLE dbo.sys_controls_audit
          ADD CONSTRAINT DF_sys_controls_audit_changed_at_auto
          DEFAULT (GETDATE()) FOR changed_at;');
END

IF NOT EXISTS (
    SELECT 1
    FROM sys.indexes
    WHERE name = 'IX_sys_controls_audit_form_control'
      AND object_id = OBJECT_ID('dbo.sys_controls_audit')
)
BEGIN
    EXEC('CREATE INDEX IX_sys_controls_audit_form_control
          ON dbo.sys_controls_audit(form_name, control_name, changed_at);');
END"

        Using cmdAudit As New SqlCommand(sqlEnsureAudit, con)
            cmdAudit.CommandType = CommandType.Text
            cmdAudit.CommandTimeout = 0
            cmdAudit.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Upserts and audits a single control keyed by form, name and type. Returns True on success,
    ''' and False when there is no connection or any step throws, after a message box. Unlike
    ''' BulkUpsertControls, it updates and audits an existing row even when the caption is
    ''' unchanged.
    ''' </summary>
    Public Function Check_Control_Information(formName As String, controlName As String, controlType As String, controlCaption As String) As Boolean
        Dim functionName As String = "Check_Control_Information"

        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    Return False
                End If

                ' The audit table must exist before the OUTPUT INTO below, which fails when its
                ' target is missing.
                EnsureSysControlsAuditTable(con)

                ' On insert, the audit row gets a NULL old caption and the action INSERT. On
                ' update, each matching row logs the old caption from deleted and the new one from
                ' inserted, with the action UPDATE.
                Dim sqlCheckInformationExist As String =
"DECLARE @check INT;

-- unified existence check
SELECT @check = COUNT(sys_control_id)
FROM sys_controls
WHERE form_name = @form_name
  AND control_name = @control_name
  AND control_type = @control_type;

-- INSERT
IF @check = 0
BEGIN
    INSERT INTO sys_controls
        (form_name, control_name, control_type, control_caption)
    OUTPUT
        inserted.sys_control_id,
        inserted.form_name,
        inserted.control_name,
        inserted.control_type,
        NULL,
        inserted.control_caption,
        'INSERT',
        @changed_by,
        GETDATE()
    INTO sys_controls_audit
         (sys_control_id, form_name, control_name, control_type,
         old_caption, new_caption, action_type, changed_by, changed_at)
    VALUES
         (@form_name, @control_name, @control_type, @control_caption);
END
-- UPDATE (always tracked)
ELSE
BEGIN
    UPDATE sys_controls
    SET control_caption = @control_caption
    OUTPUT
        inserted.sys_control_id,
        inserted.form_name,
        inserted.control_name,
        inserted.control_type,
        deleted.control_caption,
        inserted.control_caption,
        'UPDATE',
        @changed_by,
        GETDATE()
    INTO sys_controls_audit
         (sys_control_id, form_name, control_name, control_type,
         old_caption, new_caption, action_type, changed_by, changed_at)
    WHERE form_name = @form_name
      AND control_name = @control_name
      AND control_type = @control_type;
END"

                Using cmd As New SqlCommand(sqlCheckInformationExist, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    cmd.Parameters.AddWithValue("@form_name", formName)
                    cmd.Parameters.AddWithValue("@control_name", controlName)
                    cmd.Parameters.AddWithValue("@control_type", controlType)
                    cmd.Parameters.AddWithValue("@control_caption", controlCaption)
                    ' changed_by falls back to the Windows user name when user_name is blank or
                    ' Nothing.
                    cmd.Parameters.AddWithValue("@changed_by", If(String.IsNullOrWhiteSpace(user_name), Environment.UserName, user_name))
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            Return True

        Catch ex As Exception
            MsgBox(functionName & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes many controls in one round trip. Items are cleaned and deduped in memory, bulk copied
    ''' into a session temp table, and then merged into sys_controls by one MERGE that also fills
    ''' the audit table.
    ''' </summary>
    Private Sub BulkUpsertControls(items As IEnumerable(Of TranslationControlItem))
        If items Is Nothing Then
            Return
        End If

        ' The key is form|control|type, trimmed and compared without regard to case, and the last
        ' item wins. For example, ('frmA','btnOk','Button') and ('FRMA',' btnok','Button')
        ' collapse into one row carrying the second item's caption.
        Dim uniqueItems As New Dictionary(Of String, TranslationControlItem)(StringComparer.OrdinalIgnoreCase)

        For Each item As TranslationControlItem In items
            ' Null items and items with a blank form, name or type are dropped, since those
            ' columns are NOT NULL in the temp table. This also drops strip items that have no
            ' Name.
            If item Is Nothing Then
                Continue For
            End If

            If String.IsNullOrWhiteSpace(item.FormName) Then
                Continue For
            End If

            If String.IsNullOrWhiteSpace(item.ControlName) Then
                Continue For
            End If

            If String.IsNullOrWhiteSpace(item.ControlType) Then
                Continue For
            End If

            Dim key As String = item.FormName.Trim() & "|" & item.ControlName.Trim() & "|" & item.ControlType.Trim()
            uniqueItems(key) = item
        Next

        ' When nothing valid is left, no connection is opened.
        If uniqueItems.Count = 0 Then
            Return
        End If

        Dim dt As New DataTable()
        dt.Columns.Add("form_name", GetType(String))
        dt.Columns.Add("control_name", GetType(String))
        dt.Columns.Add("control_type", GetType(String))
        dt.Columns.Add("control_caption", GetType(String))

        For Each item As TranslationControlItem In uniqueItems.Values
            ' A null caption is stored as an empty string.
            dt.Rows.Add(
                item.FormName.Trim(),
                item.ControlName.Trim(),
                item.ControlType.Trim(),
                If(item.ControlCaption, String.Empty))
        Next

        ' The temp table, the bulk copy and the MERGE must all share this one connection, because
        ' #scan_controls exists only in its session.
        Using con As SqlConnection = GetConnection(60)
            If con Is Nothing Then
                Return
            End If

            EnsureSysControlsAuditTable(con)

            Using cmdCreateTemp As New SqlCommand("CREATE TABLE #scan_controls
(
    form_name NVARCHAR(255) NOT NULL,
    control_name NVARCHAR(255) NOT NULL,
    control_type NVARCHAR(100) NOT NULL,
    control_caption NVARCHAR(MAX) NULL
);", con)
                cmdCreateTemp.CommandTimeout = 0
                cmdCreateTemp.ExecuteNonQuery()
            End Using

            ' Name-based mappings keep the DataTable's columns aligned with the temp table's,
            ' whatever their order.
            Using bulkCopy As New SqlBulkCopy(con)
                bulkCopy.DestinationTableName = "#scan_controls"
                bulkCopy.BulkCopyTimeout = 0

                bulkCopy.ColumnMappings.Add("form_name", "form_name")
                bulkCopy.ColumnMappings.Add("control_name", "control_name")
                bulkCopy.ColumnMappings.Add("control_type", "control_type")
                bulkCopy.ColumnMappings.Add("control_caption", "control_caption")

                bulkCopy.WriteToServer(dt)
            End Using

            ' MERGE matches on form, name and type. A match is updated only when the captions
            ' differ, with NULL and empty treated as equal; unmatched scan rows are inserted, and
            ' sys_controls rows missing from the scan are left untouched. $action writes INSERT or
            ' UPDATE to the audit row, and deleted.control_caption is NULL for inserts.
            Dim sqlMerge As String =
"MERGE dbo.sys_controls AS target
USING #scan_controls AS source
    ON target.form_name = source.form_name
   AND target.control_name = source.control_name
   AND target.control_type = source.control_type
WHEN MATCHED AND ISNULL(target.control_caption, '') <> ISNULL(source.control_caption, '') THEN
    UPDATE SET target.control_caption = source.control_caption
WHEN NOT MATCHED BY TARGET THEN
    INSERT (form_name, control_name, control_type, control_caption)
    VALUES (source.form_name, source.control_name, source.control_type, source.control_caption)
OUTPUT
    inserted.sys_control_id,
    inserted.form_name,
    inserted.control_name,
    inserted.control_type,
    deleted.control_caption,
    inserted.control_caption,
    $action,
    @changed_by,
    GETDATE()
INTO dbo.sys_controls_audit
    (sys_control_id, form_name, control_name, control_type,
     old_caption, new_caption, action_type, changed_by, changed_at);"

            Using cmd As New SqlCommand(sqlMerge, con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@changed_by", If(String.IsNullOrWhiteSpace(user_name), Environment.UserName, user_name))
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Scans the chosen form. It builds an instance, collects its translatable controls, adds
    ''' frmfirst's pages, merges everything into sys_controls and reloads the grid. Creating the
    ''' instance runs the form's constructor, so controls created there are included.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim selectedFormName As String = GetSelectedFormName()
            If String.IsNullOrWhiteSpace(selectedFormName) Then
                Exit Sub
            End If

            BeginLoading("Scanning form controls...")

            ' The type is looked up in the PrisaVex namespace in the entry assembly, then by its
            ' listed name in this assembly. A name typed by hand that matches no type gives
            ' Nothing and ends the scan.
            Dim formTypeName As String = "PrisaVex." & selectedFormName
            Dim currentForm As Form = TryCast(Assembly.GetEntryAssembly().CreateInstance(formTypeName), Form)

            If currentForm Is Nothing Then
                Dim listedType As Type = Assembly.GetExecutingAssembly().GetTypes().FirstOrDefault(Function(t) t.Name = selectedFormName AndAlso GetType(Form).IsAssignableFrom(t))
                If listedType IsNot Nothing Then
                    currentForm = TryCast(Activator.CreateInstance(listedType), Form)
                End If
            End If

            ' Every Exit Sub in this Try still reaches Finally, so the UI is unlocked.
            If currentForm Is Nothing Then
                Exit Sub
            End If

            Dim allControls As New ControlsCollection(currentForm)
            ' The count of walked controls sets the bar's maximum, at least 1.
            Dim totalControls As Integer = allControls.Controls.Count
            Dim items As New List(Of TranslationControlItem)()
            ProgressBar1.Style = ProgressBarStyle.Continuous
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = Math.Max(1, totalControls)
            ProgressBar1.Value = 0
            Dim i As Integer = 0

            For Each ctrl As Control In allControls.Controls
                i += 1
                UpdateLoading("Scanning controls... " & i & "/" & totalControls, i)
                CollectControl(currentForm, ctrl, items)
            Next
            ' The instance is only needed for its controls. It is released once they are read and
            ' is never shown.
            currentForm.Dispose()

            ' Matched with exact case here, while the sync inside Load_All below ignores case.
            If selectedFormName = "frmfirst" Then
                UpdateLoading("Scanning frmfirst pages...")
                Dim pagesDs As DataSet = Load_Pages()

                If pagesDs IsNot Nothing AndAlso pagesDs.Tables.Count > 0 Then
                    For Each row As DataRow In pagesDs.Tables(0).Rows
                        Dim pageId As String = Convert.ToString(row("page_id")).Trim()

                        If String.IsNullOrWhiteSpace(pageId) Then
                            Continue For
                        End If

                        items.Add(New TranslationControlItem() With {
                            .FormName = "frmfirst",
                            .ControlName = pageId,
                            .ControlType = "sys_page",
                            .ControlCaption = Convert.ToString(row("name"))
                        })
                    Next
                End If
            End If

            UpdateLoading("Saving controls in bulk...")
            BulkUpsertControls(items)

            ' Load_All runs nested inside this operation's busy bracket: its EndLoading only
            ' lowers the depth, and the Finally below unlocks the UI. For frmfirst the pages are
            ' merged again there, which changes nothing when captions are equal, because MERGE
            ' skips them.
            Load_All(cmb_language.Text, selectedFormName)

        Catch ex As Exception
            MsgBox("Failed to scan form controls: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Finally
            EndLoading()
        End Try
    End Sub

    ''' <summary>
    ''' Matches the exact runtime type name, so subclasses with their own names, and strips such as
    ''' MenuStrip, are skipped. Plain controls store their Text. A ToolStrip contributes each of its
    ''' items, plus one level of menu items under each drop-down button.
    ''' </summary>
    Private Sub CollectControl(frm As Form, c As Control, items As IList(Of TranslationControlItem))
        Select Case c.GetType().Name
            Case "Button", "CheckBox", "GroupBox", "Form",
                 "Label", "LinkLabel", "RadioButton",
                 "TabControl", "TabPage"
                items.Add(New TranslationControlItem() With {
                    .FormName = frm.Name,
                    .ControlName = c.Name,
                    .ControlType = c.GetType().Name,
                    .ControlCaption = c.Text
                })

            Case "ToolStrip"
                Dim ts As ToolStrip = CType(c, ToolStrip)

                For Each sub_c As ToolStripItem In ts.Items
                    items.Add(New TranslationControlItem() With {
                        .FormName = frm.Name,
                        .ControlName = sub_c.Name,
                        .ControlType = sub_c.GetType().Name,
                        .ControlCaption = sub_c.Text
                    })

                    If TypeOf sub_c Is ToolStripDropDownButton Then
                        ' OfType skips separators and other non-menu entries in the drop-down, and
                        ' deeper submenus are not walked.
                        For Each subItem As ToolStripMenuItem In CType(sub_c, ToolStripDropDownButton).DropDownItems.OfType(Of ToolStripMenuItem)()
                            items.Add(New TranslationControlItem() With {
                                .FormName = frm.Name,
                                .ControlName = subItem.Name,
                                .ControlType = subItem.GetType().Name,
                                .ControlCaption = subItem.Text
                            })
                        Next
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Returns every sys_pages row and column in a table named sys_pages, which callers read as
    ''' Tables(0). Returns Nothing, after a message box, when there is no connection or the query
    ''' fails.
    ''' </summary>
    Public Function Load_Pages() As DataSet
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    Return Nothing
                End If

                Dim sqlString As String = "SELECT * FROM sys_pages"

                Using cmd As New SqlCommand(sqlString, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using adapter As New SqlDataAdapter(cmd)
                        Dim pagesDs As New DataSet()
                        adapter.Fill(pagesDs, "sys_pages")
                        Return pagesDs
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Pages failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes the selected controls and all their translations, in every language, for the current
    ''' form, and then reloads the grid.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If DataGridView1.SelectedRows.Count = 0 Then
                Return
            End If

            Dim formName As String = GetSelectedFormName()
            If String.IsNullOrWhiteSpace(formName) Then
                Return
            End If

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then
                    Exit Sub
                End If

                ' One transaction covers all selected rows. If any delete fails, everything is
                ' rolled back and the error is rethrown to the outer handler, so no row is left
                ' half deleted.
                Using transaction As SqlTransaction = con.BeginTransaction()
                    Try
                        ' Translations are deleted first, then the control rows. Matching uses
                        ' name and form only, so controls of any type that share the name are
                        ' removed together.
                        Dim sql As String =
"DELETE FROM sys_control_translations
 WHERE control_name = @control_name
   AND form_name = @form_name;

DELETE FROM sys_controls
 WHERE control_name = @control_name
   AND form_name = @form_name;"

                        Using cmd As New SqlCommand(sql, con, transaction)
                            cmd.CommandTimeout = 0
                            ' The parameters are declared once, and only their values change for
                            ' each row.
                            cmd.Parameters.Add("@control_name", SqlDbType.NVarChar)
                            cmd.Parameters.Add("@form_name", SqlDbType.NVarChar)

                            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                                If row Is Nothing Then
                                    Continue For
                                End If

                                ' Rows without a control_name value are skipped.
                                If row.Cells("control_name").Value Is Nothing Then
                                    Continue For
                                End If

                                cmd.Parameters("@control_name").Value = row.Cells("control_name").Value.ToString()
                                cmd.Parameters("@form_name").Value = formName
                                cmd.ExecuteNonQuery()
                            Next
                        End Using

                        transaction.Commit()

                    Catch
                        transaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Reloads only after a commit; a rolled-back delete skips this through the rethrow.
            Load_All(cmb_language.Text, formName)

        Catch ex As Exception
            MsgBox("Failed to delete selected controls: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs frmsplash's load_sys_control_translations first, even when no form is selected. It then
    ''' opens a new instance of the selected form. The type is resolved only through the entry
    ''' assembly with the namespace prefix below, so a name that resolves to nothing opens nothing.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Old_Program.frmsplash.load_sys_control_translations()

            Dim selectedFormName As String = GetSelectedFormName()
            If String.IsNullOrWhiteSpace(selectedFormName) Then
                Exit Sub
            End If

            Dim formTypeName As String = "PrisaVex." & selectedFormName
            Dim newForm As Form = TryCast(Assembly.GetEntryAssembly().CreateInstance(formTypeName), Form)

            If newForm Is Nothing Then
                Exit Sub
            End If

            newForm.Show()
        Catch ex As Exception
            MsgBox("Failed to open form: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Checked limits the combo to listed forms. Unchecked allows a typed name, which
        ' GetSelectedFormName then reads from Text.
        cmbformname.DropDownStyle = If(CheckBox1.Checked, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
    End Sub

    ''' <summary>
    ''' Writes a JSON file through MultiTableImportExportManager, with a timestamped default file
    ''' name. The callback assigns p to the bar without clamping, so p must stay within the bar's
    ''' current range, 0 to 100 after EndLoading. This path skips BeginLoading, so the UI stays
    ''' enabled.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Using sfd As New SaveFileDialog
            sfd.Filter = "JSON Files (*.json)|*.json"
            sfd.Title = "Export Translations"
            sfd.FileName = "PrisaVex_Translations_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".json"

            If sfd.ShowDialog() = DialogResult.OK Then
                Dim result = MultiTableImportExportManager.ExportAllTablesToJson(sfd.FileName,
                    Sub(p As Integer, msg As String)
                        ProgressBar1.Value = p
                        lblStatus.Text = msg
                    End Sub)
                ' A False result shows no message here.
                If result Then
                    MsgBox("Translations exported successfully." & vbCrLf & sfd.FileName, Nothing, Nothing, CType(536870912, MsgBoxStyle), MsgBoxStyle.OkOnly)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same callback contract as export, after resetting the bar and status. The grid is
    ''' not reloaded afterwards, so it keeps the data loaded before the import.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btnImport.Click

        Using ofd As New OpenFileDialog
            ofd.Filter = "JSON Files (*.json)|*.json"
            ofd.Title = "Import Translations File"

            If ofd.ShowDialog() = DialogResult.OK Then

                ProgressBar1.Value = 0
                lblStatus.Text = "Starting import..."

                Dim result = MultiTableImportExportManager.ImportAllTablesFromJson(ofd.FileName,
                    Sub(p As Integer, msg As String)
                        ProgressBar1.Value = p
                        lblStatus.Text = msg
                    End Sub)
                If result Then
                    MsgBox("Translations imported successfully.", Nothing, Nothing, CType(536870912, MsgBoxStyle), MsgBoxStyle.OkOnly)
                End If
            End If
        End Using
    End Sub


End Class
