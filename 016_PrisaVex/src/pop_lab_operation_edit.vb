' Runs a modal dialog for editing a lab operation's name and parent. The caller sets selected_code
' (the record being edited) and parent_group_code before showing it. On Shown, load_groups fills
' cmb_parent from lab_operation_master, and the current parent is then preselected. Button1 or
' Enter accepts with OK only when txt_group_name is non-empty. Button2 or Escape cancels.
Imports System.Data
Imports System.Data.SqlClient


Public Class pop_lab_operation_edit
    Public parent_group_code As String
    Public Property selected_code As String
    Sub load_groups()
        Try
            Dim dst As New DataSet
            Dim con As SqlConnection = GetConnection(60)
            ' Leaving out the edited record's own code keeps it from being offered as its own
            ' parent.
            Dim cmd As New SqlCommand("select  name,code from lab_operation_master where code <> @code", con)
            cmd.Parameters.AddWithValue("@code", CStr(mycon.IsNull(selected_code, 0)))
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst, "dst_groups")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()

                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' The "None" row is added after the fill, so it appears last, and choosing it makes
            ' SelectedValue 0.
            dst.Tables(0).Rows.Add("None", 0)
            cmb_parent.DataSource = dst.Tables(0)
            cmb_parent.DisplayMember = "name"
            cmb_parent.ValueMember = "code"
        Catch ex As System.Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty name leaves the dialog open with no result set.
        If txt_group_name.Text = "" Then
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub pop_groups_edit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter while the parent list has focus only moves focus to Button1, so a second
                ' Enter is needed to accept.
                If cmb_parent.Focused = True Then
                    Button1.Focus()
                Else
                    Button1_Click(sender, New System.EventArgs)
                End If

            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs)

        End Select
    End Sub


    Private Sub pop_groups_edit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        load_groups()
        txt_group_name.Focus()
        ' This runs after load_groups binds the list, so the preselection can match one of the
        ' loaded codes.
        cmb_parent.SelectedValue = parent_group_code
    End Sub
End Class
