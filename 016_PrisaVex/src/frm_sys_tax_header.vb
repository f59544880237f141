' Maintains tax headers, each holding English and Arabic names, a VAT category, a price-inclusion
' flag, optional VATEX reason fields and a set of detail rows that pair a tax master with a
' percentage. Clicking a header in the grid copies it into the edit controls, filters the VATEX
' reason combo by its category and loads its details into the in-memory table dstDetail. The add
' and remove buttons edit that table. Saving writes the header, replaces all its detail rows from
' dstDetail and runs a summary procedure in one transaction. VATEX columns and the reason catalog
' are checked at run time, so the SQL adapts to databases that lack them.
Imports System.Data.SqlClient
Imports LanriDex
Imports System.ComponentModel
Public Class frm_sys_tax_header
    ''' <summary>
    ''' Detail rows of the header being edited. LoadTaxDetails replaces this table on each call,
    ''' AddSelectedTaxMaster and RemoveSelectedTaxDetail change it in memory, and
    ''' SaveTaxHeaderAndDetails writes its rows back.
    ''' </summary>
    Dim dstDetail As DataTable
    ''' <summary>
    ''' Active VATEX reasons from the catalog table. It stays an empty table with no columns when
    ''' the catalog is absent, and ApplyVatexReasonFilter treats that as "no reasons available".
    ''' </summary>
    Dim vatexReasons As DataTable
    ''' <summary>
    ''' Set while a grid row is being copied into the controls, so the category combo's change
    ''' handler does not re-filter and clear the stored VATEX reason before it can be selected.
    ''' </summary>
    Dim loadingTaxHeader As Boolean

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        MyBase.Close()
    End Sub

    Private Sub DeleteTaxHeader(id As Integer)
        ' The usage check, the detail delete and the header delete share one transaction, so a
        ' failure at any step leaves both tables unchanged.
        Using conn As SqlConnection = GetConnection(60)
            conn.Open()
            Using transaction As SqlTransaction = conn.BeginTransaction()
                Try

                    ' A header still referenced by an item in sc_mast is refused. The count runs
                    ' inside the transaction because a command on a connection with a pending
                    ' local transaction must be enlisted in it.
                    Dim checkQuery = "SELECT COUNT(*) FROM sc_mast WHERE taxHeaderID = @id"
                    Using checkCmd As New SqlCommand(checkQuery, conn, transaction)
                        checkCmd.Parameters.Add("@id", SqlDbType.Int).Value = id
                        Dim usageCount = Convert.ToInt32(checkCmd.ExecuteScalar())

                        If usageCount > 0 Then
                            MessageBox.Show("This tax is already used in item master and cannot be deleted.", "Delete Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' The rollback is explicit before returning; disposing the transaction
                            ' and the connection then ends the block. The message box has already
                            ' told the user, so callers get no other signal that nothing was
                            ' deleted.
                            transaction.Rollback()
                            Return
                        End If
                    End Using

                    ' Detail rows are removed before their header, so the header is never gone
                    ' while rows that point to it remain.
                    Dim deleteDetailsQuery = "DELETE FROM sys_tax_details WHERE sys_tax_header_id = @id"
                    Using deleteDetailsCmd As New SqlCommand(deleteDetailsQuery, conn, transaction)
                        deleteDetailsCmd.Parameters.Add("@id", SqlDbType.Int).Value = id
                        deleteDetailsCmd.ExecuteNonQuery()
                    End Using

                    Dim deleteHeaderQuery = "DELETE FROM sys_tax_header WHERE id = @id"
                    Using deleteHeaderCmd As New SqlCommand(deleteHeaderQuery, conn, transaction)
                        deleteHeaderCmd.Parameters.Add("@id", SqlDbType.Int).Value = id
                        deleteHeaderCmd.ExecuteNonQuery()
                    End Using

                    transaction.Commit()
                    MessageBox.Show("Tax header deleted successfully.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    ' Every failure is rolled back and shown to the user instead of being thrown,
                    ' so Button1_Click continues with ClearInputs and LoadTaxHeader either way.
                    transaction.Rollback()
                    MessageBox.Show("Error: " & ex.Message, "Delete Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Resets the form to a blank new entry. An empty txtId makes the next save an insert. Passing
    ''' 0 to LoadTaxDetails gives dstDetail the detail columns so AddSelectedTaxMaster can add rows
    ''' to it.
    ''' </summary>
    Private Sub ClearInputs()
        txtId.Clear()
        txtEnName.Clear()
        txtArName.Clear()
        CheckBox1.Checked = False
        ' With no category selected, ApplyVatexReasonFilter finds that no reason is required, so
        ' the reason combo is unbound and disabled.
        If cmbTaxCategory.Items.Count > 0 Then
            cmbTaxCategory.SelectedIndex = -1
        End If
        ApplyVatexReasonFilter()
        LoadTaxDetails(0)
        If Not IsDesignTimeMode() Then
            txtEnName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' An id of "" or "0" means a new header and gives an insert; any other id gives an update of
    ''' that row. SaveTaxHeaderAndDetails repeats the validation, so it stays correct if it is
    ''' called from somewhere else.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If Not ValidateTaxHeaderInputs() Then
            Return
        End If
        If txtId.Text = "" OrElse txtId.Text = "0" Then
            SaveTaxHeaderAndDetails(False)
        Else
            SaveTaxHeaderAndDetails(True)
        End If
        ' The grid is reloaded whether or not the save succeeded, because SaveTaxHeaderAndDetails
        ' reports its own errors and returns normally.
        LoadTaxHeader()

        ' The shared list of tax headers is rebuilt on a background task that is not awaited. Code
        ' reading that list just after a save may still see the previous contents.
        Task.Run(Sub()
                     LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
                 End Sub)

    End Sub

    ''' <summary>
    ''' Fills the header grid with the same eight columns on every schema. VATEX columns missing
    ''' from sys_tax_header are replaced by typed NULL casts, so ConfigureTaxHeaderGrid and
    ''' RowCellText always find the names they look for.
    ''' </summary>
    Private Sub LoadTaxHeader()
        If IsDesignTimeMode() Then
            Return
        End If

        ' The connection is never opened here: ColumnExists opens it on the first probe, and Fill
        ' then uses the already open connection.
        Using conn As SqlConnection = GetConnection(60)
            If conn Is Nothing Then Return

            Dim hasVatexCode = ColumnExists(conn, "sys_tax_header", "zatca_vatex_code")
            Dim hasVatexReasonEn = ColumnExists(conn, "sys_tax_header", "zatca_vatex_reason_en")
            Dim hasVatexReasonAr = ColumnExists(conn, "sys_tax_header", "zatca_vatex_reason_ar")
            ' The catalog join is used only when the code column exists as well, because the join
            ' condition reads h.zatca_vatex_code.
            Dim hasVatexCatalog = hasVatexCode AndAlso TableExists(conn, "sys_zatca_vatex_reason")

            Dim vatexCodeExpression = If(hasVatexCode, "h.zatca_vatex_code", "CAST(NULL AS VARCHAR(30))")
            Dim reasonEnExpression = If(hasVatexReasonEn, "h.zatca_vatex_reason_en", "CAST(NULL AS NVARCHAR(200))")
            Dim reasonArExpression = If(hasVatexReasonAr, "h.zatca_vatex_reason_ar", "CAST(NULL AS NVARCHAR(300))")

            Dim catalogJoin = If(hasVatexCatalog,
            "LEFT JOIN dbo.sys_zatca_vatex_reason vr ON vr.code = h.zatca_vatex_code",
            "")

            ' When the catalog is joined, the catalog's code and reasons take priority over the
            ' values stored on the header. NULLIF turns an empty catalog string into NULL, so
            ' COALESCE falls back to the stored value. A header whose code has no catalog row gets
            ' NULLs from the LEFT JOIN and shows its stored values unchanged.
            Dim query As String =
            "SELECT h.id, h.en_name, h.ar_name, h.vatCategory, h.vatIncludePrice,
        " & If(hasVatexCatalog, "COALESCE(NULLIF(vr.code, ''), " & vatexCodeExpression & ")", vatexCodeExpression) & " AS zatca_vatex_code,
        " & If(hasVatexCatalog, "COALESCE(NULLIF(vr.reason_en, ''), " & reasonEnExpression & ")", reasonEnExpression) & " AS zatca_vatex_reason_en,
        " & If(hasVatexCatalog, "COALESCE(NULLIF(vr.reason_ar, ''), " & reasonArExpression & ")", reasonArExpression) & " AS zatca_vatex_reason_ar
   FROM dbo.sys_tax_header h
   " & catalogJoin & "
  ORDER BY h.id;"

            Dim da As New SqlDataAdapter(query, conn)
            Dim dtHeader As New DataTable()
            da.Fill(dtHeader)
            dgvTaxHeader.DataSource = dtHeader
            ConfigureTaxHeaderGrid()
        End Using
    End Sub

    ''' <summary>
    ''' The category combo shows the name in the current UI language and uses code as its value;
    ''' SelectedTaxCategory reads and upper-cases that code. SqlDataAdapter.Fill opens and closes
    ''' the connection itself, because the connection arrives closed.
    ''' </summary>
    Private Sub LoadTaxCategories()
        If IsDesignTimeMode() Then
            Return
        End If

        Using conn As SqlConnection = GetConnection(60)
            If conn Is Nothing Then Return

            Dim query As String = "SELECT code, en_name, ar_name FROM dbo.sys_tax_category ORDER BY id"
            Using cmd As New SqlCommand(query, conn)
                Dim adapter As New SqlDataAdapter(cmd)
                Dim dt As New DataTable()
                adapter.Fill(dt)
                cmbTaxCategory.DataSource = dt
                cmbTaxCategory.DisplayMember = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "ar_name", "en_name")
                cmbTaxCategory.ValueMember = "code"
                ' No category is preselected, so a new header requires the user to choose one. At
                ' form load vatexReasons is still Nothing at this point, and
                ' ApplyVatexReasonFilter handles that without dereferencing it.
                cmbTaxCategory.SelectedIndex = -1
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The table is recreated before any early return. If the catalog table is missing,
    ''' vatexReasons stays empty with zero columns, which keeps the reason combo disabled for every
    ''' category.
    ''' </summary>
    Private Sub LoadVatexReasons()
        vatexReasons = New DataTable()

        If IsDesignTimeMode() Then
            ApplyVatexReasonFilter()
            Return
        End If

        Using conn As SqlConnection = GetConnection(60)
            If conn Is Nothing OrElse Not TableExists(conn, "sys_zatca_vatex_reason") Then
                ApplyVatexReasonFilter()
                Return
            End If

            ' Only active reasons are loaded, ordered by category and then sort_order. display_en
            ' and display_ar join code and reason with " - " for the combo text. In SQL Server, +
            ' with a NULL reason normally gives NULL for that display text.
            Dim query As String =
            "SELECT code,
        vatCategory,
        reason_en,
        reason_ar,
        code + ' - ' + reason_en AS display_en,
        code + N' - ' + reason_ar AS display_ar
   FROM dbo.sys_zatca_vatex_reason
  WHERE active = 1
  ORDER BY vatCategory, sort_order, code;"

            Using adapter As New SqlDataAdapter(query, conn)
                adapter.Fill(vatexReasons)
            End Using
        End Using
        ApplyVatexReasonFilter()
    End Sub

    ''' <summary>
    ''' Replaces dstDetail with the detail rows of one header, joined to sys_tax_master for the
    ''' names, and binds it to dgDetails. ClearInputs and form load pass 0 to get an empty table
    ''' that still has the full detail columns.
    ''' </summary>
    Private Sub LoadTaxDetails(sys_tax_header_id As Integer)
        If IsDesignTimeMode() Then
            Return
        End If

        Using conn As SqlConnection = GetConnection(60)
            If conn Is Nothing Then Return

            Dim query As String = "SELECT sys_tax_details.id, sys_tax_details.sys_tax_master_id, sys_tax_master.en_name, sys_tax_master.ar_name, sys_tax_details.tax_perc FROM sys_tax_details INNER JOIN sys_tax_master ON sys_tax_details.sys_tax_master_id = sys_tax_master.id WHERE sys_tax_header_id = @sys_tax_header_id"

            Using cmd As New SqlCommand(query, conn)
                cmd.Parameters.Add("@sys_tax_header_id", SqlDbType.Int).Value = sys_tax_header_id

                Dim adapter As New SqlDataAdapter(cmd)
                dstDetail = New DataTable()

                adapter.Fill(dstDetail)
                dgDetails.DataSource = dstDetail

                Dim nameColumnName As String = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "ar_name", "en_name")

                ' Every column except the name in the current language and tax_perc is hidden. The
                ' ids stay in the bound table, and SaveTaxHeaderAndDetails reads sys_tax_master_id
                ' from there.
                For Each column As DataGridViewColumn In dgDetails.Columns
                    If column.Name <> nameColumnName AndAlso column.Name <> "tax_perc" Then
                        column.Visible = False
                    End If
                Next

                If dgDetails.Columns.Contains("tax_perc") Then
                    dgDetails.Columns("tax_perc").HeaderText = "Tax Percentage(%)"
                End If

                ' The name cell is made read-only and grey, so tax_perc is the only value the user
                ' edits in the grid.
                If dgDetails.Columns.Contains(nameColumnName) Then
                    dgDetails.Columns(nameColumnName).ReadOnly = True
                    dgDetails.Columns(nameColumnName).HeaderText = "Tax Name"
                    dgDetails.Columns(nameColumnName).DefaultCellStyle.BackColor = Color.LightGray
                End If

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the header and its details inside one transaction. For an update the id comes from
    ''' txtId; for an insert it comes from OUTPUT INSERTED.id. The detail rows of that header are
    ''' then deleted and re-inserted from dstDetail, and UpdateSysTaxHeaderSummary runs for the
    ''' header before the commit.
    ''' </summary>
    Private Sub SaveTaxHeaderAndDetails(isUpdate As Boolean)
        If Not ValidateTaxHeaderInputs() Then
            Return
        End If

        Using conn As SqlConnection = GetConnection(60)
            If conn Is Nothing Then Return
            ' The connection is opened explicitly because BeginTransaction needs an open
            ' connection.
            If conn.State <> ConnectionState.Open Then conn.Open()

            ' These probes must run before BeginTransaction. ColumnExists creates commands without
            ' a transaction, and such commands fail on a connection that has a pending local
            ' transaction.
            Dim hasVatexCode = ColumnExists(conn, "sys_tax_header", "zatca_vatex_code")
            Dim hasVatexReasonEn = ColumnExists(conn, "sys_tax_header", "zatca_vatex_reason_en")
            Dim hasVatexReasonAr = ColumnExists(conn, "sys_tax_header", "zatca_vatex_reason_ar")

            Using transaction As SqlTransaction = conn.BeginTransaction()
                Try
                    Dim newHeaderId As Integer

                    If isUpdate Then
                        ' The SET list starts with the four fixed columns and adds a VATEX column
                        ' only where it exists. AddTaxHeaderParameters receives the same three
                        ' flags, so each placeholder has a matching parameter.
                        Dim updateColumns As New List(Of String) From {
                    "en_name = @enName",
                    "ar_name = @arName",
                    "vatCategory = @vatCategory",
                    "vatIncludePrice = @vatIncludePrice"
                    }

                        If hasVatexCode Then updateColumns.Add("zatca_vatex_code = @zatca_vatex_code")
                        If hasVatexReasonEn Then updateColumns.Add("zatca_vatex_reason_en = @zatca_vatex_reason_en")
                        If hasVatexReasonAr Then updateColumns.Add("zatca_vatex_reason_ar = @zatca_vatex_reason_ar")

                        Dim updateHeaderQuery As String = "UPDATE sys_tax_header SET " & String.Join(", ", updateColumns.ToArray()) & " WHERE id = @id"

                        Using cmd As New SqlCommand(updateHeaderQuery, conn, transaction)
                            cmd.Parameters.Add("@id", SqlDbType.Int).Value = Integer.Parse(txtId.Text)
                            AddTaxHeaderParameters(cmd, hasVatexCode, hasVatexReasonEn, hasVatexReasonAr)
                            cmd.ExecuteNonQuery()
                        End Using
                        ' The update branch reuses the form's id, so the detail replacement and
                        ' the summary call below target the row that was just updated.
                        newHeaderId = Integer.Parse(txtId.Text)
                    Else
                        Dim insertColumns As New List(Of String) From {
                    "en_name",
                    "ar_name",
                    "vatCategory",
                    "vatIncludePrice"
                    }
                        Dim insertParameters As New List(Of String) From {
                    "@enName",
                    "@arName",
                    "@vatCategory",
                    "@vatIncludePrice"
                    }

                        If hasVatexCode Then
                            insertColumns.Add("zatca_vatex_code")
                            insertParameters.Add("@zatca_vatex_code")
                        End If

                        If hasVatexReasonEn Then
                            insertColumns.Add("zatca_vatex_reason_en")
                            insertParameters.Add("@zatca_vatex_reason_en")
                        End If

                        If hasVatexReasonAr Then
                            insertColumns.Add("zatca_vatex_reason_ar")
                            insertParameters.Add("@zatca_vatex_reason_ar")
                        End If

                        ' With all three VATEX columns present, this builds seven columns and
                        ' seven placeholders in the same order. OUTPUT INSERTED.id returns the new
                        ' identity, which ExecuteScalar reads as the first column of the first
                        ' row.
                        Dim insertHeaderQuery As String =
                    "INSERT INTO sys_tax_header (" & String.Join(", ", insertColumns.ToArray()) & ") " &
                    "OUTPUT INSERTED.id VALUES (" & String.Join(", ", insertParameters.ToArray()) & ")"

                        Using cmd As New SqlCommand(insertHeaderQuery, conn, transaction)
                            AddTaxHeaderParameters(cmd, hasVatexCode, hasVatexReasonEn, hasVatexReasonAr)
                            newHeaderId = Convert.ToInt32(cmd.ExecuteScalar())
                        End Using
                    End If

                    ' Details are replaced wholesale instead of being compared row by row. Rows
                    ' removed in the grid disappear simply because they are no longer in
                    ' dstDetail.
                    Using deleteCmd As New SqlCommand("DELETE FROM sys_tax_details WHERE sys_tax_header_id = @sys_tax_header_id", conn, transaction)
                        deleteCmd.Parameters.Add("@sys_tax_header_id", SqlDbType.Int).Value = newHeaderId
                        deleteCmd.ExecuteNonQuery()
                    End Using

                    Dim insertDetailQuery As String = "INSERT INTO dbo.sys_tax_details (sys_tax_header_id, sys_tax_master_id, tax_perc, stampdatetime) VALUES (@sys_tax_header_id, @sys_tax_master_id, @tax_perc, GETDATE())"

                    ' The three parameters are created once and only their values change on each
                    ' row. Only sys_tax_master_id and tax_perc come from each row; the id and name
                    ' columns in dstDetail are not written.
                    Using detailCmd As New SqlCommand(insertDetailQuery, conn, transaction)
                        detailCmd.Parameters.Add("@sys_tax_header_id", SqlDbType.Int)
                        detailCmd.Parameters.Add("@sys_tax_master_id", SqlDbType.Int)
                        detailCmd.Parameters.Add("@tax_perc", SqlDbType.Decimal).Precision = 18
                        detailCmd.Parameters("@tax_perc").Scale = 2

                        ' If dstDetail was never loaded, the header is still saved, but it ends
                        ' with no detail rows because the delete above has already run.
                        If Me.dstDetail IsNot Nothing Then
                            For Each row As DataRow In Me.dstDetail.Rows
                                detailCmd.Parameters("@sys_tax_header_id").Value = newHeaderId
                                detailCmd.Parameters("@sys_tax_master_id").Value = row("sys_tax_master_id")
                                detailCmd.Parameters("@tax_perc").Value = row("tax_perc")

                                detailCmd.ExecuteNonQuery()
                            Next
                        End If
                    End Using

                    ' The summary procedure runs after the details are rewritten and inside the
                    ' same transaction, so it sees the new rows, and a failure there rolls back
                    ' the header and detail changes too.
                    Using summaryCmd As New SqlCommand("UpdateSysTaxHeaderSummary", conn, transaction)
                        summaryCmd.CommandType = CommandType.StoredProcedure
                        summaryCmd.Parameters.Add("@sys_tax_header_id", SqlDbType.Int).Value = newHeaderId
                        summaryCmd.ExecuteNonQuery()
                    End Using

                    transaction.Commit()
                    MessageBox.Show("Tax header and details saved successfully.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The form is cleared only after a successful commit. After a failure the
                    ' inputs stay as they were, so the user can correct them and save again.
                    ClearInputs()
                Catch ex As Exception
                    transaction.Rollback()
                    MessageBox.Show("Error: " & ex.Message, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Clicks on the header row (RowIndex -1) are ignored. RowCellText turns NULL or missing cells
    ''' into "", so columns absent from the grid leave the controls blank instead of throwing.
    ''' </summary>
    Private Sub dgvTaxHeader_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTaxHeader.CellClick
        If e.RowIndex < 0 Then
            Return
        End If

        loadingTaxHeader = True
        Try
            Dim row As DataGridViewRow = dgvTaxHeader.Rows(e.RowIndex)
            txtId.Text = RowCellText(row, "id")
            txtEnName.Text = RowCellText(row, "en_name")
            txtArName.Text = RowCellText(row, "ar_name")
            ' With loadingTaxHeader set, setting SelectedValue does not trigger a re-filter. The
            ' filter runs once below with the stored VATEX code, so that code can be reselected.
            cmbTaxCategory.SelectedValue = RowCellText(row, "vatCategory")
            CheckBox1.Checked = CBool(mycon.IsNull(RowCellText(row, "vatIncludePrice"), False))
            ApplyVatexReasonFilter(RowCellText(row, "zatca_vatex_code"))
            LoadTaxDetails(Integer.Parse(txtId.Text))
        Finally
            ' Finally clears the flag even if parsing the id or loading the details throws, so
            ' later category changes by the user still re-filter the reasons.
            loadingTaxHeader = False
        End Try
    End Sub

    Private Sub frm_sys_delivery_method_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If IsDesignTimeMode() Then
            Return
        End If

        ' Categories load before reasons, and reasons before headers, so the category combo and
        ' vatexReasons are ready by the time a header row can be clicked. LoadTaxDetails(0) gives
        ' dstDetail its columns for a new entry.
        LoadTaxCategories()
        LoadVatexReasons()
        LoadTaxHeader()
        LoadTaxDetails(0)
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ClearInputs()
    End Sub

    ''' <summary>
    ''' Asks for confirmation before deleting the header whose id is in txtId. DeleteTaxHeader shows
    ''' its own success or refusal message, and the form is then cleared and the grid reloaded in
    ''' either case.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If String.IsNullOrEmpty(txtId.Text) Then
            MessageBox.Show("Please select a tax header to delete.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        Else
            Dim taxid As Integer
            If Integer.TryParse(txtId.Text, taxid) Then
                Dim result As MsgBoxResult = Code.MsgBox("Are you sure you want to delete the selected tax header?", MsgBoxStyle.YesNo, "Confirm Deletion", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                If result = MsgBoxResult.Yes Then
                    DeleteTaxHeader(taxid)
                    ClearInputs()
                    LoadTaxHeader()
                End If
            Else
                MessageBox.Show("Please enter a valid numeric ID.", "Invalid ID", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds one tax master, picked in frm_chooseTaxMaster, to dstDetail with a starting percentage
    ''' of 0, which the user then edits in the grid. Nothing is written to the database until the
    ''' header is saved.
    ''' </summary>
    Private Sub AddSelectedTaxMaster()
        If dstDetail Is Nothing Then
            LoadTaxDetails(0)
        End If

        Dim taxSelect As New frm_chooseTaxMaster()
        If taxSelect.ShowDialog() = DialogResult.OK Then

            Dim selectedTax As DataGridViewRow = taxSelect.SelectedTax
            If selectedTax Is Nothing Then Return

            Dim taxMasterId As Integer = Convert.ToInt32(selectedTax.Cells("id").Value)
            Dim enName As String = Convert.ToString(selectedTax.Cells("en_name").Value)
            Dim arName As String = Convert.ToString(selectedTax.Cells("ar_name").Value)

            ' The duplicate check filters on the numeric id, so each tax master can appear at most
            ' once in a header's details. For example, choosing id 7 twice finds one existing row
            ' and stops.
            Dim existingRows As DataRow() = dstDetail.Select("sys_tax_master_id = " & taxMasterId.ToString())

            If existingRows.Length > 0 Then
                MessageBox.Show("This tax master is already added.", "Duplicate Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Dim newRow As DataRow = dstDetail.NewRow()
            newRow("sys_tax_master_id") = taxMasterId
            newRow("en_name") = enName
            newRow("ar_name") = arName

            newRow("tax_perc") = 0

            dstDetail.Rows.Add(newRow)
            dgDetails.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected cell decides which row is removed. The grid's new-row placeholder is
    ''' skipped because it has no DataRow behind it.
    ''' </summary>
    Private Sub RemoveSelectedTaxDetail()
        If dgDetails.SelectedCells.Count <= 0 Then
            MessageBox.Show("Please select a cell in the row you want to remove.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim rowIndex As Integer = dgDetails.SelectedCells(0).RowIndex

        If rowIndex >= 0 AndAlso Not dgDetails.Rows(rowIndex).IsNewRow Then
            Dim rowView As DataRowView = TryCast(dgDetails.Rows(rowIndex).DataBoundItem, DataRowView)
            ' The DataRow is removed from the collection entirely rather than being marked
            ' deleted, so the save loop never meets a deleted row, and the removal takes effect
            ' only when the header is saved.
            If rowView IsNot Nothing Then dstDetail.Rows.Remove(rowView.Row)
            dgDetails.Refresh()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        AddSelectedTaxMaster()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        RemoveSelectedTaxDetail()
    End Sub

    ''' <summary>
    ''' A category changed by the user re-filters the reasons with no code to keep, so any earlier
    ''' VATEX choice is cleared and must be picked again.
    ''' </summary>
    Private Sub cmbTaxCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTaxCategory.SelectedIndexChanged
        If loadingTaxHeader Then
            Return
        End If

        ApplyVatexReasonFilter()
    End Sub

    Private Sub cmbZatcaVatexReason_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbZatcaVatexReason.SelectedIndexChanged
        UpdateVatexReasonPreview()
    End Sub

    ''' <summary>
    ''' Checks the fields in order: English name, Arabic name, category, then the VATEX reason. Each
    ''' failure focuses the control that needs attention. A reason is required only for categories
    ''' accepted by RequiresVatexReason, so when no reasons are loaded those categories cannot pass.
    ''' </summary>
    Private Function ValidateTaxHeaderInputs() As Boolean
        If String.IsNullOrWhiteSpace(txtEnName.Text) Then
            MessageBox.Show("Enter the English tax name.", "Missing Tax Name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtEnName.Focus()
            Return False
        End If

        If String.IsNullOrWhiteSpace(txtArName.Text) Then
            MessageBox.Show("Enter the Arabic tax name.", "Missing Tax Name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtArName.Focus()
            Return False
        End If

        Dim selectedCategory = SelectedTaxCategory()
        If String.IsNullOrWhiteSpace(selectedCategory) Then
            MessageBox.Show("Select the VAT category.", "Missing VAT Category", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbTaxCategory.Focus()
            Return False
        End If

        If RequiresVatexReason(selectedCategory) AndAlso SelectedVatexReasonRow() Is Nothing Then
            MessageBox.Show("Select the approved ZATCA VATEX reason for this VAT category before saving.", "Missing VATEX Reason", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbZatcaVatexReason.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds the parameters shared by the insert and the update. The trimmed names and the category
    ''' are always added; a VATEX parameter is added only for a column that exists.
    ''' </summary>
    Private Sub AddTaxHeaderParameters(cmd As SqlCommand, hasVatexCode As Boolean, hasVatexReasonEn As Boolean, hasVatexReasonAr As Boolean)
        cmd.Parameters.Add("@enName", SqlDbType.NVarChar, 100).Value = txtEnName.Text.Trim()
        cmd.Parameters.Add("@arName", SqlDbType.NVarChar, 100).Value = txtArName.Text.Trim()
        cmd.Parameters.Add("@vatCategory", SqlDbType.VarChar, 50).Value = SelectedTaxCategory()
        cmd.Parameters.Add("@vatIncludePrice", SqlDbType.Bit).Value = CheckBox1.Checked

        Dim reasonRow = SelectedVatexReasonRow()
        Dim vatexCode As String = ""
        Dim vatexReasonEn As String = ""
        Dim vatexReasonAr As String = ""

        ' VATEX values are taken only when the category requires a reason. In any other case they
        ' stay empty, which AddNullableTextParameter stores as NULL, so changing a header to a
        ' category that needs no reason clears its stored reason.
        If reasonRow IsNot Nothing AndAlso RequiresVatexReason(SelectedTaxCategory()) Then
            vatexCode = Convert.ToString(reasonRow("code")).Trim()
            vatexReasonEn = Convert.ToString(reasonRow("reason_en")).Trim()
            vatexReasonAr = Convert.ToString(reasonRow("reason_ar")).Trim()
        End If

        If hasVatexCode Then
            AddNullableTextParameter(cmd, "@zatca_vatex_code", vatexCode, SqlDbType.VarChar, 30)
        End If

        If hasVatexReasonEn Then
            AddNullableTextParameter(cmd, "@zatca_vatex_reason_en", vatexReasonEn, SqlDbType.NVarChar, 200)
        End If

        If hasVatexReasonAr Then
            AddNullableTextParameter(cmd, "@zatca_vatex_reason_ar", vatexReasonAr, SqlDbType.NVarChar, 300)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the reason combo to the reasons of the current category and, when selectedCode is
    ''' given, selects that code. It is called from ClearInputs, row clicks, category changes and
    ''' LoadVatexReasons, and it always ends by refreshing the preview labels.
    ''' </summary>
    Private Sub ApplyVatexReasonFilter(Optional selectedCode As String = "")
        Dim selectedCategory = SelectedTaxCategory()
        Dim needsVatexReason = RequiresVatexReason(selectedCategory)

        ' When the first operand of OrElse is True, the second is not evaluated, so Columns is
        ' never read while vatexReasons is Nothing. The combo is unbound and disabled when no
        ' reason is needed, when no reasons were loaded, or when the catalog is absent.
        If Not (needsVatexReason AndAlso vatexReasons IsNot Nothing) OrElse vatexReasons.Columns.Count = 0 Then
            cmbZatcaVatexReason.DataSource = Nothing
            cmbZatcaVatexReason.Enabled = False
            UpdateVatexReasonPreview()
            Return
        End If

        Dim view As New DataView(vatexReasons)
        ' Single quotes are doubled for the DataView filter syntax; for category Z the filter
        ' becomes vatCategory = 'Z'.
        view.RowFilter = "vatCategory = '" & selectedCategory.Replace("'", "''") & "'"

        cmbZatcaVatexReason.DataSource = view
        cmbZatcaVatexReason.DisplayMember = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "display_ar", "display_en")
        cmbZatcaVatexReason.ValueMember = "code"
        cmbZatcaVatexReason.Enabled = view.Count > 0
        ' Binding selects the first item by default, so the selection is cleared to force an
        ' explicit choice, or the stored code below.
        cmbZatcaVatexReason.SelectedIndex = -1

        If Not String.IsNullOrWhiteSpace(selectedCode) Then
            ' If setting SelectedValue throws, the selection is cleared instead of letting the
            ' error reach the row click.
            Try
                cmbZatcaVatexReason.SelectedValue = selectedCode.Trim()
            Catch
                cmbZatcaVatexReason.SelectedIndex = -1
            End Try
        End If

        UpdateVatexReasonPreview()
    End Sub

    ''' <summary>
    ''' Shows the code and both reasons of the selected item, or "-" when nothing is selected.
    ''' </summary>
    Private Sub UpdateVatexReasonPreview()
        Dim row = SelectedVatexReasonRow()
        lblVatexCodeValue.Text = If(row Is Nothing, "-", Convert.ToString(row("code")).Trim())
        lblVatexReasonEnValue.Text = If(row Is Nothing, "-", Convert.ToString(row("reason_en")).Trim())
        lblVatexReasonArValue.Text = If(row Is Nothing, "-", Convert.ToString(row("reason_ar")).Trim())
    End Sub

    Private Function SelectedVatexReasonRow() As DataRowView
        Return TryCast(cmbZatcaVatexReason.SelectedItem, DataRowView)
    End Function

    ''' <summary>
    ''' Returns the selected category code trimmed and upper-cased, or "" when no category is
    ''' selected, which validation reports as missing.
    ''' </summary>
    Private Function SelectedTaxCategory() As String
        If cmbTaxCategory.SelectedValue Is Nothing Then Return ""
        Return Convert.ToString(cmbTaxCategory.SelectedValue).Trim().ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Only the first letter counts, and case is ignored: "z" and "ZERO" both give Z and return
    ''' True, "S" returns False, and "" or Nothing returns False.
    ''' </summary>
    Private Shared Function RequiresVatexReason(category As String) As Boolean
        Dim value = If(category, "").Trim().ToUpperInvariant()
        If value.Length > 1 Then
            value = value.Substring(0, 1)
        End If
        Return value = "Z" OrElse value = "E" OrElse value = "O"
    End Function

    ''' <summary>
    ''' Renames and sizes only the columns that exist, so the grid layout works for any column set
    ''' LoadTaxHeader returns.
    ''' </summary>
    Private Sub ConfigureTaxHeaderGrid()
        If dgvTaxHeader.Columns.Count = 0 Then
            Return
        End If

        SetGridHeader("id", "Code")
        SetGridHeader("en_name", "English Name")
        SetGridHeader("ar_name", "Arabic Name")
        SetGridHeader("vatCategory", "VAT Category")
        SetGridHeader("vatIncludePrice", "VAT Include Price")
        SetGridHeader("zatca_vatex_code", "VATEX Code")
        SetGridHeader("zatca_vatex_reason_en", "VATEX Reason En")
        SetGridHeader("zatca_vatex_reason_ar", "VATEX Reason Ar")

        If dgvTaxHeader.Columns.Contains("id") Then
            dgvTaxHeader.Columns("id").Width = 70
        End If

        If dgvTaxHeader.Columns.Contains("vatCategory") Then
            dgvTaxHeader.Columns("vatCategory").Width = 90
        End If

        If dgvTaxHeader.Columns.Contains("vatIncludePrice") Then
            dgvTaxHeader.Columns("vatIncludePrice").Width = 110
        End If

        If dgvTaxHeader.Columns.Contains("zatca_vatex_code") Then
            dgvTaxHeader.Columns("zatca_vatex_code").Width = 140
        End If
    End Sub

    Private Sub SetGridHeader(columnName As String, headerText As String)
        If dgvTaxHeader.Columns.Contains(columnName) Then
            dgvTaxHeader.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    ''' <summary>
    ''' Whitespace, empty and Nothing values become DBNull, and other values are stored trimmed. The
    ''' cast to Object gives both branches of If a common type, because DBNull and String have none.
    ''' </summary>
    Private Shared Sub AddNullableTextParameter(cmd As SqlCommand, name As String, value As String, sqlType As SqlDbType, length As Integer)
        Dim param = cmd.Parameters.Add(name, sqlType, length)
        Dim cleanValue = If(value, "").Trim()
        param.Value = If(String.IsNullOrWhiteSpace(cleanValue), CType(DBNull.Value, Object), cleanValue)
    End Sub

    ''' <summary>
    ''' Returns "" for a missing row, a row not in a grid, an unknown column, Nothing or DBNull, so
    ''' callers can assign the result to controls without null checks.
    ''' </summary>
    Private Shared Function RowCellText(row As DataGridViewRow, columnName As String) As String
        If row Is Nothing OrElse row.DataGridView Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then
            Return ""
        End If

        Dim value = row.Cells(columnName).Value
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return ""
        End If

        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' LicenseManager reports Designtime while the form is hosted in the designer, and the loaders
    ''' use this to skip database work there.
    ''' </summary>
    Private Shared Function IsDesignTimeMode() As Boolean
        Return LicenseManager.UsageMode = LicenseUsageMode.Designtime
    End Function

    ''' <summary>
    ''' Checks a user table in the dbo schema via OBJECT_ID with type U. It opens a closed
    ''' connection and leaves it open, which LoadTaxHeader and LoadVatexReasons depend on.
    ''' </summary>
    Private Shared Function TableExists(conn As SqlConnection, tableName As String) As Boolean
        If conn Is Nothing Then
            Return False
        End If

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Using cmd As New SqlCommand("
SELECT CASE WHEN OBJECT_ID(@table_name, N'U') IS NULL THEN 0 ELSE 1 END;", conn)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 258).Value = "dbo." & tableName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Returns True only when the named column exists on dbo.tableName. Like TableExists, it opens
    ''' a closed connection and leaves it open for the caller.
    ''' </summary>
    Private Shared Function ColumnExists(conn As SqlConnection, tableName As String, columnName As String) As Boolean
        If conn Is Nothing Then
            Return False
        End If

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Using cmd As New SqlCommand("
SELECT CASE WHEN EXISTS (
    SELECT 1
    FROM sys.columns
    WHERE object_id = OBJECT_ID(@table_name, N'U')
      AND name = @column_name
) THEN 1 ELSE 0 END;", conn)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 258).Value = "dbo." & tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

End Class
