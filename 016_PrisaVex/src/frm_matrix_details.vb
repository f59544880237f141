''' <summary>
''' Dialog for one matrix column, holding a name and a list of values, one per line, that it
''' exchanges with the caller as a single "|"-joined string.
''' </summary>
Public Class frm_matrix_details
    Public Property ID As Integer
    Public Property Value As String
        Get
            Return String.Join("|", txt_values.Lines)
        End Get
        Set(newValue As String)
            txt_values.Lines = newValue.Split("|")

        End Set

    End Property
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txt_values_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_values.Validating
        ' Strips "|" so a typed value cannot split into extra values when Value is joined and
        ' split again.
        txt_values.Text = txt_values.Text.Replace("|", "")
    End Sub
End Class
