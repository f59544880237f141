' Maintains the landed cost master table through a form: a grid lists the rows of
' po_land_cost_master, double-clicking a row copies it into the edit fields, and the save button
' inserts or updates from those fields. Delete first asks CheckUsed_Accont whether
' po_land_cost_details still refers to the code, and stops if it does. After a save or delete the
' fields are reset and the grid is reloaded from the table.
Option Explicit On
Imports System.Data.SqlClient
Public Class frm_landed_cost_master
    ''' <summary>
    ''' Form-level data set that fillgrid refills and binds to the grid. It is cleared rather than
    ''' replaced, so the grid stays bound to the same object.
    ''' </summary>
    Dim dset As New DataSet
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Private Sub UNITS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call fillgrid()
    End Sub
    ''' <summary>
    ''' Returns False only when no detail row references the cost id. Any positive count returns
    ''' True, and so does any exception. Callers treat True as "in use" and block the delete. The
    ''' user's answer to the confirmation does not change the result.
    ''' </summary>
    Public Function CheckUsed_Accont(ByVal unit As String, ByVal show_msg As Boolean, ByVal chek_permision As Boolean) As Boolean
        Try

            Dim tabels As String = Nothing

            Dim sqlconn1 As SqlClient.SqlConnection
            sqlconn1 = GetConnection(60)
            Dim SELECT1 As String
            SELECT1 = ""
            ' Each statement in the batch adds one result table holding a count and a label naming
            ' where the id is used.
            SELECT1 &= "select count(*) as counter,'Purchase' as used from po_land_cost_details where cost_id=@cost_id;"
            Dim cmd1 As SqlCommand = New SqlCommand(SELECT1, sqlconn1)
            cmd1.Parameters.AddWithValue("@cost_id", unit)
            Dim dset As New DataSet
            Dim SDA1 As New SqlClient.SqlDataAdapter(cmd1)
            SDA1.Fill(dset)
            sqlconn1.Close()
            sqlconn1.Dispose()
            ' Folds every result table into the first one, so the next loop can read all counts in
            ' a single pass.
            For Each ROW As DataTable In dset.Tables
                dset.Tables(0).Merge(ROW, True)
            Next
            For Each r As DataRow In dset.Tables(0).Rows
                ' For example, a count of 3 appends "Purchase", two tabs, "3 Record" and a line
                ' break.
                If r("counter") > 0 Then tabels &= r("used") & Chr(9) & Chr(9) & r("counter") & " Record" & vbCrLf
            Next
            ' The text is still Nothing when no row had a positive count, which means the id is
            ' unused.
            If IsNothing(tabels) Then
                Return False

            End If
            ' Without the permission prompt, the user only sees where the id is used, and the
            ' function still returns True.
            If show_msg = True Then
                If chek_permision = True Then
                    If MsgBox("Its Already Used :" & vbCrLf & tabels & Chr(9) & Chr(9) & " ,Are you sure want to delete it?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = vbYes Then
                        Dim allow_del As Boolean = IsNull(GetRights(Rights.allow_delete_item_master_Permanently, True), 0)

                        Return True
                    Else
                        Return True

                    End If
                Else
                    MsgBox("its already used :" & vbCrLf & tabels, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
            Return True

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' A True result means the code is referenced or the check failed, so nothing is
            ' deleted.
            If CheckUsed_Accont(txt_code.Text, True, False) = True Then Exit Sub
            Dim dlgrest As DialogResult
            dlgrest = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If dlgrest <> DialogResult.Yes Then Exit Sub
            ' Uses the shared connection opened by connect(), which is closed again after the
            ' delete.
            connect()
            Dim deletesql As String
            deletesql = "Delete From po_land_cost_master  where      cost_id = @code"

            Dim cmd As New SqlClient.SqlCommand(deletesql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", txt_code.Text)
            cmd.ExecuteNonQuery()
            conn.Close()
            ' Clearing the fields and reloading the grid removes the deleted row from view.
            clearall()
            fillgrid()
            MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch sqlexp As SqlClient.SqlException
            MsgBox(sqlexp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
        fillgrid()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' Both names must be filled in before anything reaches the database.
            If Not checkempty() Then Exit Sub
            Dim code As String
            Dim conn As SqlClient.SqlConnection
            conn = GetConnection(60)


            Dim cmd As SqlClient.SqlCommand
            Dim sql As String
            code = txt_code.Text
            ' One batch decides between insert and update by counting rows with the typed code. An
            ' empty or unknown code gives zero and leads to an insert. The insert leaves cost_id
            ' out, so the code field only selects which path runs.
            sql = "declare @counter int ;set @counter = (Select count(cost_id) from po_land_cost_master WHERE cost_id=@CODE);"
            sql &= "If @counter = 0 begin  insert into po_land_cost_master ( cost_en_name, cost_ar_name,active) values ( @en_name, @ar_name,@active)  End ;"
            sql &= "If @counter > 0 begin  update  po_land_cost_master Set cost_en_name=@en_name, cost_ar_name=@ar_name,active=@active  WHERE cost_id=@code  End ; "
            cmd = New SqlClient.SqlCommand(sql, conn)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@code", code)
            cmd.Parameters.AddWithValue("@en_name", txt_en_name.Text)
            cmd.Parameters.AddWithValue("@ar_name", txt_ar_name.Text)
            ' CheckState is sent as its enum number: 0 for unchecked, 1 for checked, 2 for
            ' indeterminate.
            cmd.Parameters.AddWithValue("@active", chk_active.CheckState)



            cmd.ExecuteNonQuery()

            MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Clears every pooled connection, then closes and disposes this one before the form is
            ' refreshed.
            SqlClient.SqlConnection.ClearAllPools()
            conn.Close()
            conn.Dispose()
            cmd.Dispose()
            clearall()
            fillgrid()

        Catch sqlexp As SqlClient.SqlException
            MsgBox(sqlexp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Resets the form to a blank new entry. Active defaults to checked, and the empty code makes
    ''' the next save an insert.
    ''' </summary>
    Public Sub clearall()
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""
        chk_active.Checked = True
    End Sub
    Public Sub fillgrid()
        Try
            connect()
            Dim sql As String
            sql = "Select cost_id, cost_en_name, cost_ar_name,acc_ref,active from po_land_cost_master order by cost_id"
            Dim cmd As New SqlClient.SqlCommand(sql, conn)
            ' Clear empties the rows but keeps the table, so Fill reloads the same named table the
            ' grid is bound to.
            dset.Clear()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dset, "po_land_cost_master")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "po_land_cost_master"
            conn.Close()
        Catch ex As Exception

            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the English name before the Arabic one and focuses the first empty field, so each
    ''' attempt shows at most one message.
    ''' </summary>
    Public Function checkempty() As Boolean
        If txt_en_name.Text = "" Then
            MsgBox("Please english arabic name!", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_en_name.Focus()
            Return False
        End If
        If txt_ar_name.Text = "" Then
            MsgBox("Please enter arabic name", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_ar_name.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' If there is no current row or a cell value cannot be converted, the failing line is
        ' skipped and the remaining lines still run.
        On Error Resume Next
        txt_code.Text = DataGridView1.CurrentRow.Cells("cost_id").Value
        txt_en_name.Text = DataGridView1.CurrentRow.Cells("cost_en_name").Value
        txt_ar_name.Text = DataGridView1.CurrentRow.Cells("cost_ar_name").Value
        ' A null active value counts as 1, so such rows load as checked.
        chk_active.CheckState = (IsNull(DataGridView1.CurrentRow.Cells("active").Value, 1))
    End Sub
End Class
