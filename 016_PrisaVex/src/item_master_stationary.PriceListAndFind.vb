' Loads lookup lists and one item's records into the stationary item form, and builds an editable
' price grid from them. find_item_by_item_code runs a batch of eight SELECTs into dst_item, names
' the result tables by position, binds the master row and shows the promotion tab only when
' promotions exist. It then calls Load_price_list, which also needs the unit and pricelist tables
' that fill_unit_master puts in dst_units. Load_price_list turns price rows into one grid row per
' barcode and unit, with one price column per price list. The event handlers reformat barcodes by
' item class and send Enter and F10 to buttons.
Imports LanriDex.LanriDex
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    ''' <summary>
    ''' Fills cmb_book_type from sc_stationary_types and appends a "Non" entry with id "0", which is
    ''' then preselected so the combo has an empty choice. On any failure the error is shown and the
    ''' combo is left as it was.
    ''' </summary>
    Sub Load_book_type()
        Try

            Dim sqltxt As String = "select id, name_en, name_ar from sc_stationary_types ;"
            Dim cmd As New SqlClient.SqlCommand(sqltxt, Connect)
            cmd.CommandType = CommandType.Text
            Dim ds = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "cmb_book_type")

            cmd.Dispose()
            da.Dispose()

            ' Rows.Add fills columns by position, so id gets "0", name_en gets "Non" and name_ar
            ' stays null.
            ds.Tables(0).Rows.Add("0", "Non")
            cmb_book_type.DataSource = ds.Tables(0)
            cmb_book_type.DisplayMember = "name_en"
            cmb_book_type.ValueMember = "id"
            cmb_book_type.SelectedValue = "0"

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Fills cmb_language the same way, with its own "Non" entry preselected as value "0".
    ''' </summary>
    Sub Load_language()

        Try

            Dim sqltxt As String = "select * from sc_stationary_book_language;"
            Dim cmd As New SqlClient.SqlCommand(sqltxt, Connect)
            cmd.CommandType = CommandType.Text
            Dim ds = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "unit")

            cmd.Dispose()
            da.Dispose()

            ' Because the query is select *, these two values go to the first two columns in the
            ' table's column order, not to columns chosen by name.
            ds.Tables(0).Rows.Add("0", "Non")
            cmb_language.DataSource = ds.Tables(0)
            cmb_language.DisplayMember = "language_en_name"
            cmb_language.ValueMember = "book_language_id"
            cmb_language.SelectedValue = "0"

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads dst_units, which Load_price_list reads for its combo columns and price columns, so it
    ''' must run first. A null active flag counts as active in both queries.
    ''' </summary>
    Sub fill_unit_master()
        Try
            Dim sqltxt As String = "select * from sc_unit where isnull(active,1) =1 ;select * from so_sales where isnull(active,1) = 1 ;"
            Dim cmd As New SqlClient.SqlCommand(sqltxt, Connect)
            cmd.CommandType = CommandType.Text
            dst_units = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' The two result sets arrive as tables 0 and 1. The "barcode" table added next is
            ' appended at index 2, so index 1 below is still the so_sales result.
            da.Fill(dst_units, "unit")
            dst_units.Tables.Add("barcode")
            dst_units.Tables("barcode").Columns.Add("name", GetType(String))
            ' These three fixed names are the only choices in the grid's barcode type combo
            ' column.
            dst_units.Tables("barcode").Rows.Add("In-House")
            dst_units.Tables("barcode").Rows.Add("Supplier")
            dst_units.Tables("barcode").Rows.Add("Matrix")
            cmd.Dispose()
            da.Dispose()
            dst_units.Tables(1).TableName = "pricelist"


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the positive numeric trn values of price_list joined by commas. For example, trn
    ''' values 5, 0 and 12 give "5,12". It returns Nothing when no row qualifies or when an
    ''' exception is raised.
    ''' </summary>
    Function Get_Old_Price_Trn() As String

        Dim sel_trm As String = Nothing
        Dim sel_all As String
        Try
            ' AcceptChanges removes rows marked Deleted before the loop, so the values of deleted
            ' rows are not read here.
            dst_item.AcceptChanges()
            For Each dr As DataRow In dst_item.Tables("price_list").Rows
                If IsNumeric(dr("trn")) Then
                    If dr("trn") > 0 Then
                        If IsNothing(sel_trm) Then
                            sel_trm = dr("trn")
                        Else
                            sel_trm = sel_trm & "," & dr("trn")
                        End If
                    End If
                End If
            Next
            sel_all = sel_trm
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return sel_all
    End Function
    ''' <summary>
    ''' Builds dt_price_list from dst_item's price_list and binds it to dg_price_list. It returns
    ''' early when no item has been loaded.
    ''' </summary>
    Sub Load_price_list()
        Dim price_code As String
        Try
            If IsNothing(dst_item) Then
                Exit Sub
            End If
            If dst_item.Tables.Count = 0 Then
                Exit Sub
            End If

            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    ' ToTable(True, ...) keeps distinct rows over the listed columns only. Rows
                    ' that differ only in price_code collapse into one grid row, and price_code,
                    ' selling_price and trn are dropped. For example, barcode 123 in unit PC with
                    ' price codes R and W gives a single row.
                    dt_price_list = dst_item.Tables("price_list").DefaultView.ToTable(True, "barcode", "caption", "barcode_type", "unit", "factor", "tag_price", "buy_price", "calories", "fat", "carbs", "protein")
                End If
            End If


            dst_item.AcceptChanges()


            ' The grid is bound before the price columns exist. Columns added to the bound table
            ' afterwards reach the grid through the binding.
            dg_price_list.DataSource = dt_price_list

            Dim dc As DataColumn
            ' Adds one Double column per active price list, named "PR/" plus its price code. For
            ' example, code R gives "PR/R", with the list name as caption.
            For Each dr As DataRow In dst_units.Tables("pricelist").Rows
                dc = New DataColumn("PR/" & dr("price_code"), GetType(Double))
                dc.Caption = dr("name")
                dt_price_list.Columns.Add(dc)
            Next


            If dg_price_list.ColumnCount > 0 Then

                dg_price_list.Columns("buy_price").DefaultCellStyle.Format = Currency_Format

                dg_price_list.Columns("unit").Visible = False
                dg_price_list.Columns("barcode_type").Visible = False


                dg_price_list.Columns("buy_price").Visible = True

                ' Both combo columns are inserted at index 0. The barcode type column goes in
                ' last, so it appears first and the unit column second.
                If dg_price_list.Columns.Contains("Unit_Combo") = False Then
                    Dim unit_comb As New DataGridViewComboBoxColumn
                    With unit_comb
                        .Name = "Unit_Combo"
                        .DataPropertyName = "Unit"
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
                    dg_price_list.Columns.Insert(0, unit_comb)
                Else
                    ' On a reload the existing column is reconfigured instead of added again. It
                    ' is pointed at the current dst_units table, because fill_unit_master creates
                    ' a new DataSet each time it runs.
                    Dim unit_comb As DataGridViewComboBoxColumn = dg_price_list.Columns("Unit_Combo")
                    With unit_comb
                        .Name = "Unit_Combo"
                        .DataPropertyName = "Unit"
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
                ' The barcode type combo stores and shows the same text, taken from the fixed
                ' "barcode" table.
                If dg_price_list.Columns.Contains("Barcode_type_combo") = False Then
                    Dim Barcode_type As New DataGridViewComboBoxColumn
                    With Barcode_type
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
                    dg_price_list.Columns.Insert(0, Barcode_type)

                Else
                    Dim Barcode_type As DataGridViewComboBoxColumn = dg_price_list.Columns("Barcode_type_combo")
                    With Barcode_type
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

                End If


            End If

            ' Sets each price column's header to the name of the first pricelist row whose code
            ' matches the text after "PR/".
            For Each v As DataGridViewColumn In dg_price_list.Columns
                If v.Name.ToString.Contains("PR/") Then
                    price_code = v.Name.ToString.Replace("PR/", "")
                    v.HeaderText = dst_units.Tables("pricelist").Select("price_code='" & price_code & "'")(0)("name")
                End If
            Next

            ' Each grid row gets one price per price list. For example, a row with barcode 123,
            ' type In-House, factor 1, buy_price 2.5 and unit PC takes, for column PR/R, the
            ' selling_price of the price_list row with those values and price_code R.
            For Each r As DataRow In dt_price_list.Rows

                For Each c As DataColumn In dt_price_list.Columns

                    If c.ColumnName.ToString.Contains("PR/") Then
                        price_code = c.ColumnName.ToString.Replace("PR/", "")
                        ' A null factor is compared as 1, a null buy_price as 0 and a null unit
                        ' as '' on both sides. The first matching row supplies the price. When no
                        ' row matches, the cell stays empty.
                        Dim pRows() As DataRow = dst_item.Tables("price_list").Select("barcode='" & r("barcode") & "' and barcode_type='" & r("barcode_type") & "' and isnull(factor,1)=" & mycon.IsNull(r("factor"), 1) & " and isnull(buy_price,0)=" & mycon.IsNull(r("buy_price"), 0) & " and isnull(unit,'')='" & r("unit") & "' and price_code='" & price_code & "'")
                        If pRows.Length > 0 Then
                            r(c) = pRows(0)("selling_price")
                        End If
                    End If
                Next



            Next

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Backing field for dt_price_list. The property adds no logic of its own.
    ''' </summary>
    Dim _dt_price_list As DataTable
    Public Property dt_price_list() As DataTable
        Get
            Return _dt_price_list
        End Get
        Set(ByVal value As DataTable)
            _dt_price_list = value
        End Set
    End Property
    ''' <summary>
    ''' Loads one item by code into dst_item and fills the whole form from it. The order matters:
    ''' query, name the tables, bind the master row, build the price grid, set the stationary
    ''' combos, then apply the stock totals.
    ''' </summary>
    Public Sub find_item_by_item_code(ByVal item_code As String, block_onhand As Boolean)
        Try
            ' Clearing the table first means Load_price_list builds it again from the new item's
            ' rows.
            dt_price_list = Nothing
            txt_on_hand.ReadOnly = False
            Button10.Enabled = True
            Button1.Enabled = True
            ' WinForms refuses a second binding on the same property. Clearing the old binding
            ' here lets the Text binding be added again further down.
            txt_avg_cost.DataBindings.Clear()

            ' Stocking Price and on_hand come only from the default location passed as @locn, and
            ' each becomes 0 when that location has no sc_qty row.
            Dim searchproduct As String = "SELECT CODE,NAME,DESCR AS [Long Description],'' AS [Short Descr],Group_a,Group_b,Group_c,Group_d,Unit as [Stock Unit],s_unit as [Selling Unit],B_Unit as [Buying Unit],isnull((select avg_cost from sc_qty where item_code=code and LOCN=@locn),0) as [Stocking Price],std_cost as [Selling Price],stnd_cost as [Buying Price],level,type,supp_code,'' as[Sales Man],pur_war_days as [Discount],min_level,max_level,re_ord_level,eoq,Lead_Time,trn,Active as Status,max_disc as [Maximum Discount],isnull((SELECT sum(isnull(qty,0)) FROM    sc_qty where  sc_qty.item_code=sc_mast.code and sc_qty.locn=@locn),0) as on_hand ,Create_dATE AS [Create Date],time_stamp as [Update Date],stock_type as [Stock Type],ar_descr,open_price,isnull(saleable,0) as saleable,force_batch_ref ,isnull(leasing,0) as leasing,sales_less_cost,sales_less_stock,isnull(product_type_en,'') as product_type_en,ar_long_descr "
            searchproduct &= " from sc_mast where CODE =@item_code;"

            searchproduct &= "select (select name from sc_mast where code=item_code) as item_name,* from sc_packages_items where main_item_code=@item_code;"


            ' A sales price row is returned only when it joins to a SC_BAR_CODE row on unit,
            ' barcode and item code. CUR_PRICE and buy_price are each selected twice, so an
            ' untouched copy sits beside the editable value.
            searchproduct &= "SELECT     SO_sALES_DETAIL.barcode,SC_BAR_CODE.descr as caption, SO_sALES_DETAIL.unit,SC_BAR_CODE.calories,SC_BAR_CODE.fat,SC_BAR_CODE.carbs,SC_BAR_CODE.protein, SO_sALES_DETAIL.Factor, SO_sALES_DETAIL.buy_price, SO_sALES_DETAIL.CUR_PRICE AS selling_price,SO_sALES_DETAIL.Price_Code, SO_sALES_DETAIL.max_discount, SO_sALES_DETAIL.CUR_PRICE AS old_selling_price,SO_sALES_DETAIL.tag_price, SO_sALES_DETAIL.buy_price AS old_buy_price, " & _
            "                       SO_sALES_DETAIL.trn, SC_BAR_CODE.bar_code_type AS barcode_type " & _
            " FROM         SO_sALES_DETAIL INNER JOIN " & _
            "                       SC_BAR_CODE ON SO_sALES_DETAIL.unit = SC_BAR_CODE.uom AND SO_sALES_DETAIL.barcode = SC_BAR_CODE.Bar_code AND " & _
            "  SO_sALES_DETAIL.item_code = SC_BAR_CODE.item_code " & _
            " where SO_sALES_DETAIL.item_code = @item_code ; "

            searchproduct &= "select supp_code,(select name from dbo.vw_supplier_party where code=supp_code)as Supplier_name,supp_item_code,item_code from po_supp_item where item_code=@item_code;"

            searchproduct &= " SELECT   sc_promotion_details.barcode, sc_promotion_header.doc_ref, sc_promotion_header.doc_date, sc_promotion_header.from_date, sc_promotion_header.to_date, sc_promotion_header.descr, sc_promotion_header.active, so_sales.name, sc_promotion_details.promotion_price, sc_promotion_details.sales_price, " & _
                              "                          sc_promotion_details.avg_cost" & _
                            " FROM   sc_promotion_details INNER JOIN" & _
                            "   sc_promotion_header ON sc_promotion_details.doc_ref = sc_promotion_header.doc_ref INNER JOIN" & _
                            "  so_sales ON sc_promotion_header.price_list = so_sales.PRICE_CODE where  sc_promotion_details.item_code=@item_code;   "
            searchproduct &= "select item_code,descr,item_image from sc_mast_images where item_code=@item_code;"
            searchproduct &= "select * from sc_mast_stationary where item_code=@item_code;"
            ' Covers every location with a positive qty. avg_cost is the total divided by the
            ' qty. For example, 10 at 2.0 and 5 at 4.0 give qty 15, total 40 and avg_cost
            ' 40/15.
            searchproduct &= "select sum(qty) as qty,sum(qty*avg_cost)/sum(qty) as avg_cost,sum(qty*avg_cost)as total ,item_code from sc_qty where isnull(qty,0)>0  and  item_code=@item_code group by item_code ;"
            Dim cmd As New SqlClient.SqlCommand(searchproduct, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.Parameters.AddWithValue("@locn", Default_Location_Code)

            dst_item = New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            ' Fill names the first result set "sc_mast" and the rest "sc_mast1" to "sc_mast7". The
            ' renaming below depends on the SELECTs staying in this order.
            da.Fill(dst_item, "sc_mast")

            dst_item.Tables(1).TableName = "package"
            dst_item.Tables(2).TableName = "price_list"
            dst_item.Tables(3).TableName = "codelist"
            dst_item.Tables(4).TableName = "promotion"
            dst_item.Tables(5).TableName = "images"
            dst_item.Tables(6).TableName = "station"
            dst_item.Tables(7).TableName = "stock"


            cmd.Dispose()
            da.Dispose()


            txt_item_code.Focus()


            ' The form is bound only when the code exists in sc_mast.
            If dst_item.Tables("sc_mast").Rows.Count > 0 Then

                Me.BindingContext(dst_item.Tables("sc_mast")).Position = 0
                Me.refreshdata()
            End If

            ' The promotion tab is added only when the item has promotion rows and is removed
            ' otherwise. The grid is bound through the DataSet and member name.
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
            ' Builds the price grid from the price_list table just loaded. It uses dst_units as it
            ' was last filled.
            Load_price_list()
            ' The four nutrition columns stay visible only for restaurant businesses.
            If Not Business_type = BusinessType.Restaurant Then
                dg_price_list.Columns("calories").Visible = False
                dg_price_list.Columns("fat").Visible = False
                dg_price_list.Columns("carbs").Visible = False
                dg_price_list.Columns("protein").Visible = False
            End If
            ' Null stationary fields fall back to "0" (0 for language), which selects the "Non"
            ' entries added by the loaders.
            If dst_item.Tables(6).Rows.Count > 0 Then
                Dim drStation As DataRow = dst_item.Tables(6).Rows(0)
                cmb_language.SelectedValue = mycon.IsNull(drStation("lang"), 0)
                cmb_category.SelectedValue = mycon.IsNull(drStation("category"), "0")
                cmb_school.SelectedValue = mycon.IsNull(drStation("school_id"), "0")
                cmb_grade.SelectedValue = mycon.IsNull(drStation("grade"), "0")
                cmb_subject.SelectedValue = mycon.IsNull(drStation("item_subject"), "0")
                cmb_book_type.SelectedValue = mycon.IsNull(drStation("itemtype"), "0")
                cmb_author.Text = mycon.IsNull(drStation("auther"), "0")
            End If

            ' The binding writes the text back to the Stocking Price column on every change. It is
            ' removed at once when that value is zero, so later text set from the stock table is
            ' not written into sc_mast.
            txt_avg_cost.DataBindings.Add("Text", dst_item.Tables("sc_mast"), "stocking price", True, DataSourceUpdateMode.OnPropertyChanged)
            If txt_avg_cost.Text <> "" AndAlso mycon.IsNull(txt_avg_cost.Text, "") = 0 Then txt_avg_cost.DataBindings.Clear()

            ' On-hand becomes read-only when CheckUsed_Accont returns True for this item code.
            If CheckUsed_Accont(txt_item_code.Text, False, False) Then
                txt_on_hand.ReadOnly = True

            Else
                txt_on_hand.ReadOnly = False
            End If
            txt_item_code.ReadOnly = True
            ' The package level comes from the first package row. A null becomes 0.
            If dst_item.Tables(1).Rows.Count > 0 Then
                NumericUpDown1.Value = mycon.IsNull(dst_item.Tables(1).Rows(0)("max_package_level"), 0)
            End If
            Load_All()
            load_groups(True)
            Load_items()
            ' When stock exists, these totals cover every location with positive quantity. They
            ' replace the default-location on-hand and cost set earlier.
            If dst_item.Tables("stock").Rows.Count > 0 Then
                Dim dr_qty As DataRow = dst_item.Tables("stock").Rows(0)

                txt_on_hand.Text = dr_qty("qty")
                txt_avg_cost.Text = dr_qty("avg_cost")
                txt_stock_values.Text = dr_qty("total")
            End If
            txt_item_code.Text = item_code


        Catch ex As SqlClient.SqlException
            ' Only SqlException is caught here, so other exceptions raised by the steps above
            ' reach the caller. Load_price_list handles its own errors.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' The first test is true for every character, so each keypress is blocked except Backspace
    ''' (code 8). Values can then be picked from the list but not typed.
    ''' </summary>
    Private Sub ComboBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_item_type.KeyPress
        If Asc(e.KeyChar) > 0 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If (Asc(e.KeyChar) = 8) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' First resets the serial button, the package tab and the batch checkbox, then turns on only
    ''' what the chosen item class needs.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_item_type.SelectedIndexChanged
        Button20.Enabled = False
        If TabControl1.TabPages.ContainsKey("tb_package") Then TabControl1.TabPages.Remove(tb_package)
        chk_patch_ref.Enabled = False
        Select Case cmb_item_type.Text
            Case "Weighed"
                ' The default unit comes from the "Weighed" system parameter, or KG when that
                ' parameter is null.
                Dim default_unit As String = mycon.IsNull(get_system_parameter_value("Weighed"), "KG")
                For Each v As DataGridViewRow In dg_price_list.Rows
                    ' Only numeric barcodes whose length differs from the weight barcode length
                    ' are reformatted. Non-numeric ones stay as they are.
                    If mycon.IsNull(v.Cells("barcode").Value, "").ToString.Length <> Weight_Barcode_Length Then
                        If IsNumeric(v.Cells("barcode").Value) Then
                            Dim tst As Double = v.Cells("barcode").Value
                            v.Cells("barcode").Value = Format(tst, Length_Format(Weight_Barcode_Length))
                        End If
                    End If
                    ' Every row's unit is replaced by the default weighed unit, whether or not its
                    ' barcode changed.
                    v.Cells("unit").Value = default_unit
                Next
                dst_item.AcceptChanges()
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()
            Case "ExpiryItem"
                chk_patch_ref.Enabled = True
                chk_patch_ref.Checked = True
            Case "Specific id"
                Button20.Enabled = True
            ' Package and booking items both get the package tab. ContainsKey checks it by name so
            ' it is not added twice.
            Case "Package Item", "Booking"
                If Not TabControl1.TabPages.ContainsKey("tb_package") Then TabControl1.TabPages.Add(tb_package)
            Case Else
                ' Any other class reformats numeric barcodes to the stock barcode length and
                ' leaves units unchanged.
                For Each v As DataGridViewRow In dg_price_list.Rows
                    If mycon.IsNull(v.Cells("barcode").Value, "").ToString.Length <> Stock_Barcode_Length Then
                        If IsNumeric(v.Cells("barcode").Value) Then
                            Dim tst As Double = v.Cells("barcode").Value
                            v.Cells("barcode").Value = Format(tst, Length_Format(Stock_Barcode_Length))
                        End If
                    End If

                Next
                dst_item.AcceptChanges()
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()
        End Select

    End Sub

    ''' <summary>
    ''' Opens Serial_pop only when an item is loaded, its code is not empty and an item class is
    ''' chosen. The item code is put into supp_code before the form is shown.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As System.EventArgs) Handles Button20.Click
        If Not IsNothing(dst_item) Then
            If txt_item_code.Text <> "" Then
                If cmb_item_type.Text = "" Then
                    Code.MsgBox("Please Choose Item Class", "Item Class", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    cmb_item_type.Focus()
                    Exit Sub
                End If
                supp_code = txt_item_code.Text
                Dim Frm As New Serial_pop
                Frm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the stock enquiry form with the current item and clicks its Button2 before showing it
    ''' modally, so it opens with results already shown.
    ''' </summary>
    Private Sub Button6_Click_1(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Dim frm As New EnqStock_in_Hand
        frm.txtitem.Text = txt_item_code.Text
        frm.txtitemname.Text = txt_en_name.Text
        frm.Button2.PerformClick()
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' In these fields Enter moves focus with Tab and then clicks Button9, and F10 clicks Button10.
    ''' </summary>
    Private Sub TextBox26_KeyDown_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_group_name.KeyDown, TextBox15.KeyDown, cmb_item_type.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                Button9.PerformClick()
            Case Keys.F10
                Button10.PerformClick()


        End Select

    End Sub

    ''' <summary>
    ''' The item code box uses the same Enter and F10 keys as the other entry fields.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_item_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                Button9.PerformClick()
            Case Keys.F10
                Button10.PerformClick()


        End Select
    End Sub

    ''' <summary>
    ''' Translation runs again each time a control is added to TabControl1, for example when the
    ''' promotion or package tab is added back.
    ''' </summary>
    Private Sub TabControl1_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles TabControl1.ControlAdded
        Set_Translation(Me, True, TabControl1)
    End Sub
End Class
