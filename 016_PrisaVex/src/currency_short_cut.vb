Imports System.Data.SqlClient
Public Class currency_short_cut
    ''' <summary>
    ''' Currency code that every query, insert and update on this form is filtered or tagged by; it
    ''' must be set before the form loads, because the load handler fills the grid from it straight
    ''' away.
    ''' </summary>
    Public Selected_currency_code As String
    ''' <summary>
    ''' Key of the row being edited: 0 means no row is loaded, so Save inserts; a value above 0
    ''' comes from a double-clicked grid row, so Save updates and Delete is allowed.
    ''' </summary>
    Dim trn As Integer
    ''' <summary>
    ''' Kept for the form's lifetime as the grid's data source, so it is cleared and refilled rather
    ''' than replaced.
    ''' </summary>
    Dim dst_curr_short_cut As New DataSet

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Close()
    End Sub

    Private Sub DENOM_MASTER_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        fillgrid()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Delete does nothing until a row has been picked by double-click, since trn stays 0
            ' otherwise.
            If trn > 0 Then
                Dim con = GetConnection(60)
                Dim str As String = "delete from  curr_short_cut where trn=@trn"
                Dim cmd = New SqlClient.SqlCommand(str, con)

                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@trn", trn)

                cmd.ExecuteNonQuery()

                If Not IsNothing(con) Then
                    If con.State = ConnectionState.Open Then
                        SqlClient.SqlConnection.ClearAllPools()
                        con.Close()
                    End If
                    con.Dispose()
                End If
                cmd.Dispose()
                ' Refresh the grid first, then reset the inputs and trn so the next Save inserts a
                ' new row instead of updating the deleted one.
                fillgrid()
                clearall()
            End If
        Catch ex As Data.SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
    End Sub

    ''' <summary>
    ''' Validates the inputs in order and stops at the first failure, moving focus to the field at
    ''' fault; for example, an amount of "12a" fails here before the name is checked.
    ''' </summary>
    Function check() As Boolean
        If Not (IsNumeric(txt_amt.Text)) Then
            MsgBox("Please,enter amount numeric value!", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If

        If mycon.IsNull(txt_name.Text, "") = "" Then
            MsgBox("Please,enter shortcut name!", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()
            Return False

        End If

        Return True

    End Function
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            If check() = False Then Exit Sub

            Dim con = GetConnection(60)
            Dim str As String
            ' trn decides insert versus update. @trn is added below in both cases, and the insert
            ' text simply does not reference it.
            If trn = 0 Then
                str = "insert into curr_short_cut (curr_code, name, amt) values (@curr_code, @name, @amt)"
            Else
                str = "update curr_short_cut set curr_code=@curr_code ,name=@name, amt=@amt where trn=@trn"
            End If
            Dim cmd = New SqlClient.SqlCommand(str, con)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@curr_code", Selected_currency_code)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)
            cmd.Parameters.AddWithValue("@amt", txt_amt.Text)
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.ExecuteNonQuery()
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            fillgrid()
            clearall()
        Catch ex As Data.SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_amt.KeyPress
        ' Only character codes 45 through 57 pass, which covers the digits plus '-', '.' and '/'.
        ' For example, 'a' (97) is swallowed. Typed input is limited to these, and check still
        ' rejects a non-numeric result such as "1-2".
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then e.Handled = True
        ' Backspace (8) falls outside that range, so it is re-enabled here to allow deleting.
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.SelectedRows.Count > 0 Then
            ' Reset before loading so no values from a previous selection remain.
            clearall()
            txt_amt.Text = mycon.IsNull(DataGridView1.SelectedRows(0).Cells("amt").Value, 0)
            ' The trn column is hidden in the grid but still bound, so its value can be read here
            ' to switch Save into update mode.
            trn = mycon.IsNull(DataGridView1.SelectedRows(0).Cells("trn").Value, 0)
            txt_name.Text = mycon.IsNull(DataGridView1.SelectedRows(0).Cells("name").Value, 0)



        End If
    End Sub
    Sub clearall()
        txt_name.Text = ""
        txt_amt.Text = ""
        trn = 0
    End Sub
    Sub fillgrid()

        Try
            Dim con = GetConnection(60)
            Dim str As String = "select * from curr_short_cut where  curr_code=@curr_code"
            Dim cmd = New SqlClient.SqlCommand(str, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@curr_code", Selected_currency_code)
            ' Cleared before Fill so a refresh replaces the rows instead of appending them to the
            ' existing table.
            dst_curr_short_cut.Clear()
            Dim adp As New SqlClient.SqlDataAdapter
            adp.SelectCommand = cmd
            adp.Fill(dst_curr_short_cut, "curr_short_cut")

            DataGridView1.DataMember = "curr_short_cut"
            DataGridView1.DataSource = dst_curr_short_cut

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            adp.Dispose()
            ' Hiding by column name works only after binding, and relies on select * returning the
            ' curr_code and trn columns.
            DataGridView1.Columns("curr_code").Visible = False
            DataGridView1.Columns("trn").Visible = False

        Catch ex As Data.SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

End Class
