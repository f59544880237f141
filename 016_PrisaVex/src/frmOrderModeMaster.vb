' Lists the rows of OrderModesMaster in a grid and lets the user add, edit or delete order modes.
' Form load calls LoadOrderModes, which reads the table, binds it and adds Edit and Delete button
' columns. Those buttons and Button16 either open frmOrderModeEdit modally or delete a row after
' confirmation. Each of these actions then reloads the grid and rebuilds
' LanriDex.LanriDex.OrderModeMaster, so both follow the database.
Imports System.Data.SqlClient
Public Class frmOrderModeMaster
    Private Sub LoadOrderModes()
        Dim dt As New DataTable
        Using conn = Code.GetConnection(60)
            Using cmd As New SqlCommand("SELECT * FROM OrderModesMaster", conn)
                dt.Load(cmd.ExecuteReader())
            End Using
        End Using

        ' A new table is bound on every call, while the button columns are added separately, so
        ' AddGridButtons must avoid adding them twice.
        DataGridView1.DataSource = dt

        AddGridButtons()
    End Sub
    Private Sub AddGridButtons()
        ' Only the Edit column is checked, so both button columns are added once across repeated
        ' reloads.
        If DataGridView1.Columns("Edit") Is Nothing Then
            Dim editColumn As New DataGridViewButtonColumn With {
                .Name = "Edit",
                .Text = "Edit",
                .UseColumnTextForButtonValue = True
            }
            DataGridView1.Columns.Add(editColumn)

            Dim deleteColumn As New DataGridViewButtonColumn With {
                .Name = "Delete",
                .Text = "Delete",
                .UseColumnTextForButtonValue = True
            }
            DataGridView1.Columns.Add(deleteColumn)
        End If

    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Header clicks have a RowIndex of -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        ' The id is read for a click on any cell in the row, before the column name is checked.
        Dim id = CInt(DataGridView1.Rows(e.RowIndex).Cells("orderModeID").Value)

        If DataGridView1.Columns(e.ColumnIndex).Name = "Edit" Then
            If DataGridView1.Columns(e.ColumnIndex).Name = "Edit" Then
                Dim frm As New frmOrderModeEdit(id)
                frm.ShowDialog()
                LoadOrderModes()
                LanriDex.LanriDex.OrderModeMaster = LanriDex.LanriDex.LoadOrderModes(Code.GetConnection(60))
            End If

        ElseIf DataGridView1.Columns(e.ColumnIndex).Name = "Delete" Then
            ' DeleteRow asks for confirmation itself, and the reloads below run whether or not the
            ' user confirms.
            DeleteRow(id)
            LoadOrderModes()
            LanriDex.LanriDex.OrderModeMaster = LanriDex.LanriDex.LoadOrderModes(Code.GetConnection(60))
        End If

    End Sub
    Private Sub DeleteRow(id As Integer)
        If MessageBox.Show("Are you sure you want to delete this order mode?",
                       "Confirm Delete",
                       MessageBoxButtons.YesNo,
                       MessageBoxIcon.Warning) = DialogResult.Yes Then

            Using conn = Code.GetConnection(60)
                Using cmd As New SqlCommand("DELETE FROM OrderModesMaster WHERE orderModeID = @id", conn)
                    cmd.Parameters.AddWithValue("@id", id)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Passes 0 to the edit form instead of a row's id.
        Dim frm As New frmOrderModeEdit(0)
        frm.ShowDialog()
        LoadOrderModes()
        LanriDex.LanriDex.OrderModeMaster = LanriDex.LanriDex.LoadOrderModes(Code.GetConnection(60))
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub frmOrderModeMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadOrderModes()
    End Sub

End Class
