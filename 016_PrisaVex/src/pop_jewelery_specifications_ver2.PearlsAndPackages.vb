' Drives a jewellery item specification form: it keeps pearl price, weight and cost in step as the
' user types, refreshes the total cost when loss, extra-cost or unit fields change, and manages
' the item picture, the package-items grid, report printing, deleting and copying. The pearl
' TextChanged handlers act only while their own box has focus, so when one handler writes to a
' sibling box, that box's handler does not recalculate in turn. Package rows live in
' dst_item.Tables(1) and are identified by their "trn" number, which adding, filtering and
' removing all rely on. The grid's editing text box is passed to CallFilter through ctl, which
' CallFilter reads and then sets to Nothing.
Imports System.Data.SqlClient
Imports LanriDex.Inventory
Partial Public Class pop_jewelery_specifications_ver2
    Inherits MyFrmStyle

    Partial Public Class JeweleryItems_Ver2
        Dim doc_Transactions As SqlTransaction
        Property UpdateDetails_Again As Boolean = True
    End Class
    ''' <summary>
    ''' Returns at once while the cost box has focus so the user's typing is not overwritten. A
    ''' positive cost gives the price per unit of weight (cost 500, weight 2.5 gives price 200).
    ''' Otherwise the cost is rebuilt from price times weight. Errors such as a zero weight or
    ''' non-numeric text are swallowed, and the total is still refreshed after the Try.
    ''' </summary>
    Sub Calculate_pearls_Cost()
        Try
            If Me.txt_pearls_cost.Focused Then Exit Sub
            If mycon.IsNull(Me.txt_pearls_cost.Text, 0) > 0 Then
                Me.txt_pearls_price.Text = Currency(CDec(mycon.IsNull(Me.txt_pearls_cost.Text, 0)) / CDec(mycon.IsNull(Me.txt_pearls_weight.Text, 0)), False)
            Else
                Me.txt_pearls_cost.Text = Currency(CDec(mycon.IsNull(Me.txt_pearls_price.Text, 0)) * CDec(mycon.IsNull(Me.txt_pearls_weight.Text, 0)), False)

            End If
        Catch ex As Exception

        End Try
        Update_Total_Cost()
    End Sub
    ''' <summary>
    ''' Clears the cost first, so a non-numeric price or a zero weight leaves the cost at 0 rather
    ''' than a stale figure. Price 120 and weight 3 give cost 360.
    ''' </summary>
    Private Sub txt_pearls_weight_TextChanged(sender As Object, e As EventArgs) Handles txt_pearls_weight.TextChanged
        If Me.txt_pearls_weight.Focused Then
            Try
                Me.txt_pearls_cost.Text = 0
                If IsNumeric(Me.txt_pearls_price.Text) Then
                    If mycon.IsNull(Me.txt_pearls_weight.Text, 0) > 0 Then
                        Me.txt_pearls_cost.Text = Currency(CDec(mycon.IsNull(Me.txt_pearls_price.Text, 0)) * CDec(mycon.IsNull(Me.txt_pearls_weight.Text, 0)), False)

                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the weight handler: the cost is cleared and then recomputed as price times weight
    ''' only when the weight is numeric and the price is positive.
    ''' </summary>
    Private Sub txt_pearls_price_TextChanged(sender As Object, e As EventArgs) Handles txt_pearls_price.TextChanged
        If Me.txt_pearls_price.Focused Then
            Try
                Me.txt_pearls_cost.Text = 0
                If IsNumeric(Me.txt_pearls_weight.Text) Then
                    If mycon.IsNull(Me.txt_pearls_price.Text, 0) > 0 Then
                        Me.txt_pearls_cost.Text = Currency(CDec(mycon.IsNull(Me.txt_pearls_price.Text, 0)) * CDec(mycon.IsNull(Me.txt_pearls_weight.Text, 0)), False)

                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    ''' <summary>
    ''' Works the other way from the price and weight handlers: it clears the price and, when the
    ''' weight is numeric and the cost positive, sets price to cost divided by weight. A zero weight
    ''' throws inside the Try, which leaves the price at 0.
    ''' </summary>
    Private Sub txt_pearls_cost_TextChanged(sender As Object, e As EventArgs) Handles txt_pearls_cost.TextChanged
        If Me.txt_pearls_cost.Focused Then
            Try
                Me.txt_pearls_price.Text = 0
                If IsNumeric(Me.txt_pearls_weight.Text) Then
                    If mycon.IsNull(Me.txt_pearls_cost.Text, 0) > 0 Then
                        Me.txt_pearls_price.Text = Currency(CDec(mycon.IsNull(Me.txt_pearls_cost.Text, 0)) / CDec(mycon.IsNull(Me.txt_pearls_weight.Text, 0)), False)

                    End If
                End If
            Catch ex As Exception

            End Try
            Update_Total_Cost()
        End If
    End Sub

    ''' <summary>
    ''' Images wider than 400 pixels are scaled to width 400, keeping the aspect ratio (1200x900
    ''' becomes 400x300), and the loaded original is disposed. Narrower images are shown as loaded,
    ''' and Image.FromFile keeps their file open while the picture box holds them.
    ''' </summary>
    Private Sub btn_Browse_Click(sender As Object, e As EventArgs) Handles btn_Browse.Click
        Try
            If OpenFileDialog3.ShowDialog() = Windows.Forms.DialogResult.OK Then
                OpenFileDialog3.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *.png"
                If (OpenFileDialog3.FileName <> "") Then
                    Dim img = Drawing.Image.FromFile(OpenFileDialog3.FileName)
                    If img.Width > 400 Then
                        Dim rimg = ResizeImage(img, 400, CInt(400 * (img.Height / img.Width)))
                        Me.pic_logo.Image = rimg
                        img.Dispose()

                    Else
                        Me.pic_logo.Image = img

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_reset_Click(sender As Object, e As EventArgs) Handles btn_reset.Click
        Me.pic_logo.Image = Nothing
    End Sub

    ''' <summary>
    ''' Opens the jewellery report with the current product number as its document reference, shows
    ''' it, and then calls its print handler directly.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim SalesInvoice_Report As New frm_jewlerry_Report
        SalesInvoice_Report.txtDocRefFrom.Text = txt_product_no.Text
        SalesInvoice_Report.Show()
        SalesInvoice_Report.btnPrint_Click(sender, New EventArgs)
    End Sub

    Private Sub pop_jewelery_specifications_ver2_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    ''' <summary>
    ''' Shows the pearl formula as text only; nothing here evaluates it.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim message As String = "(Karat * (Karat * 88 / 135)) / No Of Pearls"
        MsgBox(message, "", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Wired to the loss percentage box, not a profit field. Any exception from the recalculation
    ''' is discarded.
    ''' </summary>
    Private Sub txt_profit_margin_TextChanged(sender As Object, e As EventArgs) Handles txt_loss_perc.TextChanged
        Try
            Update_Total_Cost()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txt_extra_cost_perc_TextChanged(sender As Object, e As EventArgs) Handles txt_extra_cost_perc.TextChanged
        Try
            Update_Total_Cost()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A change to the loss amount goes through the gold cost calculation rather than straight to
    ''' the total.
    ''' </summary>
    Private Sub txt_loss_TextChanged(sender As Object, e As EventArgs) Handles txt_loss.TextChanged
        Calculate_Gold_Cost()
    End Sub

    Private Sub txt_price_w_loss_TextChanged(sender As Object, e As EventArgs) Handles txt_price_w_loss.TextChanged
        Update_Total_Cost()
    End Sub

    ''' <summary>
    ''' Picking a gold type removes any error marks the ErrorProvider is showing.
    ''' </summary>
    Private Sub cmb_gold_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_gold_type.SelectedIndexChanged
        ErrorProvider1.Clear()

    End Sub

    ''' <summary>
    ''' The hand cursor marks the sold-invoice box as clickable whenever it holds an invoice number.
    ''' </summary>
    Private Sub txt_sold_inv_TextChanged(sender As Object, e As EventArgs) Handles txt_sold_inv.TextChanged
        If Me.txt_sold_inv.Text <> "" Then
            Me.txt_sold_inv.Cursor = Cursors.Hand
        Else
            Me.txt_sold_inv.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Prints a single sales invoice by using the same number as both ends of the reference range.
    ''' The two masked boxes are emptied and every status is selected, so only the reference range
    ''' narrows the report. The print handler is called without the form being shown.
    ''' </summary>
    Private Sub txt_sold_inv_Click(sender As Object, e As EventArgs) Handles txt_sold_inv.Click
        If Me.txt_sold_inv.Text <> "" Then
            Dim SalesInvoice_Report As New frmSalesInvoice_Report
            SalesInvoice_Report.txtDocRefFrom.Text = txt_sold_inv.Text
            SalesInvoice_Report.txtDocRefTo.Text = txt_sold_inv.Text
            SalesInvoice_Report.MaskedTextBox1.Text = ""
            SalesInvoice_Report.MaskedTextBox2.Text = ""
            SalesInvoice_Report.Usr_document_status1.chk_all.Checked = True
            SalesInvoice_Report.btnPrint_Click(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the item appears on sales invoice lines whose header status is P or O (a
    ''' null status counts as O), and in that case warns the user. It also returns True after any
    ''' exception, so a failed check blocks deletion just as a real use does.
    ''' </summary>
    Function IsUsed_Item(product_no As String) As Boolean
        Try
            Dim result As Boolean = False
            Dim mydb As SqlConnection = GetConnection(60)
            ' GROUP BY gives one row per status, for example one row for 'O' and one for 'P'. Each
            ' group has at least one matching line, so its count is at least 1, and any returned
            ' row is enough to mark the item as used.
            Dim str As String = "SELECT COUNT(SO_IN_DETAIL.ITEM_CODE) AS counter FROM     SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF GROUP BY SO_IN_HEADER.status,SO_IN_DETAIL.item_code HAVING (isnull(SO_IN_HEADER.status,'O') in  ('P','O')) and (SO_IN_DETAIL.item_code=@product_no);"
            Dim MyCmd3 As New SqlCommand(str, mydb)
            MyCmd3.Parameters.AddWithValue("@product_no", product_no)
            Dim Dt_counters As New DataTable
            Dt_counters.Load(MyCmd3.ExecuteReader)
            If Dt_counters.Rows.Count > 0 Then
                If Dt_counters.Rows(0).Item("counter") > 0 Then
                    result = True
                    MsgBox("This item already used in sales ,can not delete it!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
            mydb.Close()
            mydb.Dispose()
            MyCmd3.Dispose()
            Dt_counters.Dispose()
            Return result
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_delete_item.Click
        If Me.txt_product_no.Text <> "" Then
            If IsUsed_Item(txt_product_no.Text) = False Then
                Dim mydb As SqlConnection = GetConnection(60)

                Dim sql2 As String = "delete from sc_jewelery_specifications where product_no=@product_no ;"
                sql2 += "delete from sc_jewellery_details where item_code=@product_no;"
                sql2 += "delete from sc_mast where code=@product_no;"
                sql2 += "delete from sc_bar_code where item_code=@product_no;"
                sql2 += "delete from SO_sALES_DETAIL where item_code=@product_no;"
                sql2 += "delete from sc_jewelery_package_items where main_item_code=@product_no;"
                Dim MyCmd3 As New SqlCommand(sql2, mydb)
                MyCmd3.Parameters.AddWithValue("@product_no", Me.txt_product_no.Text)
                MyCmd3.ExecuteNonQuery()
                mydb.Close()
                MsgBox("Item Deleted", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns one more than the largest "trn" in the package table, with null read as 0. Values 3,
    ''' 7 and 5 give 8, and an empty table gives 1.
    ''' </summary>
    Function get_new_tran_id() As Integer
        Dim ret As Integer = 0
        For Each r As DataRow In Me.dst_item.Tables(1).Rows
            If mycon.IsNull(r("trn"), 0) > ret Then
                ret = r("trn")
            End If
        Next
        Return ret + 1
    End Function

    Private WithEvents Filter As frm_filter
    Private WithEvents m_EditingControl As DataGridViewTextBoxEditingControl

    ''' <summary>
    ''' Requires a loaded ItemMasterList and a current grid cell. It lists only items for the
    ''' default location and price list, compared without regard to case. The popup opens over the
    ''' edited cell with the typed text as its search. OK copies the code and name into the row;
    ''' cancel sends Esc to abandon the edit.
    ''' </summary>
    Public Sub CallFilter()
        Try
            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then
                MsgBox("CallFilter: ItemMasterList is empty.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Me.dg_item_packages.CurrentCell Is Nothing Then
                MsgBox("CallFilter: No current cell selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim ls As List(Of ItemMasterModel) = (From x As ItemMasterModel In ItemMasterList
                Where Not x Is Nothing AndAlso
                      String.Equals(x.Locn, Default_Location_Code, StringComparison.OrdinalIgnoreCase) AndAlso
                      String.Equals(x.PriceCode, Default_Price_List_code, StringComparison.OrdinalIgnoreCase)
                Select x).ToList()

            If ls Is Nothing OrElse ls.Count = 0 Then
                MsgBox("CallFilter: No items found for current location/price list.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Filter = New frm_filter
            Filter.Width = Me.dg_item_packages.Width
            Filter.Height = 300
            Filter.Grid.AutoGenerateColumns = True
            Filter.Grid.DataSource = ls
            Filter.Selected_cell = Me.dg_item_packages.Item(Me.dg_item_packages.CurrentCell.ColumnIndex, Me.dg_item_packages.CurrentCell.RowIndex)
            ' The cell rectangle is relative to the grid. Adding the grid's Left and Top gives
            ' form-client coordinates, which are then converted to screen coordinates: a cell at
            ' (50,20) in a grid placed at (10,100) becomes client point (60,120).
            Dim p1 = dg_item_packages.GetCellDisplayRectangle(dg_item_packages.CurrentCell.ColumnIndex, dg_item_packages.CurrentCell.RowIndex, False).Location
            Dim p = New Point(p1.X + dg_item_packages.Left, p1.Y + dg_item_packages.Top)
            Dim sp = Me.PointToScreen(p)
            Filter.SetBounds(sp.X, sp.Y, Filter.Width, Filter.Height)
            Filter.TextBox1.Text = ctl.Text
            Filter.TextBox1.SelectionStart = Filter.TextBox1.Text.Length

            If Filter.ShowDialog() = DialogResult.OK Then
                If Not Filter.Grid.CurrentRow Is Nothing Then
                    Dim x As ItemMasterModel = TryCast(Filter.Grid.CurrentRow.DataBoundItem, ItemMasterModel)
                    If Not x Is Nothing Then
                        With dg_item_packages
                            Dim ri As Integer = .CurrentCell.RowIndex
                            .Item("product_no", ri).Value = x.Code
                            .Item("name", ri).Value = x.Name
                            ' An existing trn is kept, so a row that is edited again keeps the
                            ' identity that removal looks up.
                            If mycon.IsNull(.Item("trn", ri).Value, 0) = 0 Then
                                .Item("trn", ri).Value = get_new_tran_id()
                            End If
                            ' The editing box is given the chosen value for the column being
                            ' edited, so committing the edit does not bring back the typed search
                            ' text.
                            Select Case .CurrentCell.ColumnIndex
                                Case .Columns("product_no").Index
                                    ctl.Text = x.Code
                                Case .Columns("name").Index
                                    ctl.Text = x.Name
                            End Select
                        End With
                    End If
                Else
                    ctl.Text = Filter.TextBox1.Text
                End If
                ctl = Nothing
                ' Enter is sent after ctl is released to commit the grid edit; the True argument
                ' waits for the key to be processed.
                My.Computer.Keyboard.SendKeys("{ENTER}", True)
            Else
                My.Computer.Keyboard.SendKeys("{ESC}", True)
            End If
        Catch ex As Exception
            MsgBox("CallFilter (Jewellery): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dg_item_packages_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dg_item_packages.EditingControlShowing
    End Sub
    ''' <summary>
    ''' Dropping the reference stops TextChanged from opening the filter once the editor has lost
    ''' focus.
    ''' </summary>
    Private Sub m_EditingControl_LostFocus(sender As Object, e As EventArgs) Handles m_EditingControl.LostFocus
        m_EditingControl = Nothing
    End Sub

    ''' <summary>
    ''' Every text change in the grid editor opens the filter, seeded with what has been typed so
    ''' far.
    ''' </summary>
    Private Sub m_EditingControl_TextChanged(sender As Object, e As EventArgs) Handles m_EditingControl.TextChanged
        ctl = sender
        CallFilter()
    End Sub

    Sub Add_Item(dg As DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Adds a blank package row and gives it the next trn before copying any values. Each grid
    ''' column is then filled by name from the first selected row of the finder, with null becoming
    ''' 0. Columns the finder or the table lacks throw and are skipped. AcceptChanges leaves the
    ''' rows unchanged, and the grid is rebound to the table.
    ''' </summary>
    Private Sub btn_add_items_Click(sender As Object, e As EventArgs) Handles btn_add_items.Click
        Dim x As New frm_find_jewllery_item
        If x.ShowDialog = DialogResult.OK Then
            If x.Grid.SelectedRows.Count > 0 Then
                Dim row As DataRow = dst_item.Tables(1).Rows.Add(New Object() {})
                row("trn") = get_new_tran_id()
                dst_item.Tables(1).AcceptChanges()

                For Each col As DataGridViewColumn In dg_item_packages.Columns
                    Try
                        row(col.Name) = mycon.IsNull(x.Grid.SelectedRows(0).Cells(col.Name).Value, 0)
                    Catch ex As Exception
                    End Try
                Next
                dst_item.AcceptChanges()
                dg_item_packages.DataSource = dst_item
                dg_item_packages.DataMember = dst_item.Tables(1).TableName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Errors are ignored throughout, so a failed lookup or removal skips that row silently.
    ''' </summary>
    Private Sub btn_remove_items_Click(sender As Object, e As EventArgs) Handles btn_remove_items.Click
        On Error Resume Next

        If Me.dg_item_packages.SelectedCells.Count > 0 Then
            ' Keyed by row index, so several selected cells in one row produce a single entry and
            ' the row is removed only once.
            Dim ls As New Hashtable
            For Each c As DataGridViewCell In Me.dg_item_packages.SelectedCells
                If ls.ContainsKey(c.RowIndex) = False Then
                    ls.Add(c.RowIndex, dg_item_packages.Rows(c.RowIndex))
                End If
            Next
            If MsgBox("Are you want to remove selected record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                For Each r As DataGridViewRow In ls.Values
                    ' Removes the matching DataRow from the table by its trn, then removes the
                    ' grid row itself.
                    For Each d As DataRow In dst_item.Tables(1).Select("trn=" & r.Cells("trn").Value)
                        dst_item.Tables(1).Rows.Remove(d)
                    Next
                    dg_item_packages.Rows.Remove(r)
                Next
                dg_item_packages.EndEdit()
                dg_item_packages.Refresh()
            End If
        End If

    End Sub

    Private Sub txt_no_of_pearls_TextChanged(sender As Object, e As EventArgs) Handles txt_no_of_pearls.TextChanged
    End Sub

    ''' <summary>
    ''' Changing a diamond, stone or pearl unit only triggers a recalculation of the total cost.
    ''' </summary>
    Private Sub cmb_diamond_unit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_diamond_unit.SelectedIndexChanged
        Update_Total_Cost()
    End Sub

    Private Sub cmb_stone_unit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_stone_unit.SelectedIndexChanged
        Update_Total_Cost()

    End Sub

    Private Sub cmb_pearls_unit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_pearls_unit.SelectedIndexChanged
        Update_Total_Cost()
    End Sub

    ''' <summary>
    ''' Repeats the count chosen in the copy dialog. Each pass advances the progress bar and shows
    ''' the progress dialog; OK sets the product number to 0 and runs Button10_Click, and any other
    ''' result stops the loop. Both forms are disposed before the finish message.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles btn_copy.Click
        Dim frm As New frm_jewellery_copy
        Dim progressForm As New frm_copy_jewllery_item_progress
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            progressForm.ProgressBar1.Maximum = frm.NumericUpDown1.Value
            For i As Integer = 0 To frm.NumericUpDown1.Value - 1
                progressForm.ProgressBar1.Value += 1
                If progressForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txt_product_no.Text = 0
                    Button10_Click(sender, New EventArgs)
                Else
                    Exit For
                End If
            Next
            progressForm.Dispose()
            frm.Dispose()
            MsgBox("Process Finished", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub pic_logo_Click(sender As Object, e As EventArgs) Handles pic_logo.Click

    End Sub

    ''' <summary>
    ''' The preview form receives the same Image object that the picture box holds.
    ''' </summary>
    Private Sub pic_logo_DoubleClick(sender As Object, e As EventArgs) Handles pic_logo.DoubleClick
        Dim frm As New frm_preveiw_image
        frm.PictureBox1.Image = Me.pic_logo.Image
        frm.ShowDialog()
    End Sub
End Class
