Imports System.Data.SqlClient

Partial Public Class frm_promotion_setup
    Inherits MyFrmStyle

    ''' <summary>
    ''' Holds the loaded document. The details table lives here under DetailsTableName, and
    ''' GetDetailsTable and EnsureDetailsTable both read from it.
    ''' </summary>
    Private dst_doc As New DataSet

    ''' <summary>
    ''' Lays out the inputs and grid columns once, when the form is built. Database work waits for
    ''' the Load event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        EnsurePromotionSetupInputLayout()
        ' Picks the first mode when none is chosen. ConfigureDetailsGrid reads cmb_mode.Text to
        ' decide whether the promotion price column shows, so with no selection that column would
        ' start hidden.
        If cmb_mode IsNot Nothing AndAlso cmb_mode.SelectedIndex < 0 AndAlso cmb_mode.Items.Count > 0 Then
            cmb_mode.SelectedIndex = 0
        End If
        EnsureDetailsGridColumns()
        ConfigureDetailsGrid()
        _editorMode = True
        ' In the designer the Load handler exits early, so the editor settings are applied here
        ' instead.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            ConfigureEditorMode()
        End If
    End Sub

    ''' <summary>
    ''' Runs the default constructor first, then keeps the reference that the Load handler passes to
    ''' Load_Document.
    ''' </summary>
    Public Sub New(ByVal doc_ref As Integer)
        Me.New()
        _editorDocRef = doc_ref
    End Sub

    Public Sub Load_price_List()
        Try
            Dim dst As New DataSet
            ' Two statements in one batch give two result sets. Fill names the first table "price"
            ' and the second "price1", which is why the payment combo reads Tables(1) by index.
            Dim sql As String = "select * from so_sales;select * from PAYMENT_METHOD where pay_type='VOUCHER' ;"
            Using con As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    Using da As New SqlDataAdapter(cmd)
                        ' The connection is disposed before the tables are bound. This is fine
                        ' because Fill has already copied the rows into the disconnected DataSet.
                        da.Fill(dst, "price")
                    End Using
                End Using
            End Using
            cmb_price_list.DataSource = dst.Tables("price")
            cmb_price_list.DisplayMember = "name"
            cmb_price_list.ValueMember = "price_code"
            cmb_payment_method.DataSource = dst.Tables(1)
            cmb_payment_method.DisplayMember = "name"
            cmb_payment_method.ValueMember = "code"
        Catch ex As Exception
            ' Any database or binding error is shown to the user and swallowed, so Load goes on
            ' with the combos unbound.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_promotion_setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' In the designer there is no database to reach, so all runtime loading is skipped.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            Exit Sub
        End If

        ' Editor settings come first, then the price-list and payment combos are bound, then the
        ' rule controls are added, and the stored document is loaded last.
        ConfigureEditorMode()
        Load_price_List()
        EnsurePromotionRuleControls()
        Load_Document(_editorDocRef)
    End Sub

    ''' <summary>
    ''' Moves the header controls into a 12-column table. Row 0 holds the reference, date, price
    ''' list and active flag. Row 1 holds the date and time range. Row 2 holds the mode, and row 3
    ''' the description. The tab control spans rows 2–3 on the right.
    ''' </summary>
    Private Sub EnsurePromotionSetupInputLayout()
        If documentFieldsGrid Is Nothing Then Exit Sub
        Dim grid As TableLayoutPanel = documentFieldsGrid.GridPanel
        If grid Is Nothing Then Exit Sub

        ' Suspending layout stops the panel re-laying itself out for every one of the many
        ' placement calls. The Finally block makes sure it is resumed even if a placement throws.
        grid.SuspendLayout()
        Try
            grid.AutoSize = False
            grid.Dock = DockStyle.Fill
            ' The first three rows are fixed at 46 px each. The last row takes 100 % of what
            ' remains, so the description row and the lower half of the tab control grow with the
            ' form.
            grid.RowCount = 4
            grid.RowStyles.Clear()
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

            AddPromotionSetupControl(grid, Label1, 0, 0, 1, 1)
            AddPromotionSetupControl(grid, txt_doc_ref, 1, 0, 2, 1)
            AddPromotionSetupControl(grid, Label6, 3, 0, 1, 1)
            AddPromotionSetupControl(grid, dt_doc_date, 4, 0, 2, 1)
            AddPromotionSetupControl(grid, Label3, 6, 0, 1, 1)
            AddPromotionSetupControl(grid, cmb_price_list, 7, 0, 3, 1)
            AddPromotionSetupControl(grid, chk_active, 10, 0, 2, 1)
            AddPromotionSetupControl(grid, Label4, 0, 1, 1, 1)
            AddPromotionSetupControl(grid, dt_from, 1, 1, 2, 1)
            AddPromotionSetupControl(grid, Label5, 3, 1, 1, 1)
            AddPromotionSetupControl(grid, dt_to, 4, 1, 2, 1)
            AddPromotionSetupControl(grid, Label19, 6, 1, 1, 1)
            AddPromotionSetupControl(grid, dt_from_time, 7, 1, 1, 1)
            AddPromotionSetupControl(grid, Label20, 8, 1, 1, 1)
            AddPromotionSetupControl(grid, dt_to_time, 9, 1, 1, 1)
            AddPromotionSetupControl(grid, chk_all_day, 10, 1, 2, 1)
            AddPromotionSetupControl(grid, Label7, 0, 2, 1, 1)
            AddPromotionSetupControl(grid, cmb_mode, 1, 2, 4, 1)
            AddPromotionSetupControl(grid, Label2, 0, 3, 1, 1)
            AddPromotionSetupControl(grid, txt_descr, 1, 3, 5, 1)
            ' Starting at column 6 with span 6 fills columns 6 to 11, and the row span of 2 covers
            ' rows 2 and 3.
            AddPromotionSetupControl(grid, TabControl1, 6, 2, 6, 2)
        Finally
            ' Layout is resumed without an immediate pass, then one explicit pass is run for the
            ' finished arrangement.
            grid.ResumeLayout(False)
            grid.PerformLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Places one control in a table cell with the given spans. Null grid or control is ignored, so
    ''' calls for controls the designer did not create do nothing.
    ''' </summary>
    Private Shared Sub AddPromotionSetupControl(ByVal grid As TableLayoutPanel,
                                             ByVal control As Control,
                                             ByVal column As Integer,
                                             ByVal row As Integer,
                                             Optional ByVal columnSpan As Integer = 1,
                                             Optional ByVal rowSpan As Integer = 1)
        If grid Is Nothing OrElse control Is Nothing Then Exit Sub

        ' A control that is already a child of the grid is only moved. Adding it again would go
        ' through Controls.Add a second time.
        If control.Parent Is grid Then
            grid.SetCellPosition(control, New TableLayoutPanelCellPosition(column, row))
        Else
            grid.Controls.Add(control, column, row)
        End If
        ' Spans are set in both branches, so a control moved from a wider cell does not keep its
        ' old span.
        grid.SetColumnSpan(control, columnSpan)
        grid.SetRowSpan(control, rowSpan)
    End Sub

    Private Sub ConfigureEditorMode()
        If Me.mainLayout IsNot Nothing Then
            Me.mainLayout.Dock = DockStyle.Fill
        End If
        If Me.mainLayout IsNot Nothing Then
            Me.mainLayout.Visible = True
            Me.mainLayout.BringToFront()
        End If
        Me.Text = "Promotion Setup"
        ' With no cancel button set, pressing Escape does not click a button on this form.
        Me.CancelButton = Nothing
        ' The header grid and the details grid need at least 980 × 640 to show without crowding.
        Me.MinimumSize = New System.Drawing.Size(980, 640)
    End Sub

    ''' <summary>
    ''' Read-only lookup. It returns Nothing when no details table exists yet, and unlike
    ''' EnsureDetailsTable it never creates one.
    ''' </summary>
    Private Function GetDetailsTable() As DataTable
        If dst_doc Is Nothing OrElse Not dst_doc.Tables.Contains(DetailsTableName) Then
            Return Nothing
        End If
        Return dst_doc.Tables(DetailsTableName)
    End Function

    ''' <summary>
    ''' Returns the details table and creates it with the full schema if needed. It also adds
    ''' is_excluded and the unit-name column to a table that arrived without them, so later code can
    ''' write to both columns either way.
    ''' </summary>
    Private Function EnsureDetailsTable() As DataTable
        If dst_doc Is Nothing Then
            dst_doc = New DataSet
        End If
        If Not dst_doc.Tables.Contains(DetailsTableName) Then
            Dim dtb As New DataTable(DetailsTableName)
            dtb.Columns.Add("item_code", GetType(String))
            dtb.Columns.Add("barcode", GetType(String))
            dtb.Columns.Add("item_name", GetType(String))
            dtb.Columns.Add("doc_ref", GetType(Integer))
            dtb.Columns.Add("unit", GetType(String))
            dtb.Columns.Add(UnitNameColumnName, GetType(String))
            dtb.Columns.Add("factor", GetType(Decimal))
            dtb.Columns.Add("sales_price", GetType(Decimal))
            dtb.Columns.Add("promotion_price", GetType(Decimal))
            dtb.Columns.Add("avg_cost", GetType(Decimal))
            dtb.Columns.Add("buy_price", GetType(Decimal))
            dtb.Columns.Add("is_excluded", GetType(Boolean))
            dst_doc.Tables.Add(dtb)
        End If
        If Not dst_doc.Tables(DetailsTableName).Columns.Contains("is_excluded") Then
            dst_doc.Tables(DetailsTableName).Columns.Add("is_excluded", GetType(Boolean))
        End If
        If Not dst_doc.Tables(DetailsTableName).Columns.Contains(UnitNameColumnName) Then
            dst_doc.Tables(DetailsTableName).Columns.Add(UnitNameColumnName, GetType(String))
        End If
        Return dst_doc.Tables(DetailsTableName)
    End Function

    ''' <summary>
    ''' The price list can only be changed while the grid is empty. Once items are listed, their
    ''' prices are tied to the chosen list.
    ''' </summary>
    Private Sub TogglePriceListAvailability()
        Me.cmb_price_list.Enabled = (Me.DataGridView1.Rows.Count = 0)
    End Sub

    ''' <summary>
    ''' Runs EnsureDetailsGridColumns again before styling, so the named columns exist even if the
    ''' designer changed the grid.
    ''' </summary>
    Private Sub ConfigureDetailsGrid()
        If DataGridView1 Is Nothing Then Exit Sub
        ApplyDetailsGridVisualStyle()
        EnsureDetailsGridColumns()
        If DataGridView1.Columns.Contains("doc_ref") Then
            DataGridView1.Columns("doc_ref").Visible = False
        End If
        If DataGridView1.Columns.Contains("item_code") Then
            DataGridView1.Columns("item_code").Visible = True
        End If
        ' Every column is locked first. Only promotion_price and is_excluded are unlocked again
        ' further down, which makes them the only columns a user can edit.
        For Each detailColumn As DataGridViewColumn In DataGridView1.Columns
            detailColumn.ReadOnly = True
            detailColumn.DefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        Next
        If DataGridView1.Columns.Contains("barcode") Then
            DataGridView1.Columns("barcode").Visible = False
        End If
        If DataGridView1.Columns.Contains("unit") Then
            DataGridView1.Columns("unit").Visible = False
        End If
        If DataGridView1.Columns.Contains(UnitNameColumnName) Then
            With DataGridView1.Columns(UnitNameColumnName)
                .Visible = True
                .HeaderText = "Unit"
                .ReadOnly = True
                .DefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
            End With
        End If
        If DataGridView1.Columns.Contains("buy_price") Then
            If DataGridView1.Columns.Contains("avg_cost") Then
                ' The hidden buy price takes over the display slot of avg_cost.
                DataGridView1.Columns("buy_price").DisplayIndex = DataGridView1.Columns("avg_cost").Index
            End If
            DataGridView1.Columns("buy_price").Visible = False
        End If
        If DataGridView1.Columns.Contains("promotion_price") Then
            ' The promotion price column shows in the designer, or when the mode text equals
            ' ModeSalesPrice or ModeItemQtyPoints. In any other mode it is hidden, though it stays
            ' bound.
            Dim showPromotionPrice As Boolean = System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime OrElse
                                                 Me.cmb_mode.Text = ModeSalesPrice OrElse
                                                 Me.cmb_mode.Text = ModeItemQtyPoints
            With DataGridView1.Columns("promotion_price")
                .ReadOnly = False
                .DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                .DefaultCellStyle.Format = Code.Currency_Format
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Visible = showPromotionPrice
            End With
        End If
        ' All three columns are right-aligned. Only sales_price and avg_cost get the currency
        ' format, because factor is a unit multiplier and not money.
        For Each moneyColumn In {"factor", "sales_price", "avg_cost"}
            If DataGridView1.Columns.Contains(moneyColumn) Then
                DataGridView1.Columns(moneyColumn).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If moneyColumn <> "factor" Then
                    DataGridView1.Columns(moneyColumn).DefaultCellStyle.Format = Code.Currency_Format
                End If
            End If
        Next
        If DataGridView1.Columns.Contains("is_excluded") Then
            With DataGridView1.Columns("is_excluded")
                .HeaderText = "Excluded"
                .ReadOnly = False
                .Visible = True
                .DefaultCellStyle.BackColor = Color.FromArgb(255, 247, 237)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Manual columns keep binding from adding a column for every field of the data source. Each
    ''' column is bound by DataPropertyName to the matching field in the details table.
    ''' </summary>
    Private Sub EnsureDetailsGridColumns()
        If DataGridView1 Is Nothing Then Exit Sub

        DataGridView1.AutoGenerateColumns = False
        EnsureDetailTextColumn("item_code", "Item Code", "item_code", 110, 90, DataGridViewAutoSizeColumnMode.None, True, True)
        EnsureDetailTextColumn("item_name", "Item Name", "item_name", 220, 180, DataGridViewAutoSizeColumnMode.Fill, True, True)
        EnsureDetailTextColumn(UnitNameColumnName, "Unit", UnitNameColumnName, 130, 110, DataGridViewAutoSizeColumnMode.None, True, True)
        EnsureDetailTextColumn("factor", "Factor", "factor", 86, 72, DataGridViewAutoSizeColumnMode.None, True, True)
        EnsureDetailTextColumn("sales_price", "Sales Price", "sales_price", 110, 96, DataGridViewAutoSizeColumnMode.None, True, True)
        EnsureDetailTextColumn("promotion_price", "Promotion Price", "promotion_price", 126, 110, DataGridViewAutoSizeColumnMode.None, True, False)
        EnsureDetailTextColumn("avg_cost", "Avg Cost", "avg_cost", 100, 88, DataGridViewAutoSizeColumnMode.None, True, True)
        EnsureDetailCheckColumn("is_excluded", "Excluded", "is_excluded", 84, 76, True, False)
        EnsureDetailTextColumn("doc_ref", "Doc Ref", "doc_ref", 76, 70, DataGridViewAutoSizeColumnMode.None, False, True)
        EnsureDetailTextColumn("barcode", "Barcode", "barcode", 120, 96, DataGridViewAutoSizeColumnMode.None, False, True)
        EnsureDetailTextColumn("unit", "Unit Code", "unit", 82, 74, DataGridViewAutoSizeColumnMode.None, False, True)
        EnsureDetailTextColumn("buy_price", "Buy Price", "buy_price", 100, 88, DataGridViewAutoSizeColumnMode.None, False, True)
        ' DisplayIndex is assigned 0, 1, 2 … in this order, so the visible columns come first and
        ' the hidden ones last. Names that are absent are skipped without leaving a gap in the
        ' loop.
        Dim detailsColumnOrder() As String = {"item_code", "item_name", UnitNameColumnName, "factor", "sales_price", "promotion_price", "avg_cost", "is_excluded", "doc_ref", "barcode", "unit", "buy_price"}
        For columnIndex As Integer = 0 To detailsColumnOrder.Length - 1
            If DataGridView1.Columns.Contains(detailsColumnOrder(columnIndex)) Then
                DataGridView1.Columns(detailsColumnOrder(columnIndex)).DisplayIndex = columnIndex
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reuses the named column if it is already a text box column. If a column of another type has
    ''' that name, it is removed and replaced, so calling this more than once never duplicates
    ''' columns.
    ''' </summary>
    Private Function EnsureDetailTextColumn(ByVal name As String,
                                            ByVal headerText As String,
                                            ByVal dataPropertyName As String,
                                            ByVal width As Integer,
                                            ByVal minimumWidth As Integer,
                                            ByVal autoSizeMode As DataGridViewAutoSizeColumnMode,
                                            ByVal visible As Boolean,
                                            ByVal readOnlyColumn As Boolean) As DataGridViewTextBoxColumn
        Dim existing As DataGridViewColumn = Nothing
        If DataGridView1.Columns.Contains(name) Then
            existing = DataGridView1.Columns(name)
        End If
        Dim textColumn As DataGridViewTextBoxColumn = TryCast(existing, DataGridViewTextBoxColumn)
        If existing IsNot Nothing AndAlso textColumn Is Nothing Then
            DataGridView1.Columns.Remove(existing)
        End If
        If textColumn Is Nothing Then
            textColumn = New DataGridViewTextBoxColumn()
            DataGridView1.Columns.Add(textColumn)
        End If
        With textColumn
            .Name = name
            .HeaderText = headerText
            .DataPropertyName = dataPropertyName
            .ReadOnly = readOnlyColumn
            .Visible = visible
            .MinimumWidth = minimumWidth
            .AutoSizeMode = autoSizeMode
            ' A Fill column takes its width from the space left over, so a fixed width is only set
            ' for columns that do not auto-size.
            If autoSizeMode = DataGridViewAutoSizeColumnMode.None Then
                .Width = width
            End If
            ' Sorting is turned off, so the row order stays as loaded.
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        Return textColumn
    End Function

    ''' <summary>
    ''' Same reuse-or-replace pattern as EnsureDetailTextColumn, but for a two-state check box
    ''' column bound to a Boolean field.
    ''' </summary>
    Private Function EnsureDetailCheckColumn(ByVal name As String,
                                             ByVal headerText As String,
                                             ByVal dataPropertyName As String,
                                             ByVal width As Integer,
                                             ByVal minimumWidth As Integer,
                                             ByVal visible As Boolean,
                                             ByVal readOnlyColumn As Boolean) As DataGridViewCheckBoxColumn
        Dim existing As DataGridViewColumn = Nothing
        If DataGridView1.Columns.Contains(name) Then
            existing = DataGridView1.Columns(name)
        End If
        Dim checkColumn As DataGridViewCheckBoxColumn = TryCast(existing, DataGridViewCheckBoxColumn)
        If existing IsNot Nothing AndAlso checkColumn Is Nothing Then
            DataGridView1.Columns.Remove(existing)
        End If
        If checkColumn Is Nothing Then
            checkColumn = New DataGridViewCheckBoxColumn()
            DataGridView1.Columns.Add(checkColumn)
        End If
        With checkColumn
            .Name = name
            .HeaderText = headerText
            .DataPropertyName = dataPropertyName
            .ReadOnly = readOnlyColumn
            .Visible = visible
            .MinimumWidth = minimumWidth
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = width
            .ThreeState = False
            .TrueValue = True
            .FalseValue = False
            ' DBNull cells, such as rows from a table that just gained is_excluded, show as
            ' unchecked instead of blank.
            .DefaultCellStyle.NullValue = False
        End With
        Return checkColumn
    End Function

    Private Sub ApplyDetailsGridVisualStyle()
        With DataGridView1
            ' Users cannot add or delete rows directly in the grid. Rows change only through the
            ' bound details table.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
            .ColumnHeadersHeight = 34
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .EnableHeadersVisualStyles = False
            .GridColor = Color.FromArgb(226, 232, 240)
            .MultiSelect = True
            ' The grid itself is editable, so the ReadOnly setting on each column decides which
            ' cells can be edited.
            .ReadOnly = False
            .RowHeadersVisible = False
            .RowTemplate.Height = 30
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 41, 55)
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 41, 55)
            .ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.White
            .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0!, FontStyle.Bold)
            .DefaultCellStyle.BackColor = Color.White
            .DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            .DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        End With
    End Sub

    ''' <summary>
    ''' Builds a T-SQL expression that picks the first non-blank unit name. The current UI
    ''' language's column comes first, then the other language's, then descr, then the fallback.
    ''' With alias "u" and fallback "d.unit" under a non-Arabic language it gives
    ''' ISNULL(NULLIF(u.enName,''),ISNULL(NULLIF(u.arName,''),ISNULL(NULLIF(u.descr,''),d.unit))).
    ''' </summary>
    Private Function UnitNameSqlExpression(ByVal unitAlias As String, ByVal fallbackExpression As String) As String
        Dim englishColumn As String = unitAlias & ".enName"
        Dim arabicColumn As String = unitAlias & ".arName"
        If Code.Selected_language = LanriDex.LanriDex.Language.Arabic Then
            englishColumn = unitAlias & ".arName"
            arabicColumn = unitAlias & ".enName"
        End If
        ' The alias and fallback are pasted into the SQL text as given, so they must be valid
        ' column expressions in the calling query.
        Return "ISNULL(NULLIF(" & englishColumn & ",''),ISNULL(NULLIF(" & arabicColumn & ",''),ISNULL(NULLIF(" & unitAlias & ".descr,'')," & fallbackExpression & ")))"
    End Function

    ''' <summary>
    ''' Returns the cell as trimmed text. A null row, a missing column, DBNull or a blank value all
    ''' return the fallback, so callers never need to check the column first.
    ''' </summary>
    Private Function RowText(ByVal row As DataRow, ByVal columnName As String, Optional ByVal fallback As String = "") As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then
            Return fallback
        End If
        Dim value As Object = row(columnName)
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return fallback
        End If
        Dim result As String = Convert.ToString(value).Trim()
        If result = "" Then
            Return fallback
        End If
        Return result
    End Function

    ''' <summary>
    ''' Tries "unitName", then the unit-name column, then the given unit column, and returns "" when
    ''' none holds text.
    ''' </summary>
    Private Function UnitDisplayName(ByVal row As DataRow, ByVal unitColumnName As String) As String
        Dim result As String = RowText(row, "unitName")
        If result = "" Then
            result = RowText(row, UnitNameColumnName)
        End If
        If result = "" Then
            result = RowText(row, unitColumnName)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Any row whose display unit name is blank gets the raw unit code copied in, so the Unit
    ''' column never shows empty for a row that has a unit.
    ''' </summary>
    Private Sub NormalizeUnitDisplayNames()
        Dim dtl As DataTable = GetDetailsTable()
        If dtl Is Nothing Then Exit Sub
        If Not dtl.Columns.Contains(UnitNameColumnName) Then
            dtl.Columns.Add(UnitNameColumnName, GetType(String))
        End If
        For Each row As DataRow In dtl.Rows
            If RowText(row, UnitNameColumnName) = "" Then
                row(UnitNameColumnName) = RowText(row, "unit")
            End If
        Next
    End Sub

    Private Function HasColumn(ByVal table As DataTable, ByVal columnName As String) As Boolean
        Return table IsNot Nothing AndAlso table.Columns.Contains(columnName)
    End Function

    ''' <summary>
    ''' Checks the catalog for the column with a parameterized query. When the table is missing,
    ''' OBJECT_ID yields NULL, nothing matches and the result is False. The connection must already
    ''' be open, because ExecuteScalar does not open it.
    ''' </summary>
    Private Function DbColumnExists(ByVal con As SqlConnection,
                                    ByVal tableName As String,
                                    ByVal columnName As String) As Boolean
        If con Is Nothing Then Return False
        Using command As New SqlCommand("SELECT CASE WHEN EXISTS (SELECT 1 FROM sys.columns WHERE object_id = OBJECT_ID(@table_name) AND name = @column_name) THEN 1 ELSE 0 END;", con)
            command.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            command.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(command.ExecuteScalar()) = 1
        End Using
    End Function

    Private Function PromotionRuleSchemaReady(ByVal con As SqlConnection) As Boolean
        ' AndAlso stops at the first missing column. Each check is a separate query, so a complete
        ' schema costs eight queries.
        Return DbColumnExists(con, "dbo.sc_promotion_header", "from_time") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "to_time") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "priority_no") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "allow_stacking") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "exclude_promoted_items") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "max_discount_amt") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_header", "discount_value_type") AndAlso
               DbColumnExists(con, "dbo.sc_promotion_details", "is_excluded")
    End Function

    Private Sub ShowPromotionRuleSchemaMissingMessage(ByVal con As SqlConnection)
        ' With no connection the message says "current database" instead of a real database name.
        Dim databaseName As String = If(con Is Nothing, "current database", con.Database)
        Code.MsgBox("Database '" & databaseName &
               "' is missing promotion control columns. Please run the latest database upgrade package before saving promotion setup; current packages repair databases that missed promotion time/rule columns from the May 2026 promotion upgrades. POS sales will continue using safe default promotion rules until the upgrade is applied.",
               MsgBoxStyle.Exclamation,
               "Promotion Upgrade Required",
               MsgBoxStyle.Exclamation,
               MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' SQL time values arrive as TimeSpan and datetime values as DateTime, whose time of day is
    ''' used. Anything else is parsed as text, so "08:30" becomes 8 h 30 min. Null, DBNull or text
    ''' that cannot be parsed gives Nothing.
    ''' </summary>
    Private Function DbTimeToTimeSpan(ByVal value As Object) As TimeSpan?
        If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
        If TypeOf value Is TimeSpan Then Return DirectCast(value, TimeSpan)
        If TypeOf value Is DateTime Then Return DirectCast(value, DateTime).TimeOfDay

        Dim result As TimeSpan
        If TimeSpan.TryParse(value.ToString(), result) Then
            Return result
        End If
        Return Nothing
    End Function

    Private Sub SetTimePickerValue(ByVal picker As DateTimePicker,
                                   ByVal value As Object,
                                   ByVal defaultTime As TimeSpan)
        ' Only the time matters. It is put on today's date because a DateTimePicker needs a full
        ' date, and a missing or unreadable value falls back to defaultTime.
        Dim timeValue As TimeSpan? = DbTimeToTimeSpan(value)
        If timeValue.HasValue Then
            picker.Value = Date.Today.Add(timeValue.Value)
        Else
            picker.Value = Date.Today.Add(defaultTime)
        End If
    End Sub

    Private Function GetPickerTime(ByVal picker As DateTimePicker) As TimeSpan
        ' Seconds are dropped, so a picker showing 14:37:52 gives 14:37:00.
        Return New TimeSpan(picker.Value.Hour, picker.Value.Minute, 0)
    End Function

    Private Function GetPromotionTimeParameterValue(ByVal picker As DateTimePicker) As Object
        ' An all-day promotion stores NULL for both times, whatever the pickers show.
        If chk_all_day.Checked Then Return DBNull.Value
        Return GetPickerTime(picker)
    End Function
End Class
