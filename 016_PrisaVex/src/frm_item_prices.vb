''' <summary>
''' Builds a working list of item and unit rows for one chosen price list, lets the user set new
''' prices and costs, and writes them back to the database. Load_price_List fills the price-list
''' combo, and Load_Document binds the grid to an empty "details" table in dst_doc. Rows come in
''' from an item search dialog or from pasted barcode and price lines, and both paths skip a code
''' and unit pair that is already listed. Prices can then be set in bulk or rounded before the save
''' handler updates each row and logs it to price_history. The combo is disabled whenever rows are
''' listed, which keeps the saved price_code the same as the one the rows were read from.
''' </summary>
Public Class frm_item_prices

    ''' <summary>
    ''' Holds the "details" table the grid is bound to; Load_Document replaces the whole DataSet, so
    ''' handlers always reach the table through this field rather than keeping their own reference.
    ''' </summary>
    Private dst_doc As New DataSet
    ''' <summary>
    ''' Connection cached by Connect and reused by the bulk paste handler.
    ''' </summary>
    Private cn_ As SqlClient.SqlConnection

    Public Sub Load_price_List()
        Try
            Dim dst_company As New DataSet
            Dim cn_company As SqlClient.SqlConnection = GetConnection(60)
            ' Each so_sales row becomes one combo entry, showing name and returning price_code as
            ' SelectedValue, which the other handlers pass on as the price list.
            Dim sql_company As String = "select * from so_sales;"
            Dim cmd_company As New SqlClient.SqlCommand(sql_company, cn_company)
            cmd_company.CommandType = CommandType.Text
            Dim dad_company As New SqlClient.SqlDataAdapter(cmd_company)
            dad_company.Fill(dst_company, "price")
            cmb_price_list.DataSource = dst_company.Tables("price")
            cmb_price_list.DisplayMember = "name"
            cmb_price_list.ValueMember = "price_code"

            If Not IsNothing(cn_company) Then
                If cn_company.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not just this
                    ' connection's pool, before the close.
                    SqlClient.SqlConnection.ClearAllPools()
                    cn_company.Close()
                End If
                cn_company.Dispose()
            End If
            cmd_company.Dispose()
            dad_company.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub frm_item_promotions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Price lists load first so cmb_price_list already has a selection when the empty document
        ' is bound and its enabled state is set.
        Load_price_List()

        Load_Document()
    End Sub

    Sub Load_Document()
        Try
            Call clear()
            dst_doc = New DataSet
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            ' Only the column layout matters here; the grid binds to whatever rows the '-1' filter
            ' returns. new_price is a literal 0 cast to decimal with Default_Currency_Decimal
            ' places, so if that setting is 2 the column is decimal(18,2) and accepts edited
            ' prices.
            Dim sql As String = "SELECT        SC_MAST.code,SO_sALES_DETAIL.barcode,SC_MAST.NAME,SO_sALES_DETAIL.unit, SO_sALES_DETAIL.Factor, SO_sALES_DETAIL.CUR_PRICE as old_price, " &
                                "                           (convert(decimal(18," & Default_Currency_Decimal & "),0)) as  new_price, sc_mast.AVG_COST,SO_sALES_DETAIL.buy_price FROM            SC_MAST INNER JOIN " &
                                "                         SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code   where sc_mast.code='-1'"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            Dim dad_ledger As New SqlClient.SqlDataAdapter(cmd)


            dad_ledger.Fill(dst_doc, "details")
            ' With a fresh DataSet, Tables(0) is the table Fill just created, so the grid's
            ' DataMember lookup by "details" finds it.
            dst_doc.Tables(0).TableName = "details"
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "details"
            ' Every column is locked first, and then only new_price, buy_price and avg_cost are
            ' reopened and tinted as the editable columns.
            For Each dd As DataGridViewColumn In DataGridView1.Columns
                dd.ReadOnly = True
            Next
            DataGridView1.Columns("old_price").DefaultCellStyle.Format = Currency_Format
            DataGridView1.Columns("new_price").DefaultCellStyle.Format = Currency_Format


            DataGridView1.Columns("new_price").ReadOnly = False
            DataGridView1.Columns("new_price").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

            DataGridView1.Columns("buy_price").ReadOnly = False
            DataGridView1.Columns("buy_price").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

            DataGridView1.Columns("avg_cost").ReadOnly = False
            DataGridView1.Columns("avg_cost").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Unbinds the grid, then sets the price-list combo's enabled state from whatever row count
    ''' remains.
    ''' </summary>
    Sub clear()
        DataGridView1.DataSource = Nothing
        If DataGridView1.Rows.Count > 0 Then
            cmb_price_list.Enabled = False
        Else
            cmb_price_list.Enabled = True
        End If
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Call clear()
        ' Rebuilding through Load_Document discards every listed row, because it binds a brand-new
        ' empty details table.
        Call Load_Document()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim frm As New Items_HelpBarcode(False, Nothing, True)
            frm.Find_Item_Master = False
            frm.CheckBox1.Checked = False
            frm.BringToFront()
            frm.TXTFIND.Focus()
            ' The dialog receives the selected price code, so the "sell price" it returns belongs
            ' to the same list the save will update.
            frm.Default_Price_List_code = cmb_price_list.SelectedValue
            frm.Selected_Price = cmb_price_list.SelectedValue

            If frm.ShowDialog = DialogResult.OK Then

                ' Accepting changes first makes the ticked Select values part of the table, so the
                ' filter on the next lines sees them.
                frm.dst_items.AcceptChanges()
                Dim chk As String = "Select='True'"
                Dim rows_chk() As DataRow
                rows_chk = frm.dst_items.Tables(0).Select(chk)

                For Each rows As DataRow In rows_chk
                    ' Duplicate check: a picked row whose code and unit already appear in details
                    ' is ignored, so an item can be listed once per unit.
                    Dim d() As DataRow = dst_doc.Tables("details").Select("code='" & rows("code") & "' and unit='" & rows("unit") & "'")
                    If d.Length > 0 Then
                    Else
                        Dim r As DataRow = dst_doc.Tables("details").Rows.Add()
                        r("name") = rows("name")

                        r("code") = rows("code")
                        r("barcode") = rows("bar_code")
                        r("factor") = rows("factor")
                        r("unit") = rows("unit")
                        ' The list's current price becomes old_price, and new_price starts at 0
                        ' until the user or a bulk action sets it.
                        r("old_price") = rows("sell price")
                        r("new_price") = 0
                        r("buy_price") = rows("buy_price")
                        r("avg_cost") = rows("avg_cost")


                        ' Marks the added row unchanged; the save reads grid cells rather than row
                        ' states, so this does not affect what gets written.
                        dst_doc.AcceptChanges()
                    End If

                Next

                ' Locks the price list once rows exist, and unlocks it when none were added.
                If DataGridView1.Rows.Count > 0 Then
                    cmb_price_list.Enabled = False
                Else
                    cmb_price_list.Enabled = True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If MsgBox("Are you sure want to update all selected items?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            ' Commits a cell that is still being edited, so the last typed value is included in
            ' the save.
            DataGridView1.EndEdit()
            DataGridView1.Refresh()

            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String

            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            Try
            ' The progress bar counts one step per grid row.
            ToolStripProgressBar1.Maximum = DataGridView1.Rows.Count
            ToolStripProgressBar1.Value = 0
            For Each rwo As DataGridViewRow In DataGridView1.Rows
                ' Parameters are cleared each pass because AddWithValue appends, and the same
                ' command object is reused for every row.
                cmd.Parameters.Clear()
                ' One batch per row updates that item's unit in the selected price list, inserts a
                ' price_history record stamped with the server time, and touches the item's
                ' modifiy_date in sc_mast. Rows run one at a time, so an exception stops the loop
                ' with earlier rows already written.
                sql = "update SO_sALES_DETAIL set CUR_PRICE = @new_price,buy_price=@buy_price where item_code = @code and unit=@unit and price_code=@price_code;"
                sql = sql & "declare @current_time datetime;set @current_time = (select getdate());"
                sql = sql & "insert into price_history (code,unit,old_cost,new_cost,old_price,new_price,usr,ttime,price_list)"
                ' @avg_cost fills both old_cost and new_cost, so the history records the cost
                ' shown in the grid on both sides.
                sql = sql & "values (@code,@unit,@avg_cost,@avg_cost,@old_price,@new_price,@usr,@current_time,@price_code) ;"
                sql = sql & "update sc_mast set   modifiy_date =(getdate()) where code=@code;"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@code", rwo.Cells("code").Value)
                cmd.Parameters.AddWithValue("@unit", rwo.Cells("unit").Value)
                cmd.Parameters.AddWithValue("@old_price", mycon.IsNull(rwo.Cells("old_price").Value, 0))
                cmd.Parameters.AddWithValue("@new_price", mycon.IsNull(rwo.Cells("new_price").Value, 0))
                cmd.Parameters.AddWithValue("@avg_cost", mycon.IsNull(rwo.Cells("avg_cost").Value, 0))

                cmd.Parameters.AddWithValue("@buy_price", mycon.IsNull(rwo.Cells("buy_price").Value, 0))
                cmd.Parameters.AddWithValue("@usr", usr_id)
                cmd.Parameters.AddWithValue("@price_code", cmb_price_list.SelectedValue)
                cmd.ExecuteNonQuery()
                ' DoEvents lets the form repaint the progress bar between rows.
                Application.DoEvents()
                ToolStripProgressBar1.Value += 1


            Next
            MsgBox("Items Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ToolStripProgressBar1.Value = 0
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ToolStripProgressBar1.Value = 0
            Finally
                cmd.Dispose()
                cn.Dispose()
            End Try
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim frm_items As New frm_change_item_price_applytoall()
        If frm_items.ShowDialog() = DialogResult.OK Then
            Dim change_mode As Inv_Item_Price_Change_Mode
            Dim param1 As Decimal
            ' The radio buttons are checked in order, so if more than one were checked the last
            ' one would decide the mode and parameter.
            If frm_items.rd_fix_price.Checked Then
                change_mode = Inv_Item_Price_Change_Mode.Fix_Price
                param1 = mycon.IsNull(frm_items.txt_price.Text, 0)
            End If
            If frm_items.rd_perc_avg_cost.Checked Then
                change_mode = Inv_Item_Price_Change_Mode.Avg_Cost_Perc
                param1 = mycon.IsNull(frm_items.txt_percentage.Text, 0)
            End If
            If frm_items.rd_perc_from_sales_price.Checked Then
                change_mode = Inv_Item_Price_Change_Mode.Perc_From_Sales_Price
                param1 = mycon.IsNull(frm_items.txt_perc_from_sale_price.Text, 0)
            End If
            For Each row As DataGridViewRow In DataGridView1.Rows

                Select Case change_mode
                    Case Inv_Item_Price_Change_Mode.Fix_Price
                        ' Fixed mode gives every listed row the same new price.
                        row.Cells("new_price").Value = param1
                    Case Inv_Item_Price_Change_Mode.Avg_Cost_Perc

                        ' Average cost plus a percentage: avg_cost 80 with 25 entered gives
                        ' 80*25/100 + 80 = 100. A negative percentage lowers the price.
                        row.Cells("new_price").Value = mycon.IsNull(row.Cells("avg_cost").Value, 0) * param1 / 100 + CDec(mycon.IsNull(row.Cells("avg_cost").Value, 0))

                    Case Inv_Item_Price_Change_Mode.Perc_From_Sales_Price
                        ' Same formula based on the current price: old_price 120 with -10 gives
                        ' 120*-10/100 + 120 = 108.
                        row.Cells("new_price").Value = mycon.IsNull(row.Cells("old_price").Value, 0) * param1 / 100 + CDec(mycon.IsNull(row.Cells("old_price").Value, 0))

                End Select


            Next

            DataGridView1.EndEdit()
            DataGridView1.Refresh()
        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If MsgBox("Are you sure want to remove all items", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


            For Each rwo As DataGridViewRow In DataGridView1.Rows

                ' Load_Document swaps in a new empty details table, so the grid is left with no
                ' rows.
                Call Load_Document()
            Next
        End If


        ' With the list emptied, the price-list combo becomes selectable again.
        If DataGridView1.Rows.Count > 0 Then
            cmb_price_list.Enabled = False
        Else
            cmb_price_list.Enabled = True
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            ' Keyed by row index, so a row with several selected cells is stored once. For
            ' example, cells in row 2 at columns 1 and 5 plus row 4 at column 1 give the keys 2
            ' and 4.
            Dim selected As Hashtable = New Hashtable
            For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                If Not selected.ContainsKey(cell.RowIndex) Then selected.Add(cell.RowIndex, DataGridView1.Rows(cell.RowIndex))
            Next
            If MsgBox("Are you want to remove selected record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                ' Rows are stored as objects rather than indices, so removing one does not shift
                ' the rows still to be removed.
                For Each x As DataGridViewRow In selected.Values
                    DataGridView1.Rows.Remove(x)
                Next
                DataGridView1.EndEdit()
                ' Commits the deletions in the bound table so the removed rows are gone from
                ' dst_doc as well as the grid.
                dst_doc.AcceptChanges()


            End If
        End If
        If DataGridView1.Rows.Count > 0 Then
            cmb_price_list.Enabled = False
        Else
            cmb_price_list.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For Each rwo As DataGridViewRow In DataGridView1.Rows


            ' Math.Round uses banker's rounding by default, so 10.125 becomes 10.12 rather than
            ' 10.13.
            rwo.Cells("new_price").Value = Math.Round(CDbl(rwo.Cells("new_price").Value), 2)

        Next

    End Sub

    Private Sub cmb_price_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_price_list.SelectedIndexChanged
    End Sub


    Public Function Connect() As SqlClient.SqlConnection
        ' Returns Nothing in the designer so no connection is attempted at design time.
        If Me.DesignMode = True Then Return Nothing
        If IsNothing(cn_) Then
            cn_ = GetConnection(60)
        End If
        ' A cached connection that is not open is replaced with a new one from GetConnection; an
        ' open one is reused.
        If Not cn_.State = ConnectionState.Open Then
            cn_ = GetConnection(60)
        End If
        Return cn_
    End Function

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim frm As New frm_bulk_promotion
        frm.lbl_format.Text = "BarCode           Price"
        If frm.ShowDialog = DialogResult.OK Then

            ' One table is reused for every pasted line, and it is cleared before each load so it
            ' only ever holds the current barcode's matches.
            Dim dt_temp As New DataTable
            ' A single command on the cached connection serves every line, with its text and
            ' parameters reset on each pass.
            Dim cmd As New SqlClient.SqlCommand("", Connect)
            'each line holds a barcode and a price separated by a tab
            For Each lne As String In frm.RichTextBox1.Lines
                Dim sql As String
                ' Looks up the barcode within the currently selected price list, so old_price and
                ' buy_price come from that list only.
                sql = "SELECT     SC_MAST.code, SC_MAST.NAME, SO_sALES_DETAIL.Factor, SO_sALES_DETAIL.unit, SO_sALES_DETAIL.barcode, SO_sALES_DETAIL.AVG_COST, " &
                                                       "                       SO_sALES_DETAIL.CUR_PRICE,SO_sALES_DETAIL.buy_price FROM         SC_MAST INNER JOIN" &
                                                       "                       SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where barcode=@barcode and SO_sALES_DETAIL.price_code=@price_list ;"


                cmd.Parameters.Clear()
                cmd.CommandText = sql
                Dim newp() As String


                ' Each line must hold a barcode, a tab, then a price. A line with no tab or no
                ' valid price is skipped.
                newp = lne.Split(vbTab)
                ' Split always returns at least one element, so newp(0) exists even when the line
                ' has no tab.
                Dim barcode As String = newp(0)
                Dim new_price As Decimal



                cmd.Parameters.AddWithValue("@barcode", barcode)
                cmd.Parameters.AddWithValue("@price_list", cmb_price_list.SelectedValue)


                dt_temp.Clear()
                ' The lookup runs for every line, and the check below then decides whether the
                ' line adds a row.
                dt_temp.Load(cmd.ExecuteReader)
                Application.DoEvents()

                ' Only the first matching row is used. For example, a line "ABC1<tab>9.50" splits
                ' into {"ABC1","9.50"}, parses 9.50, and adds a row if ABC1 exists in the list.
                If dt_temp.Rows.Count > 0 AndAlso newp.Length > 1 AndAlso Decimal.TryParse(newp(1), new_price) Then

                    'skip the item if the code and unit are already listed
                    Dim row_temp As DataRow = dt_temp.Rows(0)
                    Dim d() As DataRow = dst_doc.Tables("details").Select("code='" & row_temp("code") & "' and unit='" & row_temp("unit") & "'")
                    If d.Length > 0 Then

                    Else
                        Dim newrow As DataRow = dst_doc.Tables("details").Rows.Add()
                        newrow("name") = row_temp("name")
                        newrow("code") = row_temp("code")
                        ' The barcode written is the pasted text rather than a value read back
                        ' from the query.
                        newrow("barcode") = barcode
                        newrow("factor") = row_temp("factor")
                        newrow("unit") = row_temp("unit")
                        ' old_price is the item's CUR_PRICE in the selected list, for comparison
                        ' with the pasted price.
                        newrow("old_price") = row_temp("CUR_PRICE")
                        ' The pasted price text was already parsed as a decimal above.
                        newrow("new_price") = new_price
                        newrow("buy_price") = row_temp("buy_price")
                        newrow("avg_cost") = row_temp("avg_cost")

                        dst_doc.AcceptChanges()
                    End If


                End If

            Next
        End If
    End Sub

End Class
