' Runs a form for handing one stock item out to needy applicants and recording that handout as a
' document. Picking an item in cmb_items fills the barcode and item code and calls AddAllNeedy.
' AddAllNeedy replaces the shared dst_data with every request line for that item that is not yet
' fully received, and binds it to the grid. The add and remove buttons then edit that table.
' Save_Document writes a header row and one detail row per grid row in a single transaction, and
' when the status is "P" it also runs two stock procedures. Reports and Save_Document both read
' dst_data.Tables(0), so they depend on whichever query last replaced dst_data.
Imports System.Data.SqlClient
Imports PrisaVex.Code
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_distribute_needly
    ''' <summary>
    ''' Document type code passed to Post and to Code.Auto_Generate when a new reference is needed.
    ''' </summary>
    Public Property Doc_Type As String = "DISN"
    ''' <summary>
    ''' Shared by find_doc, AddAllNeedy, the grid buttons, Save_Document and the balance report.
    ''' Each loader assigns a new DataSet here, so earlier rows are dropped.
    ''' </summary>
    Dim dst_data As DataSet
    Dim cn_ As SqlConnection
    Dim doc_Transactions As SqlTransaction
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            ' Opens the item lookup and copies the chosen row into the item fields; a null on_hand
            ' becomes 0 and a null bar_code becomes "".
            Dim hnd As New Items_HelpBarcode(True, Nothing, False)

            hnd.Default_Price_List_code = Code.Default_Price_List_code
            hnd.BringToFront()
            hnd.TXTFIND.Focus()
            If hnd.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_item_code.Text = ""
                txt_item_name.Text = ""
                txt_item_code.Text = hnd.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_name.Text = hnd.DataGridView1.CurrentRow.Cells("name").Value
                txt_on_hand.Text = mycon.IsNull(hnd.DataGridView1.CurrentRow.Cells("on_hand").Value, 0)
                txt_barcode.Text = mycon.IsNull(hnd.DataGridView1.CurrentRow.Cells("bar_code").Value, "")
            End If

        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Lazily opened connection used by find_doc and AddAllNeedy. Save_Document and load_items open
    ''' their own connections instead.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            ' A connection that exists but is not open is replaced rather than reopened.
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Resets only the text fields; dst_data and the grid keep their rows.
    ''' </summary>
    Sub Clear()
        txt_doc_ref.Text = ""
        txt_item_code.Text = ""
        txt_item_name.Text = ""
        txt_on_hand.Text = 0
    End Sub
    Sub find_doc(doc_ref As String)
        Try
            Dim sql_doc As String

            ' Two SELECTs in one batch: the header joined to SC_MAST for the item name, then the
            ' detail lines joined to cust_master, both filtered on the same @doc_ref.
            sql_doc = "SELECT     associate_distribute_product_header.doc_ref, associate_distribute_product_header.doc_date, associate_distribute_product_header.status, associate_distribute_product_header.item_code, 
                         associate_distribute_product_header.barcode, associate_distribute_product_header.on_hand, SC_MAST.NAME AS item_name
FROM            associate_distribute_product_header INNER JOIN
                         SC_MAST ON associate_distribute_product_header.item_code = SC_MAST.code where  associate_distribute_product_header.doc_ref=@doc_ref "

            sql_doc += "SELECT   associate_distribute_product_details.doc_ref, associate_distribute_product_details.cust_code,cust_master.NAME AS cust_name, associate_distribute_product_details.qty, associate_distribute_product_details.price, 
                         associate_distribute_product_details.status
FROM            associate_distribute_product_details INNER JOIN
                         cust_master ON associate_distribute_product_details.cust_code = cust_master.CODE where  associate_distribute_product_details.doc_ref=@doc_ref "

            Dim cmd As New SqlClient.SqlCommand(sql_doc, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            dst_data = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' With a base name of "doc", the adapter names the result tables "doc" and "doc1", so
            ' the header is Tables(0) and the details are Tables(1).
            da.Fill(dst_data, "doc")

            ' Only the header row is copied into the text boxes. If no document matches, as in the
            ' Load call with "", the fields keep their current values.
            If dst_data.Tables(0).Rows.Count > 0 Then

                With dst_data.Tables(0).Rows(0)
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_doc_date.Text = .Item("doc_date")

                    txt_barcode.Text = .Item("barcode")

                    txt_item_code.Text = .Item("item_code")
                    txt_item_name.Text = .Item("item_name")
                    txt_on_hand.Text = .Item("on_hand")


                End With

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Fills cmb_items with flat-need items joined to SO_sALES_DETAIL by barcode on the 'RTL' price
    ''' code, which brings in buy_price and item_code for later use.
    ''' </summary>
    Sub load_items()

        Try
            Dim con As SqlConnection
            ' Local DataSet that hides the form field, so the combo's data stays separate from
            ' dst_data.
            Dim dst_data As New DataSet
            con = Code.GetConnection(60)

            Dim SQLSELECT As String = "SELECT  ass_flat_needs_master.id, ass_flat_needs_master.en_name, ass_flat_needs_master.ar_name, ass_flat_needs_master.barcode, SO_sALES_DETAIL.buy_price,  SO_sALES_DETAIL.item_code FROM            ass_flat_needs_master INNER JOIN                          SO_sALES_DETAIL ON ass_flat_needs_master.barcode = SO_sALES_DETAIL.barcode where SO_sALES_DETAIL.price_code='RTL' ;"


            Dim sql_cmd_ As New SqlClient.SqlCommand(SQLSELECT, con)
            sql_cmd_.CommandType = CommandType.Text
            Dim sql_da_ As New SqlClient.SqlDataAdapter(sql_cmd_)
            sql_da_.Fill(dst_data, "items")

            ' DataSource is set before ValueMember. While binding, SelectedValue can be a
            ' DataRowView, and cmb_items_SelectedIndexChanged checks for exactly that.
            cmb_items.DataSource = dst_data.Tables("items")
            ' Any language id other than 1 shows Arabic names; id 1 shows English names.
            If default_language_master_id <> 1 Then
                cmb_items.DisplayMember = "ar_name"
            Else
                cmb_items.DisplayMember = "en_name"
            End If

            cmb_items.ValueMember = "id"
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            sql_cmd_.Dispose()
            sql_da_.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the empty document first, then the locations and items. Loading items can select the
    ''' first item and so trigger AddAllNeedy.
    ''' </summary>
    Private Sub frm_distribute_needly_Load(sender As Object, e As EventArgs) Handles Me.Load
        find_doc("")

        Code.load_Inventory(cmb_inventory, Code.Branch_Code, False)
        load_items()
    End Sub
    Private Sub btn_add_needy_Click(sender As Object, e As EventArgs) Handles btn_add_needy.Click
        Dim cust_list As New Cus_List_Help
        cust_list.Backoffice_mode = True
        cust_list.BringToFront()


        If cust_list.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Tables(0) is the needy table bound to the grid and saved by Save_Document.
            Dim rw As DataRow = dst_data.Tables(0).Rows.Add()
            rw("cust_code") = mycon.IsNull(cust_list.Selected_Customer.Cells("code").Value, "")
            rw("cust_name") = mycon.IsNull(cust_list.Selected_Customer.Cells("name").Value, "")
            rw("qty") = 1

        End If
    End Sub
    ''' <summary>
    ''' Saves the header and all detail rows in one transaction on a separate connection and returns
    ''' True after the commit. On any exception it shows the message and returns False, and
    ''' disposing the uncommitted transaction rolls back every statement.
    ''' </summary>
    Function Save_Document(doc_status As String) As Boolean

        Dim doc_ref As String = txt_doc_ref.Text
        Dim CON As SqlConnection = Code.GetConnection(60)
        Dim cmd As SqlCommand = CON.CreateCommand()
        Try
            doc_Transactions = CON.BeginTransaction
            cmd.Connection = CON
            ' Replaces the command created above; only this command is enlisted in the transaction
            ' and used from here on.
            cmd = CON.CreateCommand()
            cmd.Transaction = doc_Transactions
            ' An empty reference gets a new one generated through the transaction-bound command.
            ' The new reference is written back to txt_doc_ref only after the commit.
            If doc_ref = "" Then
                doc_ref = Code.Auto_Generate(cmd, Doc_Type)
            End If

            ' Upsert keyed on doc_ref plus branch_code: a count of 0 inserts the header, and any
            ' other count updates it.
            Dim sql As String = "declare @counter int ;set @counter = (select count(doc_ref) from associate_distribute_product_header where doc_ref=@doc_ref and branch_code=@branch_code ) ;"

            sql += "if @counter = 0  begin insert into  associate_distribute_product_header  (doc_ref, branch_code, doc_date, status, item_code, barcode, on_hand,locn_code,unit) values (@doc_ref, @branch_code, @doc_date, @status, @item_code, @barcode, @on_hand,@locn_code,@unit)  end ;"
            sql += "if @counter > 0 begin  update associate_distribute_product_header  SET   doc_date=@doc_date, status=@status, item_code=@item_code, barcode=@barcode, on_hand=@on_hand ,locn_code=@locn_code,unit=@unit  Where   doc_ref = @DOC_REF and branch_code=@branch_code end ;"

            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_date", Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@status", doc_status)
            cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@barcode", txt_barcode.Text)
            cmd.Parameters.AddWithValue("@on_hand", mycon.IsNull(txt_on_hand.Text, 0))
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.Parameters.AddWithValue("@locn_code", cmb_inventory.SelectedValue)
            cmd.Parameters.AddWithValue("@unit", "PCS")

            cmd.ExecuteNonQuery()
            sql = Nothing
            cmd.Parameters.Clear()
            ' Details are replaced wholesale: all existing lines for the document are deleted,
            ' then one insert runs per row of Tables(0).
            cmd.CommandText = "delete associate_distribute_product_details where doc_ref=@doc_ref and branch_code=@branch_code;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.ExecuteNonQuery()

            For Each dr As DataRow In dst_data.Tables(0).Rows

                sql = "insert into associate_distribute_product_details (doc_ref, cust_code, qty, price, status,branch_code) values (@doc_ref, @cust_code, @qty, @price, @status,@branch_code); "
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@cust_code", dr("cust_code"))
                cmd.Parameters.AddWithValue("@qty", dr("qty"))
                ' Every line gets the same price, the buy_price of the item currently selected in
                ' cmb_items, not a per-row value.
                cmd.Parameters.AddWithValue("@price", mycon.IsNull(cmb_items.SelectedItem("buy_price"), 0))
                cmd.Parameters.AddWithValue("@status", doc_status)
                cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                cmd.ExecuteNonQuery()

            Next
            ' Only status "P" runs the stock procedures, inside the same transaction, so a failure
            ' there also undoes the header and detail writes.
            If doc_status = "P" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update_associate_needy_stock"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@year", Format(CDate(txt_doc_date.Text).Year, "0000"))
                ' Period arguments are zero-padded strings taken from the document date: month 3
                ' gives "03", and the year is padded to four digits.
                cmd.Parameters.AddWithValue("@prd", Format(CDate(txt_doc_date.Text).Month, "00"))

                cmd.ExecuteNonQuery()

                Dim MM As String = Format(CDate(txt_doc_date.Text).Month, "00")
                Dim yy As String = Format(CDate(txt_doc_date.Text).Year, "0000")

                cmd.Parameters.Clear()
                cmd.CommandText = "update_associate_needy_sc_tran"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
                cmd.Parameters.AddWithValue("@prd", MM)
                cmd.Parameters.AddWithValue("@year", yy)
                cmd.ExecuteNonQuery()
            End If


            doc_Transactions.Commit()
            If Not IsNothing(CON) Then
                If CON.State = ConnectionState.Open Then
                    CON.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            CON.Dispose()

            cmd.Dispose()
            System.GC.Collect()
            ' Keeps the reference so the next save updates this header instead of generating a new
            ' one.
            txt_doc_ref.Text = doc_ref
            Return True

        Catch ex As Exception
            Try
                ' Disposing without Commit rolls the transaction back. A SqlException raised here
                ' is swallowed, and the function then returns False.
                doc_Transactions.Dispose()

                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                System.GC.Collect()
            Catch exSQL As SqlException
            End Try
        Finally
            ' Runs after both paths. Disposing the committed transaction and the already-disposed
            ' connection again has no further effect.
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If
            If Not IsNothing(CON) Then
                CON.Dispose()
            End If
            System.GC.Collect()
        End Try

    End Function
    Private Sub btn_remove_needy_Click(sender As Object, e As EventArgs) Handles btn_remove_needy.Click
        ' Any error inside the handler is skipped silently.
        On Error Resume Next
        If DataGridView1.SelectedCells.Count > 0 Then
            Dim hash_rows As New Hashtable
            Dim ss As DataGridViewCell

            For Each ss In DataGridView1.SelectedCells

                ' Keyed by row index, so selecting several cells in one row removes that row only
                ' once.
                If Not hash_rows.ContainsKey(ss.RowIndex) Then
                    hash_rows.Add(ss.RowIndex, DataGridView1.Rows(ss.RowIndex))
                End If
            Next

            If Code.MsgBox("Are you want to remove selected record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                For Each value As DataGridViewRow In hash_rows.Values
                    DataGridView1.Rows.Remove(value)
                Next
                ' Removing grid rows marks the bound DataRows as Deleted. AcceptChanges drops them
                ' from Rows so that Save_Document does not read deleted rows.
                dst_data.AcceptChanges()
            End If

        End If
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Dim pp As New Post(Doc_Type)
        Dim staus_ As String
        ' The Post dialog supplies the status. Cancelling it exits before anything is saved.
        If pp.ShowDialog = Windows.Forms.DialogResult.OK Then
            staus_ = pp.status
        Else
            Exit Sub
        End If
        Save_Document(staus_)
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both report dates come from the document date. Without a saved reference the report form is
    ''' shown for manual entry; otherwise its Button1_Click runs directly.
    ''' </summary>
    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Dim rr As New pop_needy_distribute_report

        rr.txt_doc_id.Text = txt_doc_ref.Text
        rr.dt_from.Value = CDate(txt_doc_date.Text)
        rr.dt_to.Value = CDate(txt_doc_date.Text)
        If txt_doc_ref.Text = "" Then
            rr.Show()
        Else

            rr.Button1_Click(sender, New System.EventArgs)
        End If
    End Sub
    Sub AddAllNeedy()
        Try

            dst_data = New DataSet
            Dim sql__ As String
            ' Selects request lines for the chosen flat-need id where received_qty differs from
            ' qty, returning cpr_no as cust_code so the rows match the columns Save_Document
            ' reads.
            sql__ = "SELECT        dbo.ass_flat_needs_selected.doc_ref, dbo.ass_request_needy_master.doc_date, dbo.ass_request_needy_master.cpr_no AS cust_code, dbo.ass_request_needy_master.name AS cust_name, 
                         dbo.ass_flat_needs_selected.qty, dbo.ass_flat_needs_selected.received_qty, dbo.ass_request_needy_master.mobile, dbo.ass_request_needy_master.flat_no, dbo.ass_request_needy_master.building, 
                         dbo.ass_request_needy_master.road, dbo.ass_request_needy_master.block, dbo.ass_request_needy_master.area, dbo.ass_flat_needs_master.en_name AS item_en_name, 
                         dbo.ass_flat_needs_master.ar_name AS item_ar_name
FROM            dbo.ass_request_needy_master INNER JOIN
                         dbo.ass_flat_needs_selected ON dbo.ass_request_needy_master.doc_ref = dbo.ass_flat_needs_selected.doc_ref INNER JOIN
                         dbo.ass_flat_needs_master ON dbo.ass_flat_needs_selected.ass_flat_needs_id = dbo.ass_flat_needs_master.id
WHERE        (dbo.ass_flat_needs_selected.received_qty <> dbo.ass_flat_needs_selected.qty) AND (dbo.ass_flat_needs_selected.ass_flat_needs_id = @ass_flat_needs_id)"

            Dim cmd As New SqlClient.SqlCommand(sql__, Connect)
            cmd.Parameters.AddWithValue("@ass_flat_needs_id", cmb_items.SelectedValue)

            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_data, "needy")
            cmd.Dispose()
            da.Dispose()

            DataGridView1.DataSource = dst_data
            DataGridView1.DataMember = "needy"

            ' Every column is hidden first, then received_qty, cust_code, cust_name and qty are
            ' shown. Only qty stays editable, and doc_ref and doc_date are shaded but remain
            ' hidden.
            For Each cl As DataGridViewColumn In DataGridView1.Columns
                cl.Visible = False

            Next
            DataGridView1.Columns("doc_date").DefaultCellStyle.BackColor = Color.LightGray
            DataGridView1.Columns("doc_ref").DefaultCellStyle.BackColor = Color.LightGray
            DataGridView1.Columns("received_qty").Visible = True
            DataGridView1.Columns("received_qty").ReadOnly = True
            DataGridView1.Columns("received_qty").DefaultCellStyle.BackColor = Color.LightGray

            DataGridView1.Columns("cust_code").DefaultCellStyle.BackColor = Color.LightGray
            DataGridView1.Columns("cust_code").ReadOnly = True
            DataGridView1.Columns("cust_code").Visible = True

            DataGridView1.Columns("cust_name").ReadOnly = True
            DataGridView1.Columns("cust_name").DefaultCellStyle.BackColor = Color.LightGray

            DataGridView1.Columns("cust_name").Visible = True


            DataGridView1.Columns("qty").Visible = True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub cmb_items_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_items.SelectedIndexChanged
        ' A DataRowView here means binding is still in progress and ValueMember is not yet in
        ' effect, so nothing is loaded.
        If TypeOf cmb_items.SelectedValue Is DataRowView Then

        Else

            ' SelectedItem is the DataRowView of the items table, so the columns from load_items
            ' can be read by name.
            txt_barcode.Text = mycon.IsNull(cmb_items.SelectedItem("barcode"), "")
            txt_item_code.Text = mycon.IsNull(cmb_items.SelectedItem("item_code"), "")

            AddAllNeedy()
        End If
    End Sub

    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged

    End Sub

    Private Sub btn_add_flat_needs_Click(sender As Object, e As EventArgs) Handles btn_add_flat_needs.Click
        Dim frm As New frm_ass_flat_needs_master
        frm.ShowDialog()
        ' Reloading rebinds the combo, which can fire SelectedIndexChanged again and rebuild the
        ' needy grid.
        load_items()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim fr As New frmReports_Viewer
        Dim rpt As New ReportDocument
        If default_language_master_id <> 1 Then
            ' A report file in Report_Path is preferred; if it is missing, the compiled report
            ' class is used instead.
            Dim report__ As String = mycon.con.Report_Path & "\" & "rpt_needy_balance_ar.rpt"
            If IO.File.Exists(report__) Then
                rpt.Load(report__)
            Else
                rpt = New rpt_needy_balance_ar
            End If
        Else
            Dim report__ As String = mycon.con.Report_Path & "\" & "rpt_needy_balance_en.rpt"
            If IO.File.Exists(report__) Then
                rpt.Load(report__)
            Else
                rpt = New rpt_needy_balance_ar
            End If
        End If
        ' The report gets a copy of Tables(0), renamed needy_balance, so the grid's own table is
        ' not handed to the report.
        Dim ds As DataTable = dst_data.Tables(0).Copy

        ds.TableName = "needy_balance"

        rpt.SetDataSource(ds)
        fr.CrystalReportViewer1.ReportSource = rpt
        fr.Show()
    End Sub
End Class
