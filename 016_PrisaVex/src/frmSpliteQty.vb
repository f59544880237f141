''' <summary>
''' Asks how much of a bill line moves to the other bill when a bill is split.
''' </summary>
Public Class frmSpliteQty

    ''' <summary>
    ''' The quantity chosen (at most the line's quantity), or Nothing when cancelled.
    ''' </summary>
    Public Shared Function AskQty(ByVal owner As IWin32Window, ByVal originalQty As Decimal) As Decimal?
        Using f As New frmSpliteQty
            f.NumericUpDown1.Maximum = originalQty
            f.NumericUpDown1.Value = originalQty
            f.lbl_qty.Text = "Line quantity: " & originalQty.ToString()
            If f.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            Return f.NumericUpDown1.Value
        End Using
    End Function

End Class
