''' <summary>
''' Shows the lines of one sales-order document whose header status is 'P', lets the user tick some
''' of them and saves the ticked lines as a new document for a supplier chosen on the form. Setting
''' Doc_Ref runs LoadItems, which fills dst_items, binds DataGridView1 through BS and calls
''' Update_Grid to lay out the columns and fill in blank publishers with a default supplier. A
''' second grid on pnl_publisher lists the distinct publishers of the loaded lines, and the ones
''' ticked there become a filter on BS. Button1 copies the ticked lines into a new DataSet and
''' passes them to cls_purchase_supplier_request.Save inside one transaction, setting DialogResult
''' to OK once it commits. Every query goes through Connect, which reuses one connection and
''' replaces it whenever it is not open.
''' </summary>
Public Class frm_resend_to_supplier
    ''' <summary>
    ''' Replaced on every load and filtered by Button6, so it always refers to the current items
    ''' table.
    ''' </summary>
    Dim BS As New BindingSource
    Public Property dst_items As DataSet
    Private doc As String
    Public Property Doc_Ref As String
        Get
            Return doc
        End Get
        Set(value As String)
            doc = value
            ' Each assignment, even of the same value, rereads the lines and replaces dst_items,
            ' BS and the grid binding.
            LoadItems()
        End Set
    End Property
    Private cn_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Returns the cached connection and fetches a new one when none exists or its state is
    ''' anything other than Open.
    ''' </summary>
    Public Property Connect() As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' Runs on every read of Connect, so each query clears all connection pools.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Looks up the supplier whose code is stored under the 'CASH_Supp' parameter and returns its
    ''' first row, with columns supp_code and publisher_name. When there is no row or the query
    ''' fails, it shows a message and ends without a Return, so the caller gets Nothing.
    ''' </summary>
    Function GetDefaultSupplier() As DataRow
        Try
            Dim sql As String = "select code as supp_code ,name as publisher_name from dbo.vw_supplier_party where code =(select valuee from param where code='CASH_Supp');"

            Dim cmd As New SqlClient.SqlCommand(sql, Connect)

            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql

            Dim ds As New DataSet()


            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "supp")
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else

                MsgBox("Can not find default supplier information!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Called after every bind. It hides all columns and makes them read-only, then shows six of
    ''' them and leaves only Select editable. Lines with an empty Publisher_Code get the default
    ''' supplier, which is looked up again on each call.
    ''' </summary>
    Sub Update_Grid()
        Dim supp_row As DataRow = GetDefaultSupplier()
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.ReadOnly = True
            col.Visible = False
        Next
        DataGridView1.Columns("Select").Visible = True
        DataGridView1.Columns("Publisher_Code").Visible = True
        DataGridView1.Columns("Publisher_Name").Visible = True
        DataGridView1.Columns("Item_code").Visible = True
        DataGridView1.Columns("name").Visible = True
        DataGridView1.Columns("Qty").Visible = True


        DataGridView1.Columns("Select").ReadOnly = False

        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The left join leaves Publisher_Code null for items without a matching supplier.
            ' Those cells are written through the bound rows, so they also reach the publisher
            ' list and the saved rows. When no default supplier was found, the cells stay empty.
            If IsNull(row.Cells("Publisher_Code").Value, "") = "" AndAlso Not IsNothing(supp_row) Then
                row.Cells("Publisher_Code").Value = supp_row("supp_code")
                row.Cells("publisher_name").Value = supp_row("publisher_name")
            End If

        Next
        DataGridView1.EndEdit()
    End Sub
    Sub LoadItems()
        Try

            ' Besides the detail columns, the query returns constant columns: Select, the tick
            ' box, starts at 0, and isnew, Total, Available and serv are all zero.
            Dim sql As String = "SELECT     CONVERT(bit, 0) AS [Select], SO_SO_DETAIL.barcode, SO_SO_DETAIL.TRN, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.LINE_TYPE, SO_SO_DETAIL.LOCN_CODE, " &
                   "                      SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_DESCR AS Name, SO_SO_DETAIL.comment, SO_SO_DETAIL.ITEM_QTY AS QTY, SO_SO_DETAIL.ITEM_UNIT AS Unit, " &
                   "                      SO_SO_DETAIL.ITEM_FACTOR AS Factor, SO_SO_DETAIL.ITEM_PRICE_FOR AS Price, SO_SO_DETAIL.DISC_AMT AS Discount, SO_SO_DETAIL.DISC_PERC, " &
                   "                      SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.LOC_TOT_AMT AS Net_Price, SO_SO_DETAIL.vat_amt, CONVERT(bit, 0) AS isnew, CONVERT(decimal(18, 3), 0) AS Total, " &
                   "                      SC_MAST_2.Stock_type, SC_MAST_2.VAT, SC_MAST_2.Purchase_VAT, 0 AS serv, SO_SO_DETAIL.ITEM_COST, ISNULL(SC_MAST_2.force_batch_ref, 0) AS force_batch_ref, " &
                   "                      SC_MAST_2.sales_vat_inclued, SC_MAST_2.buy_vat_inclued, CONVERT(decimal(18, 2), 0.00) AS Available, vw_supplier_party.Code AS Publisher_Code, vw_supplier_party.Name AS Publisher_Name, " &
                   "                      SO_SO_DETAIL.local_price, SO_SO_DETAIL.from_doc_ref FROM         SO_SO_DETAIL INNER JOIN " &
                   "                      SC_MAST AS SC_MAST_2 ON SO_SO_DETAIL.ITEM_CODE = SC_MAST_2.code INNER JOIN " &
                   "                       SO_SO_HEADER ON SO_SO_DETAIL.DOC_REF = SO_SO_HEADER.DOC_REF LEFT OUTER JOIN " &
                   "                      dbo.vw_supplier_party ON SC_MAST_2.SUPP_CODE = vw_supplier_party.Code   "

            ' When the document is missing or its header is not in status 'P', the query returns
            ' no rows and the grid is empty.
            sql += " where SO_SO_HEADER.status = 'P' and SO_SO_HEADER.doc_ref = @doc_ref;"

            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", Doc_Ref)
            dst_items = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)


            da.Fill(dst_items, "items")
            BS = New BindingSource(dst_items, "items")
            ' The grid is bound to BS.List rather than BS, so it must be rebound after each filter
            ' change, as Button6 does.
            DataGridView1.DataSource = BS.List
            Update_Grid()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opens the supplier help dialog and, on OK, copies code and name from its current row into
    ''' the supplier boxes that Button1 saves with.
    ''' </summary>
    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick

        Dim hlp As New Supp_List_Help
        hlp.Backoffice_mode = True
        hlp.BringToFront()
        If hlp.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.txt_supp_code.Text = IsNull(hlp.DataGridView1.CurrentRow.Cells("code").Value, "")
            Me.txt_supp_name.Text = IsNull(hlp.DataGridView1.CurrentRow.Cells("name").Value, "")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_supp_code_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        pnl_publisher.Visible = False
    End Sub
    ''' <summary>
    ''' Builds a comma-separated list of quoted codes from ticked publisher rows, doubling any quote
    ''' inside a code. For example, A1 and O'B give 'A1','O''B'. It returns Nothing when no row is
    ''' ticked or every ticked code is blank. EndEdit first commits a tick that is still being
    ''' edited.
    ''' </summary>
    Public Function Get_Selected_Supplier() As String
        DataGridView2.EndEdit()
        Dim combined As String
        For Each row As DataGridViewRow In DataGridView2.Rows
            If IsNull(row.Cells("Select").Value, False) = True Then
                If IsNothing(combined) Then
                    If IsNull(row.Cells("Publisher_Code").Value, "") <> "" Then
                        combined = "'" & Replace(IsNull(row.Cells("Publisher_Code").Value, ""), "'", "''") & "'"
                    End If
                Else
                    If IsNull(row.Cells("Publisher_Code").Value, "") <> "" Then
                        combined += ",'" & Replace(IsNull(row.Cells("Publisher_Code").Value, ""), "'", "''") & "'"
                    End If
                End If
            End If
        Next
        Return combined

    End Function
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Clears every line's tick before filtering, so a new filter starts with no line selected,
        ' including rows the filter hides.
        For Each row As DataRow In dst_items.Tables(0).Rows
            row("Select") = False
        Next
        dst_items.AcceptChanges()
        pnl_publisher.Visible = False
        Dim str_filter As String = IsNull(Get_Selected_Supplier(), "")
        If str_filter <> "" Then
            ' For example, ticking X and Y gives Publisher_Code in ('X','Y'). An empty list
            ' removes the filter and shows all lines.
            BS.Filter = " Publisher_Code in (" & str_filter & ")"
        Else
            BS.Filter = Nothing
        End If
        ' Rebinding resets the column layout, so Update_Grid runs again.
        DataGridView1.DataSource = BS.List
        Update_Grid()
    End Sub
    Public Property DT_Filter As DataTable
    ''' <summary>
    ''' Toggles the publisher panel. DT_Filter is built only the first time, from the distinct
    ''' code/name pairs of the loaded lines plus an empty Select column, so later loads do not
    ''' refresh it.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If pnl_publisher.Visible = True Then
            pnl_publisher.Visible = False
        Else

            If IsNothing(DT_Filter) Then
                DT_Filter = New DataTable
                DT_Filter = dst_items.Tables("items").DefaultView.ToTable(True, "Publisher_Code", "Publisher_Name")
                DT_Filter.Columns.Add("Select", GetType(Boolean))

            End If
            DataGridView2.DataSource = DT_Filter
            DataGridView2.Columns("Publisher_Code").ReadOnly = True
            DataGridView2.Columns("Publisher_Name").ReadOnly = True
            pnl_publisher.Visible = True
            pnl_publisher.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Sets every publisher row's tick to the checkbox state, but only once the second grid has
    ''' been bound.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chk_select_supplier.CheckedChanged
        If Not IsNothing(DataGridView2.DataSource) Then
            For Each row As DataGridViewRow In DataGridView2.Rows
                row.Cells("Select").Value = chk_select_supplier.Checked
            Next
        End If
    End Sub

    Private Sub chk_select_items_CheckedChanged(sender As Object, e As EventArgs) Handles chk_select_items.CheckedChanged
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells("Select").Value = chk_select_items.Checked

        Next
        ' Commits the last edited cell so the ticks reach dst_items.
        DataGridView1.EndEdit()
    End Sub

    ''' <summary>
    ''' EndEdit and AcceptChanges come first so every tick is in the table before DefaultView is
    ''' filtered to the ticked lines. Save receives the supplier from the text boxes, today's date,
    ''' the default location, price list and currency, and Doc_Ref as the source document. Nothing
    ''' is saved when no line is ticked.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sq As New cls_purchase_supplier_request
        DataGridView1.EndEdit()
        dst_items.AcceptChanges()

        ' This RowFilter stays on DefaultView after the save, whether it succeeds or not.
        dst_items.Tables("items").DefaultView.RowFilter = "[Select] = 1"
        Dim nwDs As New DataSet

        ' ToTable(True) keeps only distinct rows across all columns.
        nwDs.Tables.Add(dst_items.Tables("items").DefaultView.ToTable(True))
        If nwDs.Tables(0).Rows.Count > 0 Then
            Try
                Dim cn_ As SqlClient.SqlConnection = Connect
                Dim cmd As SqlClient.SqlCommand = cn_.CreateCommand()
                Dim tran As SqlClient.SqlTransaction = cn_.BeginTransaction("CreateDocumentSQ")
                cmd.Connection = cn_
                cmd.Transaction = tran
                Try

                    ' Save shows its own error and returns False; nothing it wrote is committed then.
                    If Not sq.Save(cmd, "", "O", Format(Now, GlobalDatedFromat), txt_supp_code.Text, txt_supp_name.Text, Default_Location_Code, "", 0, 0, 0, 0, "", 0, "", nwDs, Doc_Ref, Default_Price_List_code, Default_Currency_Code, 1) Then
                        tran.Rollback()
                        Exit Sub
                    End If

                    tran.Commit()
                    cmd.Dispose()
                    tran.Dispose()
                    nwDs.Dispose()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Catch ex As Exception
                    ' The error is only shown; DialogResult is not set, so the form stays open.
                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                End Try
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Sets the tick of every row that has a selected cell. A row with several selected cells is
    ''' simply set to the same value several times.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles chk_grid_selection.CheckedChanged
        For Each cell As DataGridViewCell In DataGridView1.SelectedCells
            DataGridView1.Rows(cell.RowIndex).Cells("Select").Value = chk_grid_selection.Checked
        Next
    End Sub
End Class
