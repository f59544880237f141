' Records quick stock-transfer lines for one date in sc_fast_stock_transfere and later posts the
' open ones as a single location transfer document. Items come in through the item lookup dialog
' or by typing a barcode and pressing Enter. Each item becomes a new open ('O') line of quantity 1
' at the item's average cost, and the grid is then reloaded for the picker's date. Load_grid
' refills dst_, which both the posting and report buttons read, so they act on whatever was last
' loaded. Posting sends every open line from the source to the destination location and then marks
' the date's open lines 'P' with the returned reference; deleting sets a line to 'D', which only
' takes effect while it is still open.
Imports PrisaVex.Max_documents

Public Class frm_fast_inventory_transfere
    ''' <summary>
    ''' Rows of sc_fast_stock_transfere for the date last loaded. Load_grid replaces it, Button1
    ''' reads its open rows and Button4 hands it to the report.
    ''' </summary>
    Dim dst_ As DataSet = New DataSet()
    ''' <summary>
    ''' The sc_loc table, shared by the source combo directly and by the destination combo through a
    ''' filtered BindingSource.
    ''' </summary>
    Dim dst_locations As DataSet = New DataSet()

    ''' <summary>
    ''' Picks an item through the lookup dialog and adds it as one open line of quantity 1 for the
    ''' picker's date.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As Items_HelpBarcode = New Items_HelpBarcode(False, Nothing, False)
        frm.Default_Price_List_code = Code.Default_Price_List_code
        frm.Selected_Price = Code.Default_Price_List_code
        frm.Find_Item_Master = False
        frm.TXTFIND.Text = ""
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = DialogResult.OK = True Then
            ' Details are looked up with the default price list and location, and only avg_cost is
            ' used from them, as the line's unit cost.
            Dim itemDtl As itemDetails = Code.Get_Item_Details(frm.DataGridView1.CurrentRow.Cells("code").Value, frm.DataGridView1.CurrentRow.Cells("bar_code").Value, frm.DataGridView1.CurrentRow.Cells("unit").Value, Code.Default_Price_List_code, Code.Default_Location_Code)
            If Not IsNothing(itemDtl) Then

                ' trn 0 makes Update_Item insert, so choosing the same item twice gives two
                ' separate lines rather than quantity 2.
                Update_Item(DateTimePicker1.Value, frm.DataGridView1.CurrentRow.Cells("code").Value, frm.DataGridView1.CurrentRow.Cells("bar_code").Value, 1, itemDtl.avg_cost, Code.usr_id, 0, frm.DataGridView1.CurrentRow.Cells("factor").Value)
                Load_grid(DateTimePicker1.Value)
            Else
                Code.MsgBox("Item Not Found", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the grid with every line of the given date, whatever its status, so posted ('P') and
    ''' deleted ('D') lines stay visible beside open ones. The string argument goes through CDate
    ''' and GlobalDatedFromat so that it matches the stored doc_date format.
    ''' </summary>
    Sub Load_grid(ByVal doc_date As String)
        Try
            ' A new DataSet on each call keeps Fill from appending rows from an earlier date to
            ' the old table.
            dst_ = New DataSet()
            Dim date_doc As String = Format(CDate(doc_date), GlobalDatedFromat)
            Dim str As String = "SELECT sc_fast_stock_transfere.doc_date, sc_fast_stock_transfere.item_code, sc_fast_stock_transfere.barcode," &
                                "SC_MAST.NAME, sc_fast_stock_transfere.qty,sc_fast_stock_transfere.avg_cost, sc_fast_stock_transfere.user_id," &
                                " UserMast.User_Name,sc_fast_stock_transfere.status,sc_fast_stock_transfere.stampdatetime,sc_fast_stock_transfere.factor,sc_fast_stock_transfere.trn FROM     sc_fast_stock_transfere INNER JOIN" &
                                "   UserMast ON sc_fast_stock_transfere.user_id = UserMast.User_Id INNER JOIN" &
                                "   SC_MAST ON sc_fast_stock_transfere.item_code = SC_MAST.code where sc_fast_stock_transfere.doc_date=@doc_date;"
            Dim cn = GetConnection(60)
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
            cmd.Parameters.AddWithValue("@doc_date", date_doc)
            cmd.CommandType = CommandType.Text
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_, "fast_inventory_transfere")
            cn.Close()
            cmd.Dispose()
            da.Dispose()
            DataGridView1.DataSource = dst_
            DataGridView1.DataMember = "fast_inventory_transfere"

            ' Hidden columns stay in the bound table because Button1 and Button3 read trn, factor
            ' and avg_cost from it.
            DataGridView1.Columns("avg_cost").Visible = False
            DataGridView1.Columns("user_id").Visible = False
            DataGridView1.Columns("doc_date").Visible = False
            DataGridView1.Columns("factor").Visible = False
            DataGridView1.Columns("stampdatetime").Visible = False
            DataGridView1.Columns("trn").Visible = False
            For Each column As DataGridViewColumn In DataGridView1.Columns
                column.ReadOnly = True
            Next


            ' Newest lines come first. Button4 later switches the order to ascending before
            ' printing.
            DataGridView1.Sort(DataGridView1.Columns("stampdatetime"), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' A trn of 0 inserts a new open line. A trn above 0 rewrites qty, avg_cost and user_id of that
    ''' existing line and leaves its date, item and status alone. A negative trn leaves str as
    ''' Nothing, so execution raises an error that the Catch shows.
    ''' </summary>
    Sub Update_Item(ByVal doc_date As String, ByVal item_code As String, ByVal barcode As String, ByVal qty As String, ByVal avg_cost As String, ByVal user_id As String, ByVal trn As Integer, ByVal factor As Integer)
        Try
            Dim str As String = Nothing
            Dim date_doc As String = Format(CDate(doc_date), GlobalDatedFromat)
            Select Case trn
                Case Is = 0
                    str = "insert into sc_fast_stock_transfere (doc_date, item_code, barcode, qty, avg_cost, user_id, status,factor) " &
                "values (@doc_date, @item_code, @barcode, @qty, @avg_cost, @user_id, N'O',@factor);"
                Case Is > 0
                    str = "update sc_fast_stock_transfere set  qty=@qty, avg_cost=@avg_cost, user_id=@user_id where trn=@trn;"
            End Select
            Dim cnx = GetConnection(60)
            Dim cmd = New SqlClient.SqlCommand(str, cnx)
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            ' Every parameter is added whatever the branch; each statement uses only the ones it
            ' names.
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@doc_date", date_doc)
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.Parameters.AddWithValue("@qty", qty)
            cmd.Parameters.AddWithValue("@avg_cost", avg_cost)
            cmd.Parameters.AddWithValue("@user_id", user_id)
            cmd.Parameters.AddWithValue("@factor", factor)
            cmd.ExecuteNonQuery()
            cnx.Close()
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Changes a line's status only while it is still 'O'. A posted or already deleted line matches
    ''' no row, and the call silently does nothing.
    ''' </summary>
    Sub Update_Item_Status(ByVal trn As Integer, ByVal status As String)
        Try
            Dim str As String = "update sc_fast_stock_transfere set  status=@status where trn=@trn and status='O';"

            Dim cnx = GetConnection(60)
            Dim cmd = New SqlClient.SqlCommand(str, cnx)
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@status", status)
            cmd.ExecuteNonQuery()
            cnx.Close()
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Any date change reloads the grid, so dst_ always belongs to the date on screen.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Load_grid(DateTimePicker1.Value)
    End Sub

    ''' <summary>
    ''' Runs the lookup dialog's search without showing it, using the text in TextBox1, and adds the
    ''' first match as a new line. When the search finds nothing, no line is added and no message is
    ''' shown.
    ''' </summary>
    Sub Find_Barcode()
        Try

            Dim frm As Items_HelpBarcode = New Items_HelpBarcode(False, Nothing, False)

            ' Exactly_Value and Loaded are set before btn_find is clicked so the search runs as an
            ' exact match on an unshown form.
            frm.Exactly_Value = True
            frm.Default_Price_List_code = Code.Default_Price_List_code
            frm.Selected_Price = Code.Default_Price_List_code
            frm.Find_Item_Master = False
            frm.TXTFIND.Text = ""
            frm.TXTFIND.Text = mycon.IsNull(TextBox1.Text, "")
            frm.DataGridView1.Focus()
            frm.Loaded = True
            frm.btn_find.PerformClick()
            If frm.DataGridView1.Rows.Count > 0 Then
                ' Only row 0 is used, so a barcode that matches several items always adds the
                ' first one listed.
                frm.DataGridView1.Rows(0).Selected = True
                Dim itemDtl As itemDetails = Code.Get_Item_Details(frm.DataGridView1.CurrentRow.Cells("code").Value, frm.DataGridView1.CurrentRow.Cells("bar_code").Value, frm.DataGridView1.CurrentRow.Cells("unit").Value, Code.Default_Price_List_code, Code.Default_Location_Code)
                If Not IsNothing(itemDtl) Then

                    Update_Item(DateTimePicker1.Value, frm.DataGridView1.CurrentRow.Cells("code").Value, frm.DataGridView1.CurrentRow.Cells("bar_code").Value, 1, itemDtl.avg_cost, Code.usr_id, 0, frm.DataGridView1.CurrentRow.Cells("factor").Value)
                    Load_grid(DateTimePicker1.Value)
                Else
                    Code.MsgBox("Item Not Found", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                End If
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    ''' <summary>
    ''' Enter in the barcode box triggers the lookup. Other keys pass through untouched.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Find_Barcode()
        End Select
    End Sub

    Private Sub frm_fast_inventory_transfere_Leave(sender As Object, e As EventArgs) Handles Me.Leave

    End Sub

    ''' <summary>
    ''' Locations are loaded first. Binding the source combo fires its value-changed handler, which
    ''' fills the destination combo before the grid appears.
    ''' </summary>
    Private Sub frm_fast_inventory_transfere_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_locations()
        Load_grid(DateTimePicker1.Value)
    End Sub

    ''' <summary>
    ''' Binds all sc_loc rows to the source combo, showing name and keeping code as the value.
    ''' </summary>
    Sub load_locations()
        Try
            dst_locations = New DataSet()

            Dim cn = GetConnection(60)
            Dim str As String = "select * from sc_loc;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
            cmd.CommandType = CommandType.Text
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_locations, "sc_loc")
            ' DataSource is set before ValueMember. Until then SelectedValue can still be a
            ' DataRowView, which the value-changed handler skips.
            cmb_loc_from.DataSource = dst_locations.Tables("sc_loc")
            cmb_loc_from.DisplayMember = "name"
            cmb_loc_from.ValueMember = "code"

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    System.Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub cmb_loc_from_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_loc_from.SelectedValueChanged
        ' A DataRowView here means the combo is still mid-binding, so the destination list is not
        ' rebuilt yet.
        If TypeOf cmb_loc_from.SelectedValue Is DataRowView Then

        Else
            ' The destination list is a filtered view of the same table that leaves out the chosen
            ' source. For example, source code L1 gives the filter "code <> 'L1'", so every
            ' location except L1 can be picked as destination.
            Dim bs As BindingSource = New BindingSource(dst_locations, "sc_loc")
            bs.Filter = "code <> '" & cmb_loc_from.SelectedValue & "'"
            cmb_loc_to.DataSource = bs
            cmb_loc_to.DisplayMember = "name"
            cmb_loc_to.ValueMember = "code"
        End If

    End Sub
    ''' <summary>
    ''' Posts the open lines of the loaded date as one location transfer document. If the loaded set
    ''' has no open lines, nothing is saved and no message appears.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim doc_date = Format(DateTimePicker1.Value, GlobalDatedFromat)
            ' Open lines are taken from the in-memory copy loaded last, not read again from the
            ' database.
            Dim select_rows = dst_.Tables(0).Select("status='O'")
            If select_rows.Length > 0 Then
                Dim details As System.Collections.Generic.List(Of Item_Details) = New System.Collections.Generic.List(Of Item_Details)()
                For Each dr As DataRow In select_rows
                    Dim itm As Item_Details = New Item_Details()
                    itm.ITEM_CODE = dr("item_code")
                    itm.barcode = dr("barcode")
                    ' A null factor is passed through mycon.IsNull with 1 as the fallback.
                    itm.FACTOR = mycon.IsNull(dr("factor"), 1)
                    itm.ITEM_DESCR = dr("NAME")
                    ' The line's average cost serves as its price, and Total below is set to the
                    ' same value.
                    itm.ITEM_PRICE = dr("avg_cost")
                    itm.ITEM_QTY = dr("qty")
                    ' Every line carries the source location's code, taken from the selected
                    ' sc_loc row.
                    itm.LOCN_CODE = (cmb_loc_from.SelectedItem()("code"))
                    itm.Total = dr("avg_cost")
                    details.Add(itm)
                Next
                Dim SL As cls_location_transfere = New cls_location_transfere()
                ' Both whole location rows go to Save_Document along with "P", the formatted date,
                ' Branch_Code and the item list. Only Status and Doc_Ref of the result are used.
                Dim doc As DocumentStatus = SL.Save_Document("P", DirectCast(cmb_loc_from.SelectedItem, DataRowView), DirectCast(cmb_loc_to.SelectedItem, DataRowView), "", doc_date, Branch_Code, details)
                If doc.Status Then
                    ' The database lines are marked only after a successful save, so a failed save
                    ' leaves them open to post again.
                    Update_Saved_records(doc.Doc_Ref)
                    Code.MsgBox("document saved", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Load_grid(doc_date)
                Else
                    Code.MsgBox("error", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If


        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The date comes from the picker rather than a parameter, and the match is on date and status
    ''' rather than on the trn values that were sent.
    ''' </summary>
    Sub Update_Saved_records(ByVal doc_ref As String)
        Try

            Dim cn = GetConnection(60)
            ' Open lines of the chosen date are marked posted and given the reference of the new document.
            Dim str As String = "update sc_fast_stock_transfere set status='P' , doc_ref=@doc_ref where status='O' and doc_date=@doc_date;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.ExecuteNonQuery()
            cn.Close()
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the first selected grid row as deleted ('D') and reloads. With no row selected,
    ''' nothing happens.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim dr As DataGridViewRow = Nothing
        If DataGridView1.SelectedRows.Count > 0 Then
            dr = DataGridView1.SelectedRows(0)
        End If
        If Not IsNothing(dr) Then
            ' For example, a line with status 'P' keeps 'P', because Update_Item_Status only
            ' changes lines that are still 'O'.
            Update_Item_Status(dr.Cells("trn").Value, "D")
            Load_grid(DateTimePicker1.Value)
        End If

    End Sub

    ''' <summary>
    ''' Shows the loaded lines in a Crystal report. A report file under the configured report path
    ''' wins over the built-in English report.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Dim frm As frmReports_Viewer = New frmReports_Viewer()
            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The grid is put in oldest-first order before printing, the reverse of the order
            ' Load_grid sets.
            DataGridView1.Sort(DataGridView1.Columns("stampdatetime"), System.ComponentModel.ListSortDirection.Ascending)
            ' Any language id other than 1 looks for the _ar file. Both branches fall back to the
            ' built-in English report when their file is missing.
            If default_language_master_id <> 1 Then
                Dim ExportFilePath As String = mycon.con().Report_Path & "\rpt_fast_inventory_transfere_ar.rpt"
                If System.IO.File.Exists(ExportFilePath) Then
                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
                    Report.Load(ExportFilePath)
                Else
                    Report = New rpt_fast_inventory_transfere_en()
                End If
            Else
                Dim ExportFilePath As String = mycon.con().Report_Path & "\rpt_fast_inventory_transfere_en.rpt"
                If System.IO.File.Exists(ExportFilePath) Then
                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
                    Report.Load(ExportFilePath)
                Else
                    Report = New rpt_fast_inventory_transfere_en()
                End If
            End If


            ' The report reads dst_ as last loaded, including lines of every status for that date.
            Report.SetDataSource(dst_)
            frm.CrystalReportViewer1.ReportSource = Report
            frm.Show()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
