' Pick-list dialog that loads every row of PosUserRights into a grid for the user to mark, and
' returns OK or Cancel from the buttons or from Enter and Escape.
Imports System.Data.SqlClient

Public Class pop_user_rights

    Public Sub LoadRights()
        Try

            ' Adds a Choose column fixed at false, cast to bit so the grid can show it as a
            ' checkbox for marking rights.
            Dim Sql = "select code,name,convert(bit,0) as [Choose] from PosUserRights"
            Dim Command As New SqlCommand(Sql, Code.GetConnection(60))
            Dim ds As New DataSet()
            Dim da As New SqlDataAdapter(Command)
            da.Fill(ds, "user")
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "user"

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub pop_user_rights_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadRights()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub pop_user_rights_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Setting DialogResult on a modal form closes it with that result.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

End Class
