''' <summary>
''' Maintains the rows of the cust_subscription_delivery_time table through a grid and two text
''' boxes. Load_timing fills the grid from the table when the form loads and again after each save
''' or delete. Double-clicking a row copies its id and name into txt_code and txt_name, and the
''' new-record button sets txt_code to "0" and clears the name. The save button then inserts or
''' updates depending on whether a row with that id exists. The delete button removes the row whose
''' id is in txt_code, so both buttons act on whatever the text boxes hold at that moment.
''' </summary>
Public Class frm_sub_delivery_time


    Sub Load_timing()
        Try
            Dim s As String
            Dim dt1 As New DataTable
            Dim CMD As SqlClient.SqlCommand

            s = "select * from cust_subscription_delivery_time;"

            CMD = New SqlClient.SqlCommand(s, GetConnection(60))
            CMD.CommandType = CommandType.Text

            ' Each call binds a fresh DataTable, replacing the previous grid contents; its "id"
            ' and "name" columns are the ones the double-click handler reads.
            dt1.Load(CMD.ExecuteReader)
            DataGridView1.DataSource = dt1

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        txt_code.Text = "0"
        txt_name.Text = ""


    End Sub

    Private Sub frm_sub_delivery_time_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Load_timing()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' If no row is current or a column is missing, the failing assignment is skipped and that
        ' box keeps its previous text.
        On Error Resume Next
        txt_code.Text = DataGridView1.CurrentRow.Cells.Item("id").Value
        txt_name.Text = IsNull(DataGridView1.CurrentRow.Cells.Item("name").Value, "")


    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Only the name is required; txt_code is not checked before saving.
        If txt_name.Text = "" Then
            MsgBox("please, enter name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()

            Exit Sub
        End If

        Try

            Dim st As String
            ' The count picks the branch: after the new-record button sets txt_code to "0", a
            ' count of 0 inserts a new row with only the name supplied, while a count above 0
            ' overwrites the name of the row with that id.
            st = "declare @counter int ; set @counter = (select count(id) from cust_subscription_delivery_time where id=@id);"
            st = st & " if @counter = 0 begin "
            st = st & " insert into cust_subscription_delivery_time  (name) values (@name);"
            st = st & " end  "

            st = st & " if @counter > 0 begin "
            st = st & " update cust_subscription_delivery_time  set name=@name where id=@id"
            st = st & " end "

            Dim cmd = New SqlClient.SqlCommand(st, GetConnection(60))
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@id", IsNull(txt_code.Text, 0))
            cmd.Parameters.AddWithValue("@name", txt_name.Text)

            cmd.ExecuteNonQuery()

            MsgBox("Record Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Reloading shows the saved row, including the id the database gave a newly inserted
            ' one.
            Load_timing()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Exit Sub
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            ' The delete runs only on a Yes answer and targets the id currently in txt_code.
            If MsgBox("are you sure want to delete selected record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim st As String
                st = "delete from cust_subscription_delivery_time where id=@id;"

                Dim cmd = New SqlClient.SqlCommand(st, GetConnection(60))
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", IsNull(txt_code.Text, 0))
                cmd.Parameters.AddWithValue("@name", txt_name.Text)

                cmd.ExecuteNonQuery()

                MsgBox("Record Deleted", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Load_timing()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
