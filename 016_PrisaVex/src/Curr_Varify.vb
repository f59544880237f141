''' <summary>
''' Loads every Code, Name and Rate row of Curr_Master into the dset field when the form loads and
''' binds the grid to that table. The form then only offers ways to close it: Button1, Escape or
''' Alt+C in the grid. Tab in the grid moves focus to Button1, and Button1 takes focus each time the
''' form is activated, so Enter or Space closes the form at once.
''' </summary>
Public Class Curr_Varify
    Dim dset As New DataSet

    Private Sub Curr_Varify_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Button1.Focus()
    End Sub

    Private Sub Curr_Varify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' connect() is called before the command is built on conn; conn is closed after the
            ' grid is set up and again in the SQL error branch.
            connect()
            Dim qstring As String = "Select Code,Name,Rate from Curr_Master"
            Dim cmd As New SqlClient.SqlCommand(qstring, conn)
            cmd.ExecuteNonQuery()
            ' Clearing first leaves the dataset holding only the rows this query returns.
            dset.Clear()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dset, "Curr_Master")
            ' Binding to the dataset with DataMember set to the same table name "Curr_Master" used
            ' in Fill makes the grid show that table.
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "Curr_Master"
            ' Column indexes follow the select list: 0 is Code, 1 is Name and 2 is Rate, which is
            ' right-aligned.
            DataGridView1.Columns(1).Width = 300
            DataGridView1.Columns(0).Width = 100
            DataGridView1.Columns(2).Width = 100
            DataGridView1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            conn.Close()
        Catch ex As SqlClient.SqlException
            ' Only SqlException is caught, so other errors propagate to the caller; the message
            ' text of the SQL error is shown to the user.
            conn.Close()
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select

        Select Case e.Alt
            Case True
                Select Case e.KeyCode
                    Case Keys.C
                        Me.Close()
                End Select
        End Select
    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            ' Tab on key release sends focus out of the grid to Button1.
            Case Keys.Tab
                Me.Button1.Focus()
        End Select
    End Sub
End Class
