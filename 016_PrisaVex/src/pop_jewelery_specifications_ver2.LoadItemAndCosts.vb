' Loads one jewelry specification into the form, exports all specifications to an Excel file, and
' keeps the gold, diamond and stone price, weight and cost boxes consistent as the user edits
' them. For each material, price × weight = cost. Whichever box has keyboard focus is treated as
' the input, and the Focused checks decide which of the other two boxes is recomputed. Changes the
' code makes in unfocused boxes therefore do not start the reverse calculation. The Find button
' clears the form before calling load_item, which fills the boxes from one query, and most edit
' paths end in Update_Total_Cost.
Imports System.ComponentModel
Imports System.Data.SqlClient

Imports GreenTechEventViewer.Code
Imports LanriDex.LanriDex
Imports GreenTechPrint.Global_Print
Imports PrisaVex.Code
Imports PrisaVex.mycon

Partial Public Class pop_jewelery_specifications_ver2
    Inherits MyFrmStyle
    ''' <summary>
    ''' Fills the form from the sc_jewelery_specifications row whose product_no is id, taking the
    ''' item name and tax header from sc_mast and the image from sc_mast_images. Only the first
    ''' returned row is read. When no row is found, only the product number box changes, so callers
    ''' clear the form first. Any error is shown in a message box, and fields already written stay
    ''' filled.
    ''' </summary>
    Public Sub load_item(ByVal id As String)
        Try

            ' dst_item is replaced on every call, so it holds only the latest item's result.
            dst_item = New DataSet
            Dim cn As SqlConnection = GetConnection(60)

            ' name and taxHeaderID use top(1), so several sc_mast rows with the same code yield
            ' one of them. product_no is converted to varchar to compare with the code column.
            Dim sql As String = "select *" _
                & ",(select top(1) name from sc_mast where code=convert(varchar(50),@product_no)) as name" _
                & ",(select top(1) taxHeaderID from sc_mast where code=convert(varchar(50),@product_no)) as taxHeaderID" _
                & ",(select item_image from sc_mast_images where sc_mast_images.item_code=@product_no) as item_image" _
                & ",diamond_unit_id,pearls_unit_id,stone_unit_id " _
                & " from sc_jewelery_specifications where product_no=@product_no ;"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@product_no", id)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_item)
            Dim dt As DataTable = dst_item.Tables(0)
            txt_product_no.Text = id

            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                txt_name.Text = IsNull(dr("name"), "")
                DateTimePicker1.Value = IsNull(dr("production_date"), DateAndTime.Now)
                txt_item_code.Text = IsNull(dr("item_code"), "")
                txt_certification.Text = IsNull(dr("certification_no"), "")
                txt_total_weight.Text = IsNull(dr("total_weight"), 0)
                txt_gold_weight.Text = IsNull(dr("gold_weight"), 0)
                cmb_gold_type.Text = IsNull(dr("carat"), "")
                txt_no_of_pearls.Text = IsNull(dr("no_of_pearls"), 0)
                txt_gold_cost.Focus()
                ' The pearl, diamond and stone blocks each sit in their own Try, so a missing
                ' column or bad value there skips only that block and loading goes on.
                Try
                    txt_pearls_weight.Text = IsNull(dr("pearls_weight"), 0)
                    ' Follows the same focus-then-set order as the diamond and stone blocks below.
                    txt_pearls_cost.Focus()
                    txt_pearls_cost.Text = IsNull(dr("pearls_cost"), 0)

                Catch ex As Exception

                End Try
                txt_chain.Text = IsNull(dr("chain"), 0)
                txt_chew.Text = IsNull(dr("chew"), 0)
                txt_working_charge.Text = IsNull(dr("working_charge"), 0)
                txt_lab.Text = IsNull(dr("lab"), 0)
                Try
                    txt_diamond_weight.Text = IsNull(dr("diamond_weight"), 0)
                    ' The cost box is focused before its text is set. When it accepts focus,
                    ' txt_diamonds_cost_TextChanged treats the stored cost as user input and
                    ' derives the price: cost 3000 over weight 1.5 gives price 2000. The weight is
                    ' written first so that division has its divisor.
                    txt_diamonds_cost.Focus()
                    txt_diamonds_cost.Text = IsNull(dr("diamond_cost"), 0)
                Catch ex As Exception

                End Try
                txt_other.Text = IsNull(dr("other"), 0)
                txt_tag_price.Text = IsNull(dr("tag_price"), 0)
                txt_total_cost.Text = IsNull(dr("total_cost"), 0)


                txt_sales_price.Text = IsNull(dr("sales_price"), 0)
                txt_price_w_loss.Text = IsNull(dr("price_of_gold_loss"), 0)
                ' The loss is loaded before the gold cost, so the price with loss derived from the
                ' cost further down uses this item's loss percentage.
                txt_loss.Text = Format(IsNull(dr("gold_loss"), 0), "0.00")
                Try
                    txt_stone_weight.Text = Format(IsNull(dr("stone_weight"), 0), "0.00")
                    txt_stone_cost.Focus()
                    txt_stone_cost.Text = IsNull(dr("stone_cost"), 0)
                Catch ex As Exception

                End Try
                ' Focusing the gold cost before writing it lets txt_gold_cost_TextChanged, when
                ' focus is accepted, set price = cost ÷ gold weight and overwrite the price with
                ' loss read above. For example, cost 1000, weight 4 and loss 2.50 give price 250
                ' and 1025.
                txt_gold_cost.Focus()
                txt_gold_cost.Text = IsNull(dr("gold_cost"), 0)
                txt_stone_fix.Text = IsNull(dr("stone_fix"), 0)
                txt_st_ring.Text = IsNull(dr("StRing"), 0)
                txt_laser.Text = IsNull(dr("laser"), 0)
                txt_mStamp.Text = IsNull(dr("mstamp"), 0)
                txt_dcert.Text = IsNull(dr("dcert"), 0)
                txt_rod.Text = IsNull(dr("rod"), 0)
                txt_pack.Text = IsNull(dr("pack"), 0)
                txt_remarks.Text = IsNull(dr("remark"), "")
                txt_loss_perc.Text = IsNull(dr("loss_perc"), 0)
                txt_cost_before_loss.Text = IsNull(dr("cost_before_loss_perc"), 0)
                txt_sold_inv.Text = IsNull(dr("sales_invoice"), "")
                cmbTaxHeader.SelectedValue = dr("taxHeaderID")
                ' The image column holds Base64 text, decoded only when the sc_mast_images
                ' subquery returned a value.
                If Not (IsNothing(dr("item_image"))) AndAlso Not (IsDBNull(dr("item_image"))) Then
                    pic_logo.Image = LanriDex.LanriDex.Base64ToImage(dr("item_image"))
                End If
                ' Items saved without unit ids fall back to unit 2 for diamonds, stones and
                ' pearls.
                cmb_diamond_unit.SelectedValue = IsNull(dr("diamond_unit_id"), 2)
                cmb_stone_unit.SelectedValue = IsNull(dr("stone_unit_id"), 2)
                cmb_pearls_unit.SelectedValue = IsNull(dr("pearls_unit_id"), 2)
                ' Recomputes the total from the boxes just filled, after the dependent handlers
                ' above have run.
                Update_Total_Cost()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item finder; only a confirmed dialog with a selected row loads anything. The
    ''' product number box is locked and the form cleared first, because load_item leaves unmatched
    ''' fields untouched.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click
        Dim frm As New frm_find_jewllery_item
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

            If frm.Grid.SelectedRows.Count > 0 Then
                txt_product_no.ReadOnly = True
                clear()
                load_item(frm.Grid.SelectedRows(0).Cells("product_no").Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the import dialog in its version Two mode. Its result is not checked, and the current
    ''' form is not reloaded afterwards.
    ''' </summary>
    Private Sub btn_import_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_import.Click
        Dim frm_jewelers As New frm_import_jewelery_items
        frm_jewelers.Jewelerry_Versions = frm_import_jewelery_items.JeweleryVersion.Two
        frm_jewelers.ShowDialog()

    End Sub

    ''' <summary>
    ''' Exports the listed columns of every specification row, unfiltered, to the chosen .xls path
    ''' through frm_export_item_master. The success message appears only when that form closes with
    ''' OK, and any error goes to the message box.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        Try
            'מציג לי את הודעתSAVE
            Dim SaveFileDialog1 As New SaveFileDialog

            SaveFileDialog1.Filter = "Excel File|*.xls"
            SaveFileDialog1.Title = "Save an Excel File"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim cn As SqlConnection = GetConnection(60)
                Dim sql = "select " _
                    & " product_no," _
                    & " certification_no," _
                    & " total_weight," _
                    & " gold_weight," _
                    & " gold_type," _
                    & " gold_cost," _
                    & " no_of_pearls," _
                    & " pearls_weight," _
                    & " pearls_cost," _
                    & " chain," _
                    & " carat," _
                    & " chew," _
                    & " working_charge," _
                    & " baladyia," _
                    & " lab," _
                    & " diamond_cost," _
                    & " other," _
                    & " tag_price," _
                    & " total_cost," _
                    & " sales_price," _
                    & " diamond_weight" _
                    & " from sc_jewelery_specifications;"

                Dim cmd As New SqlCommand(sql, cn)
                Dim dt As New DataTable("items")

                ' ExecuteReader needs an open connection, so this relies on GetConnection
                ' returning one already open. The connection is closed once the DataTable holds
                ' all rows, before the export form is shown.
                dt.Load(cmd.ExecuteReader)
                cn.Close()


                Dim frm As New frm_export_item_master
                frm.ProcessMode = frm_export_item_master.Process_Mode.Export
                frm.dst_items = dt
                frm.filepath = SaveFileDialog1.FileName

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    MsgBox("Export process completed successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Runs once as the form loads. It sets up the lists, tab, buttons and settings before clear()
    ''' runs last.
    ''' </summary>
    Private Sub pop_jewelery_specifications_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadTaxHeaders(cmbTaxHeader)
        TabControl1.TabPages.Remove(tb_package)
        If From_Purchase Then
            btn_copy.Visible = False
        End If
        Load_units()
        If GetRights(Rights.allow_delete_item_master_Permanently, False) Then
            btn_delete_item.Enabled = True
        Else
            btn_delete_item.Enabled = False
        End If
        ' A missing setting counts as No, and any value other than Yes turns automatic total
        ' weight calculation off.
        Dim val As String = IsNull(get_system_parameter_value("auto_calc_jew_weight"), "No")
        If val = "Yes" Then
            Auto_Calculate_Total_Weight = True
        Else
            Auto_Calculate_Total_Weight = False
        End If
        clear()
    End Sub
    Function GetLossPercentage() As Double
        Dim LossPer As Double
        ' The loss text is read as a percentage, so a loss of 2.50 gives a factor of 1.025, and a
        ' loss of 12 gives 1.12.
        LossPer = 1 + CDec(IsNull(txt_loss.Text, 0)) / 100
        Return LossPer
    End Function
    Sub Calculate_Gold_Cost()
        Try
            ' A cost the user is typing is left alone, because the cost handler works the other
            ' way. Price 250 × weight 4 gives cost 1000, and a loss of 2.50 makes the price with
            ' loss 1025.
            If txt_gold_cost.Focused Then
                Exit Sub
            End If
            txt_gold_cost.Text = 0
            txt_price_w_loss.Text = 0
            txt_gold_cost.Text = Currency(CDec(IsNull(txt_gold_price.Text, 0)) * CDec(IsNull(txt_gold_weight.Text, 0)), False)

            txt_price_w_loss.Text = CType(IsNull(txt_gold_cost.Text, 0), Decimal) * GetLossPercentage()
            Update_Total_Cost()
        Catch ex As Exception
            ' The results are left at 0 and the entered price is kept.
            txt_gold_cost.Text = 0
            txt_price_w_loss.Text = 0
        End Try
    End Sub
    ''' <summary>
    ''' Fires on every weight change, including those made by load_item, so the gold cost follows
    ''' price × weight unless the gold cost box holds focus.
    ''' </summary>
    Private Sub txt_gold_weight_TextChanged(sender As Object, e As EventArgs) Handles txt_gold_weight.TextChanged
        Calculate_Gold_Cost()

    End Sub

    Private Sub txt_gold_price_TextChanged(sender As Object, e As EventArgs) Handles txt_gold_price.TextChanged
        Calculate_Gold_Cost()

    End Sub
    Private Sub txt_gold_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_gold_cost.TextChanged
        If txt_gold_cost.Focused Then
            Try
                txt_price_w_loss.Text = 0
                ' A gold weight of 0 makes the decimal division throw. The catch then leaves the
                ' gold price as it was and the price with loss at the 0 written just above.
                txt_gold_price.Text = Currency(CDec(IsNull(txt_gold_cost.Text, 0)) / CDec(IsNull(txt_gold_weight.Text, 0)), False)
                txt_price_w_loss.Text = CType(IsNull(txt_gold_cost.Text, 0), Decimal) * GetLossPercentage()
            Catch ex As Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' A positive cost yields price = cost ÷ weight; otherwise cost = price × weight, so cost 0,
    ''' price 2000 and weight 1.5 give cost 3000. Nothing is recomputed while the cost box has
    ''' focus, and Update_Total_Cost runs even when the arithmetic throws.
    ''' </summary>
    Sub Calculate_Diamond_Cost()
        Try
            If txt_diamonds_cost.Focused Then
                Exit Sub
            End If
            If IsNull(txt_diamonds_cost.Text, 0) > 0 Then
                txt_diamond_price.Text = Currency(CDec(IsNull(txt_diamonds_cost.Text, 0)) / CDec(IsNull(txt_diamond_weight.Text, 0)), False)
            Else
                ' Because the cost is zeroed first, a non-numeric price or weight leaves it at 0
                ' once the exception is swallowed.
                txt_diamonds_cost.Text = 0
                txt_diamonds_cost.Text = Currency(CDec(IsNull(txt_diamond_price.Text, 0)) * CDec(IsNull(txt_diamond_weight.Text, 0)), False)
            End If

        Catch ex As Exception
        End Try
        Update_Total_Cost()

    End Sub
    ''' <summary>
    ''' Acts only while the user types in the weight box. The cost is reset to 0 and rebuilt only
    ''' when the price is numeric and the weight positive, so price 2000 with weight 0 leaves cost
    ''' 0.
    ''' </summary>
    Private Sub txt_diamond_weight_TextChanged(sender As Object, e As EventArgs) Handles txt_diamond_weight.TextChanged
        ' Writing the cost from here does not fire the cost handler's back-calculation, because
        ' that handler checks its own focus; this prevents a loop.
        If txt_diamond_weight.Focused Then
            Try
                txt_diamonds_cost.Text = 0
                If IsNumeric(txt_diamond_price.Text) Then
                    If IsNull(txt_diamond_weight.Text, 0) > 0 Then
                        txt_diamonds_cost.Text = Currency(CDec(IsNull(txt_diamond_price.Text, 0)) * CDec(IsNull(txt_diamond_weight.Text, 0)), False)
                    End If
                End If

            Catch ex As Exception
            End Try
            Update_Total_Cost()

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the weight handler for the price box: cost = price × weight when the weight is
    ''' numeric and the price positive, otherwise 0.
    ''' </summary>
    Private Sub txt_diamond_price_TextChanged(sender As Object, e As EventArgs) Handles txt_diamond_price.TextChanged
        If txt_diamond_price.Focused Then
            Try
                txt_diamonds_cost.Text = 0
                If IsNumeric(txt_diamond_weight.Text) Then
                    If IsNull(txt_diamond_price.Text, 0) > 0 Then
                        txt_diamonds_cost.Text = Currency(CDec(IsNull(txt_diamond_price.Text, 0)) * CDec(IsNull(txt_diamond_weight.Text, 0)), False)
                    End If
                End If

            Catch ex As Exception
            End Try
            Update_Total_Cost()
        End If
    End Sub
    ''' <summary>
    ''' Typing a cost back-computes the price after resetting it to 0. Cost 3000 with weight 1.5
    ''' gives 2000, while a weight of 0 (division throws) or a cost that is not positive leaves the
    ''' price at 0.
    ''' </summary>
    Private Sub txt_diamonds_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_diamonds_cost.TextChanged
        If txt_diamonds_cost.Focused Then
            Try
                txt_diamond_price.Text = 0
                If IsNumeric(txt_diamond_weight.Text) Then
                    If IsNull(txt_diamonds_cost.Text, 0) > 0 Then
                        txt_diamond_price.Text = Currency(CDec(IsNull(txt_diamonds_cost.Text, 0)) / CDec(IsNull(txt_diamond_weight.Text, 0)), False)
                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub
    ''' <summary>
    ''' Applies the same rule as Calculate_Diamond_Cost to the stone boxes, and is skipped while the
    ''' stone cost box has focus.
    ''' </summary>
    Sub Calculate_stone_Cost()
        Try
            If txt_stone_cost.Focused Then
                Exit Sub
            End If
            If IsNull(txt_stone_cost.Text, 0) > 0 Then
                txt_stone_price.Text = Currency(CDec(IsNull(txt_stone_cost.Text, 0)) / CDec(IsNull(txt_stone_weight.Text, 0)), False)
            Else
                txt_stone_cost.Text = 0
                txt_stone_cost.Text = Currency(CDec(IsNull(txt_stone_price.Text, 0)) * CDec(IsNull(txt_stone_weight.Text, 0)), False)
            End If

        Catch ex As Exception

        End Try
        Update_Total_Cost()

    End Sub
    ''' <summary>
    ''' The stone handlers mirror the diamond ones, and each acts only when its own box has focus.
    ''' </summary>
    Private Sub txt_stone_weight_TextChanged(sender As Object, e As EventArgs) Handles txt_stone_weight.TextChanged
        If txt_stone_weight.Focused Then
            Try
                txt_stone_cost.Text = 0
                If IsNumeric(txt_stone_price.Text) Then
                    If IsNull(txt_stone_weight.Text, 0) > 0 Then
                        txt_stone_cost.Text = Currency(CDec(IsNull(txt_stone_price.Text, 0)) * CDec(IsNull(txt_stone_weight.Text, 0)), False)
                    End If
                End If

            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    Private Sub txt_stone_price_TextChanged(sender As Object, e As EventArgs) Handles txt_stone_price.TextChanged
        If txt_stone_price.Focused Then
            Try
                txt_stone_cost.Text = 0
                If IsNumeric(txt_stone_weight.Text) Then
                    If IsNull(txt_stone_price.Text, 0) > 0 Then
                        txt_stone_cost.Text = Currency(CDec(IsNull(txt_stone_price.Text, 0)) * CDec(IsNull(txt_stone_weight.Text, 0)), False)
                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    Private Sub txt_stone_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_stone_cost.TextChanged
        If txt_stone_cost.Focused Then
            Try
                txt_stone_price.Text = 0
                If IsNumeric(txt_stone_weight.Text) Then
                    If IsNull(txt_stone_cost.Text, 0) > 0 Then
                        ' With stone weight 2 and cost 500, the price becomes 250; a weight of 0
                        ' throws, and the price stays at the 0 written above.
                        txt_stone_price.Text = Currency(CDec(IsNull(txt_stone_cost.Text, 0)) / CDec(IsNull(txt_stone_weight.Text, 0)), False)
                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    Sub Calculat_CP()
        Try

            Dim GC As Double = IsNull(txt_gold_cost.Text, 0)
            Dim DC As Double = IsNull(txt_diamonds_cost.Text, 0)
            Dim SC As Double = IsNull(txt_stone_cost.Text, 0)
            Dim PC As Double = IsNull(txt_pearls_cost.Text, 0)
            Dim WC As Double = IsNull(txt_working_charge.Text, 0)
            Dim Fix As Double = IsNull(txt_stone_fix.Text, 0)
            Dim StR As Double = IsNull(txt_st_ring.Text, 0)
            Dim Laser As Double = IsNull(txt_laser.Text, 0)
            Dim mStamp As Double = IsNull(txt_mStamp.Text, 0)
            Dim Dcert As Double = IsNull(txt_dcert.Text, 0)
            Dim Rod As Double = IsNull(txt_rod.Text, 0)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub pop_jewelery_specifications_ver2_Invalidated(sender As Object, e As InvalidateEventArgs) Handles Me.Invalidated

    End Sub

    ''' <summary>
    ''' Every key release the form receives refreshes the total.
    ''' </summary>
    Private Sub pop_jewelery_specifications_ver2_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Calculat_CP()
        Update_Total_Cost()
    End Sub

    ''' <summary>
    ''' Refreshes the total on every change to the pack box, including the one load_item makes,
    ''' regardless of focus.
    ''' </summary>
    Private Sub txt_pack_TextChanged(sender As Object, e As EventArgs) Handles txt_pack.TextChanged
        Update_Total_Cost()
    End Sub
End Class
