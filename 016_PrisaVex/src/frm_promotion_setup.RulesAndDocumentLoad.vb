' Loads and edits a promotion document and its item list. Load_Document reads the header and
' detail rows into dst_doc with one two-statement query, binds the details to DataGridView1 and
' copies header columns into the form controls. clear and SetPromotionRuleDefaults reset the form
' before each load, and EnsurePromotionRuleControls sets up the rule controls once, guarded by a
' flag. The time helpers turn from/to times into minute ranges, splitting windows that cross
' midnight, so TimeRangesOverlap can compare two promotions' daily windows. Button handlers add
' items from a picker dialog while skipping ones already listed, apply a bulk promotion price,
' clear the list or reset the document.
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frm_promotion_setup
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Copies the header's from/to times into the pickers. All-day is checked when either time
    ''' column is absent or either value converts to no time, and the pickers then fall back to
    ''' 00:00 and 23:59. UpdateTimeRangeState runs last so that picker enablement always matches the
    ''' checkbox.
    ''' </summary>
    Private Sub SetPromotionTimeControls(headerRow As DataRow)
        If headerRow IsNot Nothing AndAlso
           HasColumn(headerRow.Table, "from_time") AndAlso
           HasColumn(headerRow.Table, "to_time") Then
            Dim fromTime = DbTimeToTimeSpan(headerRow("from_time"))
            Dim toTime = DbTimeToTimeSpan(headerRow("to_time"))

            chk_all_day.Checked = Not fromTime.HasValue OrElse Not toTime.HasValue
            SetTimePickerValue(dt_from_time, headerRow("from_time"), TimeSpan.Zero)
            SetTimePickerValue(dt_to_time, headerRow("to_time"), New TimeSpan(23, 59, 0))
        Else
            chk_all_day.Checked = True
            SetTimePickerValue(dt_from_time, Nothing, TimeSpan.Zero)
            SetTimePickerValue(dt_to_time, Nothing, New TimeSpan(23, 59, 0))
        End If

        UpdateTimeRangeState()
    End Sub

    ''' <summary>
    ''' The time pickers are editable only when the promotion is limited to a daily time window.
    ''' </summary>
    Private Sub UpdateTimeRangeState()
        Dim timeRangeEnabled As Boolean = Not chk_all_day.Checked
        dt_from_time.Enabled = timeRangeEnabled
        dt_to_time.Enabled = timeRangeEnabled
    End Sub

    ''' <summary>
    ''' Runs its setup only once per form. It exits early while the rule controls don't exist, and
    ''' the flag stops the Validating handlers from being attached a second time by later calls from
    ''' AddRulesTab or SetPromotionRuleDefaults.
    ''' </summary>
    Private Sub EnsurePromotionRuleControls()
        If tb_rules Is Nothing OrElse txt_priority_no Is Nothing Then Exit Sub
        If _promotionRuleControlsConfigured Then Exit Sub

        ' Items are added only to an empty list, so repeated setup can't duplicate the two value
        ' types.
        If cmb_discount_value_type.Items.Count = 0 Then
            cmb_discount_value_type.Items.AddRange(New Object() {DiscountValuePercentage, DiscountValueFixedAmount})
        End If
        If cmb_discount_value_type.SelectedIndex < 0 Then
            cmb_discount_value_type.SelectedIndex = 0
        End If

        AddHandler txt_priority_no.Validating, AddressOf NumericRuleText_Validating
        AddHandler txt_max_discount_amt.Validating, AddressOf NumericRuleText_Validating
        _promotionRuleControlsConfigured = True
    End Sub

    Private Sub AddRulesTab()
        EnsurePromotionRuleControls()
        ' The Contains check keeps the rules page from being added twice when this runs again.
        If Not TabControl1.TabPages.Contains(tb_rules) Then
            TabControl1.TabPages.Add(tb_rules)
        End If
        TabControl1.Visible = True
    End Sub

    ''' <summary>
    ''' These values match the fallbacks used elsewhere: RuleInteger returns 100, and
    ''' Load_Document's HeaderValue defaults are 100, percentage, 0, False and True.
    ''' </summary>
    Private Sub SetPromotionRuleDefaults()
        EnsurePromotionRuleControls()
        txt_priority_no.Text = "100"
        cmb_discount_value_type.SelectedItem = DiscountValuePercentage
        txt_max_discount_amt.Text = "0"
        chk_allow_stacking.Checked = False
        chk_exclude_promoted_items.Checked = True
    End Sub

    ''' <summary>
    ''' Returns defaultValue when the row or its table is missing, when the column doesn't exist, or
    ''' when the value is DBNull. This lets Load_Document read optional rule columns without
    ''' throwing on tables that lack them.
    ''' </summary>
    Private Function HeaderValue(headerRow As DataRow,
                                 columnName As String,
                                 defaultValue As Object) As Object
        If headerRow Is Nothing OrElse headerRow.Table Is Nothing Then Return defaultValue
        If Not headerRow.Table.Columns.Contains(columnName) Then Return defaultValue
        If IsDBNull(headerRow(columnName)) Then Return defaultValue
        Return headerRow(columnName)
    End Function

    ''' <summary>
    ''' Unparsable text gives 0 and negative values are clamped to 0. For example, "12.5" gives
    ''' 12.5, "-5" gives 0 and "abc" gives 0. Parsing uses the current culture.
    ''' </summary>
    Private Function RuleDecimal(textValue As String) As Decimal
        Dim amount As Decimal
        If Decimal.TryParse(mycon.IsNull(textValue, "0").ToString(), amount) Then
            Return Math.Max(0D, amount)
        End If
        Return 0D
    End Function

    ''' <summary>
    ''' Unparsable text gives 100 and negative values are clamped to 0. For example, "7" gives 7,
    ''' "-3" gives 0, and "abc" or "7.5" gives 100 because Integer.TryParse rejects a decimal point.
    ''' </summary>
    Private Function RuleInteger(textValue As String) As Integer
        Dim value As Integer
        If Integer.TryParse(mycon.IsNull(textValue, "100").ToString(), value) Then
            Return Math.Max(0, value)
        End If
        Return 100
    End Function

    ''' <summary>
    ''' Focus is never cancelled; bad input is replaced rather than rejected. The priority box goes
    ''' through RuleInteger and the amount box through RuleDecimal.
    ''' </summary>
    Private Sub NumericRuleText_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim textbox As TextBox = TryCast(sender, TextBox)
        ' Senders that are not TextBoxes are ignored. Any TextBox other than the priority box is
        ' treated as an amount.
        If textbox Is Nothing Then Exit Sub
        If textbox Is txt_priority_no Then
            textbox.Text = RuleInteger(textbox.Text).ToString()
        Else
            textbox.Text = RuleDecimal(textbox.Text).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the row is Nothing, the grid has no such column, or the cell value is
    ''' null.
    ''' </summary>
    Private Function GridCellBool(row As DataGridViewRow, columnName As String) As Boolean
        If row Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then Return False
        Return Convert.ToBoolean(mycon.IsNull(row.Cells(columnName).Value, False))
    End Function

    ''' <summary>
    ''' Gives whole minutes since midnight, with seconds dropped. For example, 13:45:59 gives 825,
    ''' and a time of day falls in 0..1439.
    ''' </summary>
    Private Function MinuteOfDay(timeValue As TimeSpan) As Integer
        Return CInt(Math.Floor(timeValue.TotalMinutes))
    End Function

    ''' <summary>
    ''' Builds inclusive minute ranges. When from is later than to, the window crosses midnight and
    ''' is split in two. For example, 22:00–02:00 gives (1320,1439) and (0,120). Equal times give a
    ''' single one-minute range.
    ''' </summary>
    Private Function BuildTimeRanges(fromTime As TimeSpan, toTime As TimeSpan) As List(Of Tuple(Of Integer, Integer))
        Dim ranges As New List(Of Tuple(Of Integer, Integer))()
        Dim fromMinute = MinuteOfDay(fromTime)
        Dim toMinute = MinuteOfDay(toTime)

        If fromMinute <= toMinute Then
            ranges.Add(Tuple.Create(fromMinute, toMinute))
        Else
            ranges.Add(Tuple.Create(fromMinute, 1439))
            ranges.Add(Tuple.Create(0, toMinute))
        End If

        Return ranges
    End Function

    Private Function TimeRangesOverlap(existingFromObject As Object,
                                       existingToObject As Object,
                                       newAllDay As Boolean,
                                       newFromTime As TimeSpan,
                                       newToTime As TimeSpan) As Boolean
        Dim existingFrom = DbTimeToTimeSpan(existingFromObject)
        Dim existingTo = DbTimeToTimeSpan(existingToObject)

        ' An all-day new promotion, or an existing one with either time empty, covers the whole
        ' day and so overlaps everything.
        If newAllDay OrElse Not existingFrom.HasValue OrElse Not existingTo.HasValue Then Return True

        Dim existingRanges = BuildTimeRanges(existingFrom.Value, existingTo.Value)
        Dim newRanges = BuildTimeRanges(newFromTime, newToTime)

        For Each existingRange In existingRanges
            For Each newRange In newRanges
                ' The bounds are inclusive, so windows that share an end minute overlap. For
                ' example, 08:00–12:00 (480,720) and 12:00–14:00 (720,840) overlap. The nested
                ' loops compare up to two pieces on each side, so 22:00–02:00 against 01:00–03:00
                ' matches through (0,120) and (60,180).
                If existingRange.Item1 <= newRange.Item2 AndAlso existingRange.Item2 >= newRange.Item1 Then
                    Return True
                End If
            Next
        Next

        Return False
    End Function

    ''' <summary>
    ''' Resets the form and then loads the document. If no header row matches doc_ref, the controls
    ''' keep clear()'s defaults and the grid is bound to whatever detail rows were returned. Any
    ''' exception is shown in a message box, which can leave the form only partly filled.
    ''' </summary>
    Sub Load_Document(ByVal doc_ref As Integer)
        Try
            clear()
            dst_doc = New DataSet
            Using cn = Code.GetConnection(60)
                ' When the details table has no is_excluded column, a constant false column is
                ' selected instead, so the result always contains is_excluded.
                Dim excludeExpression = "CAST(0 AS bit) AS is_excluded"
                If DbColumnExists(cn, "dbo.sc_promotion_details", "is_excluded") Then
                    excludeExpression = "d.is_excluded"
                End If
                Dim unitNameExpression = UnitNameSqlExpression("u", "d.unit")
                ' The batch returns the header first and then the details. buy_price takes one
                ' buy_price from sales details with the same barcode and the header's price_code;
                ' TOP(1) has no ORDER BY, so any matching row may supply it.
                Dim sql = "select * from sc_promotion_header where doc_ref = @doc_ref;" &
                          "select d.item_code, d.barcode, d.item_name, d.doc_ref, d.unit, " & unitNameExpression & " AS unit_name, d.factor, " &
                          "d.sales_price, d.promotion_price, d.avg_cost, " & excludeExpression & ", " &
                          "(select top(1) buy_price from so_sales_detail where barcode=d.barcode and price_code=(select price_code from sc_promotion_header where doc_ref=@doc_ref)) as buy_price " &
                          "from sc_promotion_details d " &
                          "left join sc_unit u on u.code=d.unit " &
                          "where d.doc_ref = @doc_ref"
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandType = Data.CommandType.Text
                    cmd.Parameters.Add("@doc_ref", SqlDbType.Int).Value = doc_ref
                    Using da As New SqlDataAdapter(cmd)
                        ' A multi-result Fill names the first table HeaderTableName and the next
                        ' ones with a numeric suffix, which is why both tables are renamed by
                        ' index below.
                        da.Fill(dst_doc, HeaderTableName)
                    End Using
                End Using
            End Using

            dst_doc.Tables(0).TableName = HeaderTableName
            dst_doc.Tables(1).TableName = DetailsTableName
            EnsureDetailsTable()
            NormalizeUnitDisplayNames()

            ' The header controls are filled only when a header row exists.
            If dst_doc.Tables(HeaderTableName).Rows.Count > 0 Then
                ' Columns read directly here are expected to be non-null. A DBNull raises a
                ' conversion exception that ends the load in the Catch, leaving the later controls
                ' unset.
                txt_doc_ref.Text = dst_doc.Tables(0).Rows(0)("doc_ref")
                cmb_price_list.SelectedValue = dst_doc.Tables(0).Rows(0)("price_list")
                chk_active.Checked = dst_doc.Tables(0).Rows(0)("active")
                txt_descr.Text = dst_doc.Tables(0).Rows(0)("descr")
                dt_from.Value = dst_doc.Tables(0).Rows(0)("from_Date")
                dt_to.Value = dst_doc.Tables(0).Rows(0)("to_Date")
                SetPromotionTimeControls(dst_doc.Tables(0).Rows(0))
                cmb_mode.Text = dst_doc.Tables(0).Rows(0)("promotion_mode")
                ' The loyalty list is loaded only in points mode and before cmb_loyalty's value is
                ' set further down. In other modes the combo keeps its current source.
                If cmb_mode.Text = ModeItemQtyPoints Then
                    load_loyality_master()
                End If
                '' For Item qty to Qty
                txt_buy_qty.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("buy_qty"), "")
                txt_get_qty.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("get_qty"), "")
                txt_get_discount.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("get_discount"), "")
                txt_buy_amt.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("each_amt"), "")
                txt_voucher_ref.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("voucher_doc_ref"), "")
                cmb_payment_method.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0)("payment_method"), "")
                chk_auto_generate_voucher.Checked = mycon.IsNull(dst_doc.Tables(0).Rows(0)("auto_generate_voucher_no"), 0)
                chk_multi_use.Checked = mycon.IsNull(dst_doc.Tables(0).Rows(0)("multi_used"), 0)
                ' Rule columns go through HeaderValue, so a missing column or a null value falls
                ' back to the same defaults as SetPromotionRuleDefaults.
                txt_priority_no.Text = HeaderValue(dst_doc.Tables(0).Rows(0), "priority_no", 100).ToString()
                cmb_discount_value_type.SelectedItem = HeaderValue(dst_doc.Tables(0).Rows(0), "discount_value_type", DiscountValuePercentage).ToString()
                ' Stored text that isn't one of the combo's items leaves nothing selected, so the
                ' first item is selected instead.
                If cmb_discount_value_type.SelectedIndex < 0 Then cmb_discount_value_type.SelectedIndex = 0
                txt_max_discount_amt.Text = HeaderValue(dst_doc.Tables(0).Rows(0), "max_discount_amt", 0).ToString()
                chk_allow_stacking.Checked = Convert.ToBoolean(mycon.IsNull(HeaderValue(dst_doc.Tables(0).Rows(0), "allow_stacking", False), False))
                chk_exclude_promoted_items.Checked = Convert.ToBoolean(mycon.IsNull(HeaderValue(dst_doc.Tables(0).Rows(0), "exclude_promoted_items", True), True))
                '' For Item Qty to points
                txt_buy_qty2.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("buy_qty"), "")
                txt_get_points.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("get_qty"), "")
                ' The DBNull fallback matches the "None" row that load_loyality_master appends.
                cmb_loyalty.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0)("loyalty_code"), DBNull.Value)

            End If


            ' The grid is bound only after both tables are renamed and prepared, and
            ' ConfigureDetailsGrid runs after binding so the grid's columns exist.
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = DetailsTableName
            ConfigureDetailsGrid()
            TogglePriceListAvailability()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the controls to new-document defaults: dates from now to one month later, all-day
    ''' with 00:00–23:59, and the default rule values. It unbinds the grid but leaves dst_doc itself
    ''' untouched.
    ''' </summary>
    Sub clear()
        txt_doc_ref.Text = ""
        DataGridView1.DataSource = Nothing
        chk_active.Checked = True
        txt_descr.Text = ""
        dt_from.Value = Now
        dt_to.Value = DateAdd(DateInterval.Month, 1, Now)
        chk_all_day.Checked = True
        dt_from_time.Value = Date.Today
        dt_to_time.Value = Date.Today.AddHours(23).AddMinutes(59)
        UpdateTimeRangeState()
        cmb_mode.SelectedIndex = 0
        '' For Item qty to Qty
        txt_buy_qty.Text = 0
        txt_get_qty.Text = 0
        txt_get_discount.Text = 0
        txt_buy_amt.Text = 0
        txt_voucher_ref.Text = ""
        chk_auto_generate_voucher.Checked = False
        chk_multi_use.Checked = False
        SetPromotionRuleDefaults()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Confirmation is asked only when the grid has rows. Either way the form is cleared and
        ' reloaded with doc_ref 0.
        If DataGridView1.Rows.Count > 0 Then
            If MsgBox("Are yu sure want to clear current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                clear()
                Load_Document(0)
            End If
        Else
            clear()
            Load_Document(0)
        End If
    End Sub

    ''' <summary>
    ''' Builds a comma-separated, single-quoted list of item codes for a SQL IN clause, doubling
    ''' embedded quotes. Returns Nothing when there is no details table or no live rows, so the
    ''' caller leaves out the NOT IN filter.
    ''' </summary>
    Public Function Get_All_Items() As String
        Try
            Dim dt As DataTable = GetDetailsTable()
            If dt Is Nothing Then Return Nothing
            Dim sb As New StringBuilder()
            For Each r As DataRow In dt.Rows
                ' Field values of deleted rows can't be read, so those rows are skipped.
                If r.RowState = DataRowState.Deleted Then Continue For
                If sb.Length > 0 Then sb.Append(",")
                ' An embedded quote is doubled, so the code A'1 becomes 'A''1'.
                sb.Append("'" & r("item_code").ToString.Replace("'", "''") & "'")
            Next
            If sb.Length = 0 Then Return Nothing
            Return sb.ToString()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Using hp As New Items_HelpBarcode(False, Nothing, True)
                hp.SelectedFilter.Change_Price_List = False
                hp.Salesable = True

                Dim existing = Get_All_Items()   '' e.g. "'A001','A002'" or Nothing
                Dim filters As New List(Of String)
                ' Open-price items are always filtered out of the picker. Items already on the
                ' list are also excluded when there are any.
                filters.Add("(ISNULL(sc_mast.open_price,0) <> 1)")
                If Not String.IsNullOrWhiteSpace(existing) Then
                    filters.Add("(sc_mast.code NOT IN (" & existing & "))")
                End If
                hp.Exception_Query = String.Join(" AND ", filters.ToArray())
                hp.Find_Item_Master = False
                hp.CheckBox1.Checked = False
                hp.Selected_Price = cmb_price_list.SelectedValue

                hp.BringToFront()
                hp.TXTFIND.Focus()

                ' Whether the dialog is cancelled or returns no data, the price-list availability
                ' is refreshed before leaving.
                If hp.ShowDialog() <> DialogResult.OK Then
                    TogglePriceListAvailability()
                    Exit Sub
                End If

                If hp.dst_items Is Nothing OrElse hp.dst_items.Tables.Count = 0 Then
                    TogglePriceListAvailability()
                    Exit Sub
                End If

                Dim src As DataTable = hp.dst_items.Tables(0)
                Dim target As DataTable = EnsureDetailsTable()

                Dim selectedRows As DataRow()
                ' The picker's Select column may not compare against a Boolean. If that filter
                ' throws, the filter is retried against the text 'True'.
                Try
                    selectedRows = src.Select("[Select] = True")
                Catch
                    selectedRows = src.Select("[Select] = 'True'")
                End Try

                For Each sr As DataRow In selectedRows
                    Dim itemCode = Convert.ToString(sr("code")).Replace("'", "''")
                    Dim unit = Convert.ToString(sr("unit")).Replace("'", "''")
                    ' Duplicates are matched on item code plus unit, so the same item can be added
                    ' again in a different unit. Quotes are doubled for the DataTable filter
                    ' syntax.
                    Dim exists = target.Select("item_code = '" & itemCode & "' AND unit = '" & unit & "'")
                    If exists IsNot Nothing AndAlso exists.Length > 0 Then Continue For

                    Dim nr As DataRow = target.NewRow()
                    nr("item_name") = Convert.ToString(sr("name"))
                    nr("item_code") = Convert.ToString(sr("code"))
                    nr("barcode") = Convert.ToString(sr("bar_code"))
                    ' A missing factor defaults to 1 and missing prices default to 0. The
                    ' promotion price starts at 0, to be typed in or set through apply-to-all.
                    nr("factor") = Convert.ToDecimal(mycon.IsNull(sr("factor"), 1D))
                    nr("unit") = Convert.ToString(sr("unit"))
                    nr(UnitNameColumnName) = UnitDisplayName(sr, "unit")
                    nr("sales_price") = Convert.ToDecimal(mycon.IsNull(sr("sell price"), 0D))
                    nr("promotion_price") = 0D
                    nr("avg_cost") = Convert.ToDecimal(mycon.IsNull(sr("avg_cost"), 0D))
                    nr("is_excluded") = False
                    target.Rows.Add(nr)

                Next
            End Using
            TogglePriceListAvailability()
        Catch ex As Exception
            MsgBox("Button2_Click: " & ex.Message, vbCritical, "Button2_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fixed price writes the entered value to every row. The percentage modes add p_value percent
    ''' on top of the base value: an avg_cost of 50 at 20 gives 50*20/100+50 = 60, and a sales_price
    ''' of 100 at -10 gives 90. If several options test true, the last If that matches sets the
    ''' mode.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles btn_apply_to_all.Click
        Using d As New frm_change_item_price_applytoall
            If d.ShowDialog() <> DialogResult.OK Then Exit Sub

            Dim p_mode As Code.Inv_Item_Price_Change_Mode
            Dim p_value As Decimal

            If d.rd_fix_price.Checked Then
                p_mode = Code.Inv_Item_Price_Change_Mode.Fix_Price
                p_value = mycon.IsNull(d.txt_price.Text, 0)
            End If
            If d.rd_perc_avg_cost.Checked Then
                p_mode = Code.Inv_Item_Price_Change_Mode.Avg_Cost_Perc
                p_value = mycon.IsNull(d.txt_percentage.Text, 0)
            End If
            If d.rd_perc_from_sales_price.Checked Then
                p_mode = Code.Inv_Item_Price_Change_Mode.Perc_From_Sales_Price
                p_value = mycon.IsNull(d.txt_perc_from_sale_price.Text, 0)
            End If

            For Each row As DataGridViewRow In DataGridView1.Rows
                Select Case p_mode
                    Case Code.Inv_Item_Price_Change_Mode.Fix_Price
                        row.Cells("promotion_price").Value = p_value

                    Case Code.Inv_Item_Price_Change_Mode.Avg_Cost_Perc
                        row.Cells("promotion_price").Value = ((mycon.IsNull(row.Cells("avg_cost").Value, 0) * p_value) / 100) + CDec(mycon.IsNull(row.Cells("avg_cost").Value, 0))

                    Case Code.Inv_Item_Price_Change_Mode.Perc_From_Sales_Price
                        row.Cells("promotion_price").Value = ((mycon.IsNull(row.Cells("sales_price").Value, 0) * p_value) / 100) + CDec(mycon.IsNull(row.Cells("sales_price").Value, 0))

                End Select
            Next
            ' Commits any pending cell edit and redraws the grid with the new prices.
            DataGridView1.EndEdit()
            DataGridView1.Refresh()
        End Using
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            If MsgBox("Are you sure you want to clear the current list?", MsgBoxStyle.YesNo, "Confirm", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            DataGridView1.EndEdit()

            Dim table As DataTable = GetDetailsTable()
            ' Without a details table there is nothing to clear, so the price list is simply
            ' re-enabled.
            If table Is Nothing Then
                cmb_price_list.Enabled = True
                Exit Sub
            End If

            ' Binding is suspended while the rows are removed, so the grid doesn't react to each
            ' removal and redraws once afterwards.
            Dim cm As CurrencyManager = TryCast(Me.BindingContext(DataGridView1.DataSource, DataGridView1.DataMember), CurrencyManager)
            If cm IsNot Nothing Then cm.SuspendBinding()

            table.Rows.Clear()

            ' AcceptChanges commits every table in dst_doc, not just the details, so pending Added
            ' or Modified states in the header are committed as well.
            dst_doc.AcceptChanges()

            If cm IsNot Nothing Then cm.ResumeBinding()

            DataGridView1.Refresh()
            TogglePriceListAvailability()
        Catch ex As Exception
            MsgBox("Button4_Click: " & ex.Message, vbCritical, "Button4_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Function get_Vouch_Master_update() As String
        Return "declare @counter int;" & _
               "select @counter = (select count(DOC_REF) from vouch_master_header where doc_ref=@DOC_REF);" & _
               "if @counter > 0 " & _
               "begin " & _
               "update vouch_master_header set doc_date=@doc_date,narr=@narr,amt=@amt,from_no=@from_no,to_no=@to_no,cust_code=@cust_code," & _
               "valid_date=@valid_date,expire_date=@expire_date,multi_used=@multi_used,issuer_name=@issuer_name where doc_Ref=@doc_Ref " & _
               "end;" & _
               "if @counter = 0 " & _
               "begin " & _
               "insert into vouch_master_header (DOC_REF, DOC_DATE, NARR, Amt, STATUS, from_no, to_no, cust_code, valid_date, expire_date, multi_used, issuer_name) " & _
               "values (@DOC_REF, @DOC_DATE, @NARR, @Amt, @STATUS, @from_no, @to_no, @cust_code, @valid_date, @expire_date, @multi_used, @issuer_name) " & _
               "end;"
    End Function

    ''' <summary>
    ''' Loads every loyalty_master row into cmb_loyalty and appends a "None" choice whose value is
    ''' DBNull.
    ''' </summary>
    Sub load_loyality_master()
        Try
            Dim dst As New DataSet
            Dim sql_loylty_mast As String = "select * from loyalty_master ;"
            Using cn As SqlConnection = mycon.Get_Connection
                Using cmd As SqlCommand = New SqlClient.SqlCommand(sql_loylty_mast, cn)
                    cmd.CommandType = CommandType.Text
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dst, "loyalty_master")
                    End Using
                End Using
            End Using

            ' Values are added by position, so the first two columns of loyalty_master receive
            ' DBNull and "None". This depends on loyalty_code and name being those first two
            ' columns.
            dst.Tables(0).Rows.Add(DBNull.Value, "None")
            cmb_loyalty.DataSource = dst.Tables("loyalty_master")

            cmb_loyalty.DisplayMember = "name"
            cmb_loyalty.ValueMember = "loyalty_code"

            ' The appended row means this check always passes, so the combo starts on "None".
            If dst.Tables("loyalty_master").Rows.Count > 0 Then
                cmb_loyalty.SelectedValue = DBNull.Value
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
