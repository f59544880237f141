' Handles the pharmacy item master form's grid edits, item image, Excel export, item deletion and
' copying of package components from another item. Price-list rows are kept in proportion to the
' unit with the largest factor by Factor_Changed. Package rows in dst_item are edited, removed or
' copied in through Copy_From, and Load_items then redraws them. Deletion removes the item from
' the related tables in one transaction and then points the form's loaded data at a fresh item
' code. update_item_image runs on a command supplied by the caller, and export builds its query
' from the export wizard's filters before passing the result table to the export form.
Imports System.Data.SqlClient

Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle

    Public Sub Factor_Changed(e As DataGridViewCellEventArgs)

        ' Sorting by factor descending puts the largest unit first, so bigunit(0) is the reference
        ' row for every later calculation; the empty filter selects all rows.
        Dim bigunit() As DataRow = dt_price_list.Select("", "factor DESC")

        Dim bigunitfactor As Double = mycon.IsNull(bigunit(0)("factor"), 0)

        ' Only an edit to the row holding the largest factor rescales the smaller units; an edit
        ' to any other row refreshes only the stock price.
        If mycon.IsNull(dg_price_list.Rows(e.RowIndex).Cells("factor").Value, 0) = bigunitfactor Then
            If bigunitfactor > 0 Then
                ' The stock price is the cost of one factor-1 unit: for example, a largest unit
                ' with factor 12 and buy_price 24 gives 2.
                txt_stock_price.Text = Code.Currency(mycon.IsNull(bigunit(0)("buy_price"), 0) / bigunit(0)("factor"), True)
            Else
                txt_stock_price.Text = 0
            End If

            'recalculate all price list 
            Dim arr() As String = Get_All_Price_Columns()
            ' Only rows with a smaller factor are rescaled, so the reference row and any row tied
            ' with it keep their values.
            Dim dd() As DataRow = dt_price_list.Select("factor <" & bigunit(0)("factor"))

            For Each dr As DataRow In dd
                If mycon.IsNull(bigunit(0)("factor"), 0) <> 0 Then
                    ' Scales the per-unit cost up to this row's factor: with the reference 24 / 12
                    ' = 2, a row of factor 6 gets buy_price 12.
                    dr("buy_price") = (mycon.IsNull(bigunit(0)("buy_price"), 0) / bigunit(0)("factor")) * dr("factor")
                    For Each col As String In arr
                        ' Each price column is scaled the same way: a reference price of 36 with
                        ' factor 12 gives a factor-6 row 36 / 12 * 6 = 18.
                        dr(col) = Code.Currency(Val((mycon.IsNull(bigunit(0)(col), 0) / bigunit(0)("factor")) * dr("factor")), False)
                    Next
                End If
            Next
        Else
            If bigunitfactor > 0 Then
                txt_stock_price.Text = Code.Currency(mycon.IsNull(bigunit(0)("buy_price"), 0) / bigunit(0)("factor"), True)
            Else
                txt_stock_price.Text = 0
            End If
        End If
    End Sub

    Private Sub txt_item_name_TextChanged(sender As Object, e As EventArgs) Handles txt_item_name.TextChanged
        TextBox3.Text = txt_item_name.Text
    End Sub

    Private Sub txt_avg_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_avg_cost.TextChanged
        ' A change to the average cost reruns the on-hand handler, so values derived there are
        ' recalculated from the new cost.
        txt_on_hand_TextChanged(sender, New EventArgs)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If dg_price_list.SelectedCells.Count > 0 Then
            ' The barcode is generated only when the first selected cell is in the barcode column,
            ' but it is written to the current row.
            If dg_price_list.SelectedCells(0).ColumnIndex = dg_price_list.Columns("barcode").Index Then
                Select Case cmb_item_type.Text
                    Case "Weighed", "Weighed Assembly"
                        ' Weighed item types use Weight_Barcode_Length; every other type uses
                        ' Stock_Barcode_Length.
                        dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Connect, cmb_item_type.Text, Weight_Barcode_Length)
                    Case Else
                        dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Connect, cmb_item_type.Text, Stock_Barcode_Length)
                End Select
                ' EndEdit commits the generated value to the grid's data source.
                dg_price_list.EndEdit()
            End If
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            Dim fr As New frm_export_item_master_wizard
            If fr.ShowDialog = DialogResult.OK Then
                Dim uaa As String
                ' Each result row is one price-detail line of an item, repeated once per store
                ' location through the left join on SC_QTY; group_b is the item's own group name
                ' and group_a is its parent group's name.
                Dim str As String = "SELECT        SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ar_descr,(SELECT  TOP (1) NAME   FROM SC_GROUPS  WHERE        (CODE = SC_MAST.GROUP_A)) AS group_b,  (SELECT        TOP (1) NAME    FROM SC_GROUPS AS SC_GROUPS_2   WHERE        (CODE =    (SELECT        TOP (1) PARENT   FROM    SC_GROUPS AS SC_GROUPS_1 WHERE        (CODE = SC_MAST.GROUP_A)))) AS group_a, SC_MAST.Stock_type, SC_MAST.open_price,SC_MAST.saleable,SC_MAST.taxHeaderID,SO_sALES_DETAIL.factor, SO_sALES_DETAIL.barcode, SO_sALES_DETAIL.Price_Code, SC_MAST.B_UNIT AS buy_unit, SO_sALES_DETAIL.buy_price , SC_MAST.S_UNIT AS sell_unit, SO_sALES_DETAIL.CUR_PRICE AS sell_price, '' AS status, SC_QTY.QTY AS on_hand, SC_QTY.LOCN AS storecode FROM            SC_MAST INNER JOIN    SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN    SC_QTY ON SC_MAST.code = SC_QTY.item_code  "
                str &= " where SO_sALES_DETAIL.price_code =@price_code"
                ' The wizard's fragments are appended after the price_code condition, so each must
                ' read as a continuation of that WHERE clause.
                str &= fr.Get_On_Hand()
                str &= fr.get_purchase_vat()
                str &= fr.get_salable_items()
                str &= fr.get_sales_vat()
                str &= fr.Get_Selected_Group()
                Dim SaveFileDialog1 As New SaveFileDialog
                SaveFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
                ' The time format uses spaces instead of colons, so the suggested name is a valid
                ' file name.
                SaveFileDialog1.FileName = "Max Solutions Exported Item Master " & Format(Now, "dd MMM yyyy HH mm ss").ToString
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then


                    Dim cmd As New SqlClient.SqlCommand(str, Connect)
                    ' Appending an empty string turns a Nothing selection into an empty price code
                    ' rather than a null parameter.
                    cmd.Parameters.AddWithValue("@price_code", CStr(fr.cmb_price_list.SelectedValue & ""))

                    Dim dst_items As New DataTable("items")
                    dst_items.Load(cmd.ExecuteReader)

                    Dim fr1 As New frm_export_item_master
                    fr1.ProcessMode = frm_export_item_master.Process_Mode.Export
                    fr1.dst_items = dst_items
                    fr1.filepath = SaveFileDialog1.FileName
                    If fr1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Code.MsgBox("Export process completed successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End If


            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dg_package_items_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellClick
        If chk_remove.Checked Then
            If e.RowIndex >= 0 Then
                Dim row As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
                ' A package row is identified by package_id, item_code and price_list together;
                ' only the first match is removed.
                Dim rows() As DataRow = dst_item.Tables("package").Select("package_id='" & row.Cells("package_id").Value & "' and item_code='" & row.Cells("item_code").Value & "' and price_list='" & row.Cells("price_list").Value & "'")
                If rows.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(rows(0))
                    ' Accepting changes keeps the removal from surviving as a pending change in
                    ' the dataset before Load_items redraws the grid.
                    dst_item.Tables("package").AcceptChanges()
                    dg_package_items.EndEdit()
                    dg_package_items.Refresh()
                    dst_item.AcceptChanges()
                    Load_items()
                End If
            End If
        End If
    End Sub

    Public Sub update_item_image(ByVal cmd As SqlCommand)

        Try
            ' The caller's command is reused, so it runs on the caller's connection and
            ' transaction; its parameters are cleared first so @item_code is not added twice.
            cmd.Parameters.Clear()
            ' Delete-then-insert leaves at most one image row per item from this method, and none
            ' when the picture box is empty.
            cmd.CommandText = "DELETE FROM sc_mast_images WHERE item_code=@item_code"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
            cmd.ExecuteNonQuery()
            If Not IsNothing(pic_logo.Image) Then
                cmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                Dim ms As New IO.MemoryStream

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
                ' The image is stored as base64 text; size -1 makes the parameter NVARCHAR(MAX).
                cmd.Parameters.Add("@img", SqlDbType.NVarChar, -1).Value = LanriDex.LanriDex.ImageToBase64(pic_logo.Image, 90, 0, 0, False)
                cmd.ExecuteNonQuery()

                ms.Close()
                ms.Dispose()

            End If
        Catch ex As SqlException

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' The error is shown and then rethrown, so the caller's save also sees the failure.
            Throw
        End Try

    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles btn_Browse.Click
        Try
            OpenFileDialog3.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *.png"
            If OpenFileDialog3.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileDialog3.FileName <> "" Then
                    Dim old_image As Image = pic_logo.Image
                    ' Image.FromFile keeps the file open while the image is in use; the old image
                    ' is disposed only after the picture box has been given the new one.
                    pic_logo.Image = Image.FromFile(OpenFileDialog3.FileName)
                    If old_image IsNot Nothing Then old_image.Dispose()
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles btn_reset.Click
        Dim old_image As Image = pic_logo.Image
        pic_logo.Image = Nothing
        If old_image IsNot Nothing Then old_image.Dispose()
    End Sub

    Private Sub txt_group_code_TextChanged(sender As Object, e As EventArgs) Handles txt_group_code.TextChanged
        Valid_Group_Code(txt_group_code.Text)
    End Sub

    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        ' The opening on-hand quantity stays editable only while CheckUsed_Accont reports the code
        ' as unused; the check runs on each change of the code.
        If CheckUsed_Accont(txt_item_code.Text, False, False) Then
            txt_on_hand.ReadOnly = True
        Else
            txt_on_hand.ReadOnly = False
        End If
    End Sub

    Private Sub dg_package_items_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_package_items.CellParsing
        Select Case e.ColumnIndex

            Case dg_package_items.Columns("qty").Index
                ' Non-numeric quantities are replaced with 1, and the next check replaces zero or
                ' negative values, so "abc" and "-2" both become 1.
                If Not IsNumeric(e.Value) Then
                    e.Value = 1D
                End If
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                    e.Value = 1D
                End If
                ' ParsingApplied tells the grid to take e.Value as given and skip its own parsing.
                e.ParsingApplied = True
        End Select
    End Sub

    Private Sub cmb_price_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_price_list.SelectedIndexChanged
        Load_items()
    End Sub

    Private Sub btn_item_history_Click(sender As Object, e As EventArgs) Handles btn_item_history.Click
        Dim fr As New frm_item_history
        fr.Item_Code = txt_item_code.Text
        fr.txt_item_name.Text = txt_item_name.Text
        fr.ShowDialog()
    End Sub
    Public Function Delete_Item(ByVal item_code As String) As Boolean
        Dim tr As SqlClient.SqlTransaction = Nothing
        Try
            Dim cn As SqlClient.SqlConnection = Connect()
            Dim Sqlupd As String

            ' All deletes run as one batch inside one transaction, so either every table loses the
            ' item or none does.
            Sqlupd = "DELETE FROM SC_MAST WHERE code=@ITEM_CODE;"
            Sqlupd &= "DELETE FROM SC_BAR_CODE WHERE ITEM_CODE=@ITEM_CODE;"
            Sqlupd &= "DELETE FROM SO_SALES_DETAIL WHERE ITEM_CODE=@ITEM_CODE ;"
            Sqlupd &= "DELETE FROM sc_packages_items WHERE ITEM_CODE=@ITEM_CODE;"
            Sqlupd &= "DELETE FROM sc_mast_images WHERE ITEM_CODE=@ITEM_CODE;"
            Sqlupd &= "DELETE FROM SC_TRAN WHERE ITEM=@ITEM_CODE;"
            Sqlupd &= "delete FROM SC_STAT  WHERE item=@ITEM_CODE;"
            Sqlupd &= "delete FROM SC_Qty  WHERE item_code=@ITEM_CODE;"
            tr = cn.BeginTransaction()
            Dim Cmd As New SqlClient.SqlCommand(Sqlupd, cn, tr)
            Cmd.CommandType = CommandType.Text

            Cmd.Parameters.AddWithValue("@ITEM_CODE", item_code)
            Cmd.ExecuteNonQuery()
            tr.Commit()

            Cmd.Dispose()
            Return True
        Catch ex As Exception
            ' A transaction that has already been committed or rolled back has no connection, and
            ' this check stops a second rollback from being tried.
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then
                tr.Rollback()
            End If

            ' Errors are shown here and not rethrown; False tells the caller nothing was deleted.
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Public Function Copy_From(from_item_code As String) As DataSet
        Try
            ' The subquery adds each component's name from SC_MAST beside the package columns;
            ' main_item_code selects the components of the source item.
            Dim str As String = "Select (Select name from sc_mast where code=item_code) As item_name,* from sc_packages_items where main_item_code=@item_code"
            Dim cmd As New SqlClient.SqlCommand(str, Connect)
            cmd.Parameters.AddWithValue("@item_code", from_item_code)
            cmd.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst, "copy")
            da.Dispose()
            cmd.Dispose()
            Return dst
        Catch ex As Exception
            ' After an error the function reaches its end without a Return, so it yields Nothing,
            ' which the caller checks.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click
        Dim helpSC_MAST As New Items_HelpBarcode(False, "ExpiryItem,Stocking,Assembly,Weighed,Service,Specific id,Weighed Assembly", False)
        helpSC_MAST.Find_Item_Master = False
        helpSC_MAST.CheckBox1.Checked = False
        helpSC_MAST.BringToFront()
        helpSC_MAST.TXTFIND.Focus()
        If helpSC_MAST.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The first selected row of the search dialog supplies the source item code.
            Dim ds As DataSet = Copy_From(helpSC_MAST.DataGridView1.SelectedRows(0).Cells("code").Value)
            If IsNothing(ds) Then
                Exit Sub
            End If
            For Each row As DataRow In ds.Tables("copy").Rows
                ' Copied rows are retargeted to the item being edited before they are merged.
                row("main_item_code") = txt_item_code.Text
                ' Matching is on package_id alone, so a package already in the table, including
                ' one added earlier in this loop, is not added again.
                If dst_item.Tables("package").Select("package_id='" & row("package_id") & "'").Length = 0 Then
                    Dim row_new As DataRow = dst_item.Tables("package").Rows.Add()
                    ' Only columns present in both tables are copied; any other column of the new
                    ' row keeps its default.
                    For Each col As DataColumn In dst_item.Tables("package").Columns
                        If ds.Tables("copy").Columns.Contains(col.ColumnName) Then
                            row_new(col.ColumnName) = row(col.ColumnName)
                        End If
                    Next
                End If


            Next

            ' The form is reloaded so the grids show the merged package rows.
            Load_All()
            load_groups(False)
            Load_items()

        End If
    End Sub

    Private Sub RetailMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetailMenuToolStripMenuItem.Click
        Dim fr As New frm_imports_items
        fr.ShowDialog()
        ' The unit list is reloaded after each import dialog closes.
        fill_unit_master()
    End Sub

    Private Sub LaundryMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaundryMenuToolStripMenuItem.Click
        Dim fr As New frm_imports_items_laundry
        fr.ShowDialog()
        fill_unit_master()
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

        Dim fr As New frm_imports_items_stationary
        fr.ShowDialog()
        fill_unit_master()

    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            Dim uaa As String
            ' An item that CheckUsed_Accont reports as in use is not deleted.
            If CheckUsed_Accont(txt_item_code.Text, True, True) Then
                Exit Sub
            End If
            If Code.MsgBox("Are You Sure You Want Delete This Record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                ' A failed delete has already shown its message in Delete_Item, so the form is
                ' left unchanged.
                If Not Delete_Item(txt_item_code.Text) Then Exit Sub
                txt_item_code.Text = Code.Auto_Generate("IM")
                If Not IsNothing(dst_item) Then
                    For Each row As DataRow In dst_item.Tables(0).Rows
                        row("code") = txt_item_code.Text
                    Next
                    For Each row As DataRow In dst_item.Tables("codelist").Rows
                        row("item_code") = txt_item_code.Text
                    Next
                    For Each row As DataRow In dst_item.Tables("images").Rows
                        row("item_code") = txt_item_code.Text
                    Next
                End If
                txt_on_hand.Enabled = True
                ' Setting the average cost also fires its TextChanged handler, which reruns the
                ' on-hand calculation.
                txt_avg_cost.Text = 0
                txt_on_hand.ReadOnly = False
                Code.MsgBox("One Record Deleted Successfully, And Copied To New Item", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dg_package_items_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellValueChanged
        ' With On Error Resume Next, any failure in this handler is skipped and the grid edit
        ' stays only in the grid.
        On Error Resume Next
        If e.RowIndex >= 0 Then
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(1).Rows.Count > 0 Then
                        Dim row As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
                        ' Tables(1) is taken as the package table. As in the removal handler, the
                        ' match includes item_code.
                        Dim rows() As DataRow = dst_item.Tables(1).Select("package_id='" & row.Cells("package_id").Value & "' and item_code='" & row.Cells("item_code").Value & "' and price_list='" & row.Cells("price_list").Value & "'")
                        If rows.Length > 0 Then
                            ' Quantity and price are written back to the package row, and
                            ' accepting changes marks them as unchanged in the dataset.
                            rows(0)("qty") = row.Cells("qty").Value
                            rows(0)("item_price") = row.Cells("item_price").Value
                            dst_item.AcceptChanges()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btn_matrix_Click(sender As Object, e As EventArgs) Handles btn_matrix.Click
        Dim fr As New frm_matrix
        If fr.ShowDialog = DialogResult.OK Then
            For Each dr As DataRow In fr.dst_items.Rows
                ' One price-list record is added for each row the matrix dialog returns, named
                ' after that row.
                add_new_price_list_record(dr("Barcode"), "Matrix", 1, 0, dr("Name"))
            Next
        End If
    End Sub

    Private Sub btn_import_barcode_Click(sender As Object, e As EventArgs) Handles btn_import_barcode.Click
        Dim fr As New frm_bulk_promotion
        fr.lbl_format.Text = "Barcode      Name    "
        If fr.ShowDialog = DialogResult.OK Then
            Dim dt As New DataTable
            Dim cmd As New SqlClient.SqlCommand("", Connect)
            For Each line As String In fr.RichTextBox1.Lines
                Dim arr() As String = line.Split(vbTab)
                ' Only tab-separated lines with two or three fields are used. A third field is
                ' ignored.
                If arr.Length < 2 OrElse arr.Length > 3 Then
                    Continue For
                End If
                Dim barcode As String = arr(0)
                Dim item_name As String = arr(1)

                ' A line with an empty barcode field gets a new stock-length barcode, whatever the
                ' item type.
                If IsNothing(barcode) Or barcode = "" Then 'generate new barcode
                    barcode = Code.Generate_Barcode(Connect, cmb_item_type.Text, Stock_Barcode_Length)
                End If

                add_new_price_list_record(barcode, "", 1, 0, item_name)
            Next


        End If
    End Sub

    Private Sub btn_apply_to_all_Click(sender As Object, e As EventArgs) Handles btn_apply_to_all.Click
        If dg_price_list.Rows.Count > 0 Then
            If dg_price_list.SelectedCells.Count > 0 Then
                Dim colname As String = dg_price_list.Columns(dg_price_list.SelectedCells(0).ColumnIndex).Name
                ' Apply-to-all works only on price columns, whose names contain "PR/", and on the
                ' columns named exactly "Factor" or "buy_price".
                If colname.Contains("PR/") Then
                    Dim fr As New frm_item_apply_to_all
                    If fr.ShowDialog = Windows.Forms.DialogResult.OK Then
                        For Each item As DataGridViewRow In dg_price_list.Rows
                            ' The same text is written to that column in every grid row.
                            item.Cells(colname).Value = fr.TextBox1.Text
                        Next
                    End If
                Else
                    If colname = "Factor" OrElse colname = "buy_price" Then
                        Dim fr As New frm_item_apply_to_all
                        If fr.ShowDialog = Windows.Forms.DialogResult.OK Then
                            For Each item As DataGridViewRow In dg_price_list.Rows
                                item.Cells(colname).Value = fr.TextBox1.Text
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Item_Master_prod_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' RunWorkerAsync throws if the worker is already running, so it is started only when idle.
        If Not Old_Program.frmfirst.BackgroundWorker1.IsBusy Then
            Old_Program.frmfirst.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim fr As New frm_sys_tax_header
        ' The tax header form opens without blocking, so the item form stays usable.
        fr.Show()
        fr.BringToFront()
    End Sub
End Class
