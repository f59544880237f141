' A dialog for choosing a terms-and-conditions entry and viewing its English and Arabic rich-text
' details. The list loads when the form is first displayed. A combo box is bound to the loaded
' table plus an added placeholder row whose id is 0. OK and Cancel set DialogResult, which the
' caller reads.
Imports System.Data.SqlClient
Public Class frm_bill_terms
    Dim dst_terms As DataSet
    Sub Load_terms()
        Try
            dst_terms = New DataSet
            Dim _Connection As SqlConnection = GetConnection(60)
            Dim Sql As String = "select * from sys_terms_condition_master ;"
            Dim _Command As SqlCommand = New SqlCommand(Sql, _Connection)
            Dim da As SqlDataAdapter = New SqlDataAdapter(_Command)
            da.Fill(dst_terms, "sys_terms_condition_master")
            ' The values fill the columns by position, so the placeholder's id column gets 0 and
            ' its name column gets "Non".
            dst_terms.Tables(0).Rows.Add(0, "Non", "", "")
            ComboBox1.DataSource = dst_terms.Tables(0)
            ComboBox1.DisplayMember = "condition_name"
            ComboBox1.ValueMember = "condition_id"
            ' Selecting value 0 picks the placeholder row, so no real condition starts selected.
            ComboBox1.SelectedValue = 0

            _Connection.Close()
            _Command.Dispose()
            da.Dispose()
            _Connection.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ShowKeyboard()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frm_bill_terms_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not TypeOf ComboBox1.SelectedValue Is DataView Then
            ' SelectedItem is a row of the bound table, so its details columns supply the rich
            ' text for each box.
            txt_en_cond.Rtf = mycon.IsNull(ComboBox1.SelectedItem.Item("condition_en_details"), "")
            txt_ar_cond.Rtf = mycon.IsNull(ComboBox1.SelectedItem.Item("condition_ar_details"), "")
        End If
    End Sub

    Private Sub frm_bill_terms_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The query runs after the form is visible rather than during Load.
        Load_terms()
    End Sub
End Class
