' Handles two actions on a sales document: pasting tab-separated item lines into the item grid,
' and opening a detail editor chosen by the current row's stock type. For pasting, each barcode is
' looked up in the database. Matches are appended through AddItem and tagged with their supplier
' through add_publisher. Unmatched lines go to a quick-create dialog that creates the items and
' then appends them. The detail editors change shared state in dst_doc (package components, the
' optical table, batch and serial choices) before totals are recalculated with Update_amt.
' GetAddons separately loads the add-on rows stored under a job reference.
Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Bulk paste: if the paste dialog is cancelled, the handler returns before the document or
    ''' grid is touched.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Try
            Dim frm As New frm_bulk_promotion
            ' The label shows the column order that the tab split below expects: code, quantity,
            ' supplier code, item name.
            frm.lbl_format.Text = "Code           Qty           Supplier    itemName"
            If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

            ' The supplier columns are created on demand so the rows added below can hold a code
            ' and a name. The Contains checks stop a second paste from adding the same column
            ' twice, which DataColumnCollection.Add rejects.
            If dst_doc.Tables("items").Columns.Contains("publisher") = False Then
                dst_doc.Tables("items").Columns.Add("publisher", GetType(System.String))
            End If
            If dst_doc.Tables("items").Columns.Contains("publisher_name") = False Then
                dst_doc.Tables("items").Columns.Add("publisher_name", GetType(System.String))
            End If

            ' Collects lines whose code matched nothing, so they can be offered for creation after
            ' the loop.
            Dim nonFoundRows As New List(Of NonItems)
            ' One connection, command and result table serve every pasted line; only the
            ' parameters and the table contents are reset for each line.
            Using con = GetConnection(60)
                Using cmd = New SqlClient.SqlCommand("", con)
                    Using dt As New DataTable
                        For Each line As String In frm.RichTextBox1.Lines
                            Dim parts As String() = line.Split(ControlChars.Tab) ' Split by tab character
                            ' Only lines with exactly four tab-separated fields are used.
                            ' "123⇥2⇥S01⇥Pen" is processed, while a blank line (one field) or a
                            ' line with three or five fields is skipped silently.
                            If parts.Length = 4 Then
                                Dim itemCode As String = IsNull(parts(0), "")
                                Dim qty As String = IsNull(parts(1), "")
                                Dim pubCode As String = IsNull(parts(2), "")
                                Dim itmName As String = IsNull(parts(3), "")
                                ' A blank code skips the line even when the other three fields are
                                ' filled.
                                If String.IsNullOrWhiteSpace(itemCode) Then Continue For


                                cmd.Parameters.Clear()
                                ' The pasted code is matched against the sales-detail barcode, not
                                ' the item code. TOP(1) keeps one row when the joins yield several
                                ' per barcode. On-hand quantity is read for the chosen store, and
                                ' the supplier name is looked up from the pasted supplier code.
                                cmd.CommandText = "SELECT DISTINCT TOP(1)  (SELECT name FROM dbo.vw_supplier_party WHERE code=@pub_code) AS publisher_name,  SC_MAST.taxHeaderID, SC_MAST.code, SC_MAST.name, SC_MAST.ar_descr,  (SELECT qty FROM sc_qty WHERE locn = @inv_code AND item_code = SC_MAST.code) AS ON_HAND,  SO_sALES_DETAIL.unit, SO_sALES_DETAIL.CUR_PRICE AS [Sell Price], SO_sALES_DETAIL.Factor,  SC_MAST.Stock_type, SO_sALES_DETAIL.buy_price, ISNULL(SC_MAST.AVG_COST, 0) AS avg_cost,  SO_sALES_DETAIL.last_buy_price, ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref,  SO_sALES_DETAIL.barcode AS bar_code  FROM SC_MAST  LEFT JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code  LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE  WHERE SO_sALES_DETAIL.barcode = @barcode"

                                cmd.Parameters.AddWithValue("@barcode", SqlDbType.VarChar).Value = itemCode
                                ' The store is taken from the store combo's selected value, so it
                                ' applies to every line of the paste.
                                cmd.Parameters.AddWithValue("@inv_code", SqlDbType.VarChar).Value = cmb_store.ComboBox.SelectedValue
                                cmd.Parameters.AddWithValue("@pub_code", SqlDbType.VarChar).Value = pubCode

                                ' The table is reused, so it is cleared before each load. Without
                                ' this, earlier lines' rows would stay in it and Rows(0) would
                                ' keep returning the first line's item.
                                dt.Clear()
                                Using rdr = cmd.ExecuteReader
                                    dt.Load(rdr)
                                End Using
                                If dt.Rows.Count > 0 Then
                                    Dim itm = dt.Rows(0)
                                    ' AddItem appends a document row from the looked-up unit,
                                    ' factor, price and costs. Null costs, tax header and batch
                                    ' flag fall back to 0. The returned row then receives the
                                    ' pasted supplier code and the looked-up supplier name.
                                    Dim dr As DataRow = AddItem(qty, itm.Item("bar_code"), itm.Item("code"), itm.Item("name"), itm.Item("Unit"), itm.Item("Factor"), itm.Item("Sell Price"), IsNull(itm.Item("avg_cost"), 0), IsNull(itm.Item("buy_price"), 0), IsNull(itm.Item("Last_Buy_Price"), 0), itm.Item("stock_type"), IsNull(itm.Item("taxHeaderID"), 0), IsNull(itm.Item("force_batch_ref"), 0), "S", Nothing, Nothing)
                                    dr.Item("publisher") = pubCode
                                    dr.Item("publisher_name") = IsNull(itm.Item("publisher_name"), "")
                                    ' Links the item's code to the pasted supplier code through
                                    ' add_publisher.
                                    add_publisher(itm.Item("code"), pubCode)
                                Else
                                    ' An unmatched line with an empty quantity is dropped rather
                                    ' than offered for creation.
                                    If Not String.IsNullOrWhiteSpace(qty) Then
                                        nonFoundRows.Add(New NonItems(IsNull(parts(0), ""), qty, pubCode, itmName, Nothing, Nothing, 0))
                                    End If
                                End If
                            End If
                        Next
                    End Using
                End Using
            End Using

            ' Pending changes on dst_data are accepted before the grid is rebound.
            dst_data.AcceptChanges()
            ' Rebinding to the items table shows the appended rows. The supplier columns are then
            ' made visible, since they may have just been created.
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"
            DataGridView1.Columns.Item("publisher").Visible = True
            DataGridView1.Columns.Item("publisher_name").Visible = True

            ' If the grid's current row is the empty new-row placeholder, an Enter keystroke is
            ' sent to move off it.
            If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.IsNewRow Then SendKeys.Send("{Enter}")
            ' Totals are recalculated once, after all matched lines have been appended.
            Update_amt()
            If nonFoundRows.Count > 0 Then
                ' Unknown codes are listed with code and quantity locked, so the user can fill in
                ' only the other fields, such as name, price and supplier.
                Dim fnew As New frm_fast_new_items
                fnew.DataGridView1.DataSource = nonFoundRows
                fnew.DataGridView1.Columns.Item("itemcode").ReadOnly = True
                fnew.DataGridView1.Columns.Item("qty").ReadOnly = True
                If fnew.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The default group is read once and used for every item created below.
                    Dim def_group As String = get_system_parameter_value("DEF_group")
                    For Each c As DataGridViewRow In fnew.DataGridView1.Rows
                        ' Each item is created with its pasted code as both item code and barcode,
                        ' stock type "Stocking" and unit "PCS". The document row is appended only
                        ' when add_new_Item returns True, with factor 1 and zero costs.
                        If add_new_Item(c.Cells("ItemCode").Value, c.Cells("item_name").Value, "Stocking", "PCS", c.Cells("ItemCode").Value, c.Cells("selling_price").Value, 0, def_group, c.Cells("supp_code").Value) Then
                            Dim dr As DataRow = AddItem(c.Cells("qty").Value, c.Cells("ItemCode").Value, c.Cells("ItemCode").Value, c.Cells("item_name").Value, "PCS", 1, c.Cells("selling_price").Value, 0, 0, 0, "Stocking", c.Cells("taxHeaderID").Value, False, "S", Nothing, Nothing)
                            add_publisher(c.Cells("ItemCode").Value, IsNull(c.Cells("supp_code").Value, ""))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any exception stops the remaining lines and shows the message; rows appended before
            ' the failure stay in the document.
            MsgBox("ToolStripMenuItem1_Click: " & ex.Message, MsgBoxStyle.Critical, "ToolStripMenuItem1_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the editor that matches the current row's stock_type. With no current row, or a stock
    ''' type not listed below, nothing happens.
    ''' </summary>
    Private Sub btn_package_details_Click(sender As Object, e As EventArgs) Handles btn_package_details.Click
        If IsNothing(DataGridView1.CurrentRow) = False Then

            Select Case DataGridView1.CurrentRow.Cells("stock_type").Value
                Case "Package Item"
                    ' The package form works directly on the whole document dataset and is told
                    ' the row's trn, the selected price list and the row's barcode.
                    Dim frm As New frm_backoffice_package_item_tran
                    frm.dst_doc = dst_doc
                    frm.Tranid = DataGridView1.CurrentRow.Cells("trn").Value
                    frm.Price_List = cmb_price_list.ComboBox.SelectedValue
                    frm.barcode = DataGridView1.CurrentRow.Cells("barcode").Value
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' When auto price is checked, the package's computed unit price replaces
                        ' both Price and Local_Price of the row.
                        If frm.chk_auto_price.Checked Then
                            DataGridView1.CurrentRow.Cells("Price").Value = frm.lbl_unit_price.Text
                            DataGridView1.CurrentRow.Cells("Local_Price").Value = frm.lbl_unit_price.Text
                        End If
                        frm.dst_doc.AcceptChanges()

                        ' The form's dataset, with its changes accepted, becomes the control's
                        ' document dataset.
                        dst_doc = frm.dst_doc
                    Else
                        Return
                    End If
                Case "Optical(Power)"
                    ' GRN, PO, PR and PINV documents let the user type the powers directly; every
                    ' other document type picks them from a list of powers for the item.
                    Select Case doc_type
                        Case "GRN", "PO", "PR", "PINV"
                            Dim frmx As New frm_optical_power
' Looks up the optical row keyed by this line's trn. If there is none, a blank row is added and
' the lookup is repeated, so the second pass finds it.
Start:
                            Dim r As DataRow() = dst_doc.Tables("optical").Select("trn=" & DataGridView1.CurrentRow.Cells("trn").Value)
                            If r.Length > 0 Then
                                frmx.txt_adds.Text = r(0).Item("adds")
                                frmx.txt_cyl.Text = r(0).Item("cyl")
                                frmx.txt_sph.Text = r(0).Item("sph")
                            Else
                                Dim n As DataRow = dst_doc.Tables("optical").Rows.Add()
                                n("trn") = DataGridView1.CurrentRow.Cells("trn").Value
                                n("adds") = ""
                                n("cyl") = ""
                                n("sph") = ""
                                GoTo Start
                            End If
                            ' Values are written back only on OK; on cancel, a blank row added
                            ' above stays in the optical table.
                            If frmx.ShowDialog = Windows.Forms.DialogResult.OK Then
                                r(0).Item("sph") = frmx.txt_sph.Text
                                r(0).Item("adds") = frmx.txt_adds.Text
                                r(0).Item("cyl") = frmx.txt_cyl.Text
                                dst_doc.Tables("optical").AcceptChanges()
                                dst_doc.AcceptChanges()
                            End If
                        Case Else

                            Dim fm As New frm_select_optical_power
Start2:
                            Dim r As DataRow() = dst_doc.Tables("optical").Select("trn=" & DataGridView1.CurrentRow.Cells("trn").Value)
                            If r.Length > 0 Then

                                ' The selector gets the item code so it can list that item's
                                ' powers. On OK, sph, cyl and adds are copied from the first
                                ' selected grid row.
                                fm.item_code = DataGridView1.CurrentRow.Cells("item_code").Value
                                fm.txt_adds.Text = r(0).Item("adds")
                                fm.txt_cyl.Text = r(0).Item("cyl")
                                fm.txt_sph.Text = r(0).Item("sph")
                                If fm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    r(0).Item("sph") = fm.DataGridView1.SelectedRows(0).Cells("sph").Value
                                    r(0).Item("cyl") = fm.DataGridView1.SelectedRows(0).Cells("cyl").Value
                                    r(0).Item("adds") = fm.DataGridView1.SelectedRows(0).Cells("adds").Value
                                    dst_doc.Tables("optical").AcceptChanges()
                                    dst_doc.AcceptChanges()
                                End If
                            Else
                                ' Same add-then-retry step as the typed-entry branch: the new
                                ' blank row is found by the repeated lookup.
                                Dim n As DataRow = dst_doc.Tables("optical").Rows.Add()
                                n("trn") = DataGridView1.CurrentRow.Cells("trn").Value
                                n("adds") = ""
                                n("cyl") = ""
                                n("sph") = ""


                                GoTo Start2
                            End If
                    End Select

                ' Expiry items: the user picks quantities per batch in a popup, and the row takes
                ' its batch reference, dates and quantity from the chosen batch.
                Case "ExpiryItem"
                    Try
                        If IsNothing(DataGridView1.CurrentRow) Then Return
                        ' Marks the current cell as not dirty before its row's values are read.
                        DataGridView1.NotifyCurrentCellDirty(False)
                        If DataGridView1.SelectedCells.Count > 0 Then
                            ' Rows without a unit get no batch popup, but totals are still
                            ' recalculated.
                            If IsNull(DataGridView1.CurrentRow.Cells("unit").Value, "") <> "" Then
                                Dim itemCode As String = DataGridView1.CurrentRow.Cells("item_code").Value
                                Dim qty As Decimal = DataGridView1.CurrentRow.Cells("qty").Value
                                Dim btch_ref As New pop_choose_batch_ref
                                btch_ref.TextBox1.Text = DataGridView1.CurrentRow.Cells("name").Value
                                btch_ref.item_code = DataGridView1.CurrentRow.Cells("item_code").Value
                                If btch_ref.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    ' Only the first batch with a positive quantity is applied.
                                    ' For batches given 0, 3 and 5, the row takes the batch with 3
                                    ' and its qty becomes 3; the batch with 5 is ignored.
                                    Dim sels As DataRow() = btch_ref.dst_batches.Tables("batches").Select("qty>0")
                                    If sels.Length > 0 Then
                                        DataGridView1.CurrentRow.Cells("batch_ref").Value = sels(0).Item("batch_ref")
                                        DataGridView1.CurrentRow.Cells("expire_date").Value = sels(0).Item("expire_date")
                                        DataGridView1.CurrentRow.Cells("production_date").Value = sels(0).Item("production_date")
                                        DataGridView1.CurrentRow.Cells("qty").Value = sels(0).Item("qty")

                                        ' Update_Row_QTY recalculates this row after its quantity
                                        ' was replaced.
                                        Update_Row_QTY(DataGridView1.CurrentRow.Index)
                                    End If
                                End If
                                btch_ref.Dispose()
                            End If
                        End If
                        Update_amt()
                    Catch ex As Exception
                        MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                ' Specific-id items: the serial popup shares dst_doc as its serial store and is
                ' told the row's trn, the document type and the reference.
                Case "Specific id"
                    Try
                        Dim busnessType = Code.Business_type
                        If IsNothing(DataGridView1.CurrentRow) Then Return
                        DataGridView1.NotifyCurrentCellDirty(False)
                        If DataGridView1.SelectedCells.Count > 0 Then
                            If IsNull(DataGridView1.CurrentRow.Cells("unit").Value, "") <> "" Then
                                Dim itemCode As String = DataGridView1.CurrentRow.Cells("item_code").Value
                                Dim qty As Decimal = DataGridView1.CurrentRow.Cells("qty").Value
                                Dim frm As New IN_Serial_pop
                                frm.tran_trn = DataGridView1.CurrentRow.Cells("trn").Value
                                frm.dst_serials = dst_doc
                                frm.doc_type = doc_type
                                frm.doc_ref = Doc_ref
                                frm.lblitem.Text = itemCode
                                frm.LBLQTY.Text = qty
                                ' supp_code is set to the document reference as a side effect of
                                ' opening the popup.
                                supp_code = Doc_ref
                                Dim selection As String = Nothing
                                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    If frm.DataGridView1.Rows.Count > 0 Then
                                        For Each c As DataGridViewRow In frm.DataGridView1.Rows
                                            ' Builds a bracketed list of ticked serial codes:
                                            ' ticking A1 and B2 gives "[A1 - B2]". If none are
                                            ' ticked, selection stays Nothing.
                                            If IsNull(c.Cells("select").Value, 0) = True Then
                                                If IsNothing(selection) Then
                                                    selection = "[" & c.Cells("code").Value
                                                Else
                                                    selection = selection & " - " & c.Cells("code").Value
                                                End If
                                            End If
                                        Next
                                        If Not IsNothing(selection) Then
                                            selection = selection & "]"
                                        End If
                                        Dim currentserielname As String = DataGridView1.CurrentRow.Cells("Name").Value
                                        If IsNull(currentserielname, "") <> "" Then
                                            ' Any existing "Serial No.[" suffix is cut from its
                                            ' start to the end before the new list is appended, so
                                            ' a reselection replaces the old list. For example,
                                            ' "Lens Serial No.[A1]" becomes "Lens " and then "Lens
                                            ' Serial No.[B2]".
                                            If currentserielname.Contains("Serial No.[") Then
                                                Dim indexOfs = currentserielname.IndexOf("Serial No.[", 0)
                                                currentserielname = currentserielname.Remove(indexOfs, currentserielname.Length - indexOfs)
                                                currentserielname = currentserielname & " Serial No." & selection
                                            Else
                                                currentserielname = currentserielname & " Serial No." & selection

                                            End If

                                        End If
                                        DataGridView1.CurrentRow.Cells("Name").Value = currentserielname
                                        ' The quantity becomes the number of selected serials. The
                                        ' current cell then moves to qty and is refreshed, so the
                                        ' grid and the row recalculation see the new value.
                                        DataGridView1.CurrentRow.Cells("qty").Value = frm.Selected_Serial_Count
                                        DataGridView1.CurrentCell = DataGridView1.CurrentRow.Cells("qty")
                                        DataGridView1.UpdateCellValue(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex)
                                        DataGridView1.NotifyCurrentCellDirty(False)
                                        Update_Row_QTY(DataGridView1.CurrentRow.Index)
                                        ' If the edited row is still the new-row placeholder, an
                                        ' Enter keystroke is sent to move off it.
                                        If DataGridView1.CurrentRow.IsNewRow Then
                                            SendKeys.Send("{Enter}")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        Update_amt()
                    Catch ex As Exception
                        MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                    End Try
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Loads every G_lens_add row whose doc_ref equals the job number. It returns Nothing when no
    ''' connection is available, and after showing a message on any error.
    ''' </summary>
    Public Function GetAddons(ByVal job_no As String) As DataTable

        Try

            Using con_erp = GetConnection(60)
                If con_erp Is Nothing Then Return Nothing
                Dim str_sql As String = "SELECT * FROM G_lens_add WHERE doc_ref = @job_no;"
                Using cmd_erp As New SqlClient.SqlCommand(str_sql, con_erp)
                    cmd_erp.Parameters.AddWithValue("@job_no", SqlDbType.VarChar).Value = job_no
                    Using data_Table As New DataTable
                        data_Table.Load(cmd_erp.ExecuteReader)
                        Return data_Table
                    End Using
                End Using

            End Using
        Catch ex As Exception
            MsgBox("GetAddons: " & ex.Message, MsgBoxStyle.Critical, "GetAddons", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
End Class
