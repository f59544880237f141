' Loads measurement units into three unit combos, resets the item entry fields, recomputes the
' item's total cost and weight, and validates and saves a jewellery item along with its picture.
' Load_units gives each combo its own copy of the unit table, and that combo's current row
' supplies the convert_value used for its rate label and for weight conversion in
' Update_Total_Cost. Validating handlers turn non-numeric text into 0 before recalculating. The
' save handler checks cost/weight pairs and passes every field to
' JeweleryItems_Ver2.Save_Document. From_Purchase and Auto_Calculate_Total_Weight change what the
' calculation and the save do.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports LanriDex.LanriDex

Partial Public Class pop_jewelery_specifications_ver2
    Inherits MyFrmStyle

    Sub Load_units()
        Try
            ' ExecuteReader needs an open connection, so this relies on Code.GetConnection
            ' returning one already opened.
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim get_detsils_sql As String = "select unit_id, unit_name, convert_value from sc_jewellery_unit_master"
            Dim cmd As SqlCommand = New SqlCommand(get_detsils_sql, con)
            Dim ds As New DataTable
            ds.Load(cmd.ExecuteReader)
            con.Close()
            cmd.Dispose()

            ' Each combo gets its own copy, so choosing a unit in one combo does not move the
            ' current row of the other two. Binding the label to that same DataSource object makes
            ' the label follow the combo's selected row.
            cmb_diamond_unit.DataSource = ds.Copy
            cmb_diamond_unit.DisplayMember = "unit_name"
            cmb_diamond_unit.ValueMember = "unit_id"
            lbl_diamon_rate.DataBindings.Add("Text", cmb_diamond_unit.DataSource, "convert_value", False, DataSourceUpdateMode.OnPropertyChanged)

            cmb_pearls_unit.DataSource = ds.Copy
            cmb_pearls_unit.DisplayMember = "unit_name"
            cmb_pearls_unit.ValueMember = "unit_id"
            lbl_pearls_rate.DataBindings.Add("Text", cmb_pearls_unit.DataSource, "convert_value", False, DataSourceUpdateMode.OnPropertyChanged)

            cmb_stone_unit.DataSource = ds.Copy
            cmb_stone_unit.DisplayMember = "unit_name"
            cmb_stone_unit.ValueMember = "unit_id"
            lbl_stone_rate.DataBindings.Add("Text", cmb_stone_unit.DataSource, "convert_value", False, DataSourceUpdateMode.OnPropertyChanged)

            ' Only the source table is released here, because every combo holds its own copy.
            ds.Dispose()
        Catch ex As Exception
            ' On failure the combos stay unbound, and Update_Total_Cost's weight step then fails
            ' on an empty SelectedItem and reports it.
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Sub clear()
        txt_product_no.ReadOnly = False
        ' The edit right alone decides whether import and save are usable after every reset.
        If Code.GetRights(Rights.allow_edit_jewelery_item, True) Then
            btn_import.Enabled = True
            btn_save.Enabled = True
        Else
            btn_import.Enabled = False
            btn_save.Enabled = False
        End If
        ' "Non" means no gold type: save sends unit 0 for it, and Calculate_chew sets chew to 0
        ' because the text is not numeric.
        cmb_gold_type.Text = "Non"
        txt_remarks.Text = ""
        txt_certification.Text = ""
        txt_chain.Text = ""
        txt_chew.Text = ""
        txt_diamonds_cost.Text = ""
        ' Numeric literals assigned to Text are converted implicitly, so these fields show "0"
        ' while the others are left empty.
        txt_gold_price.Text = 0
        txt_gold_cost.Text = ""
        txt_gold_weight.Text = ""
        txt_lab.Text = ""
        txt_no_of_pearls.Text = 0
        txt_other.Text = "0"
        txt_pearls_cost.Text = 0
        txt_pearls_price.Text = 0
        txt_pearls_weight.Text = 0
        txt_product_no.Text = 0
        txt_item_code.Text = ""
        txt_tag_price.Text = 0
        txt_total_weight.Text = 0
        txt_working_charge.Text = 0
        txt_name.Text = ""
        txt_diamond_weight.Text = 0
        txt_diamond_price.Text = 0
        txt_sales_price.Text = 0
        txt_price_w_loss.Text = 0
        txt_loss.Text = 0
        txt_stone_cost.Text = 0
        txt_stone_price.Text = 0
        txt_stone_weight.Text = 0
        txt_stone_fix.Text = 0
        txt_st_ring.Text = 0
        txt_laser.Text = 0
        txt_mStamp.Text = 0
        txt_dcert.Text = 0
        txt_rod.Text = 0
        txt_pack.Text = 0
        txt_total_cost.Text = 0
        txt_loss_perc.Text = 0
        txt_extra_cost_perc.Text = 0
        pic_logo.Image = Nothing
        txt_sold_inv.Text = ""
        Try
            ' If the default VAT mode cannot be read or applied, the tax selection is cleared
            ' instead of keeping the previous item's value.
            cmbTaxHeader.SelectedValue = get_system_parameter_value("default_vat_mode")
        Catch ex As Exception
            cmbTaxHeader.SelectedValue = DBNull.Value
        End Try

        ' Called with the same "0" that was just put in the product number field.
        load_item("0")

    End Sub
    ''' <summary>
    ''' Sums fourteen cost fields, including price with loss but not txt_gold_cost, and then applies
    ''' loss and extra percentages in that order. Example: a sum of 1000 with a 10% loss gives 900,
    ''' and a 5% extra on that gives 945.
    ''' </summary>
    Public Sub Update_Total_Cost()
        Try
            Dim sales_price As Double
            ' Each field passes through IsNull with default 0 before CDbl, so text that is not a
            ' number makes CDbl throw, which the Catch below reports.
            sales_price = Currency(CDbl(IsNull(txt_price_w_loss.Text, 0)) + _
                                                   CDbl(IsNull(txt_stone_cost.Text, 0)) + _
                                                   CDbl(IsNull(txt_pearls_cost.Text, 0)) +
                                                   CDbl(IsNull(txt_working_charge.Text, 0)) +
                                                   CDbl(IsNull(txt_diamonds_cost.Text, 0)) +
                                                   CDbl(IsNull(txt_lab.Text, 0)) +
                                                   CDbl(IsNull(txt_other.Text, 0)) +
                                                   CDbl(IsNull(txt_pack.Text, 0)) +
                                                   CDbl(IsNull(txt_stone_fix.Text, 0)) +
                                                   CDbl(IsNull(txt_st_ring.Text, 0)) +
                                                   CDbl(IsNull(txt_laser.Text, 0)) +
                                                   CDbl(IsNull(txt_mStamp.Text, 0)) +
                                                   CDbl(IsNull(txt_dcert.Text, 0)) +
                                                   CDbl(IsNull(txt_rod.Text, 0)), False)
            ' Stored before the percentages are applied and saved separately as the cost before
            ' loss.
            txt_cost_before_loss.Text = sales_price
            If IsNull(txt_loss_perc.Text, 0) > 0 Then
                ' The loss is skipped unless the percentage is above zero and numeric, so a
                ' negative value never raises the cost through this step.
                If IsNumeric(txt_loss_perc.Text) Then sales_price = sales_price - ((CDec(txt_loss_perc.Text) / 100) * CDec(sales_price))
            End If
            If IsNull(txt_extra_cost_perc.Text, 0) > 0 Then
                ' The extra percentage is taken from the amount left after the loss, not from the
                ' original sum.
                If IsNumeric(txt_extra_cost_perc.Text) Then sales_price = sales_price + ((CDec(txt_extra_cost_perc.Text) / 100) * CDec(sales_price))
            End If
            txt_total_cost.Text = sales_price
            ' Gold weight is added as entered, and the other three weights are scaled by their own
            ' unit's convert_value. Example: gold 5 plus diamond 2 at convert_value 0.2 gives 5.4.
            If Auto_Calculate_Total_Weight Then
                Dim tot_wg As Double
                tot_wg = CDbl(IsNull(txt_gold_weight.Text, 0)) +
                                    CDbl(IsNull(txt_pearls_weight.Text, 0) * cmb_pearls_unit.SelectedItem("convert_value")) +
                                    CDbl(IsNull(txt_diamond_weight.Text, 0) * cmb_diamond_unit.SelectedItem("convert_value")) +
                                    CDbl(IsNull(txt_stone_weight.Text, 0) * cmb_stone_unit.SelectedItem("convert_value"))
                txt_total_weight.Text = tot_wg
            End If
            ' Only in purchase mode do tag and sales price follow the computed cost; otherwise the
            ' typed prices are kept.
            If From_Purchase Then
                txt_tag_price.Text = sales_price
                txt_sales_price.Text = sales_price
            End If
        Catch ex As Exception
            ' Fields written before the error, such as total cost, keep their new values.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub

    ''' <summary>
    ''' Runs on the caller's command, so it shares that command's connection and any transaction.
    ''' The stored image is always deleted first and only re-inserted when the picture box has an
    ''' image, so saving with no picture removes the stored one. Only SqlException is caught here;
    ''' any other error reaches the caller.
    ''' </summary>
    Public Sub update_item_image(cmd As SqlCommand, item_code As String)
        Try
            ' The command comes from the caller and may still carry its own parameters, which
            ' would clash with @item_code.
            cmd.Parameters.Clear()
            cmd.CommandText = "delete sc_mast_images where item_code=@item_code"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.ExecuteNonQuery()

            If Not IsNothing(pic_logo.Image) Then
                cmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                Dim AttachedImage As MemoryStream
                AttachedImage = New MemoryStream()
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The image is stored as a Base64 string produced by ImageToBase64, not as raw
                ' bytes.
                Dim str As String = ImageToBase64(pic_logo.Image, 90, 0, 0, False)
                cmd.Parameters.AddWithValue("@img", str)
                cmd.Parameters.AddWithValue("@item_code", item_code)
                cmd.ExecuteNonQuery()
                AttachedImage.Close()
                AttachedImage.Dispose()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Each check stops the save at the first failure, focusing or flagging the field. Flags from
    ''' an earlier attempt stay until ErrorProvider1.Clear runs after a save is attempted.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' A diamond cost that is numeric and nonzero requires a nonzero diamond weight; pearls and
        ' stones below follow the same rule.
        If IsNumeric(txt_diamonds_cost.Text) Then
            If CDbl(txt_diamonds_cost.Text) <> 0 Then
                If IsNull(txt_diamond_weight.Text, 0) = 0 Then
                    MsgBox("Please,enter diamond weight !", "", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, MsgBoxStyle.OkOnly)
                    txt_diamond_weight.Focus()
                    ErrorProvider1.SetError(txt_diamond_weight, "Diamond Weight!")
                    Exit Sub
                End If
            End If
        End If
        If IsNumeric(txt_pearls_cost.Text) Then
            If CDbl(txt_pearls_cost.Text) <> 0 Then
                If IsNull(txt_pearls_weight.Text, 0) = 0 Then
                    MsgBox("Please,enter pearls weight !", "", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, MsgBoxStyle.OkOnly)
                    txt_pearls_weight.Focus()
                    ErrorProvider1.SetError(txt_pearls_weight, "Pearls Weight!")
                    Exit Sub
                End If
            End If
        End If
        If IsNumeric(txt_stone_cost.Text) Then
            If CDbl(txt_stone_cost.Text) <> 0 Then
                If IsNull(txt_stone_weight.Text, 0) = 0 Then
                    MsgBox("Please,enter stone weight !", "", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, MsgBoxStyle.OkOnly)
                    txt_stone_weight.Focus()
                    ErrorProvider1.SetError(txt_stone_weight, "Stone Weight!")
                    Exit Sub
                End If
            End If
        End If
        ' Any gold weight above zero needs a real gold type, because "Non" would be saved as unit
        ' 0.
        If IsNumeric(IsNull(txt_gold_weight.Text, 0)) Then
            If cmb_gold_type.Text = "Non" Then
                If IsNull(txt_gold_weight.Text, 0) > 0 Then
                    MsgBox("Please,choose gold type !", "", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, MsgBoxStyle.OkOnly)
                    ErrorProvider1.SetError(cmb_gold_type, "Gold Type!")
                    Exit Sub
                End If
            End If
        End If
        Dim total_cost As Double
        Dim tag_price As Double
        Dim sales_price As Double
        total_cost = IsNull(txt_total_cost.Text, 0)
        tag_price = IsNull(txt_tag_price.Text, 0)
        sales_price = IsNull(txt_sales_price.Text, 0)
        ' Writes the normalized loss percentage back so the field and the saved value agree.
        txt_loss_perc.Text = IsNull(txt_loss_perc.Text, 0)
        Dim new_jw As New JeweleryItems_Ver2
        new_jw.UpdateDetails_Again = False
        ' Calculate_chew divides by the pearl count, so zero pearls yields an infinite Double that
        ' can show as "∞"; such a value and any non-numeric text are saved as 0.
        If Not IsNumeric(txt_chew.Text) Or IsNull(txt_chew.Text, "") = "∞" Then
            txt_chew.Text = 0
        End If
        Dim unit As Integer
        ' Any text other than "Non" goes to Integer by implicit conversion, and the resulting unit
        ' is passed in two argument positions.
        If cmb_gold_type.Text = "Non" Then
            unit = 0
        Else
            unit = cmb_gold_type.Text
        End If
        ' Doc_ref of the returned object is the saved reference, and "0" is treated below as
        ' nothing saved.
        Dim doc_no As String = new_jw.Save_Document(Nothing,
                      txt_product_no.Text,
                       IsNull(txt_certification.Text, ""),
                       IsNull(txt_total_weight.Text, 0),
                       IsNull(txt_gold_weight.Text, 0),
                       unit,
                       IsNull(txt_gold_cost.Text, 0),
                       IsNull(txt_no_of_pearls.Text, 0),
                       IsNull(txt_pearls_weight.Text, 0),
                       IsNull(txt_pearls_cost.Text, 0),
                       IsNull(txt_chain.Text, 0),
                       unit,
                       IsNull(txt_chew.Text, 0),
                       IsNull(txt_working_charge.Text, 0),
                       IsNull(txt_mStamp.Text, 0),
                       IsNull(txt_lab.Text, 0),
                       IsNull(txt_diamonds_cost.Text, 0),
                       IsNull(txt_other.Text, 0),
                       tag_price,
                       IsNull(txt_total_cost.Text, 0),
                       IsNull(txt_diamond_weight.Text, 0),
                       sales_price,
                       IsNull(txt_price_w_loss.Text, 0),
                       IsNull(txt_loss.Text, 0),
                       IsNull(txt_stone_weight.Text, 0),
                       IsNull(txt_stone_cost.Text, 0),
                       IsNull(txt_stone_fix.Text, 0),
                       IsNull(txt_st_ring.Text, 0),
                       IsNull(txt_laser.Text, 0),
                       IsNull(txt_mStamp.Text, 0),
                       IsNull(txt_dcert.Text, 0),
                       IsNull(txt_rod.Text, 0),
                       0,
                       IsNull(txt_pack.Text, 0),
                       txt_remarks.Text,
                       txt_name.Text,
                       Format(DateTimePicker1.Value, GlobalDatedFromat),
                       Nothing, Me,
                       IsNull(txt_cost_before_loss.Text, 0),
                       IsNull(txt_loss_perc.Text, 0),
                       IsNull(txt_extra_cost_perc.Text, 0),
                       From_Purchase,
                       cmbTaxHeader.SelectedValue, Nothing,
                       cmb_diamond_unit.SelectedValue,
                       cmb_pearls_unit.SelectedValue,
                       cmb_stone_unit.SelectedValue,
                       txt_item_code.Text
                      ).Doc_ref
        'Handles Save Status 
        If doc_no <> "0" Then
            ' The returned reference replaces the product number on the form.
            txt_product_no.Text = doc_no
            ' When the copy button calls this handler, the confirmation message is suppressed.
            If sender IsNot btn_copy Then
                MsgBox("Record Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            If From_Purchase Then
                ' Setting DialogResult closes the form and reports success to the purchase caller.
                DialogResult = DialogResult.OK
            End If
        End If
        ErrorProvider1.Clear()
    End Sub

    ''' <summary>
    ''' Only these seven cost fields are coerced here; each non-numeric entry becomes 0 before the
    ''' total is recomputed.
    ''' </summary>
    Private Sub txt_gold_cost_Validating(sender As Object, e As CancelEventArgs) Handles txt_gold_cost.Validating, txt_pearls_cost.Validating, _
        txt_other.Validating, txt_diamonds_cost.Validating, txt_lab.Validating, txt_working_charge.Validating, txt_pack.Validating
        If Not IsNumeric(sender.text) Then sender.text = 0
        Update_Total_Cost()
    End Sub
    ''' <summary>
    ''' Uses the numeric gold type text, not the gold weight field, as gold_w: chew = gold_w ×
    ''' (gold_w × 88 / 135) / pearls. Example: type 18 with 4 pearls gives 18 × 11.733 / 4 = 52.8.
    ''' With gold_w nonzero and zero pearls the result is infinite, which save resets to 0.
    ''' </summary>
    Sub Calculate_chew()
        Try
            If IsNumeric(cmb_gold_type.Text) Then
                Dim gold_w, no_of_pers As Double
                gold_w = IsNull(cmb_gold_type.Text, 0)
                no_of_pers = IsNull(txt_no_of_pearls.Text, 0)
                ' Both zero would be 0/0, which gives NaN, so this case is set to 0 before
                ' dividing.
                If gold_w = 0 AndAlso no_of_pers = 0 Then
                    txt_chew.Text = 0
                    Exit Sub
                End If
                txt_chew.Text = gold_w * ((gold_w * 88 / 135)) / no_of_pers
            Else
                txt_chew.Text = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub txt_no_of_pearls_Validating(sender As Object, e As CancelEventArgs) Handles txt_no_of_pearls.Validating
        ' Non-numeric pearl counts become 0 before chew is recomputed.
        If Not IsNumeric(sender.text) Then sender.text = 0
        Calculate_chew()
    End Sub
    Public Property dst_item As DataSet
End Class
