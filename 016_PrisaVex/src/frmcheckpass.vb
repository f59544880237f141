' Runs a password confirmation dialog for the user whose id the caller puts in user_id before the
' form loads. On load it looks up that user's name in usermast and shows the id and name. Button1,
' or Enter in TextBox3, checks the typed password against usermast for the same id. A match closes
' the dialog with OK, and Button2 closes it with Cancel.
#Region "Imports"
Imports System
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
#End Region

Public Class frmcheckpass
    ''' <summary>
    ''' Both queries filter on this id, and Nothing is sent as an empty string, so an unset id
    ''' matches only a stored empty id.
    ''' </summary>
    Public user_id As String

    Private Sub frmcheckpass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sq As New SqlConnection
        sq = GetConnection(60)
        Try

            Dim st As String = "select user_name from usermast where user_id=@user_id"
            Dim cmd As SqlCommand = New SqlCommand(st, sq)
            cmd.Parameters.AddWithValue("@user_id", If(user_id, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader
            ' If no row matches, TextBox1 and TextBox2 keep whatever they held.
            If dr.HasRows Then
                dr.Read()
                TextBox1.Text = user_id
                TextBox2.Text = dr.Item("user_name")

            End If
            sq.Close()
        Catch ex As System.Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

   
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sq As New SqlConnection
        sq = GetConnection(60)
        Try

            Dim st As String = "select user_name from usermast where user_id=@user_id and user_pass=@user_pass"
            Dim cmd As SqlCommand = New SqlCommand(st, sq)
            cmd.Parameters.AddWithValue("@user_id", If(user_id, ""))
            cmd.Parameters.AddWithValue("@user_pass", If(TextBox3.Text, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader
            ' Any returned row counts as a match; setting DialogResult closes the modal form and
            ' hands OK to the caller.
            If dr.HasRows Then
                sq.Close()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' The dialog stays open after a wrong password, so the user can retry or cancel.
                MsgBox("Wrong Password", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                sq.Close()

            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
  
    ''' <summary>
    ''' Enter in the password box runs the same check as clicking Button1.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button1_Click(sender, New System.EventArgs)
        End If
    End Sub
End Class
