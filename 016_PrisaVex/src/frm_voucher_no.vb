''' <summary>
''' Takes the numbers of the promotion vouchers a bill earns: as many as lbl_voucher_count shows,
''' each once, none already listed for this bill in dst_voucher. After OK the promotion reads them
''' from ListBox1.
''' </summary>
Public Class frm_voucher_no

    Public Property dst_voucher As DataSet
    Public Property Voucher_Doc_ref As String

    ''' <summary>Why voucherNo cannot be added, or "" when it can.</summary>
    Public Function RejectReason(ByVal voucherNo As String) As String
        voucherNo = Trim(voucherNo)
        If voucherNo = "" Then Return "Enter a voucher number."
        If ListBox1.Items.Contains(voucherNo) Then Return "This voucher number is already entered."
        If dst_voucher IsNot Nothing AndAlso dst_voucher.Tables.Count > 0 AndAlso
           dst_voucher.Tables(0).AsEnumerable().Any(Function(r) String.Equals(Convert.ToString(r("voucher_no")), voucherNo, StringComparison.OrdinalIgnoreCase)) Then
            Return "This voucher number is already used on the bill."
        End If
        If ListBox1.Items.Count >= CInt(Val(lbl_voucher_count.Text)) Then Return "All vouchers are entered."
        Return ""
    End Function

    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Dim reason As String = RejectReason(txt_voucher_no.Text)
        If reason <> "" Then
            Code.MsgBox(reason, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Else
            ListBox1.Items.Add(Trim(txt_voucher_no.Text))
        End If
        txt_voucher_no.Clear()
        txt_voucher_no.Focus()
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex >= 0 Then ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If ListBox1.Items.Count <> CInt(Val(lbl_voucher_count.Text)) Then
            Code.MsgBox("Enter " & lbl_voucher_count.Text & " voucher numbers.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
