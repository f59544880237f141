' Edits one maintenance document as a header row plus a grid of required parts. Load_Document
' fills the fields and rebinds dst_parts, the table the grid edits. Clear_Document resets the
' fields and calls it with an empty reference, which binds an empty parts table for the add and
' remove buttons to edit. Saving writes the header, deletes the stored parts and re-inserts the
' remaining grid rows in one transaction, then reloads the saved document. Customer, item and
' parts come from picker dialogs, and finding a document goes through frm_find_solved_services.
Imports System.Data.SqlClient

''' <summary>
''' Maintenance document, opened from the POS: the customer's item taken in for service
''' (Maintainance_details: serial, issue, inspection, status) and the parts the job needs
''' (Maintainance_details_required). A job set to "Solved" is what the POS service screen
''' (frm_find_solved_services) loads into a bill; the bill then marks it "Paid".
''' Printing goes through frm_rpt_maintainance_doc.
''' </summary>
Public Class frm_maintainance
    ''' <summary>
    ''' Series code passed to Code.Auto_Generate when a document without a reference is saved.
    ''' </summary>
    Dim doc_type As String = "MNT"
    ''' <summary>
    ''' Parts table bound to DataGridView1. It stays Nothing until Load_Document runs, so adding a
    ''' part needs Clear_Document or a load first. Its columns follow the second SELECT: item_code,
    ''' barcode, unit_name, unit, serial_no, qty, unit_price, warranty.
    ''' </summary>
    Dim dst_parts As DataTable

    Private Sub frm_maintainance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only Pending and Solved are offered for choosing; other stored statuses are added by
        ' Load_Document when a document carries them.
        cmb_status.Items.AddRange(New Object() {"Pending", "Solved"})
        Clear_Document()
    End Sub

    Public Sub Clear_Document()
        For Each t As TextBox In {txt_doc_ref, txt_cust_code, txt_cust_name, txt_item_code, txt_item_name, txt_barcode, txt_serial_no, txt_unit_name, txt_descr, txt_issue_descr, txt_inspection}
            t.Clear()
        Next
        txt_qty.Text = "1"
        dt_doc_date.Value = Now.Date
        cmb_status.SelectedIndex = 0
        cmb_status.Enabled = True
        btn_save.Enabled = True
        ' Clears the previous document's parts from the grid; the header fields set above stay as
        ' they are when no header row comes back.
        Load_Document("")
    End Sub

    ''' <summary>Loads a document's header and parts; an empty reference gives an empty parts list.</summary>
    Public Sub Load_Document(doc_ref As String)
        Try
            Dim ds As New DataSet
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub
                ' Two SELECTs in one batch fill ds.Tables(0) with the header, joined to the
                ' customer and item names, and ds.Tables(1) with its parts in trn order.
                Using cmd As New SqlCommand("SELECT Maintainance_details.*, cust_master.NAME AS cust_name, SC_MAST.NAME AS item_name FROM Maintainance_details LEFT OUTER JOIN cust_master ON Maintainance_details.cust_code = cust_master.CODE LEFT OUTER JOIN SC_MAST ON Maintainance_details.item_code = SC_MAST.code WHERE doc_ref=@doc_ref;" &
                                            "SELECT item_code, barcode, unit_name, unit, serial_no, qty, unit_price, warranty FROM Maintainance_details_required WHERE doc_ref=@doc_ref ORDER BY trn;", cn)
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                End Using
            End Using
            ' With no matching header the fields keep their current values and only the parts grid
            ' is replaced.
            If ds.Tables(0).Rows.Count > 0 Then
                Dim m As DataRow = ds.Tables(0).Rows(0)
                txt_doc_ref.Text = m("doc_ref").ToString
                dt_doc_date.Value = CDate(mycon.IsNull(m("doc_date"), Now.Date))
                txt_cust_code.Text = mycon.IsNull(m("cust_code"), "")
                txt_cust_name.Text = mycon.IsNull(m("cust_name"), "")
                txt_item_code.Text = mycon.IsNull(m("item_code"), "")
                txt_item_name.Text = mycon.IsNull(m("item_name"), "")
                txt_barcode.Text = mycon.IsNull(m("barcode"), "")
                txt_serial_no.Text = mycon.IsNull(m("serial_no"), "")
                txt_qty.Text = mycon.IsNull(m("qty"), 1)
                txt_unit_name.Text = mycon.IsNull(m("unit_name"), "")
                txt_descr.Text = mycon.IsNull(m("descr"), "")
                txt_issue_descr.Text = mycon.IsNull(m("issue_descr"), "")
                txt_inspection.Text = mycon.IsNull(m("inspection"), "")
                Dim status As String = mycon.IsNull(m("status"), "")
                ' A stored status outside the list, such as Paid, is added so SelectedItem can
                ' show it; the Contains check keeps it from being added twice.
                If Not cmb_status.Items.Contains(status) Then cmb_status.Items.Add(status)
                cmb_status.SelectedItem = status
                ' A job the POS has billed is closed.
                btn_save.Enabled = status <> "Paid"
                cmb_status.Enabled = btn_save.Enabled
            End If
            ' The new table replaces the old one, so unsaved grid edits are dropped on every load.
            dst_parts = ds.Tables(1)
            DataGridView1.DataSource = dst_parts
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim pop As New pop_pos_customer
        If pop.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = pop.txt_id.Text
            txt_cust_name.Text = pop.txt_name.Text
        End If
    End Sub

    Private Function Pick_Item() As DataGridViewRow
        Dim F As New Items_HelpBarcode(True, Nothing, False)
        F.Default_Price_List_code = Default_Price_List_code
        ' Callers read code, name and bar_code from the returned picker row; Nothing means the
        ' picker was cancelled.
        If F.ShowDialog = DialogResult.OK Then Return F.DataGridView1.CurrentRow
        Return Nothing
    End Function

    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Dim r = Pick_Item()
        If r Is Nothing Then Exit Sub
        txt_item_code.Text = mycon.IsNull(r.Cells("code").Value, "")
        txt_item_name.Text = mycon.IsNull(r.Cells("name").Value, "")
        txt_barcode.Text = mycon.IsNull(r.Cells("bar_code").Value, "")
    End Sub

    Private Sub btn_add_part_Click(sender As Object, e As EventArgs) Handles btn_add_part.Click
        Dim r = Pick_Item()
        If r Is Nothing Then Exit Sub
        ' Values follow the parts column order: unit_name and serial_no empty, unit 1, qty 1,
        ' unit_price 0, warranty null.
        dst_parts.Rows.Add(r.Cells("code").Value, r.Cells("bar_code").Value, "", 1, "", 1, 0, DBNull.Value)
    End Sub

    Private Sub btn_remove_part_Click(sender As Object, e As EventArgs) Handles btn_remove_part.Click
        ' The grid's new-row placeholder cannot be removed. Removing a row that came from the
        ' database marks its DataRow Deleted, which the save loop skips; a row added since the
        ' load leaves the table at once.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.IsNewRow Then DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
    End Sub

    ''' <summary>
    ''' Writes the header (insert, or update of the same reference) and replaces its parts, in one
    ''' transaction. A new document takes the next number of its series.
    ''' </summary>
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        If txt_cust_code.Text = "" OrElse txt_item_code.Text = "" Then
            MsgBox("Please,select the customer and the item !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Commits a cell still being edited into dst_parts before its rows are read.
        DataGridView1.EndEdit()
        ' The connection is opened outside Using so the transaction can span the whole save;
        ' Finally closes it on every path.
        Dim cn As SqlConnection = GetConnection(60)
        If cn Is Nothing Then Exit Sub
        Dim tran As SqlTransaction = cn.BeginTransaction()
        Try
            Using cmd As New SqlCommand() With {.Connection = cn, .Transaction = tran, .CommandType = CommandType.Text}
                Dim doc_ref As String = txt_doc_ref.Text
                ' The number is taken on the same transactional command, before anything is
                ' written.
                If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)
                ' Clears whatever parameters the numbering call left on the shared command.
                cmd.Parameters.Clear()
                ' The header is updated when the reference exists, else inserted; then all stored
                ' parts of the reference are deleted so the loop below writes the grid's rows as
                ' the full new list.
                cmd.CommandText = "IF EXISTS (SELECT 1 FROM Maintainance_details WHERE doc_ref=@doc_ref) " &
                    "UPDATE Maintainance_details SET cust_code=@cust_code, doc_date=@doc_date, descr=@descr, serial_no=@serial_no, item_code=@item_code, barcode=@barcode, qty=@qty, unit_name=@unit_name, status=@status, issue_descr=@issue_descr, inspection=@inspection WHERE doc_ref=@doc_ref " &
                    "ELSE INSERT INTO Maintainance_details (doc_ref, cust_code, doc_date, descr, serial_no, item_code, barcode, qty, unit_name, status, issue_descr, inspection) " &
                    "VALUES (@doc_ref, @cust_code, @doc_date, @descr, @serial_no, @item_code, @barcode, @qty, @unit_name, @status, @issue_descr, @inspection);" &
                    "DELETE FROM Maintainance_details_required WHERE doc_ref=@doc_ref;"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
                cmd.Parameters.AddWithValue("@doc_date", dt_doc_date.Value.Date)
                cmd.Parameters.AddWithValue("@descr", txt_descr.Text)
                cmd.Parameters.AddWithValue("@serial_no", txt_serial_no.Text)
                cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                cmd.Parameters.AddWithValue("@barcode", txt_barcode.Text)
                ' Val turns non-numeric quantity text into 0.
                cmd.Parameters.AddWithValue("@qty", Val(txt_qty.Text))
                cmd.Parameters.AddWithValue("@unit_name", txt_unit_name.Text)
                cmd.Parameters.AddWithValue("@status", mycon.IsNull(cmb_status.SelectedItem, ""))
                cmd.Parameters.AddWithValue("@issue_descr", txt_issue_descr.Text)
                cmd.Parameters.AddWithValue("@inspection", txt_inspection.Text)
                cmd.ExecuteNonQuery()
                For Each r As DataRow In dst_parts.Rows
                    ' Fields of a Deleted row cannot be read, and its stored copy was already
                    ' removed by the DELETE above.
                    If r.RowState = DataRowState.Deleted Then Continue For
                    cmd.Parameters.Clear()
                    cmd.CommandText = "INSERT INTO Maintainance_details_required (doc_ref, item_code, barcode, unit_name, unit, serial_no, qty, unit_price, warranty, create_date) " &
                                      "VALUES (@doc_ref, @item_code, @barcode, @unit_name, @unit, @serial_no, @qty, @unit_price, @warranty, getdate());"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    ' Parameter names come from these column names, so they must match both the
                    ' parts table and the INSERT; null cells go out as DBNull.
                    For Each c As String In {"item_code", "barcode", "unit_name", "unit", "serial_no", "qty", "unit_price", "warranty"}
                        cmd.Parameters.AddWithValue("@" & c, r(c))
                    Next
                    cmd.ExecuteNonQuery()
                Next
                tran.Commit()
                ' The reference is shown only after the commit, so a failed first save leaves it
                ' empty and the next save draws a number again.
                txt_doc_ref.Text = doc_ref
            End Using
        Catch ex As Exception
            ' A failed rollback is ignored so that the original error is the one shown.
            Try : tran.Rollback() : Catch : End Try
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Skips the reload after a failure, leaving the user's unsaved input on screen;
            ' Finally still closes the connection.
            Exit Sub
        Finally
            cn.Close()
        End Try
        ' Reloading shows what was stored and applies the Paid lock to the save button and status.
        Load_Document(txt_doc_ref.Text)
    End Sub

    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Using f As New frm_find_solved_services
            f.status = Nothing
            ' Loads the doc_ref of the first selected row of the finder.
            If f.ShowDialog = DialogResult.OK Then Load_Document(f.DataGridView1.SelectedRows(0).Cells("doc_ref").Value.ToString)
        End Using
    End Sub

    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Dim f As New frm_rpt_maintainance_doc
        ' The report form takes the reference through its text box; an unsaved document passes an
        ' empty one.
        f.txt_doc_ref.Text = txt_doc_ref.Text
        f.ShowDialog()
    End Sub

    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        Clear_Document()
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Close()
    End Sub
End Class
