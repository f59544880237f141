''' <summary>
''' Maintains the cl_chronic_diseases_master table from a form. On load the grid is filled and the
''' text boxes are cleared. Double-clicking a grid row copies its id and both names into the boxes.
''' Save runs one SQL batch that inserts when no row has the typed id and updates otherwise, then
''' reloads the grid. Every query goes through Connect, which replaces the shared connection when it
''' is missing or not open; closing the form disposes it.
''' </summary>
Public Class frm_dental_chronic_diseases_master
    Inherits MyFrmStyle
    Dim cn_ As SqlClient.SqlConnection

    Public Property Connect() As SqlClient.SqlConnection

        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            ' A connection that exists but is not open is replaced with a new one rather than
            ' reopened.
            If Not (cn_.State = ConnectionState.Open) Then
                cn_ = GetConnection(60)
            End If

            ' Every read of Connect empties all SqlClient connection pools before the connection
            ' is returned.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_

        End Get

        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property

    Sub ClearForm()

        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""

    End Sub
    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        ClearForm()
    End Sub

    Sub Load_grid()
        Try
            Dim qS As String = "select id, en_name, ar_name from cl_chronic_diseases_master"

            Dim cmd = New SqlClient.SqlCommand(qS, Connect)
            cmd.CommandType = CommandType.Text
            Dim dt2 As New DataTable
            ' The whole result set is read into a new table, so the grid is rebound to fresh rows
            ' rather than appended to.
            dt2.Load(cmd.ExecuteReader)

            DataGridView1.DataSource = dt2
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Try

            Dim query As String
            query = "declare @counter int ;"
            ' @counter is the number of rows with the typed id. At zero the insert leaves id out,
            ' so the table supplies it. Any match updates that row in place.
            query += " set @counter = (select count(*) from cl_chronic_diseases_master where id=@id) "
            query += "  if @counter = 0 begin"
            query += "  insert into cl_chronic_diseases_master(en_name, ar_name) values (@en_name, @ar_name) ; "
            query += " end  "
            query += "  if @counter > 0 begin"
            query += "  update cl_chronic_diseases_master set  en_name=@en_name, ar_name=@ar_name where id=@id; "
            query += " end  "

            Dim Save = New SqlClient.SqlCommand(query, Connect)
            Save.CommandType = CommandType.Text
            Save.Parameters.AddWithValue("@id", mycon.IsNull(txt_code.Text, 0))
            Save.Parameters.AddWithValue("@en_name", mycon.IsNull(txt_en_name.Text, 0))
            Save.Parameters.AddWithValue("@ar_name", mycon.IsNull(txt_ar_name.Text, 0))
            Save.ExecuteNonQuery()
            MsgBox("Record Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Load_grid()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_dental_insurance_company_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_grid()
        ClearForm()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Try
            Dim CurrentRow_ As DataGridViewRow = DataGridView1.CurrentRow

            ' Filling txt_code here is what makes a later Save take the update branch for this
            ' row.
            txt_code.Text = CurrentRow_.Cells("id").Value
            txt_en_name.Text = mycon.IsNull(CurrentRow_.Cells("en_name").Value, "")
            txt_ar_name.Text = mycon.IsNull(CurrentRow_.Cells("ar_name").Value, "")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub frm_dental_chronic_diseases_master_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing cn_ after disposing it means any later Connect call opens a new connection.
        If cn_ IsNot Nothing Then cn_.Dispose()
        cn_ = Nothing
    End Sub
End Class
