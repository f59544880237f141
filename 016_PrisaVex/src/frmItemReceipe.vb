Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

Public Class frmItemReceipe

    ''' <summary>
    ''' Name of the computed column added to the recipe table. It is not selected from
    ''' sc_mast_receipe and not written back on save.
    ''' </summary>
    Private Const LineTotalColumnName As String = "lineTotal"
    ''' <summary>
    ''' Holds the recipe lines for the selected item across all of its size barcodes, not only the
    ''' visible size. Save rewrites the database from every current row here.
    ''' </summary>
    Private recipeTable As DataTable
    ''' <summary>
    ''' View over recipeTable whose RowFilter narrows the grid to the selected barcode; totals, line
    ''' counts and the Delete button state are all based on this view's rows.
    ''' </summary>
    Private recipeView As DataView
    ''' <summary>
    ''' Set only while RefreshLineTotals writes line totals, so that CellValueChanged ignores those
    ''' writes instead of starting another refresh and summary.
    ''' </summary>
    Private isRefreshingCalculatedValues As Boolean

    ''' <summary>
    ''' Starts with an empty, correctly shaped table, so the grid has columns and the buttons are
    ''' disabled until an item is chosen.
    ''' </summary>
    Private Sub frmItemReceipe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ConfigureFormForUsers()
            LoadEmptyRecipe()
            UpdateActionState()
            UpdateRecipeSummary()
        Catch ex As Exception
            MsgBox("frmItemReceipe_Load: " & ex.Message, MsgBoxStyle.Critical, "frmItemReceipe_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ConfigureFormForUsers()
        Try
            Me.Text = "Item Recipe"
            ' Amounts are shown through FormatAmount, so the boxes start in the same number format
            ' the later totals use.
            txtTotalCost.Text = FormatAmount(0D)
            txtSalesPrice.Text = FormatAmount(0D)
            txtCostDifference.Text = FormatAmount(0D)

            With DataGridView1
                .ReadOnly = False
                ' Rows are added only through the ingredient search and removed only through the
                ' Delete button, so the grid's own add and delete are switched off.
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .MultiSelect = True
                .StandardTab = True
                ' Columns come from the bound DataView; ConfigureRecipeGridColumns then hides and
                ' styles them by column name after each bind.
                .AutoGenerateColumns = True
                .EditMode = DataGridViewEditMode.EditOnEnter
            End With

            If ToolTip1 IsNot Nothing Then
                ToolTip1.SetToolTip(txtItemCode, "Selected finished item code")
                ToolTip1.SetToolTip(txtItemName, "Selected finished item name")
                ToolTip1.SetToolTip(txtBarcode, "Selected size barcode used to filter this recipe")
                ToolTip1.SetToolTip(txtTotalCost, "Sum of ingredient quantity multiplied by unit cost")
                ToolTip1.SetToolTip(txtCostDifference, "Sales price less recipe cost")
            End If
        Catch ex As Exception
            MsgBox("ConfigureFormForUsers: " & ex.Message, MsgBoxStyle.Critical, "ConfigureFormForUsers", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads all recipe lines of the item in txtItemCode from the database, which discards any
    ''' unsaved edits, then rebuilds the view and reapplies the barcode filter. A blank item code
    ''' switches to the empty table instead of querying.
    ''' </summary>
    Private Sub LoadRecipe()
        Try
            ClearValidation()
            If String.IsNullOrWhiteSpace(txtItemCode.Text) Then
                LoadEmptyRecipe()
                Exit Sub
            End If

            Using conn As SqlConnection = GetConnection(60)
                ' Lines for every size come back together; narrowing to one barcode happens later
                ' in the DataView. LEFT JOINs keep a line even when its ingredient or unit has no
                ' master row, leaving Name or unitName null. Each row is tagged 'old' so edits can
                ' be marked later.
                Dim sql As String =
                "SELECT r.id,
                        r.mainItemCode,
                        r.mainBarcode,
                        r.itemCode,
                        r.barCode,
                        m.name AS Name,
                        r.qty,
                        u.DESCR AS unitName,
                        r.avgCode,
                        r.stndCost,
                        r.unitCode,
                        'old' AS status
                 FROM sc_mast_receipe r
                 LEFT JOIN sc_mast m ON m.code = r.itemCode
                 LEFT JOIN sc_unit u ON u.code = r.unitCode
                 WHERE r.mainItemCode = @mainItemCode
                 ORDER BY m.name, r.itemCode"

                Using cmd As New SqlCommand(sql, conn)
                    cmd.Parameters.Add("@mainItemCode", SqlDbType.NVarChar, 50).Value = txtItemCode.Text.Trim()
                    Using da As New SqlDataAdapter(cmd)
                        ' A new table replaces the old one, so recipeView must be rebuilt over it
                        ' below; the old view would still point at the previous table.
                        recipeTable = New DataTable()
                        da.Fill(recipeTable)
                    End Using
                End Using
            End Using

            ' The query has no line-total column, so it is added here before totals are computed.
            PrepareRecipeTable(recipeTable)
            RefreshLineTotals()
            recipeView = New DataView(recipeTable)
            BindRecipeGrid()
            ApplyRecipeFilter()
        Catch ex As Exception
            MsgBox("LoadRecipe: " & ex.Message, MsgBoxStyle.Critical, "LoadRecipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the grid a table with the same columns as a loaded recipe, so column setup and
    ''' filtering work before any item is chosen.
    ''' </summary>
    Private Sub LoadEmptyRecipe()
        recipeTable = CreateRecipeTable()
        recipeView = New DataView(recipeTable)
        BindRecipeGrid()
        SetRecipeStatus("No item selected.")
    End Sub

    ''' <summary>
    ''' Column names and types match the aliases in LoadRecipe's SELECT plus the computed line-total
    ''' column, so code reading these columns by name behaves the same on an empty table and a
    ''' loaded one.
    ''' </summary>
    Private Function CreateRecipeTable() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("id", GetType(Integer))
        table.Columns.Add("mainItemCode", GetType(String))
        table.Columns.Add("mainBarcode", GetType(String))
        table.Columns.Add("itemCode", GetType(String))
        table.Columns.Add("barCode", GetType(String))
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("qty", GetType(Decimal))
        table.Columns.Add("unitName", GetType(String))
        table.Columns.Add("avgCode", GetType(Decimal))
        table.Columns.Add("stndCost", GetType(Decimal))
        table.Columns.Add("unitCode", GetType(String))
        table.Columns.Add("status", GetType(String))
        table.Columns.Add(LineTotalColumnName, GetType(Decimal))
        Return table
    End Function

    ''' <summary>
    ''' Adds the line-total column only when it is missing, so calling this on a table from
    ''' CreateRecipeTable does nothing.
    ''' </summary>
    Private Sub PrepareRecipeTable(table As DataTable)
        If table Is Nothing Then Exit Sub
        If Not table.Columns.Contains(LineTotalColumnName) Then
            table.Columns.Add(LineTotalColumnName, GetType(Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Rebinding regenerates the grid columns, so column setup must run again after every bind;
    ''' layout is suspended so the regenerated columns are not drawn twice.
    ''' </summary>
    Private Sub BindRecipeGrid()
        Try
            DataGridView1.SuspendLayout()
            DataGridView1.DataSource = recipeView
            ConfigureRecipeGridColumns()
        Finally
            DataGridView1.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Only qty and stndCost are left editable; the other visible columns are read-only and get a
    ''' grey look. Missing columns are skipped, because each helper checks the name first.
    ''' </summary>
    Private Sub ConfigureRecipeGridColumns()
        Try
            ' With no columns yet (for example before the data source produces any), there is
            ' nothing to style.
            If DataGridView1.Columns.Count = 0 Then Exit Sub

            HideGridColumn("id")
            HideGridColumn("mainItemCode")
            HideGridColumn("mainBarcode")
            HideGridColumn("avgCode")
            HideGridColumn("unitCode")
            HideGridColumn("status")

            ConfigureColumn("itemCode", "Code", True, 90, DataGridViewContentAlignment.MiddleLeft)
            ConfigureColumn("barCode", "Barcode", True, 115, DataGridViewContentAlignment.MiddleLeft)
            ConfigureColumn("Name", "Ingredient", True, 230, DataGridViewContentAlignment.MiddleLeft)
            ConfigureColumn("qty", "Qty", False, 80, DataGridViewContentAlignment.MiddleRight, "0.###")
            ConfigureColumn("unitName", "Unit", True, 80, DataGridViewContentAlignment.MiddleLeft)
            ConfigureColumn("stndCost", "Unit Cost", False, 100, DataGridViewContentAlignment.MiddleRight, GetCurrencyGridFormat())
            ConfigureColumn(LineTotalColumnName, "Line Total", True, 110, DataGridViewContentAlignment.MiddleRight, GetCurrencyGridFormat())

            Dim readOnlyColor As New DataGridViewCellStyle With {
            .BackColor = Color.FromArgb(243, 244, 246),
            .ForeColor = Color.FromArgb(55, 65, 81)
        }

            ApplyReadOnlyStyle("itemCode", readOnlyColor)
            ApplyReadOnlyStyle("barCode", readOnlyColor)
            ApplyReadOnlyStyle("Name", readOnlyColor)
            ApplyReadOnlyStyle("unitName", readOnlyColor)
            ApplyReadOnlyStyle(LineTotalColumnName, readOnlyColor)
        Catch ex As Exception
            MsgBox("ConfigureRecipeGridColumns: " & ex.Message, MsgBoxStyle.Critical, "ConfigureRecipeGridColumns", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub HideGridColumn(columnName As String)
        If DataGridView1.Columns.Contains(columnName) Then
            DataGridView1.Columns(columnName).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' An empty format leaves the column's existing DefaultCellStyle.Format unchanged rather than
    ''' clearing it.
    ''' </summary>
    Private Sub ConfigureColumn(columnName As String, headerText As String, readOnlyColumn As Boolean, fillWeight As Single, alignment As DataGridViewContentAlignment, Optional format As String = "")
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .ReadOnly = readOnlyColumn
            .FillWeight = fillWeight
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DefaultCellStyle.Alignment = alignment
            If Not String.IsNullOrWhiteSpace(format) Then
                .DefaultCellStyle.Format = format
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the colours are copied from the given style; the alignment and format set by
    ''' ConfigureColumn stay in place.
    ''' </summary>
    Private Sub ApplyReadOnlyStyle(columnName As String, style As DataGridViewCellStyle)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub
        DataGridView1.Columns(columnName).DefaultCellStyle.BackColor = style.BackColor
        DataGridView1.Columns(columnName).DefaultCellStyle.ForeColor = style.ForeColor
    End Sub

    ''' <summary>
    ''' Central refresh path: it ensures a table and view exist, filters the view to the selected
    ''' barcode, then rebinds the grid and recomputes totals, summary and button states. A blank
    ''' barcode clears the filter, so lines for every size are shown.
    ''' </summary>
    Private Sub ApplyRecipeFilter()
        Try
            If recipeTable Is Nothing Then
                recipeTable = CreateRecipeTable()
            End If
            If recipeView Is Nothing Then
                recipeView = New DataView(recipeTable)
            End If

            Dim barcode As String = GetSelectedBarcode()
            If String.IsNullOrWhiteSpace(barcode) Then
                recipeView.RowFilter = ""
            Else
                ' The barcode is quoted as a DataView string literal with embedded quotes doubled,
                ' e.g. AB'1 becomes mainBarcode = 'AB''1'.
                recipeView.RowFilter = String.Format("mainBarcode = '{0}'", EscapeDataViewValue(barcode))
            End If

            BindRecipeGrid()
            RefreshLineTotals()
            UpdateRecipeSummary()
            UpdateActionState()
        Catch ex As Exception
            MsgBox("ApplyRecipeFilter: " & ex.Message, MsgBoxStyle.Critical, "ApplyRecipeFilter", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside a RowFilter string literal; a null value becomes an
    ''' empty string.
    ''' </summary>
    Private Function EscapeDataViewValue(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Looks for the barcode in order: the "barcode" field of the combo's selected row, then the
    ''' combo's SelectedValue, then the text in txtBarcode. If reading the combo throws, the text
    ''' box is used instead. Returns an empty string when none of these gives a value.
    ''' </summary>
    Private Function GetSelectedBarcode() As String
        Try
            Dim selectedRow As DataRowView = TryCast(cboSizes.SelectedItem, DataRowView)
            If selectedRow IsNot Nothing AndAlso selectedRow.Row.Table.Columns.Contains("barcode") Then
                Return CStr(mycon.IsNull(selectedRow("barcode"), "").Trim())
            End If

            If cboSizes IsNot Nothing AndAlso cboSizes.SelectedValue IsNot Nothing Then
                Return cboSizes.SelectedValue.ToString().Trim()
            End If

            If txtBarcode IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(txtBarcode.Text) Then
                Return txtBarcode.Text.Trim()
            End If
        Catch
            If txtBarcode IsNot Nothing Then
                Return txtBarcode.Text.Trim()
            End If
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Recomputes lineTotal as qty × stndCost for every current row in the table, not only the
    ''' filtered ones, e.g. qty 2.5 and cost 1.200 give 3.000. Missing or unparsable values count as
    ''' 0. The flag is cleared in Finally, so an exception cannot leave CellValueChanged muted.
    ''' </summary>
    Private Sub RefreshLineTotals()
        If recipeTable Is Nothing OrElse Not recipeTable.Columns.Contains(LineTotalColumnName) Then
            Exit Sub
        End If

        Try
            isRefreshingCalculatedValues = True
            ' An empty filter and sort with CurrentRows returns every row that is not deleted, as
            ' an array. Writing to the rows therefore does not change the sequence being looped
            ' over.
            For Each row As DataRow In recipeTable.Select("", "", DataViewRowState.CurrentRows)
                row(LineTotalColumnName) = ReadDecimalFromRow(row, "qty") * ReadDecimalFromRow(row, "stndCost")
            Next
        Finally
            isRefreshingCalculatedValues = False
        End Try
    End Sub

    ''' <summary>
    ''' Sums the line totals of the rows visible in recipeView only, so the cost reflects the
    ''' selected size. E.g. lines of 3.000 and 0.750 give 3.750. If the line-total column is absent,
    ''' qty × cost is computed per row instead.
    ''' </summary>
    Private Function GetTotalCostFromView() As Decimal
        Try
            If recipeView Is Nothing OrElse recipeView.Count = 0 Then
                Return 0D
            End If

            Dim total As Decimal = 0D
            For Each rowView As DataRowView In recipeView
                If rowView Is Nothing Then Continue For
                If rowView.Row.Table.Columns.Contains(LineTotalColumnName) Then
                    total += ReadDecimalFromRow(rowView.Row, LineTotalColumnName)
                Else
                    total += ReadDecimalFromRow(rowView.Row, "stndCost") * ReadDecimalFromRow(rowView.Row, "qty")
                End If
            Next

            Return total
        Catch ex As Exception
            MsgBox("GetTotalCostFromView: " & ex.Message, MsgBoxStyle.Critical, "GetTotalCostFromView", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Recomputes totals, then shows the total cost, the sales price minus cost and the line count.
    ''' The difference is red when negative and green otherwise, e.g. price 5.000 less cost 3.750
    ''' gives 1.250 in green. The status text is chosen in order: no item, no barcode, no lines, or
    ''' a count of the lines shown.
    ''' </summary>
    Private Sub UpdateRecipeSummary()
        Try
            RefreshLineTotals()
            Dim totalCost As Decimal = GetTotalCostFromView()
            ' The sales price is read back from its formatted text box, which
            ' cboSizes_SelectedIndexChanged fills from the chosen size's CUR_PRICE.
            Dim salesPrice As Decimal = ReadDecimalValue(txtSalesPrice.Text)
            Dim costDifference As Decimal = salesPrice - totalCost
            Dim lineCount As Integer = If(recipeView Is Nothing, 0, recipeView.Count)
            Dim barcode As String = GetSelectedBarcode()

            txtTotalCost.Text = FormatAmount(totalCost)
            txtCostDifference.Text = FormatAmount(costDifference)
            SetTextFieldForeColor(txtCostDifference, If(costDifference < 0D, Color.FromArgb(180, 35, 24), Color.FromArgb(22, 101, 52)))
            ' Adds "s" except when the count is exactly one, so 0 gives "0 ingredient lines".
            lblLineCount.Text = String.Format("{0} ingredient line{1}", lineCount, If(lineCount = 1, "", "s"))
            If recipeGridCard IsNot Nothing Then
                recipeGridCard.SummaryText = lblLineCount.Text
            End If

            If String.IsNullOrWhiteSpace(txtItemCode.Text) Then
                SetRecipeStatus("No item selected.")
            ElseIf String.IsNullOrWhiteSpace(barcode) Then
                SetRecipeStatus("No size or barcode selected for this item.")
            ElseIf lineCount = 0 Then
                SetRecipeStatus("No ingredients defined for the selected size.")
            Else
                SetRecipeStatus(String.Format("Showing {0} ingredient line{1} for barcode {2}.", lineCount, If(lineCount = 1, "", "s"), barcode))
            End If
        Catch ex As Exception
            MsgBox("UpdateRecipeSummary: " & ex.Message, MsgBoxStyle.Critical, "UpdateRecipeSummary", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub SetRecipeStatus(text As String)
        If lblRecipeStatus Is Nothing Then Exit Sub
        lblRecipeStatus.Text = text
    End Sub

    ''' <summary>
    ''' Sets the colour on both the field and its inner TextBoxControl when that control exists.
    ''' </summary>
    Private Sub SetTextFieldForeColor(field As MaxBootstrapWinFormsControls.usrBsTextField, color As Color)
        If field Is Nothing Then Exit Sub
        field.ForeColor = color
        If field.TextBoxControl IsNot Nothing Then
            field.TextBoxControl.ForeColor = color
        End If
    End Sub

    ''' <summary>
    ''' Save and Button1 need only an item; Add needs an item and a barcode; Delete also needs at
    ''' least one visible line in the filtered view.
    ''' </summary>
    Private Sub UpdateActionState()
        Dim hasItem As Boolean = Not String.IsNullOrWhiteSpace(txtItemCode.Text)
        Dim hasBarcode As Boolean = Not String.IsNullOrWhiteSpace(GetSelectedBarcode())
        Dim hasRows As Boolean = recipeView IsNot Nothing AndAlso recipeView.Count > 0

        If btnSave IsNot Nothing Then btnSave.Enabled = hasItem
        If btnAddReceipe IsNot Nothing Then btnAddReceipe.Enabled = hasItem AndAlso hasBarcode
        If btnDeleteHeader IsNot Nothing Then btnDeleteHeader.Enabled = hasItem AndAlso hasBarcode AndAlso hasRows
        If Button1 IsNot Nothing Then Button1.Enabled = hasItem
    End Sub

    ''' <summary>
    ''' Uses the shared Currency_Format when it is set and "0.000" otherwise; if formatting throws,
    ''' it falls back to "0.000".
    ''' </summary>
    Private Function FormatAmount(value As Decimal) As String
        Try
            Dim format As String = If(String.IsNullOrWhiteSpace(Currency_Format), "0.000", Currency_Format)
            Return value.ToString(format)
        Catch
            Return value.ToString("0.000")
        End Try
    End Function

    ''' <summary>
    ''' Same fallback rule as FormatAmount, but returns the format string itself for use in grid
    ''' cell styles.
    ''' </summary>
    Private Function GetCurrencyGridFormat() As String
        Try
            If Not String.IsNullOrWhiteSpace(Currency_Format) Then
                Return Currency_Format
            End If
        Catch
        End Try

        Return "0.000"
    End Function

    ''' <summary>
    ''' Deleted rows return 0 because reading their current values throws; a missing column also
    ''' gives 0, and unparsable values give 0 through ReadDecimalValue.
    ''' </summary>
    Private Function ReadDecimalFromRow(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse row.RowState = DataRowState.Deleted Then Return 0D
        If Not row.Table.Columns.Contains(columnName) Then Return 0D
        Return ReadDecimalValue(row(columnName))
    End Function

    Private Function ReadDecimalValue(value As Object) As Decimal
        Dim parsed As Decimal
        If TryParseDecimal(value, parsed) Then Return parsed
        Return 0D
    End Function

    ''' <summary>
    ''' Nothing, DBNull and blank text return False with result 0. Otherwise NumberStyles.Any is
    ''' tried with the current culture first, and the invariant culture only when that fails, so
    ''' text in either culture's number form can be accepted.
    ''' </summary>
    Private Function TryParseDecimal(value As Object, ByRef result As Decimal) As Boolean
        result = 0D
        If value Is Nothing OrElse IsDBNull(value) Then Return False

        Dim text As String = Convert.ToString(value).Trim()
        If String.IsNullOrWhiteSpace(text) Then Return False

        If Decimal.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, result) Then
            Return True
        End If

        If Decimal.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, result) Then
            Return True
        End If

        Return False
    End Function

    Private Sub ClearValidation()
        If ErrorProvider1 IsNot Nothing Then
            ErrorProvider1.Clear()
        End If
    End Sub

    Private Sub SetValidationError(control As Control, message As String)
        If ErrorProvider1 IsNot Nothing AndAlso control IsNot Nothing Then
            ErrorProvider1.SetError(control, message)
        End If
    End Sub

    ''' <summary>
    ''' Checks the item first, then the barcode, stopping at the first one missing. It marks the
    ''' field with the error provider and moves focus to the control the user needs: the find button
    ''' or the size combo. actionName completes the message sentence.
    ''' </summary>
    Private Function ValidateSelectedItemAndSize(actionName As String) As Boolean
        ClearValidation()

        If String.IsNullOrWhiteSpace(txtItemCode.Text) Then
            SetValidationError(txtItemCode, "Select a finished item first.")
            MsgBox(String.Format("Please select a finished item before you {0}.", actionName), MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            btn_find.Focus()
            Return False
        End If

        If String.IsNullOrWhiteSpace(GetSelectedBarcode()) Then
            SetValidationError(cboSizes, "Select an item size/barcode.")
            MsgBox(String.Format("Please select a size/barcode before you {0}.", actionName), MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cboSizes.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks every current line of the whole item, across all sizes, because Save writes all of
    ''' them. It stops at the first bad line. Lines need an ingredient code, a parent barcode, qty
    ''' greater than 0 and a cost of 0 or more. When there are no lines at all, the user must
    ''' confirm that saving clears the recipe.
    ''' </summary>
    Private Function ValidateRecipeRowsForSave() As Boolean
        If Not ValidateSelectedItemAndSize("save the recipe") Then Return False

        If recipeTable Is Nothing Then
            MsgBox("Recipe lines are not loaded. Please select the item again.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Dim lineNumber As Integer = 0
        ' lineNumber counts the rows checked, so after the loop it is zero only when the table has
        ' no current rows.
        For Each row As DataRow In recipeTable.Select("", "", DataViewRowState.CurrentRows)
            lineNumber += 1

            Dim itemCode As String = ReadRowText(row, "itemCode")
            Dim mainBarcode As String = ReadRowText(row, "mainBarcode")
            Dim qty As Decimal = ReadDecimalFromRow(row, "qty")
            Dim unitCost As Decimal = ReadDecimalFromRow(row, "stndCost")

            If String.IsNullOrWhiteSpace(itemCode) Then
                MsgBox("One recipe line is missing its ingredient item code. Please remove it and add the ingredient again.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If String.IsNullOrWhiteSpace(mainBarcode) Then
                MsgBox(String.Format("Ingredient {0} is missing the finished item barcode. Please remove it and add it again for the selected size.", itemCode), MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If qty <= 0D Then
                ' The cell is focused only if that line is visible under the current barcode
                ' filter; the message is shown either way.
                FocusGridCell(row, "qty")
                MsgBox(String.Format("Ingredient {0} must have a quantity greater than zero.", itemCode), MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If unitCost < 0D Then
                FocusGridCell(row, "stndCost")
                MsgBox(String.Format("Ingredient {0} cannot have a negative unit cost.", itemCode), MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If
        Next

        If lineNumber = 0 Then
            Dim result = MsgBox("No ingredients are defined for this item. Saving will clear its recipe. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return result = MsgBoxResult.Yes
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns a trimmed value, or an empty string for a deleted row, a missing column or a null
    ''' value.
    ''' </summary>
    Private Function ReadRowText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.RowState = DataRowState.Deleted Then Return ""
        If Not row.Table.Columns.Contains(columnName) Then Return ""
        Return mycon.IsNull(row(columnName), "").Trim()
    End Function

    ''' <summary>
    ''' Finds the grid row bound to this exact DataRow by reference, makes the named cell current
    ''' and opens it for editing. Rows hidden by the filter are not in DataGridView1.Rows, so
    ''' nothing happens for them.
    ''' </summary>
    Private Sub FocusGridCell(row As DataRow, columnName As String)
        If row Is Nothing OrElse Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        For Each gridRow As DataGridViewRow In DataGridView1.Rows
            Dim rowView As DataRowView = TryCast(gridRow.DataBoundItem, DataRowView)
            If rowView IsNot Nothing AndAlso ReferenceEquals(rowView.Row, row) Then
                DataGridView1.CurrentCell = gridRow.Cells(columnName)
                DataGridView1.BeginEdit(True)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Typing or setting a barcode refilters at once, so the grid follows both manual entry and the
    ''' size combo, which writes this text box.
    ''' </summary>
    Private Sub txtBarcode_TextChanged(sender As Object, e As EventArgs) Handles txtBarcode.TextChanged
        ApplyRecipeFilter()
    End Sub

    ''' <summary>
    ''' Removes the lines that own any selected cell from the in-memory table only; the stored
    ''' recipe changes on the next Save. Several selected cells in the same line count as one line.
    ''' </summary>
    Private Sub btnDeleteHeader_Click(sender As Object, e As EventArgs) Handles btnDeleteHeader.Click
        Try
            If DataGridView1.SelectedCells.Count = 0 Then
                MsgBox("Please select at least one ingredient line to remove.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim rowsToDelete As New List(Of DataRow)
            For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                Dim gridRow As DataGridViewRow = cell.OwningRow
                If gridRow Is Nothing OrElse gridRow.IsNewRow Then Continue For
                Dim rowView As DataRowView = TryCast(gridRow.DataBoundItem, DataRowView)
                If rowView Is Nothing OrElse rowView.Row.RowState = DataRowState.Deleted Then Continue For
                ' List.Contains compares DataRow references, so a line is added once however many
                ' of its cells are selected.
                If Not rowsToDelete.Contains(rowView.Row) Then
                    rowsToDelete.Add(rowView.Row)
                End If
            Next

            If rowsToDelete.Count = 0 Then
                MsgBox("Please select a valid ingredient line to remove.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim answer = MsgBox(String.Format("Remove {0} selected ingredient line{1}?", rowsToDelete.Count, If(rowsToDelete.Count = 1, "", "s")), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If answer = MsgBoxResult.No Then Exit Sub

            For Each row As DataRow In rowsToDelete
                row.Delete()
            Next

            DataGridView1.EndEdit()
            ' AcceptChanges removes the deleted rows from the table entirely, so later CurrentRows
            ' selections, and therefore Save, no longer see them.
            recipeTable.AcceptChanges()
            ApplyRecipeFilter()
        Catch ex As Exception
            MsgBox("btnDeleteHeader_Click: " & ex.Message, MsgBoxStyle.Critical, "btnDeleteHeader_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the stored recipe with the in-memory one inside one transaction. All lines for the
    ''' item are deleted, then each current row is inserted, covering every size and not just the
    ''' filtered one. On any error the transaction is rolled back, so the old recipe stays. After
    ''' commit the recipe is reloaded from the database.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If Not ValidateRecipeRowsForSave() Then Exit Sub

            Using conn As SqlConnection = GetConnection(60)
                Using tran As SqlTransaction = conn.BeginTransaction()
                    Try
                        Using deleteCmd As New SqlCommand("
                                    DELETE FROM sc_mast_receipe 
                                    WHERE mainItemCode=@mainItemCode", conn, tran)
                            deleteCmd.Parameters.Add("@mainItemCode", SqlDbType.NVarChar, 50).Value = txtItemCode.Text.Trim()
                            deleteCmd.ExecuteNonQuery()
                        End Using

                        ' Every insert uses the row's own mainItemCode and mainBarcode. The id
                        ' column is not written, and neither is the status or line total.
                        For Each row As DataRow In recipeTable.Select("", "", DataViewRowState.CurrentRows)
                            Using insertCmd As New SqlCommand("
                                    INSERT INTO sc_mast_receipe 
                                    (mainItemCode, mainBarcode, itemCode, barCode, qty, avgCode, stndCost, unitCode)
                                    VALUES (@mainItemCode, @mainBarcode, @itemCode, @barCode, @qty, @avgCode, @stndCost, @unitCode)", conn, tran)
                                insertCmd.Parameters.AddWithValue("@mainItemCode", ReadRowText(row, "mainItemCode"))
                                insertCmd.Parameters.AddWithValue("@mainBarcode", ReadRowText(row, "mainBarcode"))
                                insertCmd.Parameters.AddWithValue("@itemCode", ReadRowText(row, "itemCode"))
                                insertCmd.Parameters.AddWithValue("@barCode", ReadRowText(row, "barCode"))
                                insertCmd.Parameters.AddWithValue("@qty", ReadDecimalFromRow(row, "qty"))
                                insertCmd.Parameters.AddWithValue("@avgCode", ReadDecimalFromRow(row, "avgCode"))
                                insertCmd.Parameters.AddWithValue("@stndCost", ReadDecimalFromRow(row, "stndCost"))
                                insertCmd.Parameters.AddWithValue("@unitCode", ReadRowText(row, "unitCode"))
                                insertCmd.ExecuteNonQuery()
                            End Using
                        Next

                        tran.Commit()
                        MsgBox("Recipe saved successfully.", MsgBoxStyle.Information, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        ' The reload replaces the table, so edited and new rows come back tagged
                        ' 'old'.
                        LoadRecipe()
                    Catch ex As Exception
                        tran.Rollback()
                        MsgBox("btnSave_Click: " & ex.Message, MsgBoxStyle.Critical, "btnSave_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            MsgBox("btnSave_Click: " & ex.Message, MsgBoxStyle.Critical, "btnSave_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Opens the item search in single-select mode and takes the first selected row's code and
    ''' name. Sizes are loaded before the recipe, so the combo already holds the new item's barcode
    ''' when LoadRecipe applies its filter. Totals and buttons refresh even when the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub FindItem()
        Try
            Using frm As New Items_HelpBarcode(True, Nothing, False)
                frm.Find_Item_Master = True
                frm.Salesable = True
                frm.Doc_type = "Sales"
                frm.POSMode = False
                frm.Show_Buy_Price = False
                frm.Multi_Select = False

                If frm.ShowDialog() = DialogResult.OK Then
                    If frm.DataGridView1.SelectedRows.Count > 0 Then
                        Dim row As DataGridViewRow = frm.DataGridView1.SelectedRows(0)
                        Dim code As String = mycon.IsNull(row.Cells("code")?.Value, "")
                        Dim itemName As String = mycon.IsNull(row.Cells("name")?.Value, "")

                        txtItemCode.Text = code
                        txtItemName.Text = itemName

                        LoadItemSizesIntoCombo(code, Default_Price_List_code)
                        LoadRecipe()
                    End If
                End If
                UpdateActionState()
                UpdateRecipeSummary()
            End Using

        Catch ex As Exception
            MsgBox("FindItem: " & ex.Message, MsgBoxStyle.Critical, "FindItem", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the ingredients ticked in a multi-select item search to the selected size. Each new
    ''' line starts with qty 1 and cost 0, so its line total is 0 until a cost is entered. Codes
    ''' already present for this barcode, or repeated within the same pick, are skipped, as are rows
    ''' without a code.
    ''' </summary>
    Private Sub btnAddReceipe_Click(sender As Object, e As EventArgs) Handles btnAddReceipe.Click
        Try
            If Not ValidateSelectedItemAndSize("add ingredients") Then Exit Sub
            If recipeTable Is Nothing Then LoadRecipe()

            Using helpForm As New Items_HelpBarcode(True, Nothing, False)
                helpForm.Find_Item_Master = False
                helpForm.Salesable = True
                helpForm.Doc_type = "Sales"
                helpForm.POSMode = False
                helpForm.Show_Buy_Price = False
                helpForm.Multi_Select = True

                If helpForm.ShowDialog() = DialogResult.OK Then
                    ' Commits any pending edit in the search grid, so the last ticked checkbox is
                    ' in its Select column before that column is queried.
                    helpForm.DataGridView1.EndEdit()

                    Dim sourceTable As DataTable = GetSourceDataTable(helpForm.DataGridView1.DataSource)
                    If sourceTable Is Nothing Then
                        MsgBox("No ingredient list was returned from item search.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                    If Not sourceTable.Columns.Contains("Select") Then
                        MsgBox("The ingredient search did not return selectable rows. Please reopen item search and try again.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    ' The "Select" column is bracketed because Select is also a word in filter
                    ' expressions.
                    Dim selectedForItemRows As DataRow() = sourceTable.Select("[Select] = True")
                    If selectedForItemRows.Length = 0 Then
                        MsgBox("Please select at least one ingredient item.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    Dim mainBarcode As String = GetSelectedBarcode()
                    ' The set is keyed by trimmed upper-case code, and each added code is put into
                    ' it below. This also stops the same ingredient being added twice from one
                    ' pick.
                    Dim existingCodes As HashSet(Of String) = GetExistingIngredientCodesForBarcode(mainBarcode)
                    Dim addedCount As Integer = 0
                    Dim skippedCount As Integer = 0

                    For Each sourceRow As DataRow In selectedForItemRows
                        Dim ingredientCode As String = ReadSourceText(sourceRow, "code")
                        If String.IsNullOrWhiteSpace(ingredientCode) Then
                            skippedCount += 1
                            Continue For
                        End If

                        Dim key As String = ingredientCode.Trim().ToUpperInvariant()
                        If existingCodes.Contains(key) Then
                            skippedCount += 1
                            Continue For
                        End If

                        Dim row As DataRow = recipeTable.NewRow()
                        row("itemCode") = ingredientCode
                        row("barCode") = ReadSourceText(sourceRow, "bar_code")
                        row("qty") = 1D
                        row("avgCode") = 0D
                        row("stndCost") = 0D
                        row("mainItemCode") = txtItemCode.Text.Trim()
                        row("mainBarcode") = mainBarcode
                        row("status") = "new"
                        row("Name") = ReadSourceText(sourceRow, "Name")
                        row("unitCode") = ReadSourceText(sourceRow, "unit")
                        row("unitName") = ReadSourceText(sourceRow, "unitName")
                        row(LineTotalColumnName) = 0D
                        recipeTable.Rows.Add(row)
                        existingCodes.Add(key)
                        addedCount += 1
                    Next

                    RefreshLineTotals()
                    ApplyRecipeFilter()

                    ' E.g. ticking three items where one is already listed and one has no code
                    ' adds 1 and reports 2 skipped; when everything is added, no message is shown.
                    If addedCount = 0 Then
                        MsgBox("No new ingredients were added. The selected items may already exist for this size.", MsgBoxStyle.Information, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    ElseIf skippedCount > 0 Then
                        MsgBox(String.Format("{0} ingredient line{1} added. {2} duplicate or invalid selection{3} skipped.", addedCount, If(addedCount = 1, "", "s"), skippedCount, If(skippedCount = 1, "", "s")), MsgBoxStyle.Information, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End If
            End Using

        Catch ex As Exception
            MsgBox("btnAddReceipe_Click: " & ex.Message, MsgBoxStyle.Critical, "btnAddReceipe_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a DataSet (its first table), a DataTable, or a DataView (its underlying table). Any
    ''' other data source returns Nothing.
    ''' </summary>
    Private Function GetSourceDataTable(dataSource As Object) As DataTable
        Dim dataSet As DataSet = TryCast(dataSource, DataSet)
        If dataSet IsNot Nothing AndAlso dataSet.Tables.Count > 0 Then
            Return dataSet.Tables(0)
        End If

        Dim table As DataTable = TryCast(dataSource, DataTable)
        If table IsNot Nothing Then
            Return table
        End If

        Dim view As DataView = TryCast(dataSource, DataView)
        If view IsNot Nothing Then
            Return view.Table
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike ReadRowText, there is no deleted-row check, since these rows come from the search
    ''' dialog's table.
    ''' </summary>
    Private Function ReadSourceText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
        Return mycon.IsNull(row(columnName), "").Trim()
    End Function

    ''' <summary>
    ''' Collects the ingredient codes already used under the given parent barcode, with barcodes
    ''' compared case-insensitively. The same ingredient may therefore appear once under each size.
    ''' </summary>
    Private Function GetExistingIngredientCodesForBarcode(mainBarcode As String) As HashSet(Of String)
        Dim codes As New HashSet(Of String)
        If recipeTable Is Nothing Then Return codes

        For Each row As DataRow In recipeTable.Select("", "", DataViewRowState.CurrentRows)
            If Not String.Equals(ReadRowText(row, "mainBarcode"), mainBarcode, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim itemCode As String = ReadRowText(row, "itemCode")
            If Not String.IsNullOrWhiteSpace(itemCode) Then
                codes.Add(itemCode.Trim().ToUpperInvariant())
            End If
        Next

        Return codes
    End Function

    ''' <summary>
    ''' After a user edit, an 'old' row is marked 'edit' and the totals and summary are
    ''' recalculated. It is skipped while RefreshLineTotals is writing totals, and any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Try
            If isRefreshingCalculatedValues OrElse e.RowIndex < 0 OrElse recipeTable Is Nothing Then Exit Sub
            Dim gridRow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Dim rowView As DataRowView = TryCast(gridRow.DataBoundItem, DataRowView)
            If rowView IsNot Nothing AndAlso rowView.Row.RowState <> DataRowState.Deleted Then
                If rowView.Row.Table.Columns.Contains("status") AndAlso rowView.Row("status").ToString() = "old" Then
                    rowView.Row("status") = "edit"
                End If
            End If
            RefreshLineTotals()

            UpdateRecipeSummary()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the qty and stndCost columns, using the text the user typed. Cancelling keeps
    ''' focus in the cell until the value is a number, qty is above 0 and cost is not negative; the
    ''' row error text is cleared again in CellEndEdit.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name
            If columnName <> "qty" AndAlso columnName <> "stndCost" Then Exit Sub

            Dim parsedValue As Decimal
            If Not TryParseDecimal(e.FormattedValue, parsedValue) Then
                e.Cancel = True
                DataGridView1.Rows(e.RowIndex).ErrorText = "Enter a valid number."
                SetRecipeStatus("Enter a valid number before leaving the cell.")
                Exit Sub
            End If

            If columnName = "qty" AndAlso parsedValue <= 0D Then
                e.Cancel = True
                DataGridView1.Rows(e.RowIndex).ErrorText = "Quantity must be greater than zero."
                SetRecipeStatus("Quantity must be greater than zero.")
                Exit Sub
            End If

            If columnName = "stndCost" AndAlso parsedValue < 0D Then
                e.Cancel = True
                DataGridView1.Rows(e.RowIndex).ErrorText = "Unit cost cannot be negative."
                SetRecipeStatus("Unit cost cannot be negative.")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("DataGridView1_CellValidating: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellValidating", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If e.RowIndex >= 0 Then
            DataGridView1.Rows(e.RowIndex).ErrorText = ""
        End If
        UpdateRecipeSummary()
    End Sub

    ''' <summary>
    ''' Suppresses the grid's default error dialog when a typed value cannot be stored in the bound
    ''' column, and shows a status message instead.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.ThrowException = False
        SetRecipeStatus("Please enter a valid value in the recipe grid.")
    End Sub

    ''' <summary>
    ''' Selection changes can follow filtering or deletion, so button states are recomputed here.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        UpdateActionState()
    End Sub
    ''' <summary>
    ''' Fills the size combo with the item's distinct unit, price and barcode rows for the given
    ''' price list. The size name comes from SC_UNIT in Arabic or English according to
    ''' Selected_language. Each entry shows "size | barcode | price", e.g. "Large | 123 | 4.500",
    ''' and its value is the barcode. The first entry is selected when any exist.
    ''' </summary>
    Private Sub LoadItemSizesIntoCombo(itemCode As String, priceCode As String)
        Try
            Dim dt As New DataTable()
            Using conn As SqlConnection = GetConnection(60)
                Dim sql As New StringBuilder()
                ' DISTINCT covers unit, price, price code and barcode together, so one barcode
                ' with two different prices gives two combo entries.
                sql.AppendLine("SELECT DISTINCT 
                    d.unit,
                    d.CUR_PRICE,
                    d.Price_Code,
                    d.barcode,")

                If Selected_language = LanriDex.LanriDex.Language.Arabic Then
                    sql.AppendLine("(SELECT TOP (1) arName FROM SC_UNIT u WHERE u.CODE = d.unit) AS SizeName")
                Else
                    sql.AppendLine("(SELECT TOP (1) enName FROM SC_UNIT u WHERE u.CODE = d.unit) AS SizeName")
                End If

                sql.AppendLine(" FROM SO_sales_DETAIL d
                WHERE d.Price_Code = @Price_Code
                  AND d.item_code = @ItemCode
                ORDER BY SizeName, barcode")

                Using cmd As New SqlCommand(sql.ToString(), conn)
                    cmd.Parameters.Add("@Price_Code", SqlDbType.NVarChar, 20).Value = priceCode
                    cmd.Parameters.Add("@ItemCode", SqlDbType.NVarChar, 50).Value = itemCode
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            If Not dt.Columns.Contains("Display") Then
                dt.Columns.Add("Display", GetType(String))
            End If

            For Each row As DataRow In dt.Rows
                Dim sizeName As String = mycon.IsNull(row("SizeName"), "")
                Dim barcode As String = mycon.IsNull(row("barcode"), "")
                Dim price As Decimal = ReadDecimalValue(row("CUR_PRICE"))
                row("Display") = String.Format("{0} | {1} | {2}", sizeName, barcode, FormatAmount(price))
            Next

            With cboSizes
                ' Clearing the data source before changing DisplayMember and ValueMember means the
                ' new members are applied to the new table, not the previous one.
                .DataSource = Nothing
                .DisplayMember = "Display"
                .ValueMember = "barcode"
                .DataSource = dt
                ' Selecting index 0 raises SelectedIndexChanged, which fills the barcode and price
                ' boxes and refilters the grid.
                .SelectedIndex = If(dt.Rows.Count > 0, 0, -1)
            End With
            ' With no sizes, the barcode and price are cleared, which leaves Add and Delete
            ' disabled.
            If dt.Rows.Count = 0 Then
                txtBarcode.Clear()
                txtSalesPrice.Text = FormatAmount(0D)
                SetRecipeStatus("No sizes or barcodes were found for the selected item.")
            End If
            UpdateActionState()
            UpdateRecipeSummary()
        Catch ex As Exception
            MsgBox("LoadItemSizesIntoCombo: " & ex.Message, MsgBoxStyle.Critical, "LoadItemSizesIntoCombo", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected size's barcode and price into the text boxes. The text change alone
    ''' triggers a refilter, and the explicit call below also covers a barcode that did not change.
    ''' A null selection, as while the data source is reset, only refreshes the buttons.
    ''' </summary>
    Private Sub cboSizes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSizes.SelectedIndexChanged
        Try
            Dim selectedRow As DataRowView = TryCast(cboSizes.SelectedItem, DataRowView)
            If selectedRow Is Nothing Then
                UpdateActionState()
                Exit Sub
            End If

            txtBarcode.Text = mycon.IsNull(selectedRow("barcode"), "")
            Dim price As Decimal = ReadDecimalValue(selectedRow("CUR_PRICE"))
            txtSalesPrice.Text = FormatAmount(price)
            ApplyRecipeFilter()

        Catch ex As Exception
            MsgBox("cboSizes_SelectedIndexChanged: " & ex.Message, MsgBoxStyle.Critical, "cboSizes_SelectedIndexChanged", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        FindItem()
    End Sub

    ''' <summary>
    ''' Opens the item master form without blocking, and hands it the current item code after
    ''' showing it. When that form closes, sizes and the filter are reloaded, so size, barcode or
    ''' price changes made there appear here.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim itemCode As String = txtItemCode.Text.Trim()
            If String.IsNullOrWhiteSpace(itemCode) Then
                MsgBox("Please select an item first.", MsgBoxStyle.Exclamation, "Item Recipe", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim frm As New Item_Master_prod()
            AddHandler frm.FormClosed,
            Sub()
                LoadItemSizesIntoCombo(txtItemCode.Text, Default_Price_List_code)
                ApplyRecipeFilter()
            End Sub
            frm.Show()
            frm.txt_item_code.Text = txtItemCode.Text
            frm.find_item_by_item_code(txtItemCode.Text, True)

        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
