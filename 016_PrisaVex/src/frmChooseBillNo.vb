''' <summary>
''' Dialog form that returns DialogResult OK when its list box is clicked; btnCancel_Click sets the
''' result to Cancel.
''' </summary>
Public Class frmChooseBillNo
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub ListBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles ListBox1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
