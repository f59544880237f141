' Builds an opening-inventory (stock-take) document. Items found at the chosen location fill DSET
' and DataGridView1, and editing an item's New_qty copies that row into the staging set dst_temp
' shown in dg_temp. Tab-separated pasted lines can also add rows to dst_temp directly. Button10
' writes the header and every staged line inside one SQL transaction through cl_close_inventory,
' and Load_Document replaces dst_temp with a saved document. Several handlers lock the location
' combo while dg_temp has rows. dst_temp copies DSET's column layout, so a search must have filled
' DSET before New (Button16) or the first edit.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Drawing = System.Drawing.Printing
Imports LanriDex
Public Class frm_open_inventory

    ''' <summary>
    ''' Latest search result, held in table "SC_mast". Find_Items clears and refills it on every
    ''' search. It feeds DataGridView1 and is the source row when a quantity edit is staged.
    ''' </summary>
    Dim DSET As New DataSet
    ''' <summary>
    ''' Staging set of rows to save. It stays Nothing until the first search or New. Its first table
    ''' has DSET's column order, so rows are copied into it column by column, by index.
    ''' </summary>
    Dim dst_temp As DataSet = Nothing
    ''' <summary>
    ''' Document type code passed to the Post dialog, Auto_Generate, Save_Header, Add_Item and the
    ''' find-document form.
    ''' </summary>
    Public Property Doc_Type() As String = "OINV"
    ''' <summary>
    ''' Asks for confirmation only while saving is still allowed and dg_temp holds unsaved rows.
    ''' Setting e.Cancel keeps the form open; otherwise the form-level search connection is closed
    ''' and disposed.
    ''' </summary>
    Private Sub Items_HelpBarcode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Button10.Enabled = True Then
            If Not IsNothing(dst_temp) Then
                If dst_temp.Tables(0).Rows.Count > 0 Then
                    If Not Code.MsgBox("Are You sure want to close before save?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                        e.Cancel = True
                        Return
                    End If
                End If
            End If
        End If
        ' ClearAllPools empties every SqlClient connection pool in the process, not only this
        ' connection's.
        If Not IsNothing(connection) Then
            connection.Close()
            SqlConnection.ClearAllPools()
            connection.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Up and Down move focus from the search box into the result grid. Escape sets DialogResult to
    ''' Cancel, which closes the form when it was opened with ShowDialog.
    ''' </summary>
    Private Sub Items_HelpBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                DataGridView1.Focus()
            Case System.Windows.Forms.Keys.Down
                DataGridView1.Focus()
            Case System.Windows.Forms.Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select

    End Sub
    ''' <summary>
    ''' Button10 prices each saved line from this value: the member whose value is 0 takes avg_cost,
    ''' and any other member takes buy_price.
    ''' </summary>
    Public Property Cost_Method() As Cash_Main.CostMethod
    ''' <summary>
    ''' Form-level connection used only by Find_Items, which does nothing while it is Nothing. It is
    ''' obtained in Load and closed in FormClosing.
    ''' </summary>
    Dim connection As SqlConnection
    ''' <summary>
    ''' Search mode set by the radio buttons; Find_Items chooses its WHERE clause from it.
    ''' </summary>
    Dim Scolumn As String
    ''' <summary>
    ''' Transaction of the save in progress. It is set to Nothing after commit, so the Finally block
    ''' disposes only a transaction that never committed.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Private Sub Items_Help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Text is trimmed and upper-cased before matching, so " fifo " matches "FIFO" and maps
            ' to Average_Cost.
            Select Case mycon.IsNull(Code.get_system_parameter_value("COST_METHOD"), "Average Cost").Trim.ToUpperInvariant()

                Case "AVERAGE COST", "MOVING AVERAGE", "FIFO", "BATCH COST + FEFO", "BATCH COST FEFO"
                    Cost_Method = Cash_Main.CostMethod.Average_Cost
                Case "STANDERD COST", "STANDARD COST", "BUY PRICE"
                    Cost_Method = Cash_Main.CostMethod.Buy_Price
                Case Else
            End Select

            ' Returns before any database work, so the form can open in the designer.
            If Me.DesignMode Then Return
            connection = Code.GetConnection(60)
            load_locations()

            ' The cost method is read a second time through Validation. This match runs later, so
            ' its result is the one kept, and unknown text here falls back to Average_Cost.
            Dim v As New Validation
            Select Case mycon.IsNull(v.return_param("COST_METHOD"), "Average Cost").Trim.ToUpperInvariant()

                Case "AVERAGE COST", "MOVING AVERAGE", "FIFO", "BATCH COST + FEFO", "BATCH COST FEFO"
                    Cost_Method = Cash_Main.CostMethod.Average_Cost
                Case "STANDERD COST", "STANDARD COST", "BUY PRICE"
                    Cost_Method = Cash_Main.CostMethod.Buy_Price
                Case Else
                    Cost_Method = Cash_Main.CostMethod.Average_Cost
            End Select

            ' Changing the text to "1" and back raises TextChanged twice, so Find_Items runs with
            ' an empty term. LIKE '%' + '' + '%' then matches every non-null value, and this first
            ' search also creates dst_temp's layout.
            TXTFIND.Text = "1" : TXTFIND.Text = ""

            ' Setting SelectedValue raises SelectedIndexChanged, which searches again for that
            ' location.
            cmb_inventory.SelectedValue = Code.Default_Location_Code


            ' Users without the right cannot switch away from the default location.
            cmb_inventory.Enabled = Code.GetRights(Code.Rights.allowchooseinventory, False)

        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        Finally
        End Try
    End Sub
    Public Sub Find_Items()
        Try
            If Not IsNothing(connection) Then

                Dim sql As String
                Dim xtop As String = ""
                ' A value of 50 gives "SELECT DISTINCT TOP (50) ..."; 0 means no limit.
                If NumericUpDown1.Value <> 0 Then xtop = "TOP (" & NumericUpDown1.Value & ")"

                sql = "SELECT DISTINCT " & xtop & "  SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME,SO_sALES_DETAIL.barcode,SO_sALES_DETAIL.buy_price, " & _
                      "(SELECT        ISNULL(sum(QTY), 0) AS Expr1  FROM  SC_QTY  WHERE        (LOCN = @locn) AND (item_code = SC_MAST.code)) AS Current_Qty,convert(decimal(18,3),0) as New_qty, isnull((SELECT  avg_cost  " & _
                      "FROM SC_QTY   WHERE        (LOCN = @locn) AND (item_code = SC_MAST.code)),0) AS avg_cost,SO_sALES_DETAIL.unit  " & _
                      "FROM            SC_MAST LEFT OUTER JOIN                          SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN    " & _
                      "                       PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE   "

                Dim comm As SqlCommand
                ' "All" matches the term against barcode, name, code or supplier item code.
                Select Case Scolumn
                    Case "CODE"
                        sql = sql & "  where SC_MAST.code like N'%' + @find + N'%'"
                    Case "NAME"
                        sql = sql & " where SC_MAST.name like N'%' + @find + N'%'"
                    Case "CAT"
                        sql = sql & " where  PO_SUPP_ITEM.SUPP_ITEM_CODE like N'%' + @find + N'%'"
                    Case "BAR"
                        sql = sql & " where  SO_sALES_DETAIL.barcode like N'%' + @find + N'%'"
                    Case "All"
                        sql = sql & " where  ((SO_sALES_DETAIL.barcode like N'%' + @find + N'%' or SC_MAST.name like N'%' + @find + N'%' or SC_MAST.code like N'%' + @find + N'%')  or ( PO_SUPP_ITEM.SUPP_ITEM_CODE like N'%' + @find + N'%' )) "
                End Select

                ' Starts with " and", so it extends the WHERE clause chosen above. NOT IN also
                ' drops rows whose Stock_type is NULL, because the comparison is unknown.
                sql += " and sc_mast.Stock_type not in ('Service','')"

                comm = New SqlCommand(sql, connection)
                ' A missing location is sent as an empty string rather than DBNull.
                comm.Parameters.AddWithValue("@locn", If(CStr(cmb_inventory.SelectedValue), ""))
                comm.Parameters.AddWithValue("@find", TXTFIND.Text)
                ' Clear keeps the table and its schema, so existing bindings to "SC_mast" stay
                ' valid.
                DSET.Clear()
                Dim da As New SqlDataAdapter
                da.SelectCommand = comm
                da.Fill(DSET, "SC_mast")
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


                If IsNothing(dst_temp) Then
                    dst_temp = New DataSet
                    dst_temp.Tables.Add(DSET.Tables(0).Copy)
                    dst_temp.Tables(0).Rows.Clear()
                    dg_temp.DataSource = dst_temp
                    dg_temp.DataMember = "SC_mast"

                    ' Every column is made read-only, then only New_qty and avg_cost are reopened
                    ' for editing. Stock_type is hidden but kept, because the selection handler
                    ' reads it.
                    For Each col As DataGridViewColumn In dg_temp.Columns
                        col.ReadOnly = True
                    Next
                    dg_temp.Columns!Stock_type.Visible = False
                    dg_temp.Columns!New_qty.ReadOnly = False
                    dg_temp.Columns!avg_cost.ReadOnly = False
                    dg_temp.Columns!new_qty.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                    dg_temp.Columns!avg_cost.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                    dg_temp.Columns!avg_cost.DefaultCellStyle.Format = Code.Currency_Format
                End If


                ' Styles are reapplied after every bind. By the query's column order, index 1 is
                ' the item code.
                DataGridView1.DataMember = "SC_mast"
                DataGridView1.DataSource = DSET
                DataGridView1.Columns(1).Width = 180
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    col.ReadOnly = True
                Next
                DataGridView1.Columns!Stock_type.Visible = False
                DataGridView1.Columns!New_qty.ReadOnly = False
                DataGridView1.Columns!avg_cost.ReadOnly = False
                DataGridView1.Columns!new_qty.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                DataGridView1.Columns!avg_cost.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                DataGridView1.Columns!avg_cost.DefaultCellStyle.Format = Code.Currency_Format
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' One handler serves all five radio buttons and tells them apart by window handle. Changing
    ''' the mode does not search again; the next text or limit change uses it.
    ''' </summary>
    Private Sub rn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged, rs.CheckedChanged, rdb.CheckedChanged, rd_all.CheckedChanged

        Select Case sender.HANDLE
            Case rn.Handle
                Scolumn = "NAME"
            Case rc.Handle
                Scolumn = "CODE"
            Case rs.Handle
                Scolumn = "CAT"
            Case rdb.Handle
                Scolumn = "BAR"
            Case rd_all.Handle
                Scolumn = "All"
        End Select

    End Sub

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Each keystroke runs a new query.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Find_Items()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Find_Items()
    End Sub
    ''' <summary>
    ''' Uses its own local connection, which shadows the form-level one and is disposed after the
    ''' fill. The combo shows SC_LOC names and returns codes.
    ''' </summary>
    Sub load_locations()
        Try

            Dim connection = Code.GetConnection(60)
            Dim sql = <sql>select * from SC_LOC</sql>.Value


            Dim com As New SqlClient.SqlCommand(sql, connection)
            Dim dsLoc As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(com)
            da.Fill(dsLoc, "loc")

            cmb_inventory.DataSource = dsLoc.Tables(0)
            cmb_inventory.DisplayMember = "name"
            cmb_inventory.ValueMember = "code"
            SqlClient.SqlConnection.ClearAllPools()

            connection.Close()
            connection.Dispose()
            com.Dispose()
            da.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' dg_temp is locked to one location once it has rows, so every staged quantity belongs to the
    ''' location the save writes into the header.
    ''' </summary>
    Private Sub dg_temp_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dg_temp.RowsAdded
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The serial button is enabled only when the current staged row's hidden Stock_type is exactly
    ''' "Specific id".
    ''' </summary>
    Private Sub DataGridView2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg_temp.SelectionChanged
        btn_serial.Enabled = False
        If dg_temp.SelectedCells.Count > 0 Then
            If mycon.IsNull(dg_temp.CurrentRow.Cells("stock_type").Value, "") = "Specific id" Then
                btn_serial.Enabled = True
            Else
                btn_serial.Enabled = False
            End If
            Exit Sub
        Else
        End If
    End Sub


    ''' <summary>
    ''' Opens the serial-entry dialog with the row's quantity and item code. On OK, each serial in
    ''' its grid is inserted as "Available", and New_qty is set to the dialog's row count. For
    ''' example, three rows give New_qty 3, even if some serials already existed.
    ''' </summary>
    Private Sub btn_serial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_serial.Click
        Try
            If dg_temp.SelectedCells.Count > 0 Then
                Dim row As DataGridViewRow = dg_temp.CurrentRow
                Dim u As New frm_update_serial_manual
                u.TextBox2.Text = row.Cells("New_qty").Value
                u.item_code = row.Cells("code").Value
                If u.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim connection = Code.GetConnection(60)
                    Dim command As SqlCommand = Nothing

                    For Each row2 As DataGridViewRow In u.dg_multi.Rows
                        ' The count check inserts an item/serial pair only when it is not already
                        ' in sc_serial, so re-entering a serial adds no duplicate.
                        Dim sqlstr = "declare @counter int ;set @counter = (select count(code) from sc_serial where item_code=@item_code and code=@code) ;"
                        sqlstr += "if @counter = 0 begin insert into sc_serial (item_code,code,status) values  (@item_code,@code,@status) end  ;"
                        command = New SqlCommand(sqlstr, connection)
                        command.CommandType = CommandType.Text
                        command.Parameters.AddWithValue("@item_code", row.Cells("code").Value)
                        command.Parameters.AddWithValue("@code", row2.Cells("code").Value)
                        command.Parameters.AddWithValue("@status", "Available")
                        command.ExecuteNonQuery()
                    Next
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                    connection.Dispose()
                    If Not IsNothing(command) Then command.Dispose()
                    row.Cells("New_qty").Value = u.dg_multi.Rows.Count
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' While the combo is being bound, SelectedValue can still be a DataRowView, so searching is
    ''' skipped then.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_inventory.SelectedIndexChanged
        If TypeOf cmb_inventory.SelectedValue Is DataRowView Then Exit Sub
        Find_Items()
    End Sub


    ''' <summary>
    ''' Doubles single quotes for a DataTable.Select string literal, so O'Neil becomes O''Neil.
    ''' Convert.ToString turns Nothing into "".
    ''' </summary>
    Private Function FilterValue(ByVal v As Object) As String
        Return Convert.ToString(v).Replace("'", "''")
    End Function

    ''' <summary>
    ''' When a New_qty cell in the result grid changes, every staged row with the same code and unit
    ''' is removed, and a fresh copy of the matching result row is added. Editing a quantity twice
    ''' therefore leaves one staged line holding the latest value.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex < 0 Then GoTo 1
        Dim column As Boolean = False
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        If e.ColumnIndex = DataGridView1.Columns("New_qty").Index Then
            column = True
        End If

        If column Then

            ' IsNull(unit,'') lets a null unit match an empty one. Two result rows that differ
            ' only in barcode match the same key, and only the first is copied.
            Dim keyFilter As String = "code='" & FilterValue(row.Cells("code").Value) & "' and IsNull(unit,'')='" & FilterValue(row.Cells("unit").Value) & "'"
            ' Rows are removed while looping over a copy of the match array, not over the table
            ' itself.
            Dim x = DirectCast(dst_temp.Tables(0).Select(keyFilter).Clone, DataRow())
            If x.Length > 0 Then
                For Each oldRow As DataRow In x
                    dst_temp.Tables(0).Rows.Remove(oldRow)
                Next
            End If
            Dim row1 As DataRow
            Dim res As DataRow() = DirectCast(DSET.Tables(0).Select(keyFilter).Clone, DataRow())
            If res.Length > 0 Then
                ' Rows.Add with no values appends a default row, which is then filled by column
                ' index. This relies on dst_temp having DSET's column order, which also holds
                ' after Load_Document, whose query lists the same columns in the same order.
                row1 = dst_temp.Tables(0).Rows.Add
                For g As Integer = 0 To res(0).Table.Columns.Count - 1
                    row1(g) = res(0)(g)
                Next
                ' AcceptChanges marks the new row unchanged and drops the removed rows for good.
                dst_temp.AcceptChanges()
                dg_temp.Refresh()
            End If
        End If
1:
        ' The lock is recomputed even when the edit was not on New_qty, or came from a header
        ' cell.
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' New document: the save button is re-enabled and the reference and remark are cleared. An
    ''' empty staging table is rebuilt from DSET's schema, which needs a prior search. Resetting the
    ''' location triggers Find_Items, which rebinds DataGridView1.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Button10.Enabled = True

        TextBox2.Text = ""
        TextBox1.Text = ""
        dst_temp = New DataSet
        dst_temp.Tables.Add(DSET.Tables(0).Copy)
        dst_temp.Tables(0).Rows.Clear()
        dg_temp.DataSource = dst_temp
        dg_temp.DataMember = "SC_mast"
        For Each col As DataGridViewColumn In dg_temp.Columns
            col.ReadOnly = True
        Next
        dg_temp.Columns!Stock_type.Visible = False
        dg_temp.Columns!New_qty.ReadOnly = False
        dg_temp.Columns!new_qty.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        dg_temp.Columns!avg_cost.DefaultCellStyle.Format = Code.Currency_Format
        dg_temp.Columns!avg_cost.ReadOnly = False

        DataGridView1.DataSource = Nothing
        cmb_inventory.SelectedValue = Code.Default_Location_Code
    End Sub

    ''' <summary>
    ''' Flow: the Post dialog supplies the status, and cancelling it ends before any database work.
    ''' Inside one transaction the header is saved, old detail lines are deleted, each staged row is
    ''' written, and item dates and the header total are updated before commit. A failure anywhere
    ''' before Commit leaves nothing committed.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        ' Pending row changes are accepted before saving, so the loop below reads settled rows.
        dst_temp.AcceptChanges()
        dg_temp.EndEdit()
        Dim status As String
        Dim post As New Post(Doc_Type)

        If post.ShowDialog = Windows.Forms.DialogResult.OK Then
            status = post.status
        Else
            Exit Sub
        End If

        Dim xcls As New cl_close_inventory()



        Dim connection As SqlClient.SqlConnection = Code.GetConnection(60)
        Dim command As SqlClient.SqlCommand = connection.CreateCommand()


        Try

            myTrans = connection.BeginTransaction
            command.Connection = connection
            command = connection.CreateCommand

            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' the command's Transaction is set, so every statement below runs through this
            ' command.
            command.Transaction = myTrans

            Dim doc_ref As String
            If TextBox1.Text = "" Then
                ' An empty reference means a new document, so a number is generated through the
                ' transaction-bound command. A loaded document keeps its reference and is
                ' rewritten.
                doc_ref = Code.Auto_Generate(command, Doc_Type)
            Else
                doc_ref = TextBox1.Text
            End If

            ' Returns before header or lines are written. The Finally block then disposes the
            ' uncommitted transaction, which rolls it back.
            If status = "C" Then
                Exit Sub
            End If


            '###################### if the user insert a previous Date
            'replace the date by the first day of the selected date
            'to be compatible with the system
            DateTimePicker1.Value = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, 1)

            xcls.Save_Header(command, status, doc_ref, DateTimePicker1.Value.ToString, Doc_Type, "", cmb_inventory.SelectedValue, TextBox2.Text, "", Code.usr_id)

            command.Parameters.Clear()

            ' Existing lines for this reference are deleted first, so saving a loaded document
            ' again replaces its lines instead of adding to them.
            command.CommandText = "delete from SC_STDL  where doc_ref=@DOC_REF;"
            command.CommandType = CommandType.Text
            command.Parameters.AddWithValue("@doc_Ref", doc_ref)
            command.ExecuteNonQuery()

            For Each Row As DataRow In dst_temp.Tables(0).Rows

                Dim p As Double

                Select Case Cost_Method
                    Case 0
                        p = Row.Item("avg_cost")
                    Case Else
                        p = Row.Item("buy_price")
                End Select

                ' Each staged row becomes one detail line. It carries the entered New_qty, the
                ' Current_Qty recorded at search time, and price p chosen above.
                xcls.Add_Item(command, status, CDate(DateTimePicker1.Value.ToString), doc_ref, Doc_Type, Row.Item("code"), Row.Item("New_qty"), Row.Item("unit"), 1, p, Row.Item("name"), "", Row.Item("barcode"), Row.Item("Current_qty"), cmb_inventory.SelectedValue, Row.Item("buy_price"))

            Next

            command.Parameters.Clear()

            ' Touches modifiy_date for every item in the document, then sets tot_cost to the sum
            ' of st_qty*cost_per_unit. For example, lines of 10 × 2.5 and 4 × 3 give 37.
            command.CommandText = "update sc_mast set   modifiy_date =(getdate()) where code in (select item from  SC_STDL where doc_ref=@doc_ref);update SC_STHD set tot_cost = (select sum(st_qty*cost_per_unit) from SC_STDL where SC_STDL.doc_ref=SC_STHD.doc_ref) where doc_ref=@DOC_REF;"
            command.CommandType = CommandType.Text
            command.Parameters.AddWithValue("@doc_Ref", doc_ref)
            command.ExecuteNonQuery()


            myTrans.Commit()


            ' A posted document ("P") cannot be saved again from this form; any other status
            ' leaves saving enabled.
            If status = "P" Then
                Button10.Enabled = False
            Else
                Button10.Enabled = True
            End If


            myTrans = Nothing
            SqlClient.SqlConnection.ClearAllPools()
            connection.Close()
            connection.Dispose()
            command.Dispose()
            TextBox1.Text = doc_ref
            ' The result grid is unbound after saving, while dg_temp keeps the staged lines.
            DataGridView1.DataSource = Nothing

            Dim print As New Print_Msg


            ' On Yes, the report form is filled with this document as both ends of the range, and
            ' printing starts without the form being shown.
            If print.ShowDialog = System.Windows.Forms.DialogResult.Yes Then

                Dim frm As New frmStock_take_Report
                frm.txtAcc_CodeFrom.Text = Me.TextBox1.Text
                frm.txtAcc_CodeTo.Text = Me.TextBox1.Text
                frm.MaskedTextBox1.Text = ""
                frm.MaskedTextBox2.Text = ""

                frm.btnPrint_Click(Me, New EventArgs)
            End If


        Catch ex As System.Exception
            ' Disposing an uncommitted SqlTransaction rolls it back; the error text is then shown.
            Try
                If Not IsNothing(myTrans) Then myTrans.Dispose()
                Code.MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
                System.GC.Collect()

            Catch ex1 As SqlException
            End Try

        Finally
            If Not IsNothing(myTrans) Then myTrans.Dispose()
            System.GC.Collect()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the table named by tab has a def_flag '1' row for the default location,
    ''' and False when it has none. It runs on Code.conn, not on the connection Connect returns. On
    ''' a SqlException it shows the message and returns Nothing.
    ''' </summary>
    Public Function checkglcode(ByVal tab As String) As Object
        Try
            Connect()
            Dim sql1 As String = "select * from " & tab & " where def_flag='1' and locn=@locn"
            Dim cmd1 As New SqlClient.SqlCommand(sql1, Code.conn)
            cmd1.Parameters.AddWithValue("@locn", If(Code.Default_Location_Code, ""))
            Dim rdr1 As SqlClient.SqlDataReader = cmd1.ExecuteReader
            If rdr1.HasRows Then
                Code.conn.Close()
                Return True
            Else
                Code.conn.Close()
                Return False
            End If
        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally


        End Try
    End Function

    ''' <summary>
    ''' Keeps the location lock in step when staged rows disappear.
    ''' </summary>
    Private Sub dg_temp_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dg_temp.RowsRemoved
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removing a bound grid row only marks its DataRow deleted. AcceptChanges then drops it from
    ''' the table, so the save loop never reads a deleted row. Any error in this handler is ignored.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If Not IsNothing(dg_temp.CurrentRow) Then
            dg_temp.Rows.Remove(dg_temp.CurrentRow)
            dg_temp.EndEdit()
            dg_temp.Refresh()
            dst_temp.AcceptChanges()
        End If
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the stock-take report for the current reference, shown rather than printed directly.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim frm As New frmStock_take_Report
        frm.txtAcc_CodeFrom.Text = Me.TextBox1.Text
        frm.txtAcc_CodeTo.Text = Me.TextBox1.Text
        frm.Show()
        frm.MaskedTextBox1.Text = ""
        frm.MaskedTextBox2.Text = ""
    End Sub
    ''' <summary>
    ''' Cached connection handed out by Connect.
    ''' </summary>
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Returns the cached connection, fetching a new one from GetConnection when it is Nothing or
    ''' its State is not Open. In design mode it returns Nothing.
    ''' </summary>
    Public Function Connect() As SqlConnection
        If Me.DesignMode Then
            Exit Function
        Else

            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If

            Connect = cn_
        End If
    End Function


    ''' <summary>
    ''' Bulk add by item code. Each found code appends one staged row, whose new_qty and avg_cost
    ''' are then overwritten with the line's second and third fields. A line such as
    ''' "A100&lt;tab&gt;12&lt;tab&gt;3.5" stages A100 with quantity 12 and cost 3.5. Codes that are
    ''' not found are skipped silently, and a code given on two lines is staged twice.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim u As New frm_bulk_promotion
        u.lbl_format.Text = "ItemCode         Qty         Avg Cost"
        If u.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim dt As New DataTable
            Dim c As New SqlClient.SqlCommand("", Connect)

            ' Each line is expected as code, qty and cost separated by tabs. Lines with fewer
            ' than three fields are skipped.
            For Each line As String In u.RichTextBox1.Lines
                Dim items = line.Split(vbTab)
                If items.Length < 3 Then Continue For
                ' Unlike Find_Items, this query takes the cost from SC_MAST.AVG_COST instead of
                ' per-location SC_QTY, but keeps the same column order so the index copy below
                ' lines up.
                Dim sql = "SELECT DISTINCT  SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME,SO_sALES_DETAIL.barcode,SO_sALES_DETAIL.buy_price, " & _
                      "(SELECT        ISNULL(sum(QTY), 0) AS Expr1  " & _
                           "  FROM            SC_QTY  " & _
                                 "WHERE        (LOCN = @locn) AND (item_code = SC_MAST.code)) AS Current_Qty,convert(decimal(18,3),0) as New_qty, SC_MAST.AVG_COST,SO_sALES_DETAIL.unit  " & _
            "FROM            SC_MAST LEFT OUTER JOIN                          SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN    " & _
            "                       PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE  where SC_MAST.code=@code "

                c.Parameters.Clear()
                c.CommandText = sql
                line = items(0)

                c.Parameters.AddWithValue("@code", line)
                c.Parameters.AddWithValue("@locn", If(CStr(cmb_inventory.SelectedValue), ""))
                ' The one DataTable is cleared and reloaded for each line, and only its first row
                ' is staged.
                dt.Clear()
                dt.Load(c.ExecuteReader)
                ' DoEvents lets the form repaint and respond between lookups on long pasted lists.
                Application.DoEvents()
                If dt.Rows.Count > 0 Then
                    Dim row As DataRow = dt.Rows(0)
                    Dim row1 = dst_temp.Tables(0).Rows.Add
                    For g As Integer = 0 To dt.Columns.Count - 1
                        row1(g) = dt.Rows(0)(g)
                    Next
                    row1("new_qty") = items(1)
                    row1("avg_cost") = mycon.IsNull(items(2), mycon.IsNull(dt.Rows(0)("buy_price"), 0))
                    dst_temp.AcceptChanges()
                    dg_temp.Refresh()
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' Same bulk add as the code version, but the first field is matched exactly against a
    ''' sales-detail barcode.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim u As New frm_bulk_promotion
        u.lbl_format.Text = "Barcode         Qty      Avg Cost"
        If u.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim dt As New DataTable
            Dim c As New SqlClient.SqlCommand("", Connect)

            For Each line As String In u.RichTextBox1.Lines
                Dim items = line.Split(vbTab)
                If items.Length < 3 Then Continue For
                Dim sql = "SELECT DISTINCT  SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME,SO_sALES_DETAIL.barcode,SO_sALES_DETAIL.buy_price, " & _
                      "(SELECT        ISNULL(sum(QTY), 0) AS Expr1  " & _
                           "  FROM            SC_QTY  " & _
                                 "WHERE        (LOCN = @locn) AND (item_code = SC_MAST.code)) AS Current_Qty,convert(decimal(18,3),0) as New_qty, SC_MAST.AVG_COST,SO_sALES_DETAIL.unit  " & _
            "FROM            SC_MAST LEFT OUTER JOIN                          SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN    " & _
            "                       PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE  where SO_sALES_DETAIL.barcode=@code "

                c.Parameters.Clear()
                c.CommandText = sql
                line = items(0)

                c.Parameters.AddWithValue("@code", line)
                c.Parameters.AddWithValue("@locn", If(CStr(cmb_inventory.SelectedValue), ""))
                dt.Clear()
                dt.Load(c.ExecuteReader)
                Application.DoEvents()
                If dt.Rows.Count > 0 Then
                    Dim row As DataRow = dt.Rows(0)
                    Dim row1 = dst_temp.Tables(0).Rows.Add
                    For g As Integer = 0 To dt.Columns.Count - 1
                        row1(g) = dt.Rows(0)(g)
                    Next
                    row1("new_qty") = items(1)
                    row1("avg_cost") = mycon.IsNull(items(2), mycon.IsNull(dt.Rows(0)("buy_price"), 0))
                    dst_temp.AcceptChanges()
                    dg_temp.Refresh()
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs a two-statement batch. Fill names the first result "details" and the second "details1",
    ''' which is renamed "header". dst_temp becomes a copy of both tables, with the detail columns
    ''' in search order. Status O leaves saving and deleting enabled, P allows only deleting, and D
    ''' allows neither. If no header row exists, dst_temp is still replaced but the grid is not
    ''' rebound.
    ''' </summary>
    Sub Load_Document(ByVal docref As String)
        Try
            Dim sql As String

            sql = sql & "SELECT SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME, SC_STDL.barcode, SC_STDL.COST_PER_UNIT AS buy_price," & _
                    " SC_STDL.act_qty AS Current_Qty, SC_STDL.st_QTY AS New_Qty,      " & _
                     "SC_STDL.COST_PER_UNIT AS AVG_COST, SC_STDL.UNIT FROM  " & _
                      "SC_STDL INNER JOIN    SC_MAST ON SC_STDL.ITEM = SC_MAST.code  where SC_STDL.doc_ref=@docref;"

            sql = sql & "select * from SC_STHD where doc_ref=@docref;"

            Dim comm As New SqlClient.SqlCommand(sql, Code.GetConnection(60))
            comm.Parameters.AddWithValue("@docref", If(docref, ""))

            Dim dsDoc As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(comm)
            da.Fill(dsDoc, "details")
            dsDoc.Tables(1).TableName = "header"
            dst_temp = dsDoc.Copy
            If Not IsNothing(dsDoc) Then
                If dsDoc.Tables.Count > 0 Then
                    If dsDoc.Tables(1).Rows.Count > 0 Then
                        Dim row = dsDoc.Tables(1).Rows(0)
                        Select Case row.Item("status")
                            Case "O"
                                Button10.Enabled = True
                                btn_delete.Enabled = True
                            Case "P"
                                Button10.Enabled = False
                                btn_delete.Enabled = True
                            Case "D"
                                Button10.Enabled = False
                                btn_delete.Enabled = False
                        End Select

                        TextBox1.Text = docref
                        DateTimePicker1.Value = row.Item("doc_Date")
                        ' Setting the location raises SelectedIndexChanged, which searches that
                        ' location again.
                        cmb_inventory.SelectedValue = row.Item("locn_code")
                        TextBox2.Text = row.Item("anal1")

                        dg_temp.DataSource = dst_temp
                        dg_temp.DataMember = dst_temp.Tables(0).TableName
                        For Each col As DataGridViewColumn In dg_temp.Columns
                            col.ReadOnly = True
                        Next
                        dg_temp.Columns!Stock_type.Visible = False
                        dg_temp.Columns!New_qty.ReadOnly = False
                        dg_temp.Columns!new_qty.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))

                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex, , , MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the document in the first selected row of the find dialog, so that dialog must return
    ''' with a row selected.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim frm As New frm_find_inv_document
        frm.doc_type = Doc_Type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Load_Document(frm.DataGridView1.SelectedRows(0).Cells("doc_ref").Value)
        End If
    End Sub

    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes a new connection, the staging set, the reference and the date to Delete_Document. The
    ''' form's grids and fields are left as they are afterwards.
    ''' </summary>
    Private Sub btn_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delete.Click
        If Code.MsgBox("Do you want to delete selected document ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
            Dim xcls As New cl_close_inventory
            If xcls.Delete_Document(Code.GetConnection(60), dst_temp, TextBox1.Text, DateTimePicker1.Value) Then
                Code.MsgBox("Document Deleted ", , , MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Text in New_qty that is not numeric, such as "abc", becomes decimal 0, and numeric text
    ''' passes through. ParsingApplied tells the grid to take e.Value as the parsed result.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("new_qty").Index
                If Not IsNumeric(mycon.IsNull(e.Value, 0)) Then
                    Dim xnewqty As Decimal = 0
                    e.Value = xnewqty
                End If
                e.ParsingApplied = True
        End Select
    End Sub

    ''' <summary>
    ''' Same quantity parsing rule as the result grid, applied to the staging grid.
    ''' </summary>
    Private Sub dg_temp_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dg_temp.CellParsing
        Select Case e.ColumnIndex
            Case dg_temp.Columns("new_qty").Index
                If Not IsNumeric(mycon.IsNull(e.Value, 0)) Then
                    Dim xnewqty As Decimal = 0
                    e.Value = xnewqty
                End If
                e.ParsingApplied = True
        End Select
    End Sub


End Class
