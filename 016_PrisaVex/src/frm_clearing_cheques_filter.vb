' Dialog that lists each distinct bank account found in acc_pdc_master, with a tick column, and
' closes with OK or Cancel. Loading the grid runs on form load, and the caller reads the result
' after the dialog closes.
Imports System.Data.SqlClient

Public Class frm_clearing_cheques_filter

    Public Sub Load_accounts()
        Try
            Dim mCon As SqlConnection = Code.GetConnection(60)
            ' The subquery gives a null acc_name when acc_master has no matching row, and
            ' convert(bit,1) makes every account start ticked.
            Dim sql As String = "select distinct bank_acc_ref,(select acc_name from acc_master where acc_ref=bank_acc_ref) as  acc_name,convert(bit,1) as choose from acc_pdc_master ;"
            Dim cmd As New SqlCommand(sql, mCon)
            Dim adp As New SqlDataAdapter(cmd)
            Dim ds As New DataSet()
            adp.Fill(ds, "data")
            ' DataMember must match the table name "data" passed to Fill, or the grid binds
            ' nothing.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "data"

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' When the form is shown with ShowDialog, setting DialogResult closes it and returns this
        ' value to the caller.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_clearing_cheques_filter_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape reuse the button handlers, so the keyboard gives the same
                ' result as the buttons.
                btn_ok_Click(sender, New System.EventArgs)

            Case Keys.Escape
                btn_cancel_Click(sender, New System.EventArgs)

        End Select
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub frm_clearing_cheques_filter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_accounts()
    End Sub
End Class
