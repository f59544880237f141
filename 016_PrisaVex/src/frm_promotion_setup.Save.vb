' Checks and saves a promotion document held in the form's controls. Save_Promotion_document runs
' every write on one connection and one transaction: it inserts or updates the header, then, in
' amount/discount mode, creates and links a voucher, and finally rewrites all detail rows.
' Check_Values validates the field values, and Is_Doublicate_Item_Promotion opens its own
' connection to look for other active promotions that overlap on the same items. The controls are
' the shared state, and txt_doc_ref holds the header key; it is written back only after a commit,
' so a second save of the same document updates it instead of inserting a new one.
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frm_promotion_setup
    Inherits MyFrmStyle


    ''' <summary>
    ''' Returns True only after every statement has been committed. On any exception it rolls back,
    ''' shows the message and returns False, so a partly written document is never kept.
    ''' </summary>
    Public Function Save_Promotion_document() As Boolean
        Dim cnn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim trans As SqlTransaction = Nothing

        Try
            ' If no connection is returned, the method gives up before any transaction exists, so
            ' there is nothing to roll back.
            cnn = GetConnection(60)
            If cnn Is Nothing Then
                Return False
            End If

            ' The schema check runs before the transaction is opened, so a missing schema needs no
            ' rollback.
            If Not PromotionRuleSchemaReady(cnn) Then
                ShowPromotionRuleSchemaMissingMessage(cnn)
                Return False
            End If

            Dim Doc_ref As String = txt_doc_ref.Text
            ' When IsNull yields "0", Doc_ref is set to that result, so a null reference becomes
            ' "0" and the header batch treats it as a new document.
            If IsNull(Doc_ref, "0") = "0" Then
                Doc_ref = IsNull(Doc_ref, "0")
            End If

            ' Every later statement reuses this one command, and Parameters.Clear leaves its
            ' Transaction in place, so all writes commit or roll back together.
            trans = cnn.BeginTransaction()
            cmd = cnn.CreateCommand()
            cmd.Transaction = trans


            Dim sqlupdate As String
            ' The batch chooses insert or update by counting headers with @doc_ref. For a new
            ' document, @doc_ref is 0, the count is 0, and the insert lets the identity column
            ' assign the key (say 57), which is copied into @doc_ref. For an existing reference,
            ' the count is 1 and the row is updated in place.
            sqlupdate = "declare @counter int ;set @counter =(Select count(*) from sc_promotion_header where doc_ref=@doc_ref) ;"
            sqlupdate = sqlupdate & "if @counter = 0 begin "
            sqlupdate = sqlupdate & "insert into sc_promotion_header ( doc_date, from_date, to_date, descr, active,  price_list ,buy_qty, get_qty, each_amt, get_discount, promotion_mode,payment_method,auto_generate_voucher_no,voucher_doc_ref,multi_used,loyalty_code,from_time,to_time,priority_no,allow_stacking,exclude_promoted_items,max_discount_amt,discount_value_type)"
            sqlupdate = sqlupdate & " values ( @doc_date, @from_date, @to_date, @descr, @active, @price_list,@buy_qty, @get_qty, @each_amt, @get_discount, @promotion_mode,@payment_method,@auto_generate_voucher_no,@voucher_doc_ref,@multi_used,@loyalty_code,@from_time,@to_time,@priority_no,@allow_stacking,@exclude_promoted_items,@max_discount_amt,@discount_value_type) ;"
            ' The new reference is read back as the identity value created by this insert.
            sqlupdate = sqlupdate & "   set @doc_ref=SCOPE_IDENTITY() ; end "

            sqlupdate = sqlupdate & " if @counter > 0 begin "

            sqlupdate = sqlupdate & "update  sc_promotion_header set  doc_date=@doc_date, from_date=@from_date, to_date=@to_date, descr=@descr, active=@active,  price_list=@price_list   ,buy_qty=@buy_qty, get_qty=@get_qty, each_amt=@each_amt, get_discount=@get_discount, promotion_mode=@promotion_mode,voucher_doc_ref=@voucher_doc_ref ,payment_method=@payment_method,auto_generate_voucher_no=@auto_generate_voucher_no,multi_used=@multi_used,loyalty_code=@loyalty_code,from_time=@from_time,to_time=@to_time,priority_no=@priority_no,allow_stacking=@allow_stacking,exclude_promoted_items=@exclude_promoted_items,max_discount_amt=@max_discount_amt,discount_value_type=@discount_value_type     where doc_ref=@doc_ref"

            sqlupdate = sqlupdate & " end ;"
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sqlupdate
            ' The parameter is InputOutput so that the identity set inside the batch can be read
            ' back after ExecuteNonQuery.
            cmd.Parameters.Add("@doc_ref", SqlDbType.Int).Direction = ParameterDirection.InputOutput
            cmd.Parameters("@doc_ref").Value = IsNull(Doc_ref, 0)

            ' The dates go in as strings formatted with GlobalDatedFromat, so the database does
            ' the date conversion.
            cmd.Parameters.AddWithValue("@doc_date", Format(dt_doc_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@from_date", Format(dt_from.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@descr", txt_descr.Text)
            cmd.Parameters.AddWithValue("@to_date", Format(dt_to.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@active", chk_active.Checked)
            cmd.Parameters.AddWithValue("@price_list", cmb_price_list.SelectedValue)
            cmd.Parameters.AddWithValue("@multi_used", chk_multi_use.Checked)
            ' The mode-specific columns default to DBNull here; only the fields of the selected
            ' mode are overwritten below.
            cmd.Parameters.AddWithValue("@buy_qty", DBNull.Value)
            cmd.Parameters.AddWithValue("@get_qty", DBNull.Value)
            cmd.Parameters.AddWithValue("@each_amt", DBNull.Value)
            cmd.Parameters.AddWithValue("@get_discount", DBNull.Value)
            cmd.Parameters.AddWithValue("@promotion_mode", cmb_mode.Text)
            cmd.Parameters.AddWithValue("@payment_method", DBNull.Value)
            cmd.Parameters.AddWithValue("@auto_generate_voucher_no", DBNull.Value)
            cmd.Parameters.AddWithValue("@voucher_doc_ref", DBNull.Value)
            cmd.Parameters.AddWithValue("@loyalty_code", DBNull.Value)
            cmd.Parameters.Add("@from_time", SqlDbType.Time).Value = GetPromotionTimeParameterValue(dt_from_time)
            cmd.Parameters.Add("@to_time", SqlDbType.Time).Value = GetPromotionTimeParameterValue(dt_to_time)
            cmd.Parameters.Add("@priority_no", SqlDbType.Int).Value = RuleInteger(txt_priority_no.Text)
            cmd.Parameters.Add("@allow_stacking", SqlDbType.Bit).Value = chk_allow_stacking.Checked
            cmd.Parameters.Add("@exclude_promoted_items", SqlDbType.Bit).Value = chk_exclude_promoted_items.Checked
            ' A maximum discount is stored only when it is above zero; otherwise the column gets
            ' NULL. For example, "12.5" is stored as 12.500 under precision 18 and scale 3, and
            ' "0" is stored as NULL.
            cmd.Parameters.Add("@max_discount_amt", SqlDbType.Decimal).Value = If(RuleDecimal(txt_max_discount_amt.Text) > 0, CObj(RuleDecimal(txt_max_discount_amt.Text)), DBNull.Value)
            cmd.Parameters("@max_discount_amt").Precision = 18
            cmd.Parameters("@max_discount_amt").Scale = 3
            ' An empty discount type is saved as DiscountValuePercentage.
            cmd.Parameters.Add("@discount_value_type", SqlDbType.VarChar, 20).Value = If(IsNull(cmb_discount_value_type.Text, "").ToString = "", DiscountValuePercentage, cmb_discount_value_type.Text)

            ' The text box values are passed as strings, leaving their conversion to the database.
            ' A mode not listed here saves all mode fields as NULL.
            Select Case cmb_mode.Text
                Case ModeQty
                    cmd.Parameters("@buy_qty").Value = txt_buy_qty.Text
                    cmd.Parameters("@get_qty").Value = txt_get_qty.Text
                Case ModeItemQtyPoints
                    cmd.Parameters("@buy_qty").Value = txt_buy_qty2.Text
                    cmd.Parameters("@get_qty").Value = txt_get_points.Text
                    cmd.Parameters("@loyalty_code").Value = cmb_loyalty.SelectedValue
                Case ModeAmountDiscountPercentage
                    cmd.Parameters("@voucher_doc_ref").Value = txt_voucher_ref.Text
                    cmd.Parameters("@each_amt").Value = txt_buy_amt.Text
                    cmd.Parameters("@get_discount").Value = txt_get_discount.Text
                    cmd.Parameters("@auto_generate_voucher_no").Value = chk_auto_generate_voucher.Checked
            End Select
            cmd.ExecuteNonQuery()

            ' The test is on the text box, not Doc_ref, so only a document that had no reference
            ' picks up the newly generated identity.
            If IsNull(txt_doc_ref.Text, "0") = "0" Then
                Doc_ref = cmd.Parameters("@doc_ref").Value
            End If

            'Logic For Genetare Voucher
            Dim Doc_v_ref As String
            ' Only amount/discount promotions get a voucher, and then the voucher, its header link
            ' and its dates are written in that order.
            Select Case cmb_mode.Text
                Case ModeAmountDiscountPercentage

                    'Logic For Genetare Voucher
                    If IsNull(txt_voucher_ref.Text, "") = "" Then
                        ' A voucher reference typed by the user is kept; otherwise one is obtained
                        ' from Auto_Generate with "VOCH".
                        Doc_v_ref = Auto_Generate("VOCH") 'HERE IS LOGIC >> IT WILL HELP U TO AUTO GENERATE DOCUEMNT NO 
                    Else
                        Doc_v_ref = txt_voucher_ref.Text
                    End If

                    'En of Logic  for Genetare Voucher
                    cmd.Parameters.Clear()
                    ' The voucher statement text comes from get_Vouch_Master_update. It is bound
                    ' with amount 0, status Open, no customer, and validity taken from the
                    ' promotion's from and to dates.
                    cmd.CommandText = get_Vouch_Master_update()
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@doc_ref", Doc_v_ref)
                    cmd.Parameters.AddWithValue("@doc_DATE", Format(dt_doc_date.Value, GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@cust_code", "")
                    ' Doc_ref already holds the final header key at this point, so the voucher's
                    ' issuer and narration carry the real promotion reference.
                    cmd.Parameters.AddWithValue("@issuer_name", "Auto Generate Document From Promotion Documnt Ref. " & Doc_ref)
                    cmd.Parameters.AddWithValue("@NARR", "Auto Generate Document From Promotion Documnt Ref. " & Doc_ref)
                    cmd.Parameters.AddWithValue("@Amt", 0)
                    cmd.Parameters.AddWithValue("@STATUS", "Open")
                    cmd.Parameters.AddWithValue("@expire_date", Format(dt_to.Value, GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@valid_date", Format(dt_from.Value, GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@from_no", 0)
                    cmd.Parameters.AddWithValue("@to_no", 0)
                    cmd.Parameters.AddWithValue("@multi_used", chk_multi_use.Checked)
                    cmd.ExecuteNonQuery()

                    'SUb Update Header
                    sqlupdate = " update  sc_promotion_header  set voucher_doc_ref=@voucher_doc_ref,payment_method=@payment_method where doc_ref=@doc_ref; "
                    cmd.Parameters.Clear()
                    cmd.CommandText = sqlupdate
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", Doc_ref)
                    cmd.Parameters.AddWithValue("@voucher_doc_ref", Doc_v_ref)
                    cmd.Parameters.AddWithValue("@payment_method", DBNull.Value)
                    cmd.ExecuteNonQuery()

                    'End of Update Header


                    'End of Logic For Create promotion Voucher

                    sqlupdate = "update Vouch_Master set valid_date=@valid_date,expire_date=@expire_date where doc_ref=@doc_ref;"

                    ' The voucher's valid and expire dates are written again so they match the
                    ' promotion's from and to dates.
                    cmd.Parameters.Clear()
                    cmd.CommandText = sqlupdate
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", Doc_v_ref)
                    cmd.Parameters.AddWithValue("@expire_date", Format(dt_to.Value, GlobalDatedFromat))
                    cmd.Parameters.AddWithValue("@valid_date", Format(dt_from.Value, GlobalDatedFromat))
                    cmd.ExecuteNonQuery()
            End Select
            ' The details are replaced as a whole: every existing row for the document is deleted
            ' and then the grid is inserted again, so rows removed from the grid disappear from
            ' the database.
            sqlupdate = " delete sc_promotion_details where doc_ref=@doc_ref; "
            cmd.Parameters.Clear()
            cmd.CommandText = sqlupdate
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", Doc_ref)
            cmd.ExecuteNonQuery()

            ' Each grid row becomes one insert under the same Doc_ref, inside the same
            ' transaction.
            For Each row As DataGridViewRow In DataGridView1.Rows
                sqlupdate = "insert into sc_promotion_details (doc_ref, item_code, barcode, item_name, unit, factor, sales_price, avg_cost, promotion_price, is_excluded) values (@doc_ref, @item_code, @barcode, @item_name, @unit, @factor, @sales_price, @avg_cost, @promotion_price, @is_excluded)"
                cmd.Parameters.Clear()
                cmd.CommandText = sqlupdate
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", Doc_ref)
                cmd.Parameters.AddWithValue("@item_code", row.Cells("item_code").Value)
                cmd.Parameters.AddWithValue("@barcode", row.Cells("barcode").Value)
                cmd.Parameters.AddWithValue("@item_name", row.Cells("item_name").Value)
                ' A null unit is saved as 1.
                cmd.Parameters.AddWithValue("@unit", IsNull(row.Cells("unit").Value, 1))
                cmd.Parameters.AddWithValue("@factor", row.Cells("factor").Value)
                cmd.Parameters.AddWithValue("@sales_price", row.Cells("sales_price").Value)
                cmd.Parameters.AddWithValue("@avg_cost", row.Cells("avg_cost").Value)
                cmd.Parameters.AddWithValue("@promotion_price", row.Cells("promotion_price").Value)
                ' The exclusion flag is read through GridCellBool and bound as a bit.
                cmd.Parameters.Add("@is_excluded", SqlDbType.Bit).Value = GridCellBool(row, "is_excluded")
                cmd.ExecuteNonQuery()
            Next

            ' The text box is updated only after the commit, so it never shows a key whose rows
            ' were rolled back.
            trans.Commit()
            txt_doc_ref.Text = Doc_ref

            Return True
        Catch ex As Exception
            ' The rollback has its own Try, so a failing rollback does not hide the original error
            ' message.
            Try
                If trans IsNot Nothing Then trans.Rollback()
            Catch
            End Try
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        Finally
            ' The transaction, command and connection are released on both the success path and
            ' the failure path.
            If trans IsNot Nothing Then trans.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            If cnn IsNot Nothing Then
                If cnn.State = ConnectionState.Open Then cnn.Close()
                cnn.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' The rules are checked in order. The first failing rule shows its message, moves focus to the
    ''' field concerned where one is set, and returns False.
    ''' </summary>
    Public Function Check_Values() As Boolean

        Me.Invalidate()

        Dim detailsTable As DataTable = GetDetailsTable()
        ' Only current rows of the details table count, so rows marked deleted do not satisfy the
        ' at-least-one-item rule.
        If detailsTable Is Nothing OrElse detailsTable.Select("", "", DataViewRowState.CurrentRows).Length = 0 Then
            MsgBox("Please add at least one item to the promotion.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            DataGridView1.Focus()
            Return False
        End If

        ' Only dates are compared: a To Date of yesterday fails, while today passes whatever its
        ' time.
        If Date.Today > dt_to.Value.Date Then
            MsgBox("Please check [To Date]. You cannot use a [To Date] before today's date.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            dt_to.Focus()
            Return False
        End If

        If dt_to.Value.Date < dt_from.Value.Date Then
            MsgBox("Please check the promotion date range. [To Date] cannot be before [From Date].", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            dt_from.Focus()
            Return False
        End If

        ' Unless All Day is ticked, equal times are rejected; for example, 10:00 to 10:00 fails.
        If Not chk_all_day.Checked AndAlso GetPickerTime(dt_from_time) = GetPickerTime(dt_to_time) Then
            MsgBox("Please check the happy-hour time range. [From Time] and [To Time] cannot be the same. Use [All Day] for a full-day promotion.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            dt_from_time.Focus()
            Return False
        End If

        ' A priority of zero is accepted; only negative values fail.
        If RuleInteger(txt_priority_no.Text) < 0 Then
            MsgBox("Please enter a valid promotion priority.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_priority_no.Focus()
            Return False
        End If

        Select Case cmb_mode.Text
            Case ModeQty

                If Not IsNumeric(txt_buy_qty.Text) Then
                    MsgBox("Please,enter BUY QTY numeric Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_buy_qty.Focus()
                    Return False
                End If
                If Not IsNumeric(txt_get_qty.Text) Then
                    MsgBox("Please,enter GET QTY numeric Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_qty.Focus()
                    Return False
                End If
                ' The IsNumeric checks above mean these CDec calls get numeric text.
                If Not CDec(IsNull(txt_buy_qty.Text, 0)) > 0 Then
                    MsgBox("Please,enter BUY QTY Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_buy_qty.Focus()
                    Return False
                End If

                If Not CDec(IsNull(txt_get_qty.Text, 0)) > 0 Then
                    MsgBox("Please,enter GET QTY Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_qty.Focus()
                    Return False
                End If
                ' The buy quantity must be strictly greater than the get quantity: buy 3 and get 1
                ' passes, while buy 2 and get 2 fails.
                If Not CDec(IsNull(txt_buy_qty.Text, 0)) > CDec(IsNull(txt_get_qty.Text, 0)) Then
                    MsgBox("Please,enter [GET QTY] less than [Buy Qty]!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_qty.Focus()
                    Return False
                End If
            Case ModeAmountDiscountPercentage

                If Not IsNumeric(txt_buy_amt.Text) Then
                    MsgBox("Please,enter Amount numeric Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_buy_amt.Focus()
                    Return False
                End If
                If Not IsNumeric(txt_get_discount.Text) Then
                    MsgBox("Please,enter Discount numeric Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_discount.Focus()
                    Return False
                End If
                ' CDec runs here only after both amount fields have passed IsNumeric.
                If Not CDec(txt_get_discount.Text) > 0 Then
                    MsgBox("Please,enter Enter Discount Value More Than Zero Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_discount.Focus()
                    Return False
                End If

                ' The 100 cap applies only when the combo text equals DiscountValuePercentage; for
                ' example, 150 fails as a percentage but passes for any other type.
                If cmb_discount_value_type.Text = DiscountValuePercentage AndAlso CDec(txt_get_discount.Text) > 100 Then
                    MsgBox("Please,enter Enter Discount Value Between (1 - 100) Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_discount.Focus()
                    Return False
                End If

                If Not CDec(txt_buy_amt.Text) > 0 Then
                    MsgBox("Please,enter Enter Amount Value More Than Zero Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_buy_amt.Focus()
                    Return False
                End If

                If CDec(IsNull(txt_buy_amt.Text, 0)) = 0 Then
                    MsgBox("Please,enter BUY AMOUNT Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_buy_amt.Focus()
                    Return False
                End If

                If CDec(IsNull(txt_get_discount.Text, 0)) = 0 Then
                    MsgBox("Please,enter GET DISCOUNT Value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txt_get_discount.Focus()
                    Return False
                End If
                ' Without auto-generation, a voucher reference must already be chosen. No field
                ' receives focus in this case.
                If Not chk_auto_generate_voucher.Checked AndAlso txt_voucher_ref.Text = "" Then
                    MsgBox("Please,choose voucher ref form promotion!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
        End Select


        Return True

    End Function


    ''' <summary>
    ''' Returns True when any grid item conflicts with another active promotion, and also when the
    ''' check itself throws.
    ''' </summary>
    Public Function Is_Doublicate_Item_Promotion() As Boolean
        Try
            ' Checks whether the same item already has an active promotion with an
            ' overlapping date + happy-hour time window.
            Dim itemsList As String = Get_All_Items()
            ' With no items, no query is run and nothing counts as a duplicate.
            If String.IsNullOrWhiteSpace(itemsList) Then
                Return False
            End If

            ' Red highlighting from an earlier check is cleared first, so only the current
            ' conflicts stay marked.
            For Each row As DataGridViewRow In DataGridView1.Rows
                row.DefaultCellStyle.BackColor = Drawing.Color.Empty
                If DataGridView1.Columns.Contains("barcode") Then
                    row.Cells("barcode").Style.BackColor = Drawing.Color.Empty
                End If
            Next

            Dim PromoDataset As New DataSet

            Using cnn As SqlConnection = GetConnection(60)
                ' If the header has no time columns, NULL times are selected, so TimeRangesOverlap
                ' is given null windows for every existing promotion.
                Dim hasTimeColumns As Boolean = DbColumnExists(cnn, "dbo.sc_promotion_header", "from_time") AndAlso DbColumnExists(cnn, "dbo.sc_promotion_header", "to_time")
                Dim fromTimeSql As String = If(hasTimeColumns, "h.from_time", "CAST(NULL AS time) AS from_time")
                Dim toTimeSql As String = If(hasTimeColumns, "h.to_time", "CAST(NULL AS time) AS to_time")
                ' Candidates are active headers other than this one, on the same price list, whose
                ' dates overlap the new range. An existing promotion from day 1 to 10 overlaps a
                ' new one from day 10 to 15, because 1 <= 15 and 10 >= 10.
                Dim sqlRequest As String = "select distinct d.item_code, d.barcode, d.item_name, h.doc_ref, h.descr, h.from_date, h.to_date, " & fromTimeSql & ", " & toTimeSql & " from sc_promotion_details d inner join sc_promotion_header h on d.doc_ref=h.doc_ref where isnull(h.active,0)=1 and h.doc_ref<>@doc_ref and h.price_list=@price_list and h.from_date<=@to_date and h.to_date>=@from_date and d.item_code in (" & itemsList & ")"
                Using cmd As New SqlCommand(sqlRequest, cnn)
                    Dim currentDocRef As Integer = 0
                    ' An unsaved document uses 0, so no stored header is skipped.
                    If IsNumeric(txt_doc_ref.Text) Then currentDocRef = CInt(txt_doc_ref.Text)
                    cmd.Parameters.Add("@doc_ref", SqlDbType.Int).Value = currentDocRef
                    ' Only the date parts are sent; time-of-day overlap is tested later in code.
                    cmd.Parameters.Add("@from_date", SqlDbType.DateTime).Value = dt_from.Value.Date
                    cmd.Parameters.Add("@to_date", SqlDbType.DateTime).Value = dt_to.Value.Date
                    cmd.Parameters.AddWithValue("@price_list", cmb_price_list.SelectedValue)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(PromoDataset, "items")
                    End Using
                End Using
            End Using

            Dim doublicate As Boolean = False
            Dim message As New StringBuilder
            Dim newFromTime As TimeSpan = GetPickerTime(dt_from_time)
            Dim newToTime As TimeSpan = GetPickerTime(dt_to_time)

            For Each row As DataGridViewRow In DataGridView1.Rows
                ' The grid's new-row placeholder holds no item and is skipped.
                If row.IsNewRow Then Continue For

                Dim item_code As String = IsNull(row.Cells("item_code").Value, "")
                Dim rowHasOverlap As Boolean = False

                ' The only table filled is "items", so Tables(0) holds the query result.
                For Each promoRow As DataRow In PromoDataset.Tables(0).Rows
                    If promoRow("item_code").ToString <> item_code Then Continue For

                    ' Each row stops at its first overlapping promotion, so it adds at most one
                    ' line to the listing.
                    If TimeRangesOverlap(promoRow("from_time"), promoRow("to_time"), chk_all_day.Checked, newFromTime, newToTime) Then
                        rowHasOverlap = True
                        ' Each conflict line holds barcode, item name and the other document's
                        ' reference, separated by tabs.
                        message.AppendLine(IsNull(row.Cells("barcode").Value, "") & vbTab & IsNull(row.Cells("item_name").Value, "") & vbTab & "Doc.Ref " & promoRow("doc_ref").ToString)
                        Exit For
                    End If
                Next

                If rowHasOverlap Then
                    row.DefaultCellStyle.BackColor = Drawing.Color.Red
                    row.Cells("barcode").Style.BackColor = Drawing.Color.Red
                    doublicate = True
                End If
            Next

            ' The summary message comes first, and then a dialog lists every conflicting row.
            If doublicate Then
                MsgBox("Sorry, saving cannot continue. Some items already have an active promotion in the same date/time period. Red rows need a non-overlapping happy-hour window.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Dim frm_msg As New frm_textmsg
                frm_msg.RichTextBox1.Text = message.ToString
                frm_msg.ShowDialog()
            End If
            Return doublicate
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' An error also returns True, so it is reported as a conflict.
            Return True
        End Try
    End Function


End Class
