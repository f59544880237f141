' Loads one item master record and its related rows in a single database batch, then fills the
' form and a price-list grid from them. find_item_by_item_code runs eight SELECT statements into
' dst_item, renames the result tables by position, binds the main record and then calls
' Load_price_list. Load_price_list flattens the per-price-code rows of "price_list" into one row
' per barcode, with a PR/<price_code> column for each price list in dst_units. dst_item, dst_units
' and dt_price_list are shared with the event handlers, and the tab handler reads dst_item without
' a null check. The item-class combo handler reformats grid barcodes and enables controls and tabs
' according to the chosen class.
Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    Public Sub Load_price_list()
        Try
            ' Returns quietly when the item data, the unit or price-list lookup tables, or the
            ' grid are absent, so calling it before an item is loaded does nothing.
            If dst_item Is Nothing OrElse Not dst_item.Tables.Contains("price_list") Then Exit Sub
            If dst_units Is Nothing OrElse Not dst_units.Tables.Contains("pricelist") OrElse Not dst_units.Tables.Contains("barcode") Then Exit Sub
            If dg_price_list Is Nothing Then Exit Sub
            ' Committing pending changes removes rows in the Deleted state, whose column values
            ' would otherwise throw when read in the loops below.
            dst_item.AcceptChanges()

            Dim Dt_pricelist As DataTable = dst_item.Tables("price_list")
            ' Each name must exist in price_list, because its DataType is copied from there; a
            ' missing column makes Columns(colName) Nothing and the error goes to the Catch below.
            Dim fixedColumns As String() = {"barcode", "caption", "barcode_type", "unit", "factor", "tag_price", "buy_price", "calories", "fat", "carbs", "protein"}

            ' --- 1. Build distinct-by-barcode DataTable ---
            dt_price_list = New DataTable()
            For Each colName In fixedColumns
                dt_price_list.Columns.Add(colName, Dt_pricelist.Columns(colName).DataType)
            Next

            ' Keeps only the first source row per barcode, comparing trimmed values
            ' case-insensitively, and drops null or blank barcodes. For example, rows "A1" under
            ' price code R and "a1 " under price code W give one grid row holding the first row's
            ' values, including its untrimmed barcode.
            Dim seenBarcodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each dr As DataRow In Dt_pricelist.Rows
                Dim barcode As String = If(IsDBNull(dr("barcode")), "", CStr(dr("barcode")).Trim())
                If String.Equals(barcode, "") Then Continue For
                If seenBarcodes.Contains(barcode) Then Continue For

                seenBarcodes.Add(barcode)
                Dim newRow As DataRow = dt_price_list.NewRow()
                For Each colName In fixedColumns
                    newRow(colName) = dr(colName)
                Next
                dt_price_list.Rows.Add(newRow)
            Next

            dg_price_list.SuspendLayout()
            dg_price_list.AutoGenerateColumns = True
            dg_price_list.DataSource = dt_price_list

            ' --- 2. Add PR/ columns dynamically ---
            For Each pr_dr As DataRow In dst_units.Tables("pricelist").Rows
                ' Each price list adds one Double column named "PR/" plus its price_code,
                ' captioned with the list's name; a repeated code adds no second column.
                Dim pr_prfix As String = pr_dr("price_code")
                Dim col_id As String = "PR/" & pr_prfix
                If Not dt_price_list.Columns.Contains(col_id) Then
                    Dim col As DataColumn = New DataColumn(col_id, GetType(Double))
                    col.Caption = pr_dr("name")
                    dt_price_list.Columns.Add(col)
                End If
            Next

            ' --- 3. Column config & combos (must run before DisplayIndex sets) ---
            If dg_price_list.ColumnCount > 0 Then
                If dg_price_list.Columns.Contains("buy_price") Then
                    dg_price_list.Columns("buy_price").DefaultCellStyle.Format = Code.Currency_Format
                    dg_price_list.Columns("buy_price").Visible = True
                End If
                ' unit and barcode_type are hidden because the combo columns added below are bound
                ' to the same fields and show them instead.
                If dg_price_list.Columns.Contains("unit") Then dg_price_list.Columns("unit").Visible = False
                If dg_price_list.Columns.Contains("barcode_type") Then dg_price_list.Columns("barcode_type").Visible = False
                If dg_price_list.Columns.Contains("caption") Then dg_price_list.Columns("caption").Visible = False

                ' The combo is bound to the "unit" field, so stored unit values are expected to
                ' match the "code" column of the first dst_units table.
                If Not dg_price_list.Columns.Contains("Unit_Combo") Then
                    Dim col1 = New DataGridViewComboBoxColumn
                    With col1
                        .Name = "Unit_Combo"
                        .DataPropertyName = "unit"
                        .HeaderText = "Unit"
                        .DropDownWidth = 120
                        .Width = 100
                        .MaxDropDownItems = 3
                        .FlatStyle = FlatStyle.Flat
                        .DataSource = dst_units.Tables(0)
                        .ValueMember = "code"
                        .DisplayMember = "descr"
                        .AutoComplete = True
                        .DisplayStyleForCurrentCellOnly = True
                    End With
                    dg_price_list.Columns.Insert(0, col1)

                Else
                    ' On a repeat load the existing combo column is reconfigured in place, so the
                    ' grid never ends up with two of them.
                    Dim CMB_col As DataGridViewComboBoxColumn = TryCast(dg_price_list.Columns("Unit_Combo"), DataGridViewComboBoxColumn)
                    If CMB_col IsNot Nothing Then
                        With CMB_col
                            .DataPropertyName = "unit"
                            .HeaderText = "Unit"
                            .DropDownWidth = 120
                            .Width = 100
                            .MaxDropDownItems = 3
                            .FlatStyle = FlatStyle.Flat
                            .DataSource = dst_units.Tables(0)
                            .ValueMember = "code"
                            .DisplayMember = "descr"
                            .AutoComplete = True
                            .DisplayStyleForCurrentCellOnly = True
                        End With
                    End If
                End If

                ' Inserted at index 0 after Unit_Combo, so this column becomes the leftmost and
                ' Unit_Combo moves to second place.
                If Not dg_price_list.Columns.Contains("Barcode_type_combo") Then
                    Dim col1 = New DataGridViewComboBoxColumn
                    With col1
                        .Name = "Barcode_type_combo"
                        .DataPropertyName = "barcode_type"
                        .HeaderText = "barcode_type"
                        .DropDownWidth = 120
                        .Width = 100
                        .MaxDropDownItems = 3
                        .FlatStyle = FlatStyle.Flat
                        .DataSource = dst_units.Tables("barcode")
                        .ValueMember = "name"
                        .DisplayMember = "name"
                        .AutoComplete = True
                        .DisplayStyleForCurrentCellOnly = True
                    End With
                    dg_price_list.Columns.Insert(0, col1)

                Else
                    Dim CMB_col As DataGridViewComboBoxColumn = TryCast(dg_price_list.Columns("Barcode_type_combo"), DataGridViewComboBoxColumn)
                    If CMB_col IsNot Nothing Then
                        With CMB_col
                            .DataPropertyName = "barcode_type"
                            .HeaderText = "barcode_type"
                            .DropDownWidth = 120
                            .Width = 100
                            .MaxDropDownItems = 3
                            .FlatStyle = FlatStyle.Flat
                            .DataSource = dst_units.Tables("barcode")
                            .ValueMember = "name"
                            .DisplayMember = "name"
                            .AutoComplete = True
                            .DisplayStyleForCurrentCellOnly = True
                        End With
                    End If
                End If
            End If

            ' --- 4. Map price_code -> name from dst_units pricelist ---
            Dim priceCodeToName As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' A repeated price_code keeps the last name, and a null code or name makes CStr throw.
            For Each dr As DataRow In dst_units.Tables("pricelist").Rows
                priceCodeToName(CStr(dr("price_code"))) = CStr(dr("name"))
            Next

            ' --- 5. Update PR/ column headers to display names ---
            For Each gridCol As DataGridViewColumn In dg_price_list.Columns
                If gridCol.Name.StartsWith("PR/", StringComparison.Ordinal) Then
                    ' Substring(3) strips the "PR/" prefix to recover the price code, and the
                    ' header then shows the price list's name.
                    Dim pr_prfix As String = gridCol.Name.Substring(3)
                    If priceCodeToName.ContainsKey(pr_prfix) Then
                        gridCol.HeaderText = priceCodeToName(pr_prfix)
                    End If
                End If
            Next

            ' --- 6. Build price lookup from source data ---
            Dim priceLookup As New Dictionary(Of String, Double)(StringComparer.Ordinal)
            For Each dr As DataRow In Dt_pricelist.Rows
                Dim barcode As String = If(IsDBNull(dr("barcode")), "", CStr(dr("barcode")))
                Dim barcode_type As String = If(IsDBNull(dr("barcode_type")), "In-House", CStr(dr("barcode_type")))
                Dim unit As String = If(IsDBNull(dr("unit")), "PCS", CStr(dr("unit")))
                Dim factor As String = If(IsDBNull(dr("factor")), "1", CStr(dr("factor")))
                Dim buyPrice As String = If(IsDBNull(dr("buy_price")), "0", CStr(dr("buy_price")))
                ' A row with no price code is filed under Default_Price_List_code.
                Dim priceCode As String = If(IsDBNull(dr("price_code")), Default_Price_List_code, CStr(dr("price_code")))
                Dim key As String = String.Join("|", barcode, barcode_type, unit, factor, buyPrice, priceCode)
                Dim sellingPrice As Double = 0.0
                If Not IsDBNull(dr("selling_price")) Then
                    ' The price is parsed with the invariant culture; if parsing fails, TryParse
                    ' leaves sellingPrice at 0.
                    Double.TryParse(Convert.ToString(dr("selling_price"), Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, sellingPrice)
                End If
                priceLookup(key) = sellingPrice
            Next

            ' --- 7. Bridge PR/ values from the lookup ---
            For Each row As DataRow In dt_price_list.Rows
                Dim barcode_type As String = If(IsDBNull(row("barcode_type")), "In-House", CStr(row("barcode_type")))
                Dim unit As String = If(IsDBNull(row("unit")), "PCS", CStr(row("unit")))
                Dim barcode As String = mycon.IsNull(row("barcode"), "")
                ' The defaults 1 and 0 turn into "1" and "0", matching the fallback strings used
                ' when the lookup keys were built.
                Dim factor As String = Convert.ToString(If(IsDBNull(row("factor")), 1, row("factor")))
                Dim buyPrice As String = Convert.ToString(If(IsDBNull(row("buy_price")), 0, row("buy_price")))
                For Each dc As DataColumn In dt_price_list.Columns
                    If dc.ColumnName.StartsWith("PR/", StringComparison.Ordinal) Then
                        Dim pr_prfix As String = dc.ColumnName.Substring(3)
                        Dim key As String = String.Join("|", barcode, barcode_type, unit, factor, buyPrice, pr_prfix)
                        Dim pVal As Double
                        If priceLookup.TryGetValue(key, pVal) Then
                            row(dc) = pVal
                        End If
                    End If
                Next
            Next

            dg_price_list.ResumeLayout()

        Catch ex As Exception
            MsgBox("Load_price_list: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The flattened table bound to dg_price_list. Load_price_list rebuilds it, and
    ''' find_item_by_item_code resets it to Nothing before each load.
    ''' </summary>
    Public Property dt_price_list As DataTable

    Public Sub find_item_by_item_code(ByVal item_code As String, ByVal block_onhand As Boolean)
        Dim str As String
        Try
            ' Resets the edit state left by the previous item: on hand is made editable, the
            ' buttons are re-enabled and the avg-cost binding is removed.
            dt_price_list = Nothing
            txt_on_hand.ReadOnly = False
            Button10.Enabled = True
            Button1.Enabled = True
            txt_avg_cost.DataBindings.Clear()
            ' The batch returns eight result sets in a fixed order, and the renaming below depends
            ' on that order. @locn limits the stocking price and on_hand to the default location,
            ' while the last query totals positive stock across all locations.
            str = "SELECT CODE,NAME,DESCR AS [Long Description],Group_a,Group_b,Group_c,Group_d,
        Unit AS [Stock Unit],s_unit AS [Selling Unit],B_Unit AS [Buying Unit],
        ISNULL((SELECT avg_cost FROM sc_qty WHERE item_code=code AND LOCN=@locn),0) AS [Stocking Price],
        std_cost AS [Selling Price],stnd_cost AS [Buying Price],level,type,supp_code,
        min_level,max_level,re_ord_level,Lead_Time,trn,Active AS Status,max_disc AS [Maximum Discount],
        ISNULL((SELECT SUM(ISNULL(qty,0)) FROM sc_qty WHERE sc_qty.item_code=sc_mast.code AND sc_qty.locn=@locn),0) AS on_hand,
        Create_dATE AS [Create Date],time_stamp AS [Update Date],stock_type AS [Stock Type],ar_descr,
        open_price,ISNULL(saleable,0) AS saleable,force_batch_ref,ISNULL(leasing,0) AS leasing,
        sales_less_cost,sales_less_stock,ISNULL(product_type_en,'') AS product_type_en,ar_long_descr,taxHeaderID ,modifire_group_id 
 FROM sc_mast WHERE CODE = @item_code;

SELECT (SELECT name FROM sc_mast WHERE code=item_code) AS item_name,* 
FROM sc_packages_items WHERE main_item_code=@item_code;

SELECT d.barcode, b.descr AS caption, d.unit, b.calories, b.fat, b.carbs, b.protein,
       d.Factor, d.buy_price, d.CUR_PRICE AS selling_price, d.Price_Code, d.max_discount,
       d.CUR_PRICE AS old_selling_price, d.tag_price, d.buy_price AS old_buy_price,
       d.trn, b.bar_code_type AS barcode_type
FROM SO_sALES_DETAIL d
INNER JOIN SC_BAR_CODE b 
    ON d.unit = b.uom AND d.barcode = b.Bar_code AND d.item_code = b.item_code
WHERE d.item_code = @item_code;

SELECT supp_code,(SELECT name FROM dbo.vw_supplier_party WHERE code=supp_code) AS Supplier_name,
       supp_item_code,item_code 
FROM po_supp_item WHERE item_code=@item_code;

SELECT pd.barcode, ph.doc_ref, ph.doc_date, ph.from_date, ph.to_date, ph.descr, ph.active,
       s.name, pd.promotion_price, pd.sales_price, pd.avg_cost
FROM sc_promotion_details pd
INNER JOIN sc_promotion_header ph ON pd.doc_ref = ph.doc_ref
INNER JOIN so_sales s ON ph.price_list = s.PRICE_CODE
WHERE pd.item_code=@item_code;

SELECT item_code,descr,item_image FROM sc_mast_images WHERE item_code=@item_code;

SELECT * FROM sc_mast_stationary WHERE item_code=@item_code;

SELECT SUM(qty) AS qty, AVG(avg_cost) AS avg_cost, SUM(qty*avg_cost) AS total, item_code
FROM sc_qty 
WHERE ISNULL(qty,0) > 0 AND item_code=@item_code
GROUP BY item_code;"


            Using cmd As New SqlClient.SqlCommand(str, GetConnection(60))
                cmd.Parameters.AddWithValue("@item_code", item_code)
                cmd.Parameters.AddWithValue("@locn", Default_Location_Code)
                dst_item = New DataSet
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ' Fill names the first result "sc_mast" and the others "sc_mast1", "sc_mast2"
                    ' and so on, which the block below replaces with meaningful names.
                    da.Fill(dst_item, "sc_mast")
                End Using
            End Using
            ' Tables are renamed only when all eight come back; otherwise later lookups such as
            ' Tables("promotion") return Nothing and the error reaches the Catch.
            If dst_item.Tables.Count >= 8 Then
                dst_item.Tables(1).TableName = "package"
                dst_item.Tables(2).TableName = "price_list"
                dst_item.Tables(3).TableName = "codelist"
                dst_item.Tables(4).TableName = "promotion"
                dst_item.Tables(5).TableName = "images"
                dst_item.Tables(6).TableName = "station"
                dst_item.Tables(7).TableName = "stock"
            End If
            txt_item_code.Focus()
            If dst_item.Tables("sc_mast").Rows.Count > 0 Then
                ' Moves the form's currency manager for sc_mast to the loaded record before
                ' refreshdata reads it.
                BindingContext.Item(dst_item.Tables("sc_mast")).Position = 0
                refreshdata()
            End If

            ' The promotion tab is present only while the item has promotion rows, and its grid is
            ' bound to that table.
            If dst_item.Tables("promotion").Rows.Count > 0 Then
                If Not TabControl1.TabPages.Contains(tb_promotion) Then
                    TabControl1.TabPages.Add(tb_promotion)
                End If
                DataGridView1.DataSource = dst_item
                DataGridView1.DataMember = "promotion"
            Else
                If TabControl1.TabPages.Contains(tb_promotion) Then
                    TabControl1.TabPages.Remove(tb_promotion)
                End If
            End If
            Call Load_price_list()
            ' The nutrition columns stay visible only for the HighCarb business type. If
            ' Load_price_list exited early these columns do not exist and this line throws.
            If Not Business_type = LanriDex.LanriDex.BusinessType.HighCarb Then
                dg_price_list.Columns("calories").Visible = False
                dg_price_list.Columns("fat").Visible = False
                dg_price_list.Columns("carbs").Visible = False
                dg_price_list.Columns("protein").Visible = False
            End If

            ' Avg cost is bound to the "Stocking Price" column. The binding is removed again when
            ' the value is empty or zero, leaving the box unbound.
            txt_avg_cost.DataBindings.Add("Text", dst_item.Tables("sc_mast"), "stocking price", True, DataSourceUpdateMode.OnPropertyChanged)
            If mycon.IsNull(txt_avg_cost.Text, "") = "" OrElse CDbl(mycon.IsNull(txt_avg_cost.Text, "")) = 0 Then
                txt_avg_cost.DataBindings.Clear()
            End If
            ' On-hand editing is enabled or disabled from CheckUsed_Accont's result for the
            ' current code.
            txt_on_hand.ReadOnly = CheckUsed_Accont(txt_item_code.Text, False, False)
            txt_item_code.ReadOnly = True
            If dst_item.Tables("package").Rows.Count > 0 Then
                ' Takes max_package_level from the first package row, with null read as 0.
                NumericUpDown1.Value = CInt(mycon.IsNull(dst_item.Tables("package").Rows(0).Item("max_package_level"), 0))
            End If
            Load_All()
            load_groups(True)
            Load_items()
            ' Stock totals override the on-hand text. Avg_Cost is total divided by qty, for
            ' example 10 / 4 = 2.5, and a zero qty gives 0 so the division is never by zero.
            If dst_item.Tables("stock").Rows.Count > 0 Then
                With dst_item.Tables("stock").Rows(0)
                    txt_on_hand.Text = Format(CDec(mycon.IsNull(.Item("qty"), 0)), Qty_Format)
                    txt_stock_values.Text = Format(CDec(mycon.IsNull(.Item("total"), 0)), Currency_Format)
                    If CDec(mycon.IsNull(.Item("qty"), 0)) <> 0 Then
                        Avg_Cost = CDbl(CDec(mycon.IsNull(.Item("total"), 0)) / CDec(mycon.IsNull(.Item("qty"), 0)))
                    Else
                        Avg_Cost = 0
                    End If
                End With
            End If

            ' The code is written back last, after everything above has loaded.
            txt_item_code.Text = item_code
        Catch ex As Exception
            MsgBox("find_item_by_item_code: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ComboBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmb_item_type.KeyPress
        ' The condition holds for every character, so all typed keys are suppressed. Only
        ' backspace (code 8) is let through below, which allows clearing the entry but not typing
        ' into it.
        If Asc(e.KeyChar) > 0 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_item_type.SelectedIndexChanged
        ' Returns the class-dependent controls to their default state first, so the case chosen
        ' below only has to enable what its class needs.
        Button20.Enabled = False
        If TabControl1.TabPages.ContainsKey("tb_package") Then
            TabControl1.TabPages.Remove(tb_package)
        End If
        chk_patch_ref.Enabled = False
        Select Case cmb_item_type.SelectedValue
            Case "Weighed"
                ' Weighed items take their unit from the "Weighed" system parameter, with "KG" as
                ' the fallback, and numeric barcodes of the wrong length are reformatted to
                ' Weight_Barcode_Length.
                Dim str As String = mycon.IsNull(get_system_parameter_value("Weighed"), "KG")
                For Each dr As DataGridViewRow In dg_price_list.Rows
                    If mycon.IsNull(dr.Cells("barcode").Value, "").ToString.Length <> Weight_Barcode_Length Then
                        If IsNumeric(dr.Cells("barcode").Value) Then
                            ' The barcode is converted to a number first so that Length_Format can
                            ' lay it out at the required length.
                            Dim barcode As Double = dr.Cells("barcode").Value
                            dr.Cells("barcode").Value = Format(barcode, Length_Format(Weight_Barcode_Length))
                        End If

                    End If
                    ' Sets the hidden "unit" column, which Unit_Combo also shows because both are
                    ' bound to the same field.
                    dr.Cells("unit").Value = str
                Next

                dst_item.AcceptChanges()
                ' EndEdit commits any open cell edit and RefreshEdit redraws the current cell with
                ' the new values.
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()
            Case "ExpiryItem"
                chk_patch_ref.Enabled = True
                chk_patch_ref.Checked = True
            Case "Specific id"
                Button20.Enabled = True
            Case "Package Item", "Booking"
                If Not TabControl1.TabPages.ContainsKey("tb_package") Then
                    TabControl1.TabPages.Add(tb_package)
                End If
            Case Else
                ' Other classes only reformat numeric barcodes to Stock_Barcode_Length and leave
                ' units unchanged.
                For Each dr As DataGridViewRow In dg_price_list.Rows
                    If mycon.IsNull(dr.Cells("barcode").Value, "").ToString.Length <> Stock_Barcode_Length Then
                        If IsNumeric(dr.Cells("barcode").Value) Then
                            Dim barcode As Double = dr.Cells("barcode").Value
                            dr.Cells("barcode").Value = Format(barcode, Length_Format(Stock_Barcode_Length))
                        End If

                    End If
                Next
                dst_item.AcceptChanges()
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()
        End Select
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Requires a loaded item, an item code and a chosen class before supp_code is set to the
        ' item code and Serial_pop is opened without blocking.
        If Not IsNothing(dst_item) Then
            If txt_item_code.Text <> "" Then
                If cmb_item_type.SelectedValue = "" Then
                    MsgBox("Please Choose Item Class", "Item Class", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    cmb_item_type.Focus()
                    Exit Sub
                End If

                supp_code = txt_item_code.Text
                Dim pop As New Serial_pop()
                pop.Show()
            End If
        End If


    End Sub

    Private Sub Button6_Click_1(sender As Object, e As EventArgs) Handles Button6.Click
        ' Prefills the stock enquiry with this item and runs its Button2 action before showing it
        ' modally, so the dialog opens already populated.
        Dim st_inhand As New EnqStock_in_Hand
        st_inhand.txtitem.Text = txt_item_code.Text
        st_inhand.txtitemname.Text = txt_en_name.Text
        st_inhand.Button2.PerformClick()
        st_inhand.ShowDialog()
    End Sub

    Private Sub TextBox26_KeyDown_1(sender As Object, e As KeyEventArgs) Handles txt_group_name.KeyDown, TextBox15.KeyDown, cmb_item_type.KeyDown
        ' Enter moves focus on with a Tab keystroke and then runs the search, and F10 triggers
        ' Button10.
        Select Case e.KeyCode
            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                btnFind.PerformClick()
            Case Keys.F10
                Button10.PerformClick()
        End Select
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_item_code.KeyDown
        ' Same key handling as for the group and type fields: Enter tabs forward and searches, and
        ' F10 triggers Button10.
        Select Case e.KeyCode
            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                btnFind.PerformClick()
            Case Keys.F10
                Button10.PerformClick()
        End Select
    End Sub

    Private Sub TabControl1_ControlAdded(sender As Object, e As ControlEventArgs) Handles TabControl1.ControlAdded
        ' Re-applies translation whenever a page is added, such as the promotion or package tab
        ' being shown again.
        Set_Translation(Me, True, TabControl1)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Selecting the package tab refreshes it from dst_item. Tables(1) is the package result
        ' set by position, and the package level is read from its first row.
        If TabControl1.SelectedTab Is tb_package Then
            If dst_item.Tables.Count > 0 Then
                If dst_item.Tables(1).Rows.Count > 0 Then
                    NumericUpDown1.Value = mycon.IsNull(dst_item.Tables(1).Rows(0).Item("max_package_level"), 0)
                End If
                load_groups(True)
                Load_items()
            End If
        End If
    End Sub

End Class
