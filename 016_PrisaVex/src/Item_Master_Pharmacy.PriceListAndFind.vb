' Loads one item by code into a shared DataSet from a batch of seven SELECT statements, names the
' result tables by position and fills the form's bound controls, package list and pharmacy fields
' from them. Load_price_list then reshapes the "price_list" rows into a grid with one row per
' distinct barcode and unit and one price column per price code from dst_units. The shared state
' is dst_item, dt_price_list and dst_units, so find_item_by_item_code must run before
' Load_price_list, load_groups and the package tab handler read dst_item. Event handlers reformat
' barcodes by item class, show or hide tabs, compute stock value and map Enter and F10 to buttons.
Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes
Imports LanriDex
Imports System.Math
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports maxmail
Imports System.Drawing.Imaging
Imports LanriDex.LanriDex
Imports MaxPlusZatcaCore
Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle

#Region "Interface"
#Region "LoadData "

#End Region
#Region "Fields"

#End Region
#Region "Property"

    ''' <summary>
    ''' Builds dt_price_list from dst_item's "price_list" table and binds it to dg_price_list,
    ''' adding one Double column per row of dst_units' "pricelist" table and two combo columns. It
    ''' needs dst_units to hold a "pricelist" table, a "barcode" table and a first table with "code"
    ''' and "descr" columns.
    ''' </summary>
    Public Sub Load_price_list()
        Try
            ' These early returns mean the two checks below always pass once reached.
            If IsNothing(dst_item) Then Return
            If dst_item.Tables.Count = 0 Then Return
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    ' ToTable with True keeps only distinct combinations of the listed columns, so
                    ' price_list rows that differ only in price code or selling price collapse
                    ' into one grid row. Example: barcode 123, unit PCS sold under codes A and B
                    ' gives one row, later filled in columns PR/A and PR/B.
                    dt_price_list = dst_item.Tables("price_list").DefaultView.ToTable(True, "barcode", "caption", "barcode_type", "unit", "factor", "buy_price", "calories", "fat", "carbs", "protein")
                End If
            End If
            ' dt_price_list is a new table made by ToTable, so committing row states here touches
            ' only the loaded set.
            dst_item.AcceptChanges()
            dg_price_list.DataSource = dt_price_list
            For Each row As DataRow In dst_units.Tables("pricelist").Rows
                ' The column name carries the price code after "PR/", which the loops below strip
                ' off to find the list name and the matching selling prices.
                Dim tmpitem As New DataColumn("PR/" & row("price_code"), GetType(Double))

                tmpitem.Caption = row("name")
                dt_price_list.Columns.Add(tmpitem)

            Next

            If dg_price_list.ColumnCount > 0 Then
                dg_price_list.Columns("buy_price").DefaultCellStyle.Format = Currency_Format
                dg_price_list.Columns("unit").Visible = False
                dg_price_list.Columns("barcode_type").Visible = False
                dg_price_list.Columns("buy_price").Visible = True
                ' The combo column is inserted only once and reconfigured on later loads, so
                ' reloading another item does not add a duplicate. It shows "descr" for the stored
                ' unit code while the raw "unit" column stays hidden.
                If Not dg_price_list.Columns.Contains("Unit_Combo") Then
                    Dim cmb As New DataGridViewComboBoxColumn
                    With cmb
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
                    dg_price_list.Columns.Insert(0, cmb)
                Else
                    Dim cmb As DataGridViewComboBoxColumn = dg_price_list.Columns("Unit_Combo")
                    With cmb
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
                ' Also inserted at index 0 after the unit combo, so this column ends up first and
                ' the unit combo second.
                If Not dg_price_list.Columns.Contains("Barcode_type_combo") Then
                    Dim cmb As New DataGridViewComboBoxColumn
                    With cmb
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
                    dg_price_list.Columns.Insert(0, cmb)
                Else
                    Dim cmb As DataGridViewComboBoxColumn = dg_price_list.Columns("Barcode_type_combo")
                    With cmb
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
            Dim pricecode As String

            ' Header text becomes the price list name. If no "pricelist" row has that code,
            ' indexing (0) throws and the Catch below shows the message.
            For Each c As DataGridViewColumn In dg_price_list.Columns
                If c.Name.ToString.Contains("PR/") Then
                    pricecode = c.Name.ToString.Replace("PR/", "")
                    c.HeaderText = dst_units.Tables("pricelist").Select("price_code='" & pricecode & "'")(0)("name")
                End If
            Next c
            Dim pricesel() As DataRow
            ' Each distinct row takes the selling price of the first source row that matches all
            ' its key fields and the column's price code. Cells with no match stay DBNull. A null
            ' factor is matched as 1, a null buy price as 0 and a null unit as '' on both sides.
            For Each r As DataRow In dt_price_list.Rows
                For Each c1 As DataColumn In dt_price_list.Columns
                    If c1.ColumnName.ToString.Contains("PR/") Then
                        pricecode = c1.ColumnName.ToString.Replace("PR/", "")
                        ' Example: for a row with barcode 123, type EAN, factor 2, buy price 5,
                        ' unit PCS and column PR/A, only price_list rows with price_code A and
                        ' those same values are selected.
                        pricesel = dst_item.Tables("price_list").Select("barcode='" & r("barcode") & "' and barcode_type='" & r("barcode_type") & "' and isnull(factor,1)=" & mycon.IsNull(r("factor"), 1) & " and isnull(buy_price,0)=" & mycon.IsNull(r("buy_price"), 0) & " and isnull(unit,'')='" & r("unit") & "' and price_code='" & pricecode & "'")
                        If pricesel.Length > 0 Then
                            ' When several source rows match, only the first one's price is used.
                            r(c1) = pricesel(0)("selling_price")
                        End If
                    End If
                Next c1
            Next
        Catch ex As Exception
            ' Any failure leaves the grid as far as it was built and only shows the message.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub find_item_by_item_code(ByVal item_code As String, ByVal block_onhand As Boolean)
        Try
            ' Cleared so Load_price_list builds a fresh table for this item.
            dt_price_list = Nothing

            txt_on_hand.ReadOnly = False
            Button10.Enabled = True
            Button1.Enabled = True
            ' Cleared because a Text binding is added again below, and a second binding to the
            ' same property would throw.
            txt_avg_cost.DataBindings.Clear()
            ' Stocking price is the avg_cost and on_hand the summed qty for this item at the
            ' default location, each 0 when no sc_qty row exists.
            Dim strsql = "SELECT CODE,NAME,DESCR AS [Long Description],'' AS [Short Descr],Group_a,Group_b,Group_c,Group_d,Unit as [Stock Unit],s_unit as [Selling Unit],B_Unit as [Buying Unit],isnull((select avg_cost from sc_qty where item_code=code and LOCN=@locn),0) as [Stocking Price],std_cost as [Selling Price],stnd_cost AS [Buying Price],level,type,supp_code,'' as[Sales Man],pur_war_days as [Discount],min_level,max_level,re_ord_level,eoq,Lead_Time,trn,Active as Status,max_disc as [Maximum Discount],isnull((SELECT sum(isnull(qty,0)) FROM    sc_qty where  sc_qty.item_code=sc_mast.code and sc_qty.locn=@locn),0) as on_hand ,Create_dATE AS [Create Date],time_stamp as [Update Date],stock_type as [Stock Type],ar_descr,open_price,isnull(saleable,0) as saleable,force_batch_ref ,isnull(leasing,0) as leasing,sales_less_cost,sales_less_stock,isnull(product_type_en,'') as product_type_en,taxHeaderID  from sc_mast where CODE =@item_code;"
            strsql &= "select (select name from sc_mast where code=item_code) as item_name,* from sc_packages_items where main_item_code=@item_code;"
            ' Price rows come from sales detail joined to barcodes on unit, barcode and item code;
            ' selling price and buy price are each read twice, the second copy under an "old_"
            ' name.
            strsql &= "SELECT     SO_sALES_DETAIL.barcode,SC_BAR_CODE.descr as caption, SO_sALES_DETAIL.unit,SC_BAR_CODE.calories,SC_BAR_CODE.fat,SC_BAR_CODE.carbs,SC_BAR_CODE.protein, SO_sALES_DETAIL.Factor, SO_sALES_DETAIL.buy_price, SO_sALES_DETAIL.CUR_PRICE AS selling_price, " & _
                         "                        SO_sALES_DETAIL.Price_Code, SO_sALES_DETAIL.max_discount, SO_sALES_DETAIL.CUR_PRICE AS old_selling_price, SO_sALES_DETAIL.buy_price AS old_buy_price, " & _
                         "                       SO_sALES_DETAIL.trn, SC_BAR_CODE.bar_code_type AS barcode_type " & _
                         " FROM         SO_sALES_DETAIL INNER JOIN " & _
                         "                       SC_BAR_CODE ON SO_sALES_DETAIL.unit = SC_BAR_CODE.uom AND SO_sALES_DETAIL.barcode = SC_BAR_CODE.Bar_code AND   SO_sALES_DETAIL.item_code = SC_BAR_CODE.item_code " & _
                         " where SO_sALES_DETAIL.item_code = @item_code ; "

            strsql &= "select supp_code,(select name from dbo.vw_supplier_party where code=supp_code)as Supplier_name,supp_item_code,item_code from po_supp_item where item_code=@item_code;"
            strsql &= " SELECT   sc_promotion_details.barcode, sc_promotion_header.doc_ref, sc_promotion_header.doc_date, sc_promotion_header.from_date, sc_promotion_header.to_date, sc_promotion_header.descr, sc_promotion_header.active, so_sales.name, sc_promotion_details.promotion_price, sc_promotion_details.sales_price,  " & _
                           " sc_promotion_details.avg_cost FROM   sc_promotion_details INNER JOIN   sc_promotion_header ON sc_promotion_details.doc_ref = sc_promotion_header.doc_ref INNER JOIN  so_sales ON sc_promotion_header.price_list = so_sales.PRICE_CODE where  sc_promotion_details.item_code=@item_code;   "
            strsql &= "select item_code,descr,item_image from sc_mast_images where item_code=@item_code;"
            strsql &= "select * from sc_mast_pharmcy where item_code=@item_code;"
            Dim command As SqlCommand = New SqlCommand(strsql, Connect)
            Dim Data_Adapter As SqlDataAdapter

            command.CommandType = CommandType.Text
            ' Both parameters are shared by every statement in the batch.
            command.Parameters.AddWithValue("@item_code", item_code)
            command.Parameters.AddWithValue("@locn", Default_Location_Code)


            Data_Adapter = New SqlDataAdapter
            dst_item = New DataSet
            Data_Adapter.SelectCommand = command
            ' Fill names the first result "sc_mast" and the rest "sc_mast1", "sc_mast2" and so on,
            ' so the renames below depend on the SELECT order above.
            Data_Adapter.Fill(dst_item, "sc_mast")
            dst_item.Tables(1).TableName = "package"
            dst_item.Tables(2).TableName = "price_list"
            dst_item.Tables(3).TableName = "codelist"
            dst_item.Tables(4).TableName = "promotion"
            dst_item.Tables(5).TableName = "images"
            dst_item.Tables(6).TableName = "pharmacy"
            command.Dispose()
            Data_Adapter.Dispose()
            txt_item_code.Focus()
            If dst_item.Tables("sc_mast").Rows.Count > 0 Then
                ' Moves the binding position to the item row so controls bound to "sc_mast" show
                ' it; refreshdata runs only when the item exists.
                Me.BindingContext(dst_item.Tables("sc_mast")).Position = 0

                refreshdata()
            End If

            ' The promotion tab is present only while the item has promotion rows.
            If dst_item.Tables("promotion").Rows.Count > 0 Then
                If Not TabControl1.TabPages.Contains(tb_promotion) Then
                    TabControl1.TabPages.Add(tb_promotion)
                End If
                DataGridView1.DataSource = dst_item

                DataGridView1.DataMember = "promotion"

            Else
                If TabControl1.TabPages.Contains(tb_promotion) Then TabControl1.TabPages.Remove(tb_promotion)
            End If


            ' Must follow the Fill above. The nutrition columns hidden next exist only because
            ' Load_price_list includes them.
            Load_price_list()
            ' Calories, fat, carbs and protein stay visible only for the Pharmacy_Medical business
            ' type.
            If Business_type <> LanriDex.LanriDex.BusinessType.Pharmacy_Medical Then
                dg_price_list.Columns("calories").Visible = False
                dg_price_list.Columns("fat").Visible = False
                dg_price_list.Columns("carbs").Visible = False
                dg_price_list.Columns("protein").Visible = False
            End If
            If dst_item.Tables("pharmacy").Rows.Count > 0 Then
                ' Only the first pharmacy row is used; null fields show as empty text.
                Dim row As DataRow = dst_item.Tables("pharmacy").Rows(0)
                Me.txt_Manufacture.Text = mycon.IsNull(row("manufacture"), "")
                Me.txt_country_region.Text = mycon.IsNull(row("country"), "")
                Me.txt_item_description.Text = mycon.IsNull(row("item_description"), "")
                Me.cmb_end_user.Text = mycon.IsNull(row("end_user"), "")

            End If

            ' Formatting is on and edits write back to the row on every property change.
            txt_avg_cost.DataBindings.Add("Text", dst_item.Tables("sc_mast"), "stocking price", True, DataSourceUpdateMode.OnPropertyChanged)
            ' VB compares the text to 0 numerically, so a displayed cost of "0" keeps its text but
            ' drops the binding, and later edits no longer reach the row.
            If txt_avg_cost.Text <> "" AndAlso mycon.IsNull(txt_avg_cost.Text, "") = 0 Then txt_avg_cost.DataBindings.Clear()
            ' On-hand becomes read-only whenever CheckUsed_Accont returns True for this code.
            If CheckUsed_Accont(txt_item_code.Text, False, False) = True Then
                txt_on_hand.ReadOnly = True
            Else
                txt_on_hand.ReadOnly = False
            End If

            ' The code is locked once an item is loaded.
            txt_item_code.ReadOnly = True

            ' Table 1 is "package"; the maximum level is read from its first row only.
            If dst_item.Tables(1).Rows.Count > 0 Then
                Me.NumericUpDown1.Value = mycon.IsNull(dst_item.Tables(1).Rows(0)("max_package_level"), 0)
            End If
            Me.Load_All()
            Me.load_groups(True)
            Me.Load_items()
            ' Restores the requested code as the field text after the loading steps above.
            txt_item_code.Text = item_code
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Any key code is above 0 or below 500, so every key press is swallowed except backspace (8),
    ''' which is let through.
    ''' </summary>
    Private Sub ComboBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmb_item_type.KeyPress

        If Asc(e.KeyChar) > 0 Or Asc(e.KeyChar) < 500 Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    ''' <summary>
    ''' When the DEF_DESCR parameter is "YES", an empty TextBox3 takes the item name.
    ''' </summary>
    Private Sub TextBox2_Validated(sender As Object, e As EventArgs) Handles txt_item_name.Validated
        Dim V As New Validation
        Dim vl As String = V.return_param("DEF_DESCR")
        If vl = "YES" Then
            If TextBox3.Text = "" Then
                TextBox3.Text = txt_item_name.Text
                txt_group_name.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the class-specific controls first, then enables only what the chosen class needs.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_item_type.SelectedIndexChanged
        Button20.Enabled = False
        If TabControl1.TabPages.ContainsKey("tb_package") Then
            TabControl1.TabPages.Remove(tb_package)
        End If
        Me.chk_patch_ref.Enabled = False
        Select Case cmb_item_type.Text
            Case "Weighed"

                ' Weighed items take their unit from the "Weighed" system parameter, defaulting to
                ' KG.
                Dim unit As String = mycon.IsNull(get_system_parameter_value("Weighed"), "KG")
                For Each row As DataGridViewRow In Me.dg_price_list.Rows
                    ' Only numeric barcodes whose length differs from Weight_Barcode_Length are
                    ' rewritten with Length_Format for that length. The Double conversion drops
                    ' any leading zeros first.
                    If mycon.IsNull(row.Cells("barcode").Value, "").ToString.Length <> Weight_Barcode_Length Then
                        If IsNumeric(row.Cells("barcode").Value) Then
                            Dim bar As Double = row.Cells("barcode").Value
                            row.Cells("barcode").Value = Format(bar, Length_Format(Weight_Barcode_Length))
                        End If

                    End If
                    ' Every row gets the weighed unit, whether or not its barcode changed.
                    row.Cells("unit").Value = unit
                Next
                dst_item.AcceptChanges()
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()
            ' Expiry items force the batch reference check on.
            Case "ExpiryItem"
                Me.chk_patch_ref.Enabled = True
                Me.chk_patch_ref.Checked = True

            Case "Specific id"
                Me.Button20.Enabled = True

            ' Package and booking items get the package tab; it was removed above for all other
            ' classes.
            Case "Package Item", "Booking"
                If Not TabControl1.TabPages.ContainsKey("tb_package") Then
                    TabControl1.TabPages.Add(tb_package)
                End If
            ' Other classes pad numeric barcodes to Stock_Barcode_Length and keep their units.
            Case Else

                For Each row As DataGridViewRow In Me.dg_price_list.Rows
                    If mycon.IsNull(row.Cells("barcode").Value, "").ToString.Length <> Stock_Barcode_Length Then
                        If IsNumeric(row.Cells("barcode").Value) Then
                            Dim bar As Double = row.Cells("barcode").Value
                            row.Cells("barcode").Value = Format(bar, Length_Format(Stock_Barcode_Length))
                        End If

                    End If

                Next
                dst_item.AcceptChanges()
                dg_price_list.EndEdit()
                dg_price_list.RefreshEdit()


        End Select

    End Sub

    ''' <summary>
    ''' Opens the serial form only when an item is loaded, has a code and has a class chosen. The
    ''' item code is placed in supp_code before the form is shown, without waiting for it to close.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        If Not IsNothing(dst_item) Then
            If txt_item_code.Text <> "" Then
                If cmb_item_type.Text = "" Then
                    MsgBox("Please Choose Item Class", "Item Class", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    cmb_item_type.Focus()
                    Exit Sub
                End If
                supp_code = txt_item_code.Text
                Dim frm As New Serial_pop
                frm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefills the stock enquiry with this item, runs its Button2 click, then shows it modally.
    ''' </summary>
    Private Sub Button6_Click_1(sender As Object, e As EventArgs) Handles Button6.Click
        Dim L_Enq As New EnqStock_in_Hand
        L_Enq.txtitem.Text = txt_item_code.Text
        L_Enq.txtitemname.Text = txt_item_name.Text
        L_Enq.Button2.PerformClick()
        L_Enq.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shared by several fields: Enter moves focus with a Tab key press and then clicks Button9,
    ''' and F10 clicks Button10.
    ''' </summary>
    Private Sub TextBox26_KeyDown_1(sender As Object, e As KeyEventArgs) Handles txt_group_name.KeyDown, TextBox15.KeyDown, TextBox3.KeyDown, txt_item_name.KeyDown, cmb_item_type.KeyDown

        Select Case e.KeyCode


            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                Button9.PerformClick()

            Case Keys.F10
                Button10.PerformClick()
        End Select

    End Sub
    ''' <summary>
    ''' Same key mapping as the shared handler above, for the item code field.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_item_code.KeyDown
        Select Case e.KeyCode


            Case Keys.Enter
                My.Computer.Keyboard.SendKeys("{TAB}")
                Button9.PerformClick()

            Case Keys.F10
                Button10.PerformClick()
        End Select


    End Sub

    ''' <summary>
    ''' Translation is reapplied whenever a tab page is added, since the promotion and package tabs
    ''' are added at run time.
    ''' </summary>
    Private Sub TabControl1_ControlAdded(sender As Object, e As ControlEventArgs) Handles TabControl1.ControlAdded
        Set_Translation(Me, True, TabControl1)
    End Sub

    ''' <summary>
    ''' Selecting the package tab reloads the maximum level and the package list from table 1
    ''' ("package").
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is Me.tb_package Then
            If dst_item.Tables.Count > 0 Then
                If dst_item.Tables(1).Rows.Count > 0 Then
                    Me.NumericUpDown1.Value = mycon.IsNull(dst_item.Tables(1).Rows(0)("max_package_level"), 0)

                End If
                Me.load_groups(True)
                Me.Load_items()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Non-numeric text is cleared with a message; numeric text is reformatted with
    ''' Currency_Format.
    ''' </summary>
    Private Sub TextBox8_Validated(sender As Object, e As EventArgs)
        If txt_stock_price.Text <> "" Then
            If Not (IsNumeric(txt_stock_price.Text)) Then
                MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_stock_price.Text = ""
                txt_stock_price.Focus()

            End If
        End If

        If (IsNumeric(txt_stock_price.Text)) Then txt_stock_price.Text = Format(CDec(txt_stock_price.Text), Currency_Format)
    End Sub

    ''' <summary>
    ''' The selected tree node's Name holds the group code and its Text the group name.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim item As New frm_select_item_group
        If item.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_group_code.Text = item.TreeView1.SelectedNode.Name
            txt_group_name.Text = item.TreeView1.SelectedNode.Text
        End If
    End Sub
    ''' <summary>
    ''' Stock value is on-hand times average cost, and 0 when on-hand is zero or negative or either
    ''' field is not numeric. Example: 4 on hand at 2.50 gives 10.00 in Currency_Format. It runs
    ''' only when on-hand text changes, not when the cost changes.
    ''' </summary>
    Private Sub txt_on_hand_TextChanged(sender As Object, e As EventArgs) Handles txt_on_hand.TextChanged
        If IsNumeric(txt_on_hand.Text) AndAlso IsNumeric(txt_avg_cost.Text) Then

            If CDec(txt_on_hand.Text) <= 0 Then
                txt_stock_values.Text = 0
            Else
                txt_stock_values.Text = Format(CDec(mycon.IsNull(txt_on_hand.Text, 0)) * CDec(mycon.IsNull(txt_avg_cost.Text, 0)), Currency_Format)

            End If
        Else
            txt_stock_values.Text = 0
        End If


    End Sub

    ''' <summary>
    ''' Only refreshes the package list box and turns on its scrollbars.
    ''' </summary>
    Public Sub Load_All()
        Try

            ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
#Region "Package"

    Private WithEvents RD As RadioButton

    ''' <summary>
    ''' Fills ListBox1 with the top-level package rows, those whose parent_package_id is null or 0,
    ''' as DataRow objects. On first load it also copies the maximum level and auto price change
    ''' flag from the first package row and selects the first entry.
    ''' </summary>
    Public Sub load_groups(ByVal First_Load As Boolean)
        Try
            ListBox1.Items.Clear()

            ' The remove check is reset on every reload.
            chk_remove.Checked = False
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables("package").Rows.Count > 0 Then
                        If First_Load = True Then
                            NumericUpDown1.Value = mycon.IsNull(dst_item.Tables("package").Rows(0)("max_package_level"), 0)
                            Me.chk_auto_change_price.Checked = mycon.IsNull(dst_item.Tables("package").Rows(0)("change_package_price"), 0)
                        End If

                        Dim lvl_parent() As DataRow = dst_item.Tables("package").Select("isnull(parent_package_id,0)=0")
                        If lvl_parent.Length > 0 Then
                            For Each r In lvl_parent
                                ListBox1.Items.Add(r)
                            Next
                        End If
                    End If
                End If
            End If

            If First_Load = True Then
                If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub


#End Region
    ''' <summary>
    ''' Parses "A,R,G,B" into a Color. Example: "255,10,20,30" gives alpha 255, red 10, green 20,
    ''' blue 30. Fewer than four parts throws.
    ''' </summary>
    Public Function Get_color(ByVal vl As String) As Color
        Dim c() As String = vl.Split(",")
        Return Color.FromArgb(c(0), c(1), c(2), c(3))
    End Function
    ''' <summary>
    ''' Writes the color in the same "A,R,G,B" order Get_color reads, so the two round-trip.
    ''' </summary>
    Public Function Set_Color(ByVal vl As Color) As String
        Return vl.A & "," & vl.R & "," & vl.G & "," & vl.B
    End Function

End Class
