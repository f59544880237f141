' Popup form where two tool-strip buttons act as a mutually exclusive pair. Each one enables its
' own set of action buttons. Button2 posts a price change for the document reference in TextBox1
' through a stored procedure, recording the current usr_id.
Imports System.Data.SqlClient
Public Class pRICE_Changed_pop

    Private Sub ToolStripButton4_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.CheckStateChanged, ToolStripButton14.CheckStateChanged
        ' The CheckState value converts to Boolean: Unchecked (0) disables the button, and Checked
        ' or Indeterminate enables it.
        Button1.Enabled = ToolStripButton4.CheckState
        Button10.Enabled = ToolStripButton4.CheckState
        Button16.Enabled = ToolStripButton4.CheckState
        Button9.Enabled = ToolStripButton14.CheckState
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ' Both branches leave this button checked, and only the checked branch unchecks
        ' ToolStripButton4. Together with the handler below, this keeps at most one of the pair
        ' checked.
        If ToolStripButton14.CheckState = CheckState.Checked Then
            ToolStripButton14.CheckState = CheckState.Checked
            ToolStripButton4.CheckState = CheckState.Unchecked
        Else
            ToolStripButton14.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If ToolStripButton4.CheckState = CheckState.Checked Then
            ToolStripButton4.CheckState = CheckState.Checked
            ToolStripButton14.CheckState = CheckState.Unchecked
        Else
            ToolStripButton4.CheckState = CheckState.Checked
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            connect()
            Dim x As String
            x = "postpricechange"
            ' Runs on the shared conn that connect() prepares.
            Dim cmd As New SqlCommand(x, conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@doc_ref", TextBox1.Text)
            cmd.Parameters.AddWithValue("@usr", usr_id)
            cmd.ExecuteNonQuery()
            conn.Close()

            MsgBox("Prices Changed Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
