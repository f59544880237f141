' Maintains the unit-of-measure list in the sc_unit table through a grid, two name boxes, a code
' box and an active check box. fillgrid loads every unit into the form-level dataset, and a grid
' click copies the chosen row into the editors. Saving runs the duplicate-name checks, optional
' code generation, the insert-or-update and the description refresh in one transaction. Deleting
' first asks CheckUsed_Accont whether any document, parameter or price list still refers to the
' code. Clearing the code box is what turns the next save into an insert.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Public Class Units
    Inherits MyFrmStyle
    ''' <summary>
    ''' Shared by fillgrid, which refills its "sc_unit" table, and by the grid click handler, which
    ''' reads rows back through the grid's bound items.
    ''' </summary>
    Dim dset As New DataSet
#Region "ToolStripButton1_Click"
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
#End Region

#Region "UNITS_Load"
    ''' <summary>
    ''' The grid is filled once when the form opens; after that only the clear, save and delete
    ''' handlers refresh it.
    ''' </summary>
    Private Sub UNITS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fillgrid()
    End Sub
#End Region

#Region "CheckUsed_Accont"
    ''' <summary>
    ''' Returns True when the unit is referenced anywhere, or when the check itself fails, so
    ''' callers treat True as "do not delete". False means no references were found, or, in
    ''' permission mode, that the user confirmed and the rights check allowed it.
    ''' </summary>
    Private Function CheckUsed_Accont(unit As String, show_msg As Boolean, chek_permision As Boolean) As Boolean
        Try
            Dim msgcounter As New Text.StringBuilder
            ' Fourteen SELECT statements in one batch, each returning a single row with a count
            ' and a label. Fill turns them into fourteen tables in the same order.
            Dim sqltext As String = "SELECT COUNT(*) AS counter, 'POS Bill' AS used FROM Transactions WHERE unit=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Purchase Order' AS used FROM po_po_detail WHERE item_unit=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Goods Receipt Note' AS used FROM po_grn_detail WHERE item_unit=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Purchase Return' AS used FROM po_pr_detail WHERE item_unit=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Sales Order' AS used FROM so_so_detail WHERE item_unit=@unit AND doc_ref IN (SELECT doc_ref FROM so_so_header WHERE so_so_header.doc_ref=so_so_detail.doc_ref AND doc_type='SO');" _
                                & "SELECT COUNT(*) AS counter, 'Sales Quote' AS used FROM so_so_detail WHERE item_unit=@unit AND doc_ref IN (SELECT doc_ref FROM so_so_header WHERE so_so_header.doc_ref=so_so_detail.doc_ref AND doc_type='QU');" _
                                & "SELECT COUNT(*) AS counter, 'Sales Invoice' AS used FROM so_in_detail WHERE item_unit=@unit AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='IN');" _
                                & "SELECT COUNT(*) AS counter, 'Cash Memo' AS used FROM so_in_detail WHERE item_unit=@unit AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='CM');" _
                                & "SELECT COUNT(*) AS counter, 'Cash Memo Return' AS used FROM so_in_detail WHERE item_unit=@unit AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='CR');" _
                                & "SELECT COUNT(*) AS counter, 'Package Item' AS used FROM sc_packages_items WHERE unit=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Stock Take' AS used FROM sc_stDL WHERE unit=@unit AND doc_type='ST';" _
                                & "SELECT COUNT(*) AS counter, 'Stock Adjustment' AS used FROM sc_stDL WHERE unit=@unit AND doc_type='SA';" _
                                & "SELECT COUNT(*) AS counter, 'System Parameter' AS used FROM param WHERE code IN ('Weighed','DEF_UNIT') AND valuee=@unit;" _
                                & "SELECT COUNT(*) AS counter, 'Item Price List' AS used FROM so_sales_detail WHERE unit=@unit;"
            Using conn As SqlConnection = GetConnection()
                Using cmd As New SqlCommand(sqltext, conn)
                    cmd.Parameters.AddWithValue("@unit", unit)
                    Using da As New SqlDataAdapter(cmd)
                        Using ds As New DataSet
                            da.Fill(ds)

                            ' All tables share the counter and used columns and have no primary
                            ' key, so Merge appends each single row to table 0. That leaves one
                            ' table of fourteen rows to scan.
                            For i As Integer = 1 To ds.Tables.Count - 1
                                ds.Tables(0).Merge(ds.Tables(i), True)
                            Next

                            For Each dr In ds.Tables(0).Rows
                                ' Only sources with references are listed. For example, counts of
                                ' 3 purchase orders and 0 elsewhere give one line, "Purchase Order
                                ' 3 Record(s)".
                                If Convert.ToInt32(dr.Item("counter")) > 0 Then
                                    msgcounter.AppendLine(String.Format("{0}  {1} Record(s)", dr.Item("used"), dr.Item("counter")))
                                End If
                            Next
                        End Using
                    End Using
                End Using
            End Using
            ' An empty message means every count was zero, so the unit is free and no dialog is
            ' shown.
            If msgcounter.Length = 0 Then Return False
            If show_msg Then
                If chek_permision Then
                    ' Answering No keeps the unit, so the function reports it as used.
                    If MsgBox("Its Already Used :" & vbNewLine & msgcounter.ToString & vbNewLine & "Are you sure you want to delete it?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' After a Yes, a nonzero delete-permanently right returns False so the
                        ' caller may go on; a missing or zero right blocks it.
                        If IsNull(GetRights(Rights.allow_delete_item_master_Permanently), 0) Then
                            Return False
                        Else
                            Return True
                        End If
                    Else
                        Return True
                    End If
                Else
                    ' Without the permission path the user is only told where the unit is used,
                    ' and the function still returns True.
                    MsgBox("Its Already Used :" & vbNewLine & msgcounter.ToString, MsgBoxStyle.Exclamation)
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox("CheckUsed_Accont: " & ex.Message, MsgBoxStyle.Critical)
            ' A failed query counts as "in use", so a database error stops a delete rather than
            ' letting it through.
            Return True
        End Try
    End Function
#End Region

#Region "Button1_Click"
    ''' <summary>
    ''' Deletes the unit whose code is in the code box, after the usage check and a confirmation.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The usage check runs in message-only mode, so any reference shows where the unit is
            ' used and ends the delete with no override.
            If CheckUsed_Accont(txt_code.Text, True, False) Then Exit Sub
            If MsgBox("Are You Sure You Want Delete This Record?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim affected As Integer = 0
                Using conn As SqlConnection = GetConnection(60)
                    Dim sqltext As String = "DELETE FROM [SC_UNIT] WHERE code = @code"
                    Using cmd As New SqlCommand(sqltext, conn)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@code", txt_code.Text)
                        affected = cmd.ExecuteNonQuery()
                    End Using
                End Using
                ' The editors are cleared and the grid reloaded before the result message, whether
                ' or not a row was removed.
                clearall()
                fillgrid()
                ' ExecuteNonQuery reports the rows matched by the code. Zero means no unit had
                ' that code, for example when the code box was empty.
                If affected = 0 Then
                    MsgBox("No Record Was Deleted", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
        Catch ex As SqlException
            MsgBox("Button1_Click: " & ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

#Region "Button16_Click"
    ''' <summary>
    ''' Resets the editors to the new-unit state and reloads the grid.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
        fillgrid()
    End Sub
#End Region

#Region "Button10_Click"
    ''' <summary>
    ''' Saves the editors as a new unit when the code box is empty, or as an update to the unit with
    ''' that code.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If Not checkempty() Then Exit Sub

            Using conn As SqlConnection = GetConnection(60)
                ' Every command below is enlisted in this transaction, so an early exit or an
                ' error leaves sc_unit unchanged.
                Using tran As SqlTransaction = conn.BeginTransaction()
                    Try
                        ' 1. Check for duplicate English name
                        Using cmdEN As New SqlCommand("SELECT COUNT(*) FROM sc_unit WHERE enName = @enName AND code <> @code", conn, tran)
                            cmdEN.Parameters.AddWithValue("@enName", txtEnName.Text.Trim())
                            ' Excluding the current code lets an existing unit be saved again with
                            ' its own names. For a new unit the code is empty, so every existing
                            ' row is compared.
                            cmdEN.Parameters.AddWithValue("@code", txt_code.Text.Trim())
                            If Convert.ToInt32(cmdEN.ExecuteScalar()) > 0 Then
                                MsgBox("Sorry, English unit name already exists, cannot continue saving.", MsgBoxStyle.Exclamation, "Button10_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                ' The transaction is rolled back by hand before leaving, because
                                ' Exit Sub skips the inner Catch that would otherwise roll it
                                ' back.
                                tran.Rollback()
                                Exit Sub
                            End If
                        End Using

                        ' 2. Check for duplicate Arabic name
                        Using cmdAR As New SqlCommand("SELECT COUNT(*) FROM sc_unit WHERE arName = @arName AND code <> @code", conn, tran)
                            cmdAR.Parameters.AddWithValue("@arName", txtArName.Text.Trim())
                            cmdAR.Parameters.AddWithValue("@code", txt_code.Text.Trim())
                            If Convert.ToInt32(cmdAR.ExecuteScalar()) > 0 Then
                                MsgBox("Sorry, Arabic unit name already exists, cannot continue saving.", MsgBoxStyle.Exclamation, "Button10_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                tran.Rollback()
                                Exit Sub
                            End If
                        End Using

                        ' 3. Auto-generate Code if new (safely inside transaction)
                        Dim unitCode As String = txt_code.Text.Trim()
                        ' A code is generated only for a new unit; a typed or grid-loaded code is
                        ' kept as entered.
                        If String.IsNullOrWhiteSpace(unitCode) Then
                            Dim tries As Integer = 0
                            Do
                                tries += 1
                                ' The loop is capped at 100 attempts. Exceeding it throws into the
                                ' inner Catch, which rolls back and rethrows to the outer message
                                ' box.
                                If tries > 100 Then Throw New Exception("Auto_Generate produced duplicates too many times.")

                                Using cmdGen As New SqlCommand("", conn, tran)
                                    unitCode = Auto_Generate(cmdGen, "UNIT")
                                End Using

                                ' Check if generated code is already inside sc_unit right now
                                Using cmdCheck As New SqlCommand("SELECT 1 FROM sc_unit WITH (UPDLOCK, HOLDLOCK) WHERE code = @code", conn, tran)
                                    cmdCheck.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = unitCode
                                    Dim q = cmdCheck.ExecuteScalar()
                                    ' ExecuteScalar returns Nothing when no row matches, which
                                    ' means the generated code is free.
                                    If q Is Nothing Then Exit Do
                                End Using
                            Loop
                        End If

                        ' 4. Insert / Update Single Query
                        Dim sql As String =
                            "DECLARE @counter INT;" &
                            "SELECT @counter = COUNT(*) FROM sc_unit WHERE code = @code;" &
                            "IF @counter = 0 " &
                            "BEGIN " &
                                "INSERT INTO sc_unit (code, enName, arName, factor, usr, role, company, active) " &
                                "VALUES (@code, @enName, @arName, @factor, @usr, @role, @company, @active) " &
                            "END " &
                            "ELSE " &
                            "BEGIN " &
                                "UPDATE sc_unit SET enName = @enName, arName = @arName, factor = @factor, active = @active WHERE code = @code " &
                            "END;"

                        Using cmd As New SqlCommand(sql, conn, tran)
                            cmd.Parameters.AddWithValue("@code", unitCode)
                            cmd.Parameters.AddWithValue("@enName", txtEnName.Text.Trim())
                            cmd.Parameters.AddWithValue("@arName", txtArName.Text.Trim())
                            ' The factor is always sent as "1"; the form has no field for it.
                            cmd.Parameters.AddWithValue("@factor", "1")
                            cmd.Parameters.AddWithValue("@usr", usr_id)
                            cmd.Parameters.AddWithValue("@role", role)
                            ' When no company id is set, IsNull supplies "01".
                            cmd.Parameters.AddWithValue("@company", IsNull(companyid, "01"))
                            cmd.Parameters.AddWithValue("@active", chActive.Checked)
                            cmd.ExecuteNonQuery()
                        End Using

                        ' 5. Update descriptive combination text
                        Using cmdDesc As New SqlCommand("UPDATE sc_unit SET descr = enName + ' ' + arName WHERE code = @code", conn, tran)
                            cmdDesc.Parameters.AddWithValue("@code", unitCode)
                            cmdDesc.ExecuteNonQuery()
                        End Using

                        ' The editors are cleared and the grid reloaded only after the commit
                        ' succeeds.
                        tran.Commit()
                        MsgBox("Record saved successfully.", "Save", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        clearall()
                        fillgrid()

                    Catch ex As Exception
                        ' Any failure undoes every step in the transaction, and the exception is
                        ' rethrown so the outer Catch can show it.
                        tran.Rollback()
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As SqlException
            MsgBox("Button10_Click: " & ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("Button10_Click: " & ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

#Region "clearall"
    ''' <summary>
    ''' Clearing the code box matters most here: with an empty code, the next save generates a new
    ''' code and inserts.
    ''' </summary>
    Sub clearall()

        txtArName.Clear()
        txtEnName.Clear()
        chActive.Checked = False
        ' Re-enables the check box, which the grid click handler locks for the two system units.
        chActive.Enabled = True
        txt_code.Clear()
    End Sub
#End Region

#Region "fillgrid"
    Private Sub fillgrid()
        Try
            ' The column aliases "English Name" and "Arabic Name" are the names the grid click
            ' handler reads back. ISNULL shows a unit whose active flag is null as active.
            Dim sql As String = "SELECT code, enName AS [English Name], arName AS [Arabic Name], factor, trn, ISNULL(active, 1) AS active FROM sc_unit ORDER BY code"
            Using conn As SqlConnection = GetConnection(60)
                Using cmd As New SqlCommand(sql, conn)
                    Using da As New SqlDataAdapter(cmd)
                        ' The dataset is emptied first so Fill does not stack the new rows on top
                        ' of the previous load.
                        dset.Clear()
                        da.Fill(dset, "sc_unit")
                    End Using
                End Using
            End Using
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "sc_unit"
            ' Contains guards the column tweaks in case the grid has not generated those columns.
            If DataGridView1.Columns.Contains("trn") Then DataGridView1.Columns("trn").Visible = False
            If DataGridView1.Columns.Contains("English Name") Then DataGridView1.Columns("English Name").Width = 180
        Catch ex As Exception
            MsgBox("fillgrid: " & ex.Message, MsgBoxStyle.Critical, "fillgrid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

#Region "checkempty"
    ''' <summary>
    ''' Returns True only when both names hold non-blank text. The Arabic name is checked first, and
    ''' focus moves to the first empty box.
    ''' </summary>
    Private Function checkempty() As Boolean
        Try
            If String.IsNullOrWhiteSpace(txtArName.Text) Then
                MsgBox("Please enter Arabic Unit Name!", "Unit Arabic Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtArName.Focus() : Return False
            End If
            If String.IsNullOrWhiteSpace(txtEnName.Text) Then
                MsgBox("Please enter Unit English Name!", "English Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtEnName.Focus() : Return False
            End If
            Return True
        Catch ex As Exception
            MsgBox("checkempty: " & ex.Message, "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
#End Region

#Region "DataGridView1_CellClick"
    ''' <summary>
    ''' Copies the clicked row into the editors by way of its bound DataRowView, which gives the
    ''' underlying row and not the grid cells.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            If dset Is Nothing OrElse Not dset.Tables.Contains("sc_unit") Then Exit Sub
            ' Header clicks give a row index of -1. Larger indexes fall outside the grid, so both
            ' are ignored.
            If e.RowIndex < 0 OrElse e.RowIndex >= DataGridView1.Rows.Count Then Exit Sub
            ' The new-row placeholder of an editable grid has no DataRowView, so TryCast yields
            ' Nothing and the click is ignored.
            Dim drv As DataRowView = TryCast(DataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView)
            If drv Is Nothing Then Exit Sub
            Dim row As DataRow = drv.Row

            chActive.Enabled = True
            txt_code.Text = If(IsDBNull(row("code")), "", row("code").ToString())
            txtEnName.Text = If(IsDBNull(row("English Name")), "", row("English Name").ToString())
            txtArName.Text = If(IsDBNull(row("Arabic Name")), "", row("Arabic Name").ToString())
            ' A null active value reads as False here, but fillgrid already maps nulls to 1.
            chActive.Checked = Convert.ToBoolean(IsNull(row("active"), 0))

            ' The weighed and default units come from the same Weighed and DEF_UNIT parameters
            ' that CheckUsed_Accont counts. KG and PCS are used when they are unset.
            Dim sys_w_unit As String = IsNull(get_system_parameter_value("Weighed"), "KG")
            Dim sys_pc_unit As String = IsNull(get_system_parameter_value("DEF_UNIT"), "PCS")

            ' The two system units are forced active and their check box is locked, so a save
            ' cannot deactivate them. The string comparison is exact, so "kg" would not match
            ' "KG".
            If txt_code.Text = sys_w_unit OrElse txt_code.Text = sys_pc_unit Then
                chActive.Checked = True
                chActive.Enabled = False
            End If

        Catch ex As Exception
            MsgBox("DataGridView1_CellClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

#Region "btnKeyboard"
    Private Sub btnKeyboard_Click_1()
        ShowKeyboard()
    End Sub
#End Region
End Class
