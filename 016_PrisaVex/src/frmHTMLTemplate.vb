' Manages HTML templates through a read-only grid and a modal edit dialog. On load the form
' rearranges its layout, builds fixed grid columns and fills allTemplates from TemplateRepository;
' ApplyFilter then binds the rows that match the search box and picks the selected row. Row
' buttons, double-clicks and keyboard shortcuts lead to EditTemplate, PreviewTemplate and
' DeleteTemplate. These reload the record from the repository, call LoadGrid with the id to keep
' selected, and ask ExportTemplatesToDisk to queue an export. currentId carries the selection
' across every rebind, and isLoading mutes selection events while ApplyFilter rebuilds the grid.
Imports System.ComponentModel
Imports LanriDex

Public Class frmHTMLTemplate

    ''' <summary>
    ''' Names of the three button columns. ConfigureGrid gives the columns these names, and
    ''' OnGridCellContentClick matches a clicked column against them to choose an action, so both
    ''' stay in step.
    ''' </summary>
    Private Const ColumnEditName As String = "colActionEdit"
    Private Const ColumnPreviewName As String = "colActionPreview"
    Private Const ColumnDeleteName As String = "colActionDelete"

    ''' <summary>
    ''' Id of the selected template, or 0 when nothing is selected. LoadGrid falls back to it when
    ''' no preferred id is given, so a reload or a search keeps the same row selected while that row
    ''' is still visible.
    ''' </summary>
    Private currentId As Integer = 0
    ''' <summary>
    ''' True while ApplyFilter rebinds the grid. The selection and search handlers return early, so
    ''' the grid's own events during the rebuild cannot overwrite currentId.
    ''' </summary>
    Private isLoading As Boolean = False
    ''' <summary>
    ''' Unfiltered snapshot of the last repository load. It starts as an empty list and LoadGrid
    ''' turns a Nothing result into an empty list, so it is never Nothing. The edit dialog also
    ''' reads it for its duplicate-name check.
    ''' </summary>
    Private allTemplates As New List(Of TemplateListItem)

    ''' <summary>
    ''' Order matters here: the layout and columns are set before LoadGrid binds data.
    ''' InitializeUi's UpdateActionState runs while allTemplates is still empty, so Export starts
    ''' disabled until rows load.
    ''' </summary>
    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ConfigureListLayout()
            ConfigureGrid()
            InitializeUi()
            LoadGrid()
        Catch ex As Exception
            ShowError("Load failed", ex)
        End Try
    End Sub

    Private Sub ConfigureListLayout()
        ' Collapses the detail panel and moves the splitter to the full width, so the list side
        ' fills the split container.
        split.Panel2Collapsed = True
        split.Panel1MinSize = 760
        split.SplitterDistance = split.Width

        ' The old grid/detail split editor is hidden on this screen.
        ' Keep bottom actions inside the visible list layout so old hidden
        ' controls never push focus/buttons outside the form.
        If flow.Parent IsNot leftLayout Then
            ' A control has only one parent, so it is taken out of its current container before it
            ' is placed in row 2 of the list layout. The Parent check makes a repeat call do
            ' nothing.
            If flow.Parent IsNot Nothing Then flow.Parent.Controls.Remove(flow)
            leftLayout.Controls.Add(flow, 0, 2)
        End If
        If lblStatus.Parent IsNot leftLayout Then
            If lblStatus.Parent IsNot Nothing Then lblStatus.Parent.Controls.Remove(lblStatus)
            leftLayout.Controls.Add(lblStatus, 0, 5)
        End If

        ' Six rows: title, search box, button strip, grid, list counter and status line. Only the
        ' grid row is percent-sized, so it takes all the height left after the fixed rows
        ' (34+40+50+28+34 = 186 pixels).
        leftLayout.RowCount = 6
        leftLayout.RowStyles.Clear()
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 40.0F))
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0F))
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 28.0F))
        leftLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
        ' Pins each control to its row so the order matches the row styles above, wherever the
        ' control sat before.
        leftLayout.SetRow(lblTemplates, 0)
        leftLayout.SetRow(txtSearch, 1)
        leftLayout.SetRow(flow, 2)
        leftLayout.SetRow(dgv, 3)
        leftLayout.SetRow(lblListStatus, 4)
        leftLayout.SetRow(lblStatus, 5)

        lblTemplates.Text = "HTML Templates"
        flow.AutoScroll = False
        flow.WrapContents = True
        flow.Padding = New Padding(0, 3, 0, 3)
        ' The per-template buttons are hidden; those actions are reached through the grid's row
        ' buttons and the edit dialog instead.
        btnSave.Visible = False
        btnEditHtml.Visible = False
        btnPreview.Visible = False
        btnDelete.Visible = False
    End Sub

    Private Sub InitializeUi()
        ' Columns come only from ConfigureGrid. Without this, binding a TemplateListItem list
        ' could add a column for each public property. It takes effect in time because LoadGrid
        ' binds after this line runs.
        dgv.AutoGenerateColumns = False
        ' Header visual styles must be off for the custom header colors below to show.
        dgv.EnableHeadersVisualStyles = False
        dgv.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(232, 238, 246)
        dgv.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(32, 48, 64)
        dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 253)
        dgv.DefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 111, 178)
        dgv.DefaultCellStyle.SelectionForeColor = Color.White
        ' Fixed 34-pixel rows, with auto-size and user resizing off, keep the row buttons a
        ' uniform height.
        dgv.RowTemplate.Height = 34
        dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgv.AllowUserToResizeRows = False
        ' StandardTab lets Tab move focus out of the grid instead of from cell to cell.
        dgv.StandardTab = True
        btnNew.Text = "New Template"
        btnNew.MinimumSize = New Size(118, 34)
        btnRestoreDefaults.ForeColor = Color.FromArgb(31, 111, 65)
        btnExportFiles.ForeColor = Color.FromArgb(24, 91, 148)
        btnReload.ForeColor = Color.FromArgb(32, 48, 64)
        ToolTip1.SetToolTip(dgv, "Use the row action buttons to edit, preview, or delete a template. Double-click a row to edit it.")
        ToolTip1.SetToolTip(btnNew, "Create a new template in a dialog.")
        UpdateActionState()
    End Sub

    Private Sub ConfigureGrid()
        With dgv
            ' Removes any designer columns so that only the eight columns below exist, in this
            ' order.
            .Columns.Clear()
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' The whole grid is read-only; editing happens only in TemplateEditDialog.
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            ' In Fill mode each column's width is shared out in proportion to its FillWeight and
            ' never goes below MinimumWidth. The weights below sum to 516, so Template gets
            ' 180/516 of the width, about 35 percent.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            ' DataPropertyName binds each text and check-box column to the TemplateListItem
            ' property of the same name. The button columns below have none and show fixed text
            ' through UseColumnTextForButtonValue.
            .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "TemplateId", .HeaderText = "ID", .Name = "TemplateId", .Width = 58, .FillWeight = 35.0F, .MinimumWidth = 52, .ReadOnly = True})
            .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "TemplateName", .HeaderText = "Template", .Name = "TemplateName", .Width = 320, .FillWeight = 180.0F, .MinimumWidth = 220, .ReadOnly = True})
            .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "LangCode", .HeaderText = "Lang", .Name = "LangCode", .Width = 70, .FillWeight = 45.0F, .MinimumWidth = 62, .ReadOnly = True})
            .Columns.Add(New DataGridViewCheckBoxColumn() With {.DataPropertyName = "IsMain", .HeaderText = "Main", .Name = "IsMain", .Width = 72, .FillWeight = 45.0F, .MinimumWidth = 68, .ReadOnly = True})
            ' The format string applies when UpdatedAt holds a date value: it shows minutes but no
            ' seconds.
            .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "UpdatedAt", .HeaderText = "Updated", .Name = "UpdatedAt", .Width = 150, .FillWeight = 85.0F, .MinimumWidth = 132, .ReadOnly = True, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "yyyy-MM-dd HH:mm"}})
            ' Button columns are not sortable, so clicking their empty headers does nothing.
            .Columns.Add(New DataGridViewButtonColumn() With {.HeaderText = "", .Name = ColumnEditName, .Text = "Edit", .UseColumnTextForButtonValue = True, .Width = 72, .FillWeight = 38.0F, .MinimumWidth = 68, .SortMode = DataGridViewColumnSortMode.NotSortable})
            .Columns.Add(New DataGridViewButtonColumn() With {.HeaderText = "", .Name = ColumnPreviewName, .Text = "Preview", .UseColumnTextForButtonValue = True, .Width = 82, .FillWeight = 46.0F, .MinimumWidth = 78, .SortMode = DataGridViewColumnSortMode.NotSortable})
            .Columns.Add(New DataGridViewButtonColumn() With {.HeaderText = "", .Name = ColumnDeleteName, .Text = "Delete", .UseColumnTextForButtonValue = True, .Width = 78, .FillWeight = 42.0F, .MinimumWidth = 74, .SortMode = DataGridViewColumnSortMode.NotSortable})
        End With
    End Sub

    ''' <summary>
    ''' Returns False when the load failed and its error was shown.
    ''' </summary>
    Private Function LoadGrid(Optional preferredTemplateId As Integer = 0) As Boolean
        Try
            ' A Nothing result from ListAll becomes an empty list, so ApplyFilter and the counters
            ' can rely on allTemplates being non-null.
            allTemplates = If(TemplateRepository.ListAll(), New List(Of TemplateListItem)())
            ' An explicit id wins; otherwise the current selection is kept. For example,
            ' LoadGrid() while template 7 is selected reselects 7 if it is still visible.
            ApplyFilter(If(preferredTemplateId > 0, preferredTemplateId, currentId))
            UpdateActionState()
            Return True
        Catch ex As Exception
            ' Errors are shown here and reported as False, so callers such as Reload set their
            ' success text only when the load worked.
            ShowError("Load grid failed", ex)
            Return False
        End Try
    End Function

    Private Sub ApplyFilter(Optional preferredTemplateId As Integer = 0)
        ' The search text is trimmed, and a Nothing Text counts as empty, which shows every row.
        Dim filterText As String = If(txtSearch.Text, String.Empty).Trim()
        Dim filteredRows As New List(Of TemplateListItem)()

        For Each item As TemplateListItem In allTemplates
            ' Nothing entries are dropped, so the visible count can be lower than the total even
            ' when the search is empty.
            If item Is Nothing Then Continue For
            If String.IsNullOrWhiteSpace(filterText) OrElse MatchesFilter(item, filterText) Then
                filteredRows.Add(item)
            End If
        Next

        Dim selectedTemplateId As Integer = 0

        ' Setting DataSource and selecting a row both fire SelectionChanged; isLoading makes
        ' OnGridSelectionChanged ignore them. The Finally block clears the flag even if binding
        ' throws.
        isLoading = True
        Try
            ' Detaching the old source first makes the grid drop the previous rows before the
            ' filtered list is bound.
            dgv.DataSource = Nothing
            dgv.DataSource = New BindingList(Of TemplateListItem)(CType(filteredRows, IList(Of TemplateListItem)))
            ' Binding may select the first row on its own; clearing that lets the loop below
            ' choose the row deliberately.
            dgv.ClearSelection()

            If filteredRows.Count > 0 Then
                Dim rowToSelect As DataGridViewRow = Nothing
                For Each row As DataGridViewRow In dgv.Rows
                    Dim item As TemplateListItem = TryCast(row.DataBoundItem, TemplateListItem)
                    If item Is Nothing Then
                        Continue For
                    End If

                    ' The first bound row is kept as a fallback and replaced when the preferred id
                    ' is found, which ends the loop. Example: with rows 3, 7 and 9, preferred 7
                    ' selects 7, while preferred 12 or 0 selects 3.
                    If (preferredTemplateId > 0 AndAlso item.TemplateId = preferredTemplateId) OrElse rowToSelect Is Nothing Then
                        rowToSelect = row
                        selectedTemplateId = item.TemplateId
                        If preferredTemplateId > 0 AndAlso item.TemplateId = preferredTemplateId Then
                            Exit For
                        End If
                    End If
                Next

                If rowToSelect IsNot Nothing Then
                    rowToSelect.Selected = True
                    If rowToSelect.Cells.Count > 0 Then
                        ' Moving CurrentCell to the row's first cell also makes it the current
                        ' row, which GetSelectedTemplate reads first.
                        dgv.CurrentCell = rowToSelect.Cells(0)
                    End If
                End If
            End If
        Finally
            isLoading = False
        End Try

        ' currentId follows what is actually shown: the first visible row when the preferred row
        ' is filtered out, or 0 when nothing is visible.
        currentId = selectedTemplateId
        ' Example: 3 of 10 templates matching the search shows "3 visible / 10 total".
        lblListStatus.Text = $"{filteredRows.Count} visible / {allTemplates.Count} total"

        ' The empty-list message tells an empty table apart from a search with no matches.
        If filteredRows.Count = 0 Then
            If allTemplates.Count = 0 Then
                lblStatus.Text = "No templates found. Use Restore Missing Defaults."
            Else
                lblStatus.Text = "No template matches the current search."
            End If
        Else
            lblStatus.Text = "Select a row action to edit, preview, or delete a template."
        End If
    End Sub

    Private Function MatchesFilter(item As TemplateListItem, filterText As String) As Boolean
        ' A row matches when the search text occurs in either its name or its language code.
        Return ContainsText(item.TemplateName, filterText) OrElse ContainsText(item.LangCode, filterText)
    End Function

    Private Function ContainsText(value As String, filterText As String) As Boolean
        ' An empty or Nothing field never matches. Otherwise the match is a case-insensitive
        ' substring, so "inv" matches "Invoice" and "EN" matches "en".
        If String.IsNullOrEmpty(value) Then Return False
        Return value.IndexOf(filterText, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Sub OnGridSelectionChanged(sender As Object, e As EventArgs) Handles dgv.SelectionChanged
        ' Skipped during ApplyFilter, which sets currentId itself once the rebind ends.
        If isLoading Then Return
        Dim selected As TemplateListItem = GetSelectedTemplate()
        currentId = If(selected Is Nothing, 0, selected.TemplateId)
        UpdateActionState()
    End Sub

    Private Sub OnGridCellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellContentClick
        ' Header clicks carry index -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim item As TemplateListItem = GetTemplateFromRow(e.RowIndex)
        If item Is Nothing Then Return

        ' Only the three button columns trigger an action; content clicks in other columns fall
        ' through every branch.
        Dim columnName As String = dgv.Columns(e.ColumnIndex).Name
        If String.Equals(columnName, ColumnEditName, StringComparison.OrdinalIgnoreCase) Then
            EditTemplate(item.TemplateId)
        ElseIf String.Equals(columnName, ColumnPreviewName, StringComparison.OrdinalIgnoreCase) Then
            PreviewTemplate(item.TemplateId)
        ElseIf String.Equals(columnName, ColumnDeleteName, StringComparison.OrdinalIgnoreCase) Then
            DeleteTemplate(item)
        End If
    End Sub

    Private Function GetTemplateFromRow(rowIndex As Integer) As TemplateListItem
        ' An out-of-range index or a row not bound to a template gives Nothing.
        If rowIndex < 0 OrElse rowIndex >= dgv.Rows.Count Then Return Nothing
        Return TryCast(dgv.Rows(rowIndex).DataBoundItem, TemplateListItem)
    End Function

    Private Function GetSelectedTemplate() As TemplateListItem
        ' The current row comes first and the first selected row is the fallback. Nothing means no
        ' template is selected.
        Dim currentRowItem As TemplateListItem = If(dgv.CurrentRow IsNot Nothing, TryCast(dgv.CurrentRow.DataBoundItem, TemplateListItem), Nothing)
        If currentRowItem IsNot Nothing Then Return currentRowItem
        If dgv.SelectedRows.Count > 0 Then Return TryCast(dgv.SelectedRows(0).DataBoundItem, TemplateListItem)
        Return Nothing
    End Function

    Private Sub OnReloadClick(sender As Object, e As EventArgs) Handles btnReload.Click
        Try
            ' Reload keeps the current selection, and the success text is set only when LoadGrid
            ' returns True.
            If LoadGrid(currentId) Then lblStatus.Text = "Templates reloaded from the database."
        Catch ex As Exception
            ShowError("Reload failed", ex)
        End Try
    End Sub

    Private Sub OnNewClick(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Id 0 opens the dialog in new-template mode.
        EditTemplate(0)
    End Sub

    Private Sub EditTemplate(templateId As Integer)
        Try
            Dim title As String = "New HTML Template"
            ' Defaults for a new template: id 0, empty name and HTML, language "en", not main.
            Dim dialogTemplateId As Integer = 0
            Dim templateName As String = String.Empty
            Dim langCode As String = "en"
            Dim isMain As Boolean = False
            Dim html As String = String.Empty

            If templateId > 0 Then
                ' The full record, HTML included, comes from the repository. A Nothing result
                ' means the template is gone, so the list is refreshed and no dialog opens.
                Dim loadedTemplate As TemplateWithContent = TemplateRepository.LoadById(templateId)
                If loadedTemplate Is Nothing Then
                    MessageBox.Show("The selected template could not be loaded. Reload the list and try again.", "Template not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    LoadGrid()
                    Return
                End If

                title = "Edit HTML Template"
                dialogTemplateId = loadedTemplate.TemplateId
                templateName = loadedTemplate.TemplateName
                langCode = loadedTemplate.LangCode
                isMain = loadedTemplate.IsMain
                ' Nothing HTML becomes an empty string for the dialog.
                html = If(loadedTemplate.Html, String.Empty)
            End If

            ' The dialog receives allTemplates so its validation can reject a name that another
            ' template already uses. Using disposes the dialog after its values have been read.
            Using dlg As New TemplateEditDialog(title, dialogTemplateId, templateName, langCode, isMain, html, allTemplates)
                ' Cancel, or closing the window, leaves the database untouched.
                If dlg.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                Dim savedTemplateId As Integer?
                savedTemplateId = Nothing
                ' A positive id is passed through as it is; a new template, which has id 0,
                ' reaches Save as Nothing.
                If dlg.TemplateId > 0 Then savedTemplateId = dlg.TemplateId
                Dim savedId As Integer = TemplateRepository.Save(savedTemplateId, dlg.TemplateName, dlg.LangCode, dlg.IsMainTemplate, dlg.HtmlContent)
                ' A non-positive id counts as a failed save: the status is set, and neither a
                ' reload nor an export happens.
                If savedId <= 0 Then
                    lblStatus.Text = "Save did not return a template id."
                    Return
                End If

                currentId = savedId
                ' The saved row is selected when it passes the current search; otherwise
                ' ApplyFilter falls back to the first visible row.
                LoadGrid(savedId)
                ' The export runs after the reload, so the status line ends with the export
                ' message rather than ApplyFilter's text.
                ExportTemplatesToDisk("Saved template and queued template export.")
            End Using
        Catch ex As Exception
            ShowError("Save failed", ex)
        End Try
    End Sub

    Private Sub PreviewTemplate(templateId As Integer)
        Try
            ' Preview reloads the record so it shows the stored HTML.
            Dim template As TemplateWithContent = TemplateRepository.LoadById(templateId)
            If template Is Nothing Then
                MessageBox.Show("The selected template could not be loaded. Reload the list and try again.", "Template not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadGrid()
                Return
            End If

            ' False opens the designer read-only, and its return value is not used.
            ShowHtmlDesigner(If(template.Html, String.Empty), "Preview HTML Template", False)
        Catch ex As Exception
            ShowError("Preview failed", ex)
        End Try
    End Sub

    Private Sub DeleteTemplate(item As TemplateListItem)
        If item Is Nothing Then Return

        ' Main templates cannot be deleted from here. This first check uses the list row and needs
        ' no repository call.
        If item.IsMain Then
            MessageBox.Show("Main templates are protected. Make another template main first, then delete this one if it is no longer needed.", "Delete blocked", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim template As TemplateWithContent
        Try
            ' A load error is reported and ends the delete; nothing is removed.
            template = TemplateRepository.LoadById(item.TemplateId)
        Catch ex As Exception
            ShowError("Delete failed", ex)
            Return
        End Try
        If template Is Nothing Then
            MessageBox.Show("The selected template could not be loaded. Reload the list and try again.", "Template not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadGrid()
            Return
        End If

        ' The main flag is checked again on the freshly loaded record, since the list row may
        ' predate a change to it. The reload then shows the current state.
        If template.IsMain Then
            MessageBox.Show("Main templates are protected. Make another template main first, then delete this one if it is no longer needed.", "Delete blocked", MessageBoxButtons.OK, MessageBoxIcon.Information)
            LoadGrid(template.TemplateId)
            Return
        End If

        ' A blank name shows as "this template" in the prompt and in the status text.
        Dim templateNameForPrompt As String = If(String.IsNullOrWhiteSpace(template.TemplateName), "this template", template.TemplateName.Trim())
        Dim confirmationMessage As String = "PERMANENT DELETE WARNING" & Environment.NewLine & Environment.NewLine & $"Template: {templateNameForPrompt}" & Environment.NewLine & $"Language: {template.LangCode}" & Environment.NewLine & $"TemplateId: {template.TemplateId}" & Environment.NewLine & Environment.NewLine & "This action cannot be undone. The template will be removed from the database and exported HTML files will be refreshed after deletion." & Environment.NewLine & Environment.NewLine & "Click Yes only if this template is no longer used."
        ' Button2 makes No the default, so pressing Enter on the prompt does not delete.
        Dim result As DialogResult = MessageBox.Show(confirmationMessage, "Confirm permanent template delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If result <> DialogResult.Yes Then
            Return
        End If

        Try
            TemplateRepository.Delete(template.TemplateId)
            lblStatus.Text = $"Deleted '{templateNameForPrompt}'."
            ' Cleared before the reload so the first visible row is selected instead of the
            ' deleted id.
            currentId = 0
            LoadGrid()
            ExportTemplatesToDisk("Deleted template and queued template export.")
        Catch ex As Exception
            ShowError("Delete failed", ex)
        End Try
    End Sub

    Private Function ShowHtmlDesigner(html As String, title As String, allowApplyChanges As Boolean) As String
        ' Returns the edited text only when the designer closes with OK and editing was allowed.
        ' In every other case the html argument comes back unchanged.
        Using frm As New frmHTMLDesigner()
            frm.RichTextBox1.Text = If(html, String.Empty)
            frm.RichTextBox1.ReadOnly = Not allowApplyChanges
            frm.Text = title

            Dim result As DialogResult = frm.ShowDialog(Me)
            If result = DialogResult.OK AndAlso allowApplyChanges Then
                Return frm.RichTextBox1.Text
            End If
        End Using

        Return html
    End Function

    Private Sub OnRestoreDefaultsClick(sender As Object, e As EventArgs) Handles btnRestoreDefaults.Click
        ' OK continues; any other answer returns without touching the database.
        Dim confirmed As DialogResult = MessageBox.Show("This will add any missing built-in HTML templates. Existing customized templates will not be deleted or overwritten.", "Restore missing defaults", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

        If confirmed <> DialogResult.OK Then
            Return
        End If

        Try
            ' CreateTemplates reports success as a Boolean. Only on True is the list reloaded,
            ' keeping the selection, and an export queued.
            If HTMLTemplateClass.CreateTemplates() Then
                LoadGrid(currentId)
                ExportTemplatesToDisk("Missing defaults restored and export queued.")
            Else
                lblStatus.Text = "Restore defaults did not complete."
            End If
        Catch ex As Exception
            ShowError("Restore defaults failed", ex)
        End Try
    End Sub

    Private Sub OnExportFilesClick(sender As Object, e As EventArgs) Handles btnExportFiles.Click
        ExportTemplatesToDisk("Template export queued.")
    End Sub

    Private Sub ExportTemplatesToDisk(successStatus As String)
        Try
            ' A missing connection object or a blank Report_Path skips the export, and the status
            ' says that only the database was updated.
            If mycon.con() Is Nothing OrElse String.IsNullOrWhiteSpace(mycon.con().Report_Path) Then
                lblStatus.Text = "Saved in database. Report path is not configured, so files were not exported."
                Return
            End If

            ' Files go to the configured report path. The caller's status text is shown once this
            ' call returns without an error.
            TemplateRepository.StartLazyExportToPath(mycon.con().Report_Path)
            lblStatus.Text = successStatus
        Catch ex As Exception
            ShowError("Export failed", ex)
        End Try
    End Sub

    Private Sub OnSearchTextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' A search change rebinds the list and keeps currentId selected while it still matches.
        If isLoading Then Return
        ApplyFilter(currentId)
        UpdateActionState()
    End Sub

    Private Sub dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        ' Double-clicking a header (row -1) does nothing; a double-click on any data cell opens
        ' the editor.
        If e.RowIndex < 0 Then Return
        Dim item As TemplateListItem = GetTemplateFromRow(e.RowIndex)
        If item IsNot Nothing Then EditTemplate(item.TemplateId)
    End Sub

    Private Sub frm_Main_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Shortcuts: Ctrl+N new, Ctrl+E edit, Ctrl+P preview, F5 reload, Ctrl+F search, Delete
            ' to delete, and Ctrl+Shift+Delete shows a refusal. Each handled key sets
            ' SuppressKeyPress so it is not passed on as input.
            If e.Control AndAlso e.KeyCode = Keys.N Then
                EditTemplate(0)
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.E Then
                Dim item As TemplateListItem = GetSelectedTemplate()
                If item IsNot Nothing Then EditTemplate(item.TemplateId)
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.P Then
                Dim item As TemplateListItem = GetSelectedTemplate()
                If item IsNot Nothing Then PreviewTemplate(item.TemplateId)
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F5 Then
                OnReloadClick(btnReload, EventArgs.Empty)
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.F Then
                txtSearch.Focus()
                txtSearch.SelectAll()
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Delete AndAlso Not e.Control AndAlso Not txtSearch.Focused Then
                Dim item As TemplateListItem = GetSelectedTemplate()
                If item IsNot Nothing Then DeleteTemplate(item)
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.Shift AndAlso e.KeyCode = Keys.Delete Then
                MessageBox.Show("Full table reset is disabled from this screen. Use Restore Missing Defaults to repair built-in templates safely.", "Reset disabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ShowError("Shortcut failed", ex)
        End Try
    End Sub

    Private Sub UpdateActionState()
        ' Export is enabled only when the last load returned at least one template, counting all
        ' rows and not just the visible ones.
        btnExportFiles.Enabled = allTemplates.Count > 0
    End Sub

    Private Sub ShowError(prefix As String, ex As Exception)
        ' Errors appear both in a message box and, with their prefix, on the status line, so the
        ' last failure stays visible after the box closes.
        MessageBox.Show(prefix & Environment.NewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        lblStatus.Text = prefix & ": " & ex.Message
    End Sub

    ''' <summary>
    ''' Modal editor built in code. It copies the passed values into its controls and keeps the HTML
    ''' read-only except through the designer. It exposes the edited values through read-only
    ''' properties, which EditTemplate reads after an OK result.
    ''' </summary>
    Private Class TemplateEditDialog
        Inherits Form

        Private ReadOnly _templateId As Integer
        ''' <summary>
        ''' The list from the main form, used only for the duplicate-name check. Nothing becomes an
        ''' empty list.
        ''' </summary>
        Private ReadOnly _allTemplates As List(Of TemplateListItem)
        Private ReadOnly txtDialogName As New TextBox()
        Private ReadOnly cboDialogLang As New ComboBox()
        Private ReadOnly chkDialogMain As New CheckBox()
        Private ReadOnly rtbDialogHtml As New RichTextBox()
        Private ReadOnly lblDialogStatus As New Label()
        Private ReadOnly tip As New ToolTip()

        Friend Sub New(title As String, templateId As Integer, templateName As String, langCode As String, isMain As Boolean, html As String, allTemplates As List(Of TemplateListItem))
            _templateId = templateId
            _allTemplates = If(allTemplates, New List(Of TemplateListItem)())

            Text = title
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            ' KeyPreview lets the form's KeyDown see Ctrl+S, Ctrl+E and Ctrl+P before the focused
            ' control does.
            KeyPreview = True
            AutoScaleMode = AutoScaleMode.Font
            AutoScaleDimensions = New SizeF(8.0F, 16.0F)
            ClientSize = New Size(780, 560)
            MinimumSize = New Size(720, 520)

            BuildLayout(title)

            txtDialogName.Text = If(templateName, String.Empty)
            ' Three built-in language choices. An unknown stored code is appended, so with "fr"
            ' the list becomes ar, en, mix, fr and fr stays selected, since a DropDownList combo
            ' can show only listed items.
            cboDialogLang.Items.AddRange(New Object() {"ar", "en", "mix"})
            If Not String.IsNullOrWhiteSpace(langCode) AndAlso Not cboDialogLang.Items.Contains(langCode) Then
                cboDialogLang.Items.Add(langCode)
            End If
            ' A blank code selects "en". The fallback to index 0 covers any case where the
            ' assignment leaves nothing selected.
            cboDialogLang.SelectedItem = If(String.IsNullOrWhiteSpace(langCode), "en", langCode)
            If cboDialogLang.SelectedIndex < 0 AndAlso cboDialogLang.Items.Count > 0 Then
                cboDialogLang.SelectedIndex = 0
            End If
            chkDialogMain.Checked = isMain
            rtbDialogHtml.Text = If(html, String.Empty)
            ' The caret and the scroll position start at the top of the HTML.
            rtbDialogHtml.SelectionStart = 0
            rtbDialogHtml.ScrollToCaret()
            lblDialogStatus.Text = "Use Edit HTML to change content, then Save."
        End Sub

        ''' <summary>
        ''' The id passed in, 0 for a new template. The dialog never changes it.
        ''' </summary>
        Friend ReadOnly Property TemplateId As Integer
            Get
                Return _templateId
            End Get
        End Property

        Friend ReadOnly Property TemplateName As String
            Get
                ' Trimmed, so validation and Save both see the name without surrounding spaces.
                Return txtDialogName.Text.Trim()
            End Get
        End Property

        Friend ReadOnly Property LangCode As String
            Get
                ' Empty when nothing is selected, which validation rejects.
                Return If(cboDialogLang.SelectedItem Is Nothing, String.Empty, cboDialogLang.SelectedItem.ToString())
            End Get
        End Property

        Friend ReadOnly Property IsMainTemplate As Boolean
            Get
                Return chkDialogMain.Checked
            End Get
        End Property

        Friend ReadOnly Property HtmlContent As String
            Get
                Return If(rtbDialogHtml.Text, String.Empty)
            End Get
        End Property

        Private Sub BuildLayout(title As String)
            ' Four columns: a fixed 104 for labels, 45 percent, a fixed 132, and 55 percent. At
            ' the initial 780-pixel width minus 32 of padding, 512 pixels remain for the percent
            ' columns, about 230 and 282. Row 5, the HTML box, is the only percent row and takes
            ' all the height left after the fixed rows.
            Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 8, .Padding = New Padding(16)}
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104.0F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45.0F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 132.0F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 38.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 36.0F))

            ' The title, help text, HTML label, HTML box, toolbar and footer each span all four
            ' columns.
            Dim titleLabel As New Label() With {.Text = title, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold)}
            root.SetColumnSpan(titleLabel, 4)
            root.Controls.Add(titleLabel, 0, 0)

            Dim helpLabel As New Label() With {.Text = "All editable fields live in this dialog. The manager list remains read-only.", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.DimGray, .AutoEllipsis = True}
            root.SetColumnSpan(helpLabel, 4)
            root.Controls.Add(helpLabel, 0, 1)

            root.Controls.Add(CreateDialogLabel("Name"), 0, 2)
            txtDialogName.Dock = DockStyle.Fill
            root.SetColumnSpan(txtDialogName, 3)
            root.Controls.Add(txtDialogName, 1, 2)

            root.Controls.Add(CreateDialogLabel("Language"), 0, 3)
            ' Docked left with a fixed width so the combo does not stretch across its column.
            cboDialogLang.Dock = DockStyle.Left
            cboDialogLang.DropDownStyle = ComboBoxStyle.DropDownList
            cboDialogLang.Width = 160
            root.Controls.Add(cboDialogLang, 1, 3)

            chkDialogMain.Text = "Main template for this language"
            chkDialogMain.Dock = DockStyle.Fill
            chkDialogMain.AutoSize = True
            ' The Main check box spans columns 2 and 3, beside the language combo.
            root.SetColumnSpan(chkDialogMain, 2)
            root.Controls.Add(chkDialogMain, 2, 3)

            Dim htmlLabel As New Label() With {.Text = "HTML Content Preview", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)}
            root.SetColumnSpan(htmlLabel, 4)
            root.Controls.Add(htmlLabel, 0, 4)

            rtbDialogHtml.DetectUrls = False
            rtbDialogHtml.Dock = DockStyle.Fill
            rtbDialogHtml.Font = New Font("Consolas", 9.0F)
            ' The box is read-only. Its text changes only when OpenDesigner(True) returns OK, and
            ' HtmlContent reads it at save time.
            rtbDialogHtml.ReadOnly = True
            root.SetColumnSpan(rtbDialogHtml, 4)
            root.Controls.Add(rtbDialogHtml, 0, 5)
            tip.SetToolTip(rtbDialogHtml, "Read-only preview. Use Edit HTML to change the layout.")

            Dim dialogToolbar As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False}
            Dim editButton As Button = CreateDialogButton("Edit HTML", 116)
            Dim previewButton As Button = CreateDialogButton("Preview", 96)
            ' Edit opens the designer writable and Preview opens it read-only; both go through
            ' OpenDesigner.
            AddHandler editButton.Click, Sub(_s, _e) OpenDesigner(True)
            AddHandler previewButton.Click, Sub(_s, _e) OpenDesigner(False)
            dialogToolbar.Controls.Add(editButton)
            dialogToolbar.Controls.Add(previewButton)
            root.SetColumnSpan(dialogToolbar, 4)
            root.Controls.Add(dialogToolbar, 0, 6)

            Dim footer As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
            footer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            footer.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104.0F))
            footer.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 112.0F))
            lblDialogStatus.Dock = DockStyle.Fill
            lblDialogStatus.ForeColor = Color.DimGray
            lblDialogStatus.AutoEllipsis = True
            footer.Controls.Add(lblDialogStatus, 0, 0)
            Dim saveButton As Button = CreateDialogButton("Save", 92)
            saveButton.ForeColor = Color.FromArgb(24, 91, 148)
            ' Save validates first and closes with OK only when every check passes. The button has
            ' no DialogResult of its own, so a failed check keeps the dialog open.
            AddHandler saveButton.Click, Sub(_s, _e) SaveAndClose()
            footer.Controls.Add(saveButton, 1, 0)
            Dim dialogCancelButton As Button = CreateDialogButton("Cancel", 96)
            ' Through CancelButton, Escape or this button closes the dialog with Cancel, which
            ' EditTemplate treats as no change.
            dialogCancelButton.DialogResult = DialogResult.Cancel
            footer.Controls.Add(dialogCancelButton, 2, 0)
            root.SetColumnSpan(footer, 4)
            root.Controls.Add(footer, 0, 7)

            Controls.Add(root)
            ' Enter in a single-line control triggers Save through AcceptButton.
            AcceptButton = saveButton
            CancelButton = dialogCancelButton
        End Sub

        Private Function CreateDialogLabel(text As String) As Label
            Return New Label() With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        End Function

        Private Function CreateDialogButton(text As String, width As Integer) As Button
            Return New Button() With {.Text = text, .AutoSize = True, .MinimumSize = New Size(width, 34), .Margin = New Padding(4), .UseVisualStyleBackColor = True}
        End Function

        Private Sub OpenDesigner(allowApplyChanges As Boolean)
            Try
                Using frm As New frmHTMLDesigner()
                    ' The designer starts from the dialog's current HTML, so repeated edits build
                    ' on each other before the save.
                    frm.RichTextBox1.Text = HtmlContent
                    frm.RichTextBox1.ReadOnly = Not allowApplyChanges
                    frm.Text = If(allowApplyChanges, "Edit HTML Template", "Preview HTML Template")

                    Dim result As DialogResult = frm.ShowDialog(Me)
                    ' Only an OK from a writable designer replaces the HTML; Preview or Cancel
                    ' leaves it as it was.
                    If result = DialogResult.OK AndAlso allowApplyChanges Then
                        rtbDialogHtml.Text = frm.RichTextBox1.Text
                        lblDialogStatus.Text = "HTML changed. Click Save to update the template."
                    End If
                End Using
            Catch ex As Exception
                ' Designer errors are shown inside the dialog and leave its contents unchanged.
                MessageBox.Show("Designer failed" & Environment.NewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Sub SaveAndClose()
            If Not ValidateTemplate() Then
                Return
            End If

            ' EditTemplate saves only when ShowDialog returns OK, which this assignment provides.
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Function ValidateTemplate() As Boolean
            ' The checks run in order and stop at the first failure: name, language, HTML, then
            ' uniqueness.
            If String.IsNullOrWhiteSpace(TemplateName) Then
                MessageBox.Show("Template name is required.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtDialogName.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(LangCode) Then
                MessageBox.Show("Language is required.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboDialogLang.Focus()
                Return False
            End If

            ' HTML made only of whitespace counts as empty.
            If String.IsNullOrWhiteSpace(HtmlContent) Then
                MessageBox.Show("HTML content is required. Use Edit HTML to add a layout before saving.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                lblDialogStatus.Text = "HTML content is required before saving."
                Return False
            End If

            ' The check covers all loaded templates, not only the ones that the main form's search
            ' shows.
            For Each item As TemplateListItem In _allTemplates
                ' The template's own row is skipped, so keeping the same name on an edit passes,
                ' while a new template (id 0) is compared with every row. Names match
                ' case-insensitively, so "Invoice" is rejected when "invoice" exists.
                If item Is Nothing OrElse item.TemplateId = _templateId Then Continue For
                If String.Equals(item.TemplateName, TemplateName, StringComparison.OrdinalIgnoreCase) Then
                    MessageBox.Show("A template with this name already exists. Please use a unique name.", "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDialogName.Focus()
                    Return False
                End If
            Next

            Return True
        End Function

        Private Sub TemplateEditDialog_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            ' Ctrl+S goes through the same validation as the Save button.
            If e.Control AndAlso e.KeyCode = Keys.S Then
                SaveAndClose()
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.E Then
                OpenDesigner(True)
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.P Then
                OpenDesigner(False)
                e.SuppressKeyPress = True
            End If
        End Sub

    End Class
End Class
