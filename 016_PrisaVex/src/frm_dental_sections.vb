' A Windows form that maintains the section records in cl_section_master. On load it fills the
' grid with every row, double-clicking a row copies that row into the three text boxes, and saving
' writes those boxes back in one SQL batch that either updates the matching row or inserts a new
' one, then reloads the grid. Every database call takes its connection from the Connect property,
' and the form disposes that connection when it closes.
Imports System.Data.SqlClient
Public Class frm_dental_sections

    Private cn_ As SqlConnection

    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            ' A new connection is fetched whenever the held one is missing or not open, so callers
            ' always get an open connection.
            If Not (cn_.State = ConnectionState.Open) Then
                cn_ = Code.GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Clearing the code box drops the id of any row loaded earlier, so the next save cannot
    ''' overwrite that row.
    ''' </summary>
    Public Sub ClearForm()
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""
    End Sub

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        ClearForm()
    End Sub

    Sub Load_grid()
        Try
            Dim sSql = "select section_id, section_en_name, section_ar_name from cl_section_master"
            Dim cmd As New SqlCommand(sSql, Connect)

            cmd.CommandType = CommandType.Text
            Dim datatbl1 As New DataTable
            ' The column names in this query are the names the double-click handler reads back
            ' from the grid cells.
            datatbl1.Load(cmd.ExecuteReader)
            DataGridView1.DataSource = datatbl1
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Try
            ' The row count for the given id picks one branch. If it is 0, a row is inserted with
            ' only the two names, so the table sets its own id. If it is above 0, that row is
            ' updated. For example, code 7 updates row 7 if it exists; otherwise a new row is
            ' added with a new id, not 7.
            Dim sSql = "declare @counter int ;"
            sSql &= " set @counter = (select count(*) from cl_section_master where section_id=@section_id) "
            sSql &= "  if @counter = 0 begin"
            sSql &= "  insert into cl_section_master( section_en_name, section_ar_name) values ( @section_en_name, @section_ar_name) ; "
            sSql &= " end  "
            sSql &= "  if @counter > 0 begin"
            sSql &= "  update cl_section_master set  section_en_name=@section_en_name, section_ar_name=@section_ar_name where section_id=@section_id; "
            sSql &= " end  "
            Dim cmd As New SqlCommand(sSql, Connect)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@section_id", mycon.IsNull(txt_code.Text, 0))
            cmd.Parameters.AddWithValue("@section_en_name", mycon.IsNull(txt_en_name.Text, 0))
            cmd.Parameters.AddWithValue("@section_ar_name", mycon.IsNull(txt_ar_name.Text, 0))
            cmd.ExecuteNonQuery()
            Code.MsgBox("Record Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Reloading the grid shows the inserted or updated row.
            Load_grid()

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_dental_insurance_company_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_grid()
        ClearForm()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Try
            Dim row = DataGridView1.CurrentRow()
            ' If reading the row throws, the exception is ignored and no message appears.
            txt_code.Text = row.Cells("section_id").Value
            txt_en_name.Text = mycon.IsNull(row.Cells("section_en_name").Value, "")
            txt_ar_name.Text = mycon.IsNull(row.Cells("section_ar_name").Value, "")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub frm_dental_sections_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' This releases the connection last handed out by Connect.
        If cn_ IsNot Nothing Then
            cn_.Dispose()
            cn_ = Nothing
        End If
    End Sub
End Class
