' Lets the user find stock items at one location, type counted quantities into the search grid,
' and collect those lines in a staging set that is saved as one adjustment document. Find_Items
' fills DSET for DataGridView1. Each New_qty edit copies that row into dst_temp, which is bound to
' dg_temp, replacing any earlier line with the same code and unit. Button10 writes the header and
' every staged row inside one transaction. Load_Document refills dst_temp from a saved document.
' The location combo stays locked while dg_temp has rows, because Current_Qty was read for that
' location.
Imports System.Data.SqlClient
Public Class frm_stock_adjustment
    ''' <summary>
    ''' Search results; the table is named "SC_mast" and is cleared and refilled by each search.
    ''' </summary>
    Dim DSET As New DataSet
    ''' <summary>
    ''' Staging set of lines to save. It stays Nothing until the first search, Button16 or
    ''' Load_Document. Its table is copied from DSET's schema so rows can be copied column by
    ''' column.
    ''' </summary>
    Dim dst_temp As DataSet = Nothing
    ''' <summary>
    ''' Read once at load and used by Get_Unit_Cost to choose where a unit cost comes from.
    ''' </summary>
    Private Cost_Method As String
    ''' <summary>
    ''' Form-level connection opened at load and closed on FormClosing; Find_Items does nothing
    ''' while it is Nothing.
    ''' </summary>
    Dim connection As SqlConnection
    ''' <summary>
    ''' Set by the radio buttons to "NAME", "CODE", "CAT", "BAR" or "All"; it picks the WHERE clause
    ''' in Find_Items.
    ''' </summary>
    Dim Scolumn As String
    ''' <summary>
    ''' Transaction for Button10's save; set to Nothing after commit so the Finally block disposes
    ''' it only when the save did not complete.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Dim prd, yyear As String
    Dim dfrom, dfrom2 As Date
    Dim dformat, dformat2 As String
    Dim check, CHECKPOSTACC, checksal, checkcost, checkinv As Boolean
    ''' <summary>
    ''' Asks before closing only while the save button is enabled and staged rows exist; any answer
    ''' other than Yes cancels the close.
    ''' </summary>
    Private Sub Items_HelpBarcode_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Button10 is disabled after a save or after loading a saved document, so those states
        ' close without a prompt.
        If Button10.Enabled = True Then

            If Not IsNothing(dst_temp) Then
                If dst_temp.Tables(0).Rows.Count > 0 Then

                    If MsgBox("Are You sure want to close before save?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                    Else
                        e.Cancel = True
                        Exit Sub

                    End If
                End If
            End If

        End If

        ' ClearAllPools empties the pools for every connection string in the process, not only
        ' this connection's.
        If Not IsNothing(connection) Then
            connection.Close()
            SqlConnection.ClearAllPools()
            connection.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Up and Down move focus into the result grid. Escape sets DialogResult, which closes the form
    ''' when it was opened with ShowDialog.
    ''' </summary>
    Private Sub Items_HelpBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.DataGridView1.Focus()
            Case Keys.Down
                Me.DataGridView1.Focus()
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub Items_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Stops the designer from running database code.
            If Me.DesignMode Then Return
            connection = GetConnection(60)
            ' The locations are bound before SelectedValue is set below, so the default location
            ' can be matched against the bound codes.
            load_locations()
            Dim valid As New PrisaVex.Validation
            Cost_Method = valid.return_param("COST_METHOD")
            ' Setting the text to "1" and then "" raises TextChanged twice. Each change runs
            ' Find_Items, so the grids and dst_temp are built at load. The empty text gives the
            ' pattern '%%', which matches every value.
            TXTFIND.Text = "1"
            TXTFIND.Text = ""
            ' Changing the selected location raises SelectedIndexChanged, which runs another
            ' search for that location.
            cmb_inventory.SelectedValue = Code.Default_Location_Code
            cmb_inventory.Enabled = Code.GetRights(Code.Rights.allowchooseinventory, False)


        Catch ex As SqlException
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


        End Try

    End Sub

    ''' <summary>
    ''' Builds the search SQL from Scolumn and the row limit and fills DSET. On the first call it
    ''' also creates dst_temp with the same schema, then rebinds DataGridView1 so only New_qty can
    ''' be edited.
    ''' </summary>
    Public Sub Find_Items()
        Try
            If Not IsNothing(connection) Then

                Dim sql As String
                Dim TOP As String = ""

                ' A value of 0 means no limit; for example, 50 gives "SELECT DISTINCT TOP (50)
                ' ...".
                If NumericUpDown1.Value <> 0 Then
                    TOP = "TOP (" & NumericUpDown1.Value & ")"
                End If

                ' Current_Qty is the sum of SC_QTY.QTY for the item at @locn, or 0 when there are
                ' no rows. New_qty starts at 0 as decimal(18,3). The sales-detail join gives one
                ' row per unit and barcode. Supplier columns are not selected, so DISTINCT removes
                ' the duplicates that the supplier join adds.
                sql = "SELECT DISTINCT " & TOP & "  SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME," +
                "SO_sALES_DETAIL.barcode,SO_sALES_DETAIL.buy_price, (SELECT        ISNULL(sum(QTY), 0) AS Expr1  " +
                                           "                           FROM            SC_QTY  " +
                                              "                     WHERE        (LOCN = @locn) " +
                    "AND (item_code = SC_MAST.code)) AS Current_Qty,convert(decimal(18,3),0) as New_qty, SC_MAST.AVG_COST,SO_sALES_DETAIL.unit " +
"  FROM            SC_MAST LEFT OUTER JOIN  " +
    "                        SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN " +
     "                          PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE "

                Dim cmd As SqlCommand

                ' The text is passed as @find and wrapped in %, so it is a contains match: with
                ' "CODE", "AB" matches "XAB1". "All" matches any of barcode, name, code or
                ' supplier item code.
                Select Case Scolumn


                    Case "CODE"
                        sql += "  where SC_MAST.code like N'%' + @find + '%'"
                    Case "NAME"
                        sql += " where SC_MAST.name like N'%' + @find + '%'"
                    Case "CAT"
                        sql += " where  PO_SUPP_ITEM.SUPP_ITEM_CODE like N'%' + @find + '%'"
                    Case "BAR"
                        sql += " where  SO_sALES_DETAIL.barcode like N'%' + @find + '%'"
                    Case "All"
                        sql += " where  ((SO_sALES_DETAIL.barcode like N'%' + @find + '%' or SC_MAST.name like N'%' + @find + '%' or SC_MAST.code like N'%' + @find + '%')  or ( PO_SUPP_ITEM.SUPP_ITEM_CODE like N'%' + @find + '%' )) "


                End Select
                ' Leaves out 'Service' and empty stock types; a NULL Stock_type fails NOT IN as
                ' well, so those rows are excluded too.
                sql &= " and sc_mast.Stock_type not in ('Service','')"

                cmd = New SqlCommand(sql, connection)
                cmd.Parameters.AddWithValue("@locn", Convert.ToString(cmb_inventory.SelectedValue))
                cmd.Parameters.AddWithValue("@find", TXTFIND.Text)

                ' Clear removes the rows but keeps the table, so Fill reloads into the same
                ' "SC_mast" table.
                DSET.Clear()
                Dim da As New SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(DSET, "SC_mast")

                ' Runs only while dst_temp is Nothing. Copying the table and then clearing its
                ' rows keeps the columns and drops the results, and later searches leave the
                ' staged lines alone.
                If IsNothing(dst_temp) Then
                    dst_temp = New DataSet
                    dst_temp.Tables.Add(DSET.Tables(0).Copy)
                    dst_temp.Tables(0).Rows.Clear()
                    dg_temp.DataSource = dst_temp
                    dg_temp.DataMember = "SC_mast"
                    ' Makes every column read-only, then reopens New_qty and tints it as the one
                    ' editable cell.
                    For Each col As DataGridViewColumn In dg_temp.Columns
                        col.ReadOnly = True
                    Next
                    dg_temp.Columns("Stock_type").Visible = False
                    dg_temp.Columns("New_qty").ReadOnly = False
                    dg_temp.Columns("New_qty").DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                    dg_temp.Columns("avg_cost").DefaultCellStyle.Format = Code.Currency_Format

                End If
                DataGridView1.DataMember = "SC_mast"
                DataGridView1.DataSource = DSET
                ' Index 1 is the code column, because Stock_type comes first in the SELECT.
                DataGridView1.Columns(1).Width = 180

                For Each col As DataGridViewColumn In DataGridView1.Columns
                    col.ReadOnly = True
                Next
                DataGridView1.Columns("Stock_type").Visible = False
                DataGridView1.Columns("New_qty").ReadOnly = False
                DataGridView1.Columns("New_qty").DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                DataGridView1.Columns("avg_cost").DefaultCellStyle.Format = Code.Currency_Format

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub



    ''' <summary>
    ''' Compares window handles to find which radio raised the event. Checked is not tested, so this
    ''' also runs for the radio being cleared. No search is rerun here.
    ''' </summary>
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged, rs.CheckedChanged, rdb.CheckedChanged, rd_all.CheckedChanged

        Dim handl = sender.HANDLE
        Select Case handl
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


    Private Sub btnclose_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each keystroke runs a new search against the database.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Find_Items()

    End Sub

    ''' <summary>
    ''' Changing the row limit reruns the search.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Find_Items()

    End Sub

    ''' <summary>
    ''' Fills the location combo from every SC_LOC row, showing name and storing code. It opens its
    ''' own local connection, which hides the form-level field inside this method.
    ''' </summary>
    Sub load_locations()
        Try
            Dim connection As SqlConnection
            connection = GetConnection(60)
            Dim sqllocations As String
            sqllocations = "select * from SC_LOC"
            Dim commandlocation As New SqlCommand(sqllocations, connection)
            Dim dslocationss As DataSet = New DataSet()
            Dim dalocations As New SqlDataAdapter(commandlocation)
            dalocations.Fill(dslocationss, "loc")

            ' While DataSource is bound before ValueMember is set, SelectedValue can briefly be a
            ' DataRowView; ComboBox1_SelectedIndexChanged skips that case.
            cmb_inventory.DataSource = dslocationss.Tables(0)
            cmb_inventory.DisplayMember = "name"
            cmb_inventory.ValueMember = "code"
            SqlConnection.ClearAllPools()
            connection.Close()
            connection.Dispose()
            commandlocation.Dispose()
            dalocations.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Locks the location once lines are staged, because their Current_Qty came from the selected
    ''' location.
    ''' </summary>
    Private Sub dg_temp_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dg_temp.RowsAdded
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the serial button only when the current staged row's stock_type equals "Specific
    ''' id".
    ''' </summary>
    Private Sub DataGridView2_SelectionChanged(sender As Object, e As EventArgs) Handles dg_temp.SelectionChanged
        btn_serial.Enabled = False
        If dg_temp.SelectedCells.Count > 0 Then

            If mycon.IsNull(dg_temp.CurrentRow.Cells("stock_type").Value, "Stocking") = "Specific id" Then
                btn_serial.Enabled = True

            Else
                btn_serial.Enabled = False
            End If
        Else
        End If


    End Sub

    ''' <summary>
    ''' Opens the serial dialog with the row's New_qty and item code. On OK it adds each code in
    ''' dg_multi to sc_serial as "Available" unless that item and code pair already exists. It then
    ''' sets New_qty to the number of dialog rows.
    ''' </summary>
    Private Sub btn_serial_Click(sender As Object, e As EventArgs) Handles btn_serial.Click
        Try
            If dg_temp.SelectedCells.Count > 0 Then

                Dim row As DataGridViewRow = dg_temp.CurrentRow
                Dim fr As New frm_update_serial_manual
                fr.TextBox2.Text = row.Cells("New_qty").Value
                fr.item_code = row.Cells("code").Value
                If fr.ShowDialog = DialogResult.OK Then
                    Dim con As SqlConnection = GetConnection(60)
                    Dim SQL As String
                    Dim cmd As SqlCommand
                    For Each dgrow As DataGridViewRow In fr.dg_multi.Rows

                        ' The existence check and the insert run in one batch, so running the
                        ' dialog again for the same serial adds no second row.
                        SQL = "declare @counter int ;"
                        SQL &= "set @counter = (select count(code) from sc_serial where item_code=@item_code and code=@code) ;"
                        SQL &= "if @counter = 0 begin "
                        SQL &= "insert into sc_serial (item_code,code,status) values  (@item_code,@code,@status) end  ;"


                        ' Each serial uses its own command with no transaction, so rows inserted
                        ' before a failure stay in the table.
                        cmd = New SqlCommand(SQL, con)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@item_code", row.Cells("code").Value)
                        cmd.Parameters.AddWithValue("@code", dgrow.Cells("code").Value)
                        cmd.Parameters.AddWithValue("@status", "Available")

                        cmd.ExecuteNonQuery()
                    Next

                    SqlConnection.ClearAllPools()
                    con.Close()
                    con.Dispose()
                    cmd.Dispose()
                    ' The row is bound to dst_temp, so the count goes straight into the staged
                    ' line; for example, 5 dialog rows give New_qty 5.
                    row.Cells("New_qty").Value = fr.dg_multi.Rows.Count
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_inventory.SelectedIndexChanged
        ' Ignores the DataRowView value seen during binding and searches only once a real location
        ' code is selected.
        If Not TypeOf cmb_inventory.SelectedValue Is DataRowView Then
            Find_Items()

        End If
    End Sub

    ''' <summary>
    ''' When New_qty changes in the result grid, removes any staged row with the same code and unit
    ''' and appends a copy of the edited row. Each code and unit pair is then staged once, holding
    ''' its latest quantity.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If Not e.RowIndex < 0 Then
            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Dim update_total As Boolean = False
            If e.ColumnIndex = DataGridView1.Columns("New_qty").Index Then
                update_total = True
            End If


            If update_total Then
                ' Single quotes are doubled for the filter literal, so code O'B becomes 'O''B'.
                ' IsNull(unit,'') lets a null unit match an empty one. The loop runs over the
                ' copied array.
                Dim rows_temp = CType(dst_temp.Tables(0).Select("code='" & Replace(row.Cells("code").Value & "", "'", "''") & "' and IsNull(unit,'')='" & Replace(row.Cells("unit").Value & "", "'", "''") & "'").Clone, DataRow())
                If rows_temp.Length > 0 Then
                    For Each rr As DataRow In rows_temp
                        dst_temp.Tables(0).Rows.Remove(rr)
                    Next
                End If


                ' Copying by index depends on dst_temp's table having been copied from DSET's
                ' schema, so both column orders match.
                Dim edited_row As DataRow = CType(row.DataBoundItem, DataRowView).Row
                Dim row1 As DataRow = dst_temp.Tables(0).Rows.Add()
                For i = 0 To edited_row.Table.Columns.Count - 1
                    row1(i) = edited_row(i)
                Next
                ' Turns the removals into real deletions and marks the added row Unchanged before
                ' the grid redraws.
                dst_temp.AcceptChanges()
                dg_temp.Refresh()
            End If
        End If
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Starts a new document. It rebuilds an empty dst_temp from DSET's current table, so a search
    ''' must already have filled DSET, as load does. It re-enables save and delete and fills in a
    ''' new reference.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click

        btn_delete.Enabled = True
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
        dg_temp.Columns("Stock_type").Visible = False
        dg_temp.Columns("New_qty").ReadOnly = False
        dg_temp.Columns("New_qty").DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        dg_temp.Columns("avg_cost").DefaultCellStyle.Format = Code.Currency_Format

        ' The box was cleared just above, so a new "SA" reference is generated here. Button10 then
        ' uses this text instead of calling Get_Doc_Ref.
        If TextBox1.Text = "" Then
            TextBox1.Text = Code.Auto_Generate("SA")
        End If
        DataGridView1.DataSource = Nothing
        ' Resetting the location raises a new search when the value differs from the current one.
        cmb_inventory.SelectedValue = Code.Default_Location_Code
    End Sub
    ''' <summary>
    ''' Sums sc_lot_tran.qty for the item and lot. A NULL sum, where no rows match, shows a message
    ''' and returns False. A negative qty fails when its size exceeds the sum: qty -8 with 5
    ''' available gives 8 &gt; 5 and returns False. Any qty with a non-null sum at or above its
    ''' negation passes.
    ''' </summary>
    Public Function checksc_loc_tran(ByVal qty As Double, ByVal item As String, ByVal lot_code As String) As Boolean
        Dim ggg As String = "select sum(qty) from sc_lot_tran where item_Code=@item and lot_code=@lot_code"
        Dim cmd As New SqlCommand(ggg, GetConnection(60))
        cmd.Parameters.AddWithValue("@item", If(item, ""))
        cmd.Parameters.AddWithValue("@lot_code", If(lot_code, ""))
        Dim reader As SqlDataReader
        reader = cmd.ExecuteReader
        If reader.HasRows = True Then
            reader.Read()
            If IsDBNull(reader.GetValue(0)) Then
                MsgBox("Sorry This Item Code" & item & " have 0 Quantitiy In Lot Master", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            Else

                Dim avalibleQty As Double = reader.GetValue(0)

                If qty * -1 > avalibleQty Then
                    MsgBox("Sorry This Item Code" & item & " have only " & avalibleQty & " Quantitiy In Lot Master", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                Else
                    Return True

                End If

            End If
        Else
            MsgBox("Sorry This Item Code" & item & " have 0 Quantitiy In Lot Master", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return False
        End If
    End Function
    Public Function Generate_Doc_Ref(ByVal cmd As SqlCommand, ByVal type As String)

        Try
            cmd.CommandText = "code_ref"
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", "")
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Size = 10
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters.AddWithValue("@type", type)
            cmd.ExecuteNonQuery()
            Generate_Doc_Ref = type & "/" & Format(CType(cmd.Parameters(0).Value, Integer), "000000")

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved document with one batch of two SELECTs. The lines go into dst_temp under the
    ''' same column names the search uses (Current_Qty, New_Qty, AVG_COST), and the header fills the
    ''' date, location and remark.
    ''' </summary>
    Public Sub Load_Document(ByVal docref As String)
        Try
            Dim sql As String
            sql += "SELECT        SC_MAST.Stock_type, SC_MAST.code, SC_MAST.NAME, SC_TRLN.barcode, SC_TRLN.buy_price, SC_TRLN.old_qty AS Current_Qty, SC_TRLN.QTY AS New_Qty, " +
              "                         SC_TRLN.COST_PER_UNIT AS AVG_COST, SC_TRLN.UNIT " +
                                    "FROM            SC_TRLN INNER JOIN " +
                                              "SC_MAST ON SC_TRLN.ITEM = SC_MAST.code " +
                                        " where SC_TRLN.doc_ref=@docref;"

            sql += "select * from SC_TRHD where doc_ref=@docref;"


            Dim cmd As New SqlCommand(sql, GetConnection(60))
            cmd.Parameters.AddWithValue("@docref", If(docref, ""))
            Dim dset As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            ' Fill names the result tables "details" and "details1"; the second is renamed
            ' "header" below.
            da.Fill(dset, "details")
            cmd.Connection.Dispose()
            dset.Tables(1).TableName = "header"
            dst_temp = dset.Copy
            If Not IsNothing(dset) Then

                If dset.Tables.Count > 0 Then
                    Dim dr As DataRow

                    If dset.Tables(1).Rows.Count > 0 Then
                        dr = dset.Tables(1).Rows(0)
                        ' A loaded document cannot be saved again, and closing the form skips the
                        ' unsaved-changes prompt. Delete stays available unless status is "D".
                        Button10.Enabled = False
                        If dr("status") = "D" Then
                            btn_delete.Enabled = False
                        Else
                            btn_delete.Enabled = True
                        End If

                        TextBox1.Text = docref
                        DateTimePicker1.Value = dr("doc_Date")
                        ' Setting the location can start a new search, but it does not touch
                        ' dst_temp, which holds the loaded lines.
                        cmb_inventory.SelectedValue = dr("F_locn")
                        TextBox2.Text = dr("anal1")

                        dg_temp.DataSource = dst_temp
                        dg_temp.DataMember = dst_temp.Tables(0).TableName
                        For Each col As DataGridViewColumn In dg_temp.Columns
                            col.ReadOnly = True
                        Next
                        dg_temp.Columns("Stock_type").Visible = False
                        dg_temp.Columns("New_qty").ReadOnly = False
                        dg_temp.Columns("New_qty").DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))

                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Keeps generating "SA" references until one has no SC_TRHD row. It uses the caller's command,
    ''' so the check runs inside the caller's transaction. count(*) returns one row, so the loop
    ''' ends only when the count is 0.
    ''' </summary>
    Public Function Get_Doc_Ref(ByVal cmd As SqlCommand) As String
        Dim docRef As String
TryAgain:
        docRef = Auto_Generate(cmd, "SA")
        Dim sql As String = "select count(*) from SC_TRHD where doc_ref=@doc_ref"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@doc_ref", If(docRef, ""))
        Dim dTable As New DataTable
        dTable.Load(cmd.ExecuteReader)
        If dTable.Rows.Count > 0 Then
            If (dTable.Rows(0)(0) > 0) Then
                GoTo TryAgain
            End If
        End If
        Return docRef
    End Function
    ''' <summary>
    ''' Saves the staged lines as a posted ("P") document: it writes the header, then one Add_Item
    ''' call per dst_temp row, then commits. It then disables save, shows the reference and offers
    ''' to print.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim AJ As New cl_stock_adjustment
        Dim flag As String = "P"
        Dim connection As SqlConnection
        connection = GetConnection(60)

        Dim mycommand As SqlCommand
        Dim docref As String
        mycommand = connection.CreateCommand
        Dim pmsg As Print_Msg
        Try

            myTrans = connection.BeginTransaction
            mycommand.Connection = connection

            ' This replaces the first command, and only this one is given the transaction.
            ' SqlClient rejects commands on a connection with a pending local transaction unless
            ' their Transaction is set.
            mycommand = connection.CreateCommand
            mycommand.Transaction = myTrans

            ' Uses the reference already in the box, which Button16 fills, and generates one only
            ' when the box is empty.
            If Me.TextBox1.Text = "" Then
                docref = Get_Doc_Ref(mycommand)
            Else
                docref = Me.TextBox1.Text
            End If
            If flag = "C" Then
                Exit Sub
            End If
            AJ.Save_Header(mycommand, flag, docref, DateTimePicker1.Value.ToString, "SA", "", cmb_inventory.SelectedValue, TextBox2.Text, "", cmb_inventory.Text, usr_id)

            For Each rowii As DataRow In dst_temp.Tables(0).Rows 'AddItem
                ' A null New_qty is passed as 0. Each row passes both the counted New_qty and the
                ' Current_qty it was read with, along with the selected location.
                AJ.Add_Item(mycommand, flag, DateTimePicker1.Value.ToString, docref, "SA", rowii("code"), mycon.IsNull(rowii("New_qty"), 0), rowii("unit"), 1, rowii("avg_cost"), rowii("name"), "", rowii("barcode"), rowii("Current_qty"), cmb_inventory.SelectedValue, rowii("buy_price"))
            Next

            ' Nothing is written permanently until this commit; an exception before it leaves the
            ' transaction uncommitted.
            myTrans.Commit()

            If flag = "P" Then

                Button10.Enabled = False
            Else
                Button10.Enabled = True
            End If

            ' The committed transaction is cleared so the Finally block does not dispose it.
            myTrans = Nothing

            connection.Close()
            connection.Dispose()
            mycommand.Dispose()
            TextBox1.Text = docref

            DataGridView1.DataSource = Nothing
            pmsg = New Print_Msg
            ' On Yes, prints this one document by calling the report form's print handler with the
            ' same from and to reference.
            If pmsg.ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim pr As New frmStockAdustment_Report
                pr.txtAcc_CodeFrom.Text = TextBox1.Text
                pr.txtAcc_CodeTo.Text = TextBox1.Text
                pr.MaskedTextBox1.Text = ""
                pr.MaskedTextBox2.Text = ""
                pr.btnPrint_Click(Me, New EventArgs)
            End If

        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back; a SqlException raised
                ' here is swallowed by the inner Try.
                myTrans.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch exsql As SqlException

            End Try

        Finally
            If Not IsNothing(myTrans) Then
                myTrans.Dispose()
            End If
            GC.Collect()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the unit cost for an item. For the average, moving average, FIFO and batch/FEFO
    ''' methods (case-insensitive) it reads sc_mast.avg_cost. Otherwise it reads buy_price from
    ''' so_sales_detail for that item and unit. The first row's value is used.
    ''' </summary>
    Public Function Get_Unit_Cost(ByVal cmd As SqlCommand, ByVal item_code As String, ByVal unit As String) As Decimal
        Try
            Get_Unit_Cost = 0
            Dim unit_cost As Decimal = 0
            Dim SQL As String
            If String.Equals(Cost_Method, "Average Cost", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Cost_Method, "Moving Average", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Cost_Method, "FIFO", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Cost_Method, "Batch Cost + FEFO", StringComparison.OrdinalIgnoreCase) Then
                SQL = "select isnull(avg_cost,0) as unit_cost from sc_mast where code=@item_code"
            Else
                SQL = "select isnull(buy_price,0) as unit_cost from so_Sales_detail " + "where item_code=@item_code and unit=@unit"
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = SQL
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", If(item_code, ""))
            ' @unit is sent for both queries; the avg_cost query does not reference it.
            cmd.Parameters.AddWithValue("@unit", If(unit, ""))
            Dim Dset As New DataSet
            Dim Da As New SqlDataAdapter(cmd)
            Da.Fill(Dset, "unit_cost")
            ' When no row matches, Rows(0) raises an exception that is not a SqlException and so
            ' is not caught here.
            unit_cost = Dset.Tables(0).Rows(0)("unit_cost")
            Dset.Dispose()
            Da.Dispose()
            Return unit_cost
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes one SC_TRLN_TEMP line in a single batch. FACTOR is read from SO_SALES_DETAIL for the
    ''' unit and item. A trn of 0 inserts a new line with delflag N. A trn above 0 copies the
    ''' existing line as a 'D' row with PTRN 1, then updates the original in place.
    ''' </summary>
    Public Sub Add_Item(ByVal cmd As SqlCommand, ByVal item As String, ByVal unit As String, ByVal QTY As Decimal, ByVal UNIT_COST As Decimal, ByVal doc_ref As String, ByVal ITEM_TOT As Decimal, ByVal doc_type As String, ByVal trn As Integer,
                        ByVal ITEM_NAME As String, ByVal SPB As String, ByVal lot_code As String)
        Try
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            Dim sql As String
            sql = "DECLARE @FACTOR DECIMAL(20,3);"
            sql &= "DECLARE @COST_PER_UNIT money;"
            sql &= "SELECT @FACTOR= FACTOR FROM SO_SALES_DETAIL WHERE UNIT=@UNIT AND ITEM_CODE=@ITEM;"
            sql &= "SELECT @COST_PER_UNIT=@UNIT_COST;"
            ' A unit with no SO_SALES_DETAIL row, or a factor of 0, leaves FACTOR NULL or 0, and
            ' it is set to 1; a "BOX" row with factor 12 keeps 12.
            sql &= "if isnull(@FACTOR,0) = 0 begin " & vbCrLf & "  set @FACTOR=1 end ;"
            sql &= "if(@trn=0) " & vbCrLf & " begin insert into SC_TRLN_TEMP ([DOC_REF]" & vbCrLf &
    "           ,[DOC_TYPE]" & vbCrLf &
    "           ,[ITEM]" & vbCrLf &
    "           ,[QTY]" & vbCrLf &
    "           ,[UNIT]" & vbCrLf &
    "           ,[FACTOR]" & vbCrLf &
    "           ,[UNIT_COST]" & vbCrLf &
    "           ,[COST_PER_UNIT]" & vbCrLf &
    "           ,[DELFLAG] ,ITEM_TOT,usr,ITEM_NAME,lot_code" & vbCrLf &
    "  ) values(@DOC_REF,@DOC_TYPE,@ITEM,@QTY,@UNIT,@Factor,@UNIT_COST,@COST_PER_UNIT,@delflag,CONVERT(MONEY,@ITEM_TOT),@usr,@ITEM_NAME,@lot_code) end "
            ' @SPB is always passed as "1", so every edit keeps a 'D' copy of the old values while
            ' row @TRN takes the new ones.
            sql &= "IF (@TRN>0) begin"
            sql &= " IF @SPB=1 BEGIN  " & vbCrLf &
          " INSERT INTO SC_TRLN_TEMP ([DOC_REF]" & vbCrLf &
  "           ,[DOC_TYPE]" & vbCrLf &
  "           ,[ITEM]" & vbCrLf &
  "           ,[QTY]" & vbCrLf &
  "           ,[UNIT]" & vbCrLf &
  "           ,[FACTOR]" & vbCrLf &
  "           ,[UNIT_COST]" & vbCrLf &
  "           ,[COST_PER_UNIT]" & vbCrLf & "          ,ITEM_TOT,usr,ITEM_NAME,DELFLAG,PTRN) SELECT [DOC_REF]" & vbCrLf &
  "           ,[DOC_TYPE]" & vbCrLf &
  "           ,[ITEM]" & vbCrLf &
  "           ,[QTY]" & vbCrLf &
  "           ,[UNIT]" & vbCrLf &
  "           ,[FACTOR]" & vbCrLf &
  "           ,[UNIT_COST]" & vbCrLf &
  "           ,[COST_PER_UNIT]" & vbCrLf & " ,ITEM_TOT,usr,ITEM_NAME,'D',1 FROM SC_TRLN_TEMP WHERE TRN=@TRN " & vbCrLf & " END " & vbCrLf


            sql &=
                 "UPDATE SC_TRLN_TEMP SET item=@ITEM,unit=@UNIT,QTY=@QTY,FACTOR=@FACTOR ,UNIT_COST=@UNIT_COST,COST_PER_UNIT=@COST_PER_UNIT,delflag=@DELFLAG,ITEM_TOT=CONVERT(MONEY,@ITEM_TOT) ,ITEM_NAME=@ITEM_NAME,lot_code=@lot_code WHERE TRN=@TRN " & vbCrLf & " end"


            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@item", item)
            cmd.Parameters.AddWithValue("@unit", unit)
            cmd.Parameters.AddWithValue("@QTY", QTY)
            cmd.Parameters.AddWithValue("@UNIT_COST", UNIT_COST)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@ITEM_TOT", ITEM_TOT)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@delflag", "N")
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@usr", usr_id)
            cmd.Parameters.AddWithValue("@ITEM_NAME", ITEM_NAME)
            cmd.Parameters.AddWithValue("@SPB", "1")
            cmd.Parameters.AddWithValue("@lot_code", lot_code)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the named table has a def_flag '1' row for the default location, using the
    ''' shared Code connection. On SqlException it returns Nothing.
    ''' </summary>
    Public Function checkglcode(ByVal tab As String)
        Try

            Code.connect()
            Dim sql As String
            sql = "select * from " & tab & " where def_flag='1' and locn=@locn"
            Dim cmd As New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@locn", If(Code.Default_Location_Code, ""))
            Dim reader As SqlDataReader

            reader = cmd.ExecuteReader
            If reader.HasRows = True Then
                conn.Close()
                Return True
            Else
                conn.Close()
                Return False


            End If

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Unlocks the location only when the last staged row is removed.
    ''' </summary>
    Private Sub dg_temp_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dg_temp.RowsRemoved
        If dg_temp.Rows.Count > 0 Then
            cmb_inventory.Enabled = False
        Else
            cmb_inventory.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the current staged row, with errors ignored by On Error Resume Next. AcceptChanges
    ''' turns the row's Deleted state into a real removal, so the save loop over dst_temp rows does
    ''' not reach a deleted row.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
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
    ''' Opens the report non-modally with both range ends set to the current reference; the masked
    ''' boxes are cleared after Show.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim pr As New frmStockAdustment_Report
        pr.txtAcc_CodeFrom.Text = TextBox1.Text
        pr.txtAcc_CodeTo.Text = TextBox1.Text
        pr.Show()
        pr.MaskedTextBox1.Text = ""
        pr.MaskedTextBox2.Text = ""
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim find As New frm_find_inv_document
        find.doc_type = "SA"
        ' Loads the first selected row's doc_ref from the find dialog; this needs a selected row
        ' when the dialog returns OK.
        If find.ShowDialog = Windows.Forms.DialogResult.OK Then Call Load_Document(find.DataGridView1.SelectedRows(0).Cells("doc_ref").Value)


    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_delete.Click

        ' Passes a new connection, the staged lines, the reference and the date to
        ' Delete_Document, and shows a message only when it returns True.
        If MsgBox("Do you want to delete selected document ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

            Dim dl As New cl_stock_adjustment
            If dl.Delete_Document(GetConnection(60), dst_temp, Me.TextBox1.Text, DateTimePicker1.Value) Then
                MsgBox("Document Deleted ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Non-numeric text typed into new_qty is replaced with decimal 0; for example, "abc" becomes 0
    ''' and "12.5" is kept. ParsingApplied makes the grid take e.Value as already parsed.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("new_qty").Index
                If Not IsNumeric(mycon.IsNull(e.Value, 0)) Then
                    Dim vv As Decimal
                    vv = 0
                    e.Value = vv
                End If
                e.ParsingApplied = True
        End Select


    End Sub

    ''' <summary>
    ''' Same rule for staged rows; edits here change dst_temp directly, because dg_temp is bound to
    ''' it.
    ''' </summary>
    Private Sub dg_temp_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_temp.CellParsing
        Select Case e.ColumnIndex
            Case dg_temp.Columns("new_qty").Index
                If Not IsNumeric(mycon.IsNull(e.Value, 0)) Then
                    Dim vv As Decimal
                    vv = 0
                    e.Value = vv
                End If
                e.ParsingApplied = True
        End Select
    End Sub
End Class
