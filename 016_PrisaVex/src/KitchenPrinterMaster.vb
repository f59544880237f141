' Lets the user keep the kitchen printers for each branch and choose which items each printer
' receives, with everything stored in SQL Server. On load, the form fills the branch combo and
' shows that branch's printers in DataGridView1, and choosing another branch reloads the grid. The
' Edit and Delete button columns and the Add button open frmKitchenPrinterInput or ask for
' confirmation. They then write pos_kitchen_printer_master and call LoadPrinters again. Selecting
' a printer row fills DataGridView2 through LoadPrinterGroups with the item groups linked to that
' printer, and the group buttons rewrite pos_kitchen_printer_items and refresh that grid.
Imports System.Data.SqlClient

Public Class KitchenPrinterMaster
    ''' <summary>
    ''' Holds the printers of the current branch and is bound to DataGridView1. LoadPrinters
    ''' replaces it with a new table on every call, so it never mixes branches.
    ''' </summary>
    Private dtPrinters As New DataTable()
    ''' <summary>
    ''' Stays False until the first LoadPrinters in the Load handler has run. This makes
    ''' cmbBranch_SelectedIndexChanged ignore the events raised while the combo is filled and
    ''' preset.
    ''' </summary>
    Public Property Loaded As Boolean = False

    Private Sub KitchenPrinterMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The branches must be bound before SelectedValue is set, or the current branch code
            ' would match no item.
            Code.load_branches(cmbBranch, False)
            cmbBranch.SelectedValue = Code.Branch_Code
            ' The printers are loaded directly here because the combo's change handler does
            ' nothing while Loaded is still False.
            LoadPrinters(cmbBranch.SelectedValue)
            Loaded = True
        Catch ex As Exception
            Code.MsgBox("KitchenPrinterMaster_Load: " & ex.Message, "KitchenPrinterMaster_Load", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmbBranch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBranch.SelectedIndexChanged
        Try

            If Loaded Then
                ' This can be Nothing when the combo is cleared or rebound, and then the grid
                ' keeps its current rows.
                If cmbBranch.SelectedItem Is Nothing Then Return

                ' When the combo is bound to a DataTable, each item is a DataRowView, so the
                ' branch code is read from its branch_code column rather than from SelectedValue.
                Dim selectedRow As DataRowView = TryCast(cmbBranch.SelectedItem, DataRowView)
                If selectedRow IsNot Nothing Then
                    Dim branchId As String = selectedRow("branch_code").ToString()
                    LoadPrinters(branchId)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("cmbBranch_SelectedIndexChanged: " & ex.Message, "cmbBranch_SelectedIndexChanged", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads DataGridView1 for one branch and then adjusts the grid's columns. The LEFT JOIN
    ''' keeps printers whose printer_design_id matches no HtmlTemplates row, with a null template
    ''' name and language. When no printers exist, the grid is simply bound to an empty table.
    ''' </summary>
    Private Sub LoadPrinters(branchId As String)
        Try
            Using Connection As SqlConnection = Code.GetConnection(60)
                Dim sql As String =
            "SELECT m.pos_kitchen_printer_id,
        m.pos_kitchen_printer_name,
        m.pos_kitchen_printer_path,
        m.printer_design_id,           -- now holds TemplateId
        m.branchCode,
        t.TemplateName  AS template_name,
        t.LangCode      AS template_lang,
        m.printerType,m.maxBills,m.gridColumns
   FROM dbo.pos_kitchen_printer_master AS m
   LEFT JOIN dbo.HtmlTemplates AS t
          ON t.TemplateId = m.printer_design_id
  WHERE m.branchCode = @branchId;"
                Using cmd As New SqlCommand(sql, Connection)
                    cmd.Parameters.AddWithValue("@branchId", branchId)
                    dtPrinters = New DataTable()
                    ' ExecuteReader runs while the Using blocks still hold the connection open,
                    ' and DataTable.Load reads every row before the connection is disposed.
                    dtPrinters.Load(cmd.ExecuteReader())
                End Using
            End Using

            DataGridView1.DataSource = dtPrinters
            ' Manually added columns stay in the grid when DataSource is reassigned, so each
            ' button column is created only on the first load. Without this check, every reload
            ' would add another Edit and Delete column.
            If Not DataGridView1.Columns.Contains("btn_edit") Then
                Dim btnEdit As New DataGridViewButtonColumn()
                btnEdit.HeaderText = ""
                btnEdit.Name = "btn_edit"
                btnEdit.Text = "Edit"
                btnEdit.UseColumnTextForButtonValue = True
                btnEdit.Width = 35
                btnEdit.SortMode = DataGridViewColumnSortMode.NotSortable
                DataGridView1.Columns.Add(btnEdit)
            End If

            If Not DataGridView1.Columns.Contains("btn_delete") Then
                Dim btnDelete As New DataGridViewButtonColumn()
                btnDelete.HeaderText = ""
                btnDelete.Name = "btn_delete"
                btnDelete.Text = "Delete"
                btnDelete.UseColumnTextForButtonValue = True
                btnDelete.Width = 35
                btnDelete.SortMode = DataGridViewColumnSortMode.NotSortable
                DataGridView1.Columns.Add(btnDelete)
            End If

            ' Columns hidden here are still kept in each row's Cells, and the edit, delete and
            ' group handlers read the ids from those hidden cells.
            If DataGridView1.Columns.Contains("printer_design_id") Then
                DataGridView1.Columns("printer_design_id").Visible = False
            End If

            If DataGridView1.Columns.Contains("pos_kitchen_printer_id") Then
                DataGridView1.Columns("pos_kitchen_printer_id").Visible = False
            End If

            If DataGridView1.Columns.Contains("branchCode") Then
                DataGridView1.Columns("branchCode").Visible = False
            End If

            If DataGridView1.Columns.Contains("pos_kitchen_printer_name") Then
                DataGridView1.Columns("pos_kitchen_printer_name").HeaderText = "Printer Name"
            End If

            If DataGridView1.Columns.Contains("pos_kitchen_printer_path") Then
                DataGridView1.Columns("pos_kitchen_printer_path").HeaderText = "Printer Path"
            End If

            If DataGridView1.Columns.Contains("printer_layout_name") Then
                DataGridView1.Columns("printer_layout_name").HeaderText = "Layout"
            End If
            If DataGridView1.Columns.Contains("printerType") Then
                DataGridView1.Columns("printerType").HeaderText = "Printer Type"
            End If

        Catch ex As Exception
            Code.MsgBox("LoadPrinters: " & ex.Message, "LoadPrinters", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Try
            ' A click on the column header row gives index -1, which has no data row behind it.
            If e.RowIndex < 0 Then Return

            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)

            ' Only the two button columns act, and clicks on any other cell fall through and do
            ' nothing.
            If DataGridView1.Columns(e.ColumnIndex).Name = "btn_edit" Then
                Dim id As Integer = CInt(row.Cells("pos_kitchen_printer_id").Value)
                ' A null template id becomes 0, and the next lines turn any value of 0 or below
                ' into Nothing. The form therefore opens with no template preselected.
                Dim designId As Integer = CInt(mycon.IsNull(row.Cells("printer_design_id").Value, 0))
                Dim frm As New frmKitchenPrinterInput()
                frm.Text = "Edit Printer"
                frm.InitialTemplateId = If(designId <= 0, CType(Nothing, Integer?), designId)
                frm.InitialPrintType = mycon.IsNull(row.Cells("printerType").Value, "Printer").ToString
                frm.txtName.Text = row.Cells("pos_kitchen_printer_name").Value.ToString()
                frm.txtPath.Text = row.Cells("pos_kitchen_printer_path").Value.ToString()
                ' When these columns are null, the form defaults to 4 for the bill limit and 1 for
                ' the grid columns.
                frm.nmMaxBills.Value = mycon.IsNull(row.Cells("maxBills").Value, 4)
                frm.nmColumns.Value = mycon.IsNull(row.Cells("gridColumns").Value, 1)

                If frm.ShowDialog() = DialogResult.OK Then
                    Using Connection As SqlConnection = Code.GetConnection(60)
                        ' The update covers every editable field but leaves branchCode alone, so
                        ' editing a printer never moves it to another branch.
                        Using cmd As New SqlCommand("
                        UPDATE pos_kitchen_printer_master
                        SET pos_kitchen_printer_name = @name,
                            pos_kitchen_printer_path = @path,
                            printer_design_id = @design,
                            printerType=@printerType,maxBills=@maxBills,gridColumns=@gridColumns
                        WHERE pos_kitchen_printer_id = @id", Connection)
                            cmd.Parameters.AddWithValue("@id", id)
                            cmd.Parameters.AddWithValue("@name", frm.txtName.Text)
                            cmd.Parameters.AddWithValue("@path", frm.txtPath.Text)
                            cmd.Parameters.AddWithValue("@design", frm.SelectedTemplateId.Value)
                            cmd.Parameters.AddWithValue("@printerType", frm.cmbPrintType.SelectedValue)
                            cmd.Parameters.AddWithValue("@maxBills", frm.nmMaxBills.Value)
                            cmd.Parameters.AddWithValue("@gridColumns", frm.nmColumns.Value)
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using
                    ' The reload uses the combo's branch, which is the branch whose rows are on
                    ' screen, so the edited row shows its new values in place.
                    LoadPrinters(cmbBranch.SelectedValue.ToString())
                End If

            ElseIf DataGridView1.Columns(e.ColumnIndex).Name = "btn_delete" Then
                Dim id As Integer = CInt(row.Cells("pos_kitchen_printer_id").Value)

                Dim confirm As MsgBoxResult = Code.MsgBox("Are you sure you want to delete this printer?", MsgBoxStyle.YesNo, "Confirm Delete", MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
                If confirm = MsgBoxResult.Yes Then
                    Using Connection As SqlConnection = Code.GetConnection(60)
                        ' Both statements go in one batch, so the printer and all its item links
                        ' are removed in a single call with the same @id. The batch does not use
                        ' an explicit transaction.
                        Using cmd As New SqlCommand("DELETE FROM pos_kitchen_printer_master WHERE pos_kitchen_printer_id = @id;delete from pos_kitchen_printer_items where  pos_kitchen_printer_id=@id", Connection)
                            cmd.Parameters.AddWithValue("@id", id)
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using
                    LoadPrinters(cmbBranch.SelectedValue.ToString())
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("DataGridView1_CellContentClick: " & ex.Message, "DataGridView1_CellContentClick", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddPrinter_Click(sender As Object, e As EventArgs) Handles btnAddPrinter.Click
        Try
            ' A new printer starts with the "Printer" type and takes its branch from the combo,
            ' not from the form.
            Dim frm As New frmKitchenPrinterInput()
            frm.Text = "Add Printer"
            frm.InitialPrintType = "Printer"
            If frm.ShowDialog() = DialogResult.OK Then
                Using Connection As SqlConnection = Code.GetConnection(60)
                    Dim sql As String = "INSERT INTO pos_kitchen_printer_master (pos_kitchen_printer_name, pos_kitchen_printer_path, printer_design_id, branchCode,printerType,maxBills,gridColumns)
                                     VALUES (@name, @path, @design, @branch,@printerType,@maxBills,@gridColumns)"
                    Using cmd As New SqlCommand(sql, Connection)
                        cmd.Parameters.AddWithValue("@name", frm.txtName.Text)
                        cmd.Parameters.AddWithValue("@path", frm.txtPath.Text)
                        cmd.Parameters.AddWithValue("@design", frm.SelectedTemplateId.Value)
                        cmd.Parameters.AddWithValue("@branch", cmbBranch.SelectedValue)
                        cmd.Parameters.AddWithValue("@printerType", frm.cmbPrintType.SelectedValue)
                        cmd.Parameters.AddWithValue("@maxBills", frm.nmMaxBills.Value)
                        cmd.Parameters.AddWithValue("@gridColumns", frm.nmColumns.Value)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                ' The grid is rebuilt from the database, so the new row appears with the id the
                ' database gave it.
                LoadPrinters(cmbBranch.SelectedValue.ToString())
            End If
        Catch ex As Exception
            Code.MsgBox("btnAddPrinter_Click: " & ex.Message, "btnAddPrinter_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Close()
    End Sub
    ''' <summary>
    ''' Works out a printer's groups from its item links rather than from a stored group list. Each
    ''' linked item is joined to sc_mast and then to sc_groups through group_a, and GROUP BY keeps
    ''' one row per group. For example, three linked items, two in group A and one in B, give the
    ''' two rows A and B.
    ''' </summary>
    Private Sub LoadPrinterGroups(printerId As Integer)
        Try
            Dim groupsTable As DataTable
            Using Connection As SqlConnection = Code.GetConnection(60)
                Dim sql As String = "
                SELECT g.code AS group_code, g.name AS group_name
                FROM pos_kitchen_printer_items i
                INNER JOIN sc_mast m ON i.item_code = m.code
                INNER JOIN sc_groups g ON g.code = m.group_a
                WHERE i.pos_kitchen_printer_id = @printerId
                GROUP BY g.code, g.name
            "

                Using cmd As New SqlCommand(sql, Connection)
                    cmd.Parameters.AddWithValue("@printerId", printerId)
                    groupsTable = New DataTable()
                    groupsTable.Load(cmd.ExecuteReader)
                    ' The binding is set while the command is still in scope, but the DataTable is
                    ' already filled, so closing the connection afterwards does not affect the
                    ' grid.
                    DataGridView2.DataSource = groupsTable
                End Using
            End Using

            With DataGridView2
                .ReadOnly = True
                .AutoGenerateColumns = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
            End With

        Catch ex As Exception
            Code.MsgBox("LoadPrinterGroups: " & ex.Message, "LoadPrinterGroups", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Add Group
    Private Sub btnAddGroup_Click(sender As Object, e As EventArgs) Handles btnAddGroup.Click
        Dim FN As String = NameOf(btnAddGroup_Click)
        Try
            ' The target printer is whichever row is current in DataGridView1, and that row also
            ' decides which groups DataGridView2 shows.
            If DataGridView1.CurrentRow Is Nothing Then Return
            Dim printerId As Integer = CInt(DataGridView1.CurrentRow.Cells("pos_kitchen_printer_id").Value)

            Using selector As New frmGroupSelector()
                selector.printerId = printerId
                If selector.ShowDialog() <> DialogResult.OK Then Exit Sub

                Dim selectedGroups = selector.SelectedGroupCodes
                ' If the selector returns no groups, the existing links are kept, so an empty
                ' choice never clears the printer.
                If selectedGroups Is Nothing OrElse selectedGroups.Count = 0 Then Exit Sub

                Using Connection As SqlConnection = Code.GetConnection(60)
                    If Connection Is Nothing Then Exit Sub
                    ' The delete and the insert share one transaction, so a failed insert leaves
                    ' the printer's previous links in place instead of none.
                    Using tx = Connection.BeginTransaction(IsolationLevel.ReadCommitted)
                        Try
                            ' 1) replace old links with the new choice
                            Using clear = New SqlCommand("
DELETE FROM pos_kitchen_printer_items
WHERE pos_kitchen_printer_id = @printerId;", Connection, tx)
                                clear.Parameters.Add("@printerId", SqlDbType.Int).Value = printerId
                                ' A CommandTimeout of 0 lets the statement run without a time
                                ' limit. This matters because all of a printer's links are deleted
                                ' at once.
                                clear.CommandTimeout = 0
                                clear.ExecuteNonQuery()
                            End Using

                            ' 2) insert all items that belong to ANY of the selected groups
                            Dim sql As New System.Text.StringBuilder()
                            sql.AppendLine("INSERT INTO pos_kitchen_printer_items (item_code, pos_kitchen_printer_id)")
                            ' DISTINCT stops the same item code from being inserted twice if it
                            ' appears more than once in sc_mast.
                            sql.AppendLine("SELECT DISTINCT s.code, @printerId")
                            sql.AppendLine("FROM sc_mast s")
                            sql.AppendLine("WHERE s.group_a IN (")
                            For i As Integer = 0 To selectedGroups.Count - 1
                                If i > 0 Then sql.Append(",")
                                sql.Append("@g" & i.ToString())
                            Next
                            sql.AppendLine(");")

                            Using ins = New SqlCommand(sql.ToString(), Connection, tx)
                                ins.Parameters.Add("@printerId", SqlDbType.Int).Value = printerId
                                For i As Integer = 0 To selectedGroups.Count - 1
                                    ' The parameter names are numbered by the same loop counter as
                                    ' the IN list, so @g0 is bound to the first selected group and
                                    ' so on.
                                    ins.Parameters.Add("@g" & i.ToString(), SqlDbType.VarChar, 50).Value = selectedGroups(i).ToString()
                                Next
                                ins.CommandTimeout = 0
                                ins.ExecuteNonQuery()
                            End Using

                            tx.Commit()
                        Catch
                            ' Any error from the rollback itself is swallowed, so Throw passes on
                            ' the exception that caused the failure.
                            Try : tx.Rollback() : Catch : End Try
                            Throw
                        End Try
                    End Using
                End Using

                ' refresh the items grid for the selected printer
                LoadPrinterGroups(printerId)
            End Using

        Catch ex As Exception
            ' Messages from this handler start with the method name, which NameOf gives above, so
            ' the text stays correct if the method is renamed.
            Code.MsgBox(FN & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ' Remove Group
    Private Sub btnRemoveGroup_Click(sender As Object, e As EventArgs) Handles btnRemoveGroup.Click
        Try
            ' A group can only be removed when a printer and one of its groups are both selected.
            If DataGridView1.CurrentRow Is Nothing OrElse DataGridView2.CurrentRow Is Nothing Then Exit Sub

            Dim printerId As Integer = CInt(DataGridView1.CurrentRow.Cells("pos_kitchen_printer_id").Value)
            Dim groupCode As String = DataGridView2.CurrentRow.Cells("group_code").Value.ToString()

            Dim confirm As MsgBoxResult = Code.MsgBox("Remove all items in this group from this printer?", MsgBoxStyle.YesNo, "Confirm Remove", MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
            If confirm <> MsgBoxResult.Yes Then Exit Sub

            Using Connection As SqlConnection = Code.GetConnection(60)
                ' Removes every link from this printer to any item whose group_a currently equals
                ' the chosen group. Links to items in other groups are left alone, so the rest of
                ' the printer's routing is unchanged.
                Dim sql As String = "
                DELETE FROM pos_kitchen_printer_items
                WHERE pos_kitchen_printer_id = @printerId
                AND item_code IN (SELECT code FROM sc_mast WHERE group_a = @groupCode)"
                Using cmd As New SqlCommand(sql, Connection)
                    cmd.Parameters.AddWithValue("@printerId", printerId)
                    cmd.Parameters.AddWithValue("@groupCode", groupCode)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' The group list is rebuilt from the remaining item links, so the removed group drops
            ' out once none of its items are linked.
            LoadPrinterGroups(printerId)
        Catch ex As Exception
            Code.MsgBox("btnRemoveGroup_Click: " & ex.Message, "btnRemoveGroup_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Selection change in Printers
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            ' With no current row, or only the grid's blank new row, the group grid is unbound so
            ' it never shows another printer's groups.
            If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.IsNewRow Then DataGridView2.DataSource = Nothing : Return

            ' Get the pos_kitchen_printer_id from the selected row
            Dim idValue = DataGridView1.CurrentRow.Cells("pos_kitchen_printer_id").Value

            ' Exit if DBNull
            If IsDBNull(idValue) Then Exit Sub

            ' Convert to Integer
            Dim printerId As Integer = CInt(idValue)

            ' Load the groups for this printer
            LoadPrinterGroups(printerId)

        Catch ex As Exception
            Code.MsgBox("DataGridView1_SelectionChanged: " & ex.Message, "DataGridView1_SelectionChanged", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub btnAddGroup_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
