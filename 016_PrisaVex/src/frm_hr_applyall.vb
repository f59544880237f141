''' <summary>
''' Chooses one payment type (Cash, Cheques or Transfer), its source (a cash account for cash,
''' a bank otherwise) and the cheque date, that the salary screens then apply to every employee line.
''' </summary>
Public Class frm_hr_applyall

    Private Sub frm_hr_applyall_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_type.Items.AddRange(New Object() {"Cash", "Cheques", "Transfer"})
        cmb_type.SelectedIndex = 0
    End Sub

    Private Sub cmb_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged
        Dim sql As String = If(cmb_type.Text = "Cash",
            "select cash_ref as code, cash_name as name from acc_cash_master order by cash_name;",
            "select bank_ref as code, bank_name as name from acc_bank_master order by bank_name;")
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter(sql, con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    cmb_source.DataSource = dt
                    cmb_source.DisplayMember = "name"
                    cmb_source.ValueMember = "code"
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If cmb_source.SelectedValue Is Nothing Then
            cmb_source.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
