' Manages an item master form's price-list grid, item image, package items, Excel export, item
' delete and package copy. Typed price-grid values are normalised in dg_price_list_CellParsing:
' percentages become markups over buy_price, and bad amounts are clamped.
' dg_price_list_CellValueChanged then calls Factor_Changed. Factor_Changed refreshes
' txt_stock_price from the highest-factor row of dt_price_list and, when that row was edited,
' rescales every smaller-factor row from it. dt_price_list and dst_item are the shared in-memory
' state. Delete_Item removes every table's rows for a code in one transaction, and the toolbar
' delete then re-keys dst_item to a freshly generated code.
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    Private Sub dg_price_list_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_price_list.CellParsing
        ' Header-row parses carry RowIndex -1 and are ignored.
        If e.RowIndex = -1 Then Return

        ' Columns whose name contains "PR/" are the sell-price columns, the same test
        ' Get_All_Price_Columns uses.
        If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then
            Dim Precent, Single_Value, Precent_value As Double
            ' A value such as "10%" is read as a markup on the row's buy_price. With buy_price 50,
            ' this gives 50 * 10 / 100 = 5, and 5 + 50 = 55, which is passed through Code.Currency
            ' and stored as a Double.
            If IsNull(e.Value, "0").ToString.Contains("%") AndAlso IsNumeric(Replace(IsNull(e.Value, "0").ToString, "%", "")) Then
                Precent_value = ((IsNull(dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value, 0) * Replace(IsNull(e.Value, "0"), "%", "") / 100))
                Precent = CDbl(Code.Currency(Precent_value + IsNull(dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value, 0), False))
                e.Value = Precent
            End If
            ' Text left unconverted by the percent branch, such as "abc", is replaced with 0.
            If Not IsNumeric(e.Value) Then
                Single_Value = 0
                e.Value = Single_Value
            End If
            ' Negative prices are clamped to 0, so -5 is stored as 0.
            If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                Single_Value = 0
                e.Value = Single_Value
            End If
            ' Setting ParsingApplied tells the grid to keep e.Value as set here instead of running
            ' its own conversion.
            e.ParsingApplied = True

        End If
        ' buy_price is clamped to 0 and Factor to 1. Factor is a divisor in Factor_Changed and in
        ' the CellValueChanged rescale, so it must stay positive.
        Select Case e.ColumnIndex
            Case dg_price_list.Columns("buy_price").Index
                If Not IsNumeric(e.Value) Then
                    Dim demical_factor As Decimal
                    demical_factor = 0
                    e.Value = demical_factor
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    Dim demical_factor As Decimal
                    demical_factor = 0
                    e.Value = demical_factor
                End If
                e.ParsingApplied = True
            Case dg_price_list.Columns("Factor").Index
                If Not IsNumeric(e.Value) Then
                    Dim demical_factor As Decimal
                    demical_factor = 1
                    e.Value = demical_factor
                End If
                ' Both 0 and -3 become 1 here, and so does any non-numeric text.
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                    Dim demical_factor As Decimal
                    demical_factor = 1
                    e.Value = demical_factor
                End If
                e.ParsingApplied = True
        End Select
        ' Both handlers are called directly after every non-header parse, whichever column was
        ' edited.
        txt_on_hand_TextChanged(Me, New EventArgs())
        TextBox8_Validated(Me, New EventArgs())
    End Sub
    ''' <summary>
    ''' Runs after a committed cell value. Edits to factor, buy_price or any "PR/" column send the
    ''' row through Factor_Changed.
    ''' </summary>
    Private Sub dg_price_list_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_price_list.CellValueChanged
        Try
            If e.RowIndex <> -1 Then
                If Not IsNothing(dg_price_list.CurrentRow) Then
                    If dg_price_list.Rows.Count > 0 Then


                        Select Case e.ColumnIndex
                            Case dg_price_list.Columns("factor").Index
                                ' Pending edits are committed in dt_price_list so its rows are in
                                ' their accepted state before Factor_Changed selects and rewrites
                                ' them.
                                dt_price_list.AcceptChanges()
                                Factor_Changed(e)
                                ' Takes the row with the smallest other factor and scales its price
                                ' per piece by the new factor, e.g. 2.00 × 12 = 24.00. Assigning
                                ' buy_price raises this handler again through the buy_price case,
                                ' so Factor_Changed runs a second time with the new price.
                                Dim rows() As DataRow = dt_price_list.Select("factor<>" & dg_price_list.Rows(e.RowIndex).Cells("factor").Value, "factor")
                                If rows.Length > 0 Then
                                    dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value = (rows(0).Item("buy_price") / rows(0).Item("factor") * dg_price_list.Rows(e.RowIndex).Cells("factor").Value)
                                End If

                            Case dg_price_list.Columns("buy_price").Index
                                dt_price_list.AcceptChanges()
                                Factor_Changed(e)

                        End Select

                        ' A "PR/" column name never equals factor or buy_price, so this block and
                        ' the Select Case above do not both run for one edit.
                        If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then
                            dt_price_list.AcceptChanges()
                            Factor_Changed(e)
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' Exceptions raised inside the grid event, including ones from Factor_Changed, are
            ' shown in a message rather than propagated.
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Collects every "PR/" column name of dt_price_list into a comma-joined string, then splits
    ''' it. With no such column, the result is an empty array rather than Nothing.
    ''' </summary>
    Public Function Get_All_Price_Columns() As String()
        Dim Columns As String
        For Each item As DataColumn In dt_price_list.Columns
            If item.ColumnName.ToString.Contains("PR/") Then
                ' Columns starts as Nothing, which marks that no name has been added yet.
                If IsNothing(Columns) Then
                    Columns = item.ColumnName
                Else
                    Columns &= "," & item.ColumnName
                End If
            End If
        Next
        If IsNothing(Columns) Then Return New String() {}
        Return Columns.Split(",")
    End Function
    ''' <summary>
    ''' Recomputes txt_stock_price as price per unit of the highest factor. When the edited grid row
    ''' holds that highest factor, it also rescales buy_price and every price column of each
    ''' lower-factor row.
    ''' </summary>
    Sub Factor_Changed(ByVal e As DataGridViewCellEventArgs)
        Dim row() As DataRow
        ' Sorting by factor DESC puts the highest-factor row in row(0). This needs at least one
        ' row, which the caller's Rows.Count check provides.
        row = dt_price_list.Select("", "factor DESC")
        Dim High_Factor As Double = IsNull(row(0).Item("factor"), 0)
        ' Only an edit on the highest-factor row is copied to the other rows; edits elsewhere only
        ' refresh the stock price.
        If IsNull(dg_price_list.Rows(e.RowIndex).Cells("factor").Value, 0) = High_Factor Then
            If High_Factor > 0 Then
                ' Per-unit price is buy_price divided by factor: for buy_price 120 at factor 12,
                ' this gives 10.
                txt_stock_price.Text = Code.Currency(IsNull(row(0).Item("buy_price"), 0) / row(0).Item("factor"), True)
            Else
                txt_stock_price.Text = 0
            End If

            Dim All_PriceColumns() As String = Get_All_Price_Columns()
            ' Every row with a smaller factor gets the per-unit price times its own factor. With
            ' 10 per unit, a factor-6 row gets buy_price 60.
            For Each r As DataRow In dt_price_list.Select("factor <" & row(0).Item("factor"))
                ' A zero top factor would make the division fail, so that case rescales nothing.
                If IsNull(row(0).Item("factor"), 0) <> 0 Then
                    r.Item("buy_price") = (IsNull(row(0).Item("buy_price"), 0) / row(0).Item("factor")) * r.Item("factor")
                    For Each Col As String In All_PriceColumns
                        ' Each price column is scaled the same way. A value of 180 at factor 12 is
                        ' 15 per unit, so a factor-6 row gets 90 after Code.Currency.
                        r.Item(Col) = Code.Currency(Val((IsNull(row(0).Item(Col), 0) / row(0).Item("factor")) * r.Item("factor")), False)
                    Next
                End If
            Next
        Else
            ' Non-top rows only refresh the stock price text; no other row is changed.
            If High_Factor > 0 Then
                txt_stock_price.Text = Code.Currency(IsNull(row(0).Item("buy_price"), 0) / row(0).Item("factor"), True)
            Else
                txt_stock_price.Text = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' A change in average cost reruns the on-hand handler so its dependent values are
    ''' recalculated.
    ''' </summary>
    Private Sub txt_avg_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_avg_cost.TextChanged
        txt_on_hand_TextChanged(sender, New EventArgs())
    End Sub
    ''' <summary>
    ''' Generates a barcode only when the first selected cell lies in the barcode column. The value
    ''' is written to the grid's current row.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If dg_price_list.SelectedCells.Count > 0 Then
            If dg_price_list.SelectedCells(0).ColumnIndex = dg_price_list.Columns("barcode").Index Then
                Select Case cmb_item_type.Text
                    ' Weighed item types use Weight_Barcode_Length, and all other types use
                    ' Stock_Barcode_Length.
                    Case "Weighed", "Weighed Assembly"
                        dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Connect, cmb_item_type.Text, Weight_Barcode_Length)
                    Case Else
                        dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Connect, cmb_item_type.Text, Stock_Barcode_Length)
                End Select

                ' Ends the edit so the generated barcode is pushed from the grid into its bound
                ' row.
                dg_price_list.EndEdit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds an item-master query from the choices made in the export wizard, loads it into a
    ''' DataTable, and writes it to the Excel file chosen by the user.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            Dim Frmodal As New frm_export_item_master_wizard()
            If Frmodal.ShowDialog() = DialogResult.OK Then
                ' The inner join keeps only items with a price-detail row. The left join to SC_QTY
                ' yields one row per stock location and still keeps items with no quantity record.
                ' group_a is the parent name of the item's group, and group_b is the group's own
                ' name.
                Dim sqlView As String = "SELECT        SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ar_descr,(SELECT  TOP (1) NAME   FROM SC_GROUPS  WHERE        (CODE = SC_MAST.GROUP_A)) AS group_b, " &
                 " (SELECT        TOP (1) NAME    FROM SC_GROUPS AS SC_GROUPS_2   WHERE        (CODE =" &
                 "    (SELECT        TOP (1) PARENT   FROM    SC_GROUPS AS SC_GROUPS_1 WHERE        (CODE = SC_MAST.GROUP_A)))) AS group_a, SC_MAST.Stock_type, SC_MAST.open_price,SC_MAST.saleable,SC_MAST.taxHeaderID,SO_sALES_DETAIL.factor, SO_sALES_DETAIL.barcode, SO_sALES_DETAIL.Price_Code, SC_MAST.B_UNIT AS buy_unit, SO_sALES_DETAIL.buy_price , SC_MAST.S_UNIT AS sell_unit, SO_sALES_DETAIL.CUR_PRICE AS sell_price, '' AS status, SC_QTY.QTY AS on_hand, SC_QTY.LOCN AS storecode FROM            SC_MAST INNER JOIN   " &
                 " SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN   " &
                 " SC_QTY ON SC_MAST.code = SC_QTY.item_code  "
                ' Each wizard method's returned text is appended after this WHERE clause in a
                ' fixed order.
                sqlView &= " where SO_sALES_DETAIL.price_code =@price_code"
                sqlView &= Frmodal.Get_On_Hand()
                sqlView &= Frmodal.get_purchase_vat()
                sqlView &= Frmodal.get_salable_items()
                sqlView &= Frmodal.get_sales_vat()
                sqlView &= Frmodal.Get_Selected_Group()

                Dim frmfilepath As SaveFileDialog = New SaveFileDialog() With {
       .Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr",
       .FileName = "Max Solutions Exported Item Master " & Format(Now, "dd MMM yyyy HH mm ss").ToString
    }
                If frmfilepath.ShowDialog() = DialogResult.OK Then
                    Dim searchcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sqlView, Connect)
                    ' The price list selected in the wizard is the parameter; an empty string is
                    ' sent when nothing is selected.
                    searchcmd.Parameters.AddWithValue("@price_code", CStr(If(Frmodal.cmb_price_list.SelectedValue, "")))

                    Dim da As DataTable = New DataTable("items")
                    da.Load(searchcmd.ExecuteReader)
                    Dim frm As frm_export_item_master = New frm_export_item_master() With {
           .ProcessMode = frm_export_item_master.Process_Mode.Export,
           .dst_items = da,
           .filepath = frmfilepath.FileName
        }
                    ' The export form is shown modelessly while Dataset_To_Excel runs, and it is
                    ' closed only when the export reports success.
                    frm.Show()

                    If frm.Dataset_To_Excel(da) = True Then
                        Code.MsgBox("Export process completed successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        frm.Close()
                    End If

                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' When chk_remove is checked, clicking a package row removes the matching row from the
    ''' "package" table and reloads the items.
    ''' </summary>
    Private Sub dg_package_items_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellClick
        If chk_remove.Checked = True Then

            If e.RowIndex >= 0 Then
                Dim current_row As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
                ' The match uses package_id, item_code and price_list together, built as a quoted
                ' string filter.
                Dim current_r() As DataRow = dst_item.Tables("package").Select("package_id='" & current_row.Cells("package_id").Value & "' and item_code='" & current_row.Cells("item_code").Value & "' and price_list='" & current_row.Cells("price_list").Value & "'")
                If current_r.Length > 0 Then
                    ' Rows.Remove drops the row outright instead of marking it deleted, so the row
                    ' is gone from the table after AcceptChanges.
                    dst_item.Tables("package").Rows.Remove(current_r(0))
                    dst_item.Tables("package").AcceptChanges()
                    dg_package_items.EndEdit()
                    dg_package_items.Refresh()
                    dst_item.AcceptChanges()
                    Load_items()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Uses the caller's command, keeping its connection and any transaction. Replaces the stored
    ''' image for txt_item_code by deleting all existing rows first, then inserting the current
    ''' picture only if one is set. With no picture, the stored image is removed.
    ''' </summary>
    Sub update_item_image(ByVal cmd As SqlClient.SqlCommand)
        Try
            ' Clears parameters left by the caller's earlier statements so @item_code is not added
            ' twice.
            cmd.Parameters.Clear()

            cmd.CommandText = "DELETE FROM sc_mast_images WHERE item_code=@item_code"

            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
            cmd.ExecuteNonQuery()

            If Not IsNothing(pic_logo.Image) Then
                cmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                Dim memory As New IO.MemoryStream


                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
                ' Size -1 makes the parameter NVARCHAR(MAX); the image is stored as Base64 text
                ' produced by ImageToBase64.
                cmd.Parameters.Add("@img", SqlDbType.NVarChar, -1).Value = LanriDex.LanriDex.ImageToBase64(pic_logo.Image, 90, 0, 0, False)
                cmd.ExecuteNonQuery()
                memory.Close()
                memory.Dispose()
            End If
        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' The error is shown and then rethrown, so the caller's own error handling still runs.
            Throw
        End Try
    End Sub
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles btn_Browse.Click
        Try
            OpenFileDialog3.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *.png"
            Dim result As DialogResult = Me.OpenFileDialog3.ShowDialog()

            If result = DialogResult.OK Then
                If Me.OpenFileDialog3.FileName <> "" Then
                    ' The previous image is disposed only after the new one is assigned, so the
                    ' PictureBox never holds a disposed image. Image.FromFile keeps the file open
                    ' until that image is disposed.
                    Dim old_image As Image = pic_logo.Image
                    pic_logo.Image = Image.FromFile(Me.OpenFileDialog3.FileName)
                    If old_image IsNot Nothing Then old_image.Dispose()
                End If


            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the picture and disposes the old image. update_item_image then deletes the stored
    ''' image on the next save.
    ''' </summary>
    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles btn_reset.Click
        Dim old_image As Image = pic_logo.Image
        pic_logo.Image = Nothing
        If old_image IsNot Nothing Then old_image.Dispose()
    End Sub
    Private Sub txt_group_code_TextChanged(sender As Object, e As EventArgs) Handles txt_group_code.TextChanged
        Valid_Group_Code(txt_group_code.Text)
    End Sub

    ''' <summary>
    ''' When CheckUsed_Accont returns True for the typed code, txt_on_hand becomes read-only;
    ''' otherwise it is editable.
    ''' </summary>
    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        If CheckUsed_Accont(txt_item_code.Text, False, False) Then
            txt_on_hand.ReadOnly = True
        Else
            txt_on_hand.ReadOnly = False
        End If
    End Sub


    ''' <summary>
    ''' Package quantities must be positive: non-numeric text, 0 and negative values all become 1.
    ''' </summary>
    Private Sub dg_package_items_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_package_items.CellParsing
        Select Case e.ColumnIndex
            Case dg_package_items.Columns("qty").Index
                If Not IsNumeric(e.Value) Then
                    Dim demical_factor As Decimal
                    demical_factor = 1
                    e.Value = demical_factor
                End If
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                    Dim demical_factor As Decimal
                    demical_factor = 1
                    e.Value = demical_factor
                End If
                e.ParsingApplied = True

        End Select
    End Sub

    Private Sub cmb_price_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_price_list.SelectedIndexChanged
        Load_items()
    End Sub
    Private Sub btn_item_history_Click(sender As Object, e As EventArgs) Handles btn_item_history.Click

        Dim ffrm As New frm_item_history With {
            .Item_Code = txt_item_code.Text
        }
        ffrm.txt_item_name.Text = txt_en_name.Text
        ffrm.ShowDialog()
    End Sub
    ''' <summary>
    ''' All deletes go in one batch, including SC_TRAN, SC_STAT and SC_Qty history, under one
    ''' transaction, so a failing statement rolls back the ones before it. Returns False on failure.
    ''' </summary>
    Public Function Delete_Item(ByVal item_code As String) As Boolean
        ' tr starts as Nothing so the Catch block can tell whether a transaction was ever begun.
        Dim tr As SqlClient.SqlTransaction = Nothing
        Try
            Dim cmd_sqlcommand As SqlClient.SqlCommand
            Dim cn As SqlClient.SqlConnection = Connect()
            Dim sqls As String = ""
            ' All statements run as one batch in a single command and share the one @ITEM_CODE
            ' parameter.
            sqls = "DELETE FROM SC_MAST WHERE code=@ITEM_CODE;"
            sqls &= "DELETE FROM SC_BAR_CODE WHERE ITEM_CODE=@ITEM_CODE;"
            sqls &= "DELETE FROM SO_SALES_DETAIL WHERE ITEM_CODE=@ITEM_CODE ;"
            sqls &= "DELETE FROM sc_packages_items WHERE ITEM_CODE=@ITEM_CODE;"
            sqls &= "DELETE FROM sc_mast_images WHERE ITEM_CODE=@ITEM_CODE;"
            sqls &= "DELETE FROM SC_TRAN WHERE ITEM=@ITEM_CODE;"
            sqls &= "delete FROM SC_STAT  WHERE item=@ITEM_CODE;"
            sqls &= "delete FROM SC_Qty  WHERE item_code=@ITEM_CODE;"
            tr = cn.BeginTransaction()
            cmd_sqlcommand = New SqlClient.SqlCommand(sqls, cn, tr)
            cmd_sqlcommand.CommandType = CommandType.Text
            cmd_sqlcommand.Parameters.AddWithValue("@ITEM_CODE", item_code)

            cmd_sqlcommand.ExecuteNonQuery()
            tr.Commit()
            cmd_sqlcommand.Dispose()
            Return True
        Catch ex As Exception
            ' After a commit or rollback, a SqlTransaction's Connection is Nothing, so this rolls
            ' back only a transaction that is still open.
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the package rows of another item into table "copy", adding each component's name
    ''' through a subquery. On error it shows the message and returns Nothing, which Button8_Click_1
    ''' checks.
    ''' </summary>
    Public Function Copy_From(ByVal from_item_code As String) As DataSet
        Try

            Dim sqls As String = "Select (Select name from sc_mast where code=item_code) As item_name,* from sc_packages_items where main_item_code=@item_code"
            Dim sqlcm As SqlClient.SqlCommand = New SqlClient.SqlCommand(sqls, Connect())
            sqlcm.Parameters.AddWithValue("@item_code", from_item_code)
            sqlcm.CommandType = CommandType.Text
            Dim ds As DataSet = New DataSet
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(sqlcm)
            da.Fill(ds, "copy")
            da.Dispose()
            sqlcm.Dispose()
            Copy_From = ds
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Picks an item in the help dialog and copies its package rows onto the current item, skipping
    ''' package_ids already present, then reloads the form's lists.
    ''' </summary>
    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click
        Dim Itemhelp As New Items_HelpBarcode(False, "ExpiryItem,Stocking,Assembly,Weighed,Service,Specific id,Weighed Assembly", False)
        Itemhelp.Find_Item_Master = False
        Itemhelp.CheckBox1.Checked = False
        Itemhelp.BringToFront()
        Itemhelp.TXTFIND.Focus()
        If Itemhelp.ShowDialog = DialogResult.OK Then
            ' The code comes from the first selected row of the help dialog's grid.
            Dim Ds As DataSet = Copy_From(Itemhelp.DataGridView1.SelectedRows(0).Cells("code").Value)
            If IsNothing(Ds) Then Exit Sub
            For Each r As DataRow In Ds.Tables("copy").Rows
                ' Each copied row is re-pointed to the current item code before it is added.
                r("main_item_code") = txt_item_code.Text
                ' Duplicates are judged by package_id alone; an existing package_id keeps the
                ' current item's row.
                If dst_item.Tables("package").Select("package_id='" & r("package_id") & "'").Length = 0 Then
                    Dim newrow As DataRow = dst_item.Tables("package").Rows.Add()
                    For Each col As DataColumn In dst_item.Tables("package").Columns
                        ' Only columns present in both tables are copied; any other column of the
                        ' new row keeps its default value.
                        If Ds.Tables("copy").Columns.Contains(col.ColumnName) Then
                            newrow.Item(col.ColumnName) = r.Item(col.ColumnName)
                        End If
                    Next
                End If
            Next
            Load_All()
            load_groups(False)
            Load_items()
        End If
    End Sub
    ''' <summary>
    ''' Each import menu opens its import form modally and then refreshes the unit list with
    ''' fill_unit_master.
    ''' </summary>
    Private Sub RetailMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetailMenuToolStripMenuItem.Click
        Dim frmimportitems As New frm_imports_items()
        frmimportitems.ShowDialog()
        fill_unit_master()
    End Sub
    Private Sub LaundryMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaundryMenuToolStripMenuItem.Click
        Dim frmimportitems As New frm_imports_items_laundry()
        frmimportitems.ShowDialog()
        fill_unit_master()
    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim frmimportitems As New frm_imports_items_stationary()
        frmimportitems.ShowDialog()
        fill_unit_master()
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            ' Deletion stops when CheckUsed_Accont returns True for the current code.
            If CheckUsed_Accont(txt_item_code.Text, True, True) = True Then Exit Sub
            If Code.MsgBox("Are You Sure You Want Delete This Record?" _
                        , "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


                ' Delete_Item catches and shows its own errors; when the delete failed it returns
                ' False and nothing below runs.
                If Not Delete_Item(txt_item_code.Text) Then Exit Sub
                ' After deletion, a new code is generated and written into the rows of dst_item's
                ' first table, "codelist" and "images". The form keeps the deleted item's data as
                ' a new item, as the final message says.
                txt_item_code.Text = Code.Auto_Generate("IM")

                If Not IsNothing(dst_item) Then
                    For Each r As DataRow In dst_item.Tables(0).Rows
                        r("code") = txt_item_code.Text
                    Next
                    For Each r As DataRow In dst_item.Tables("codelist").Rows
                        r("item_code") = txt_item_code.Text
                    Next
                    For Each r As DataRow In dst_item.Tables("images").Rows
                        r("item_code") = txt_item_code.Text
                    Next

                End If
                ' On-hand becomes editable again and average cost resets to 0 for the re-keyed
                ' item.
                txt_on_hand.Enabled = True
                txt_avg_cost.Text = 0
                txt_on_hand.ReadOnly = False
                Code.MsgBox("One Record Deleted Successfully, And Copied To New Item", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If

        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failing statement in this handler be skipped silently.
    ''' </summary>
    Private Sub dg_package_items_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellValueChanged
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        If IsNothing(dst_item) = False Then
            If dst_item.Tables.Count > 0 Then
                If dst_item.Tables(1).Rows.Count > 0 Then
                    Dim current_row As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
                    ' dst_item's second table is matched on package_id and price_list only,
                    ' without the item_code used by the remove handler.
                    Dim rows() As DataRow = dst_item.Tables(1).Select("package_id='" & current_row.Cells("package_id").Value & "' and price_list='" & current_row.Cells("price_list").Value & "'")
                    If rows.Length > 0 Then
                        ' The edited qty and item_price are copied into the first matching data
                        ' row and then accepted.
                        rows(0).Item("qty") = current_row.Cells("qty").Value
                        rows(0).Item("item_price") = current_row.Cells("item_price").Value
                        dst_item.AcceptChanges()
                    End If
                End If
            End If
        End If
    End Sub
End Class
