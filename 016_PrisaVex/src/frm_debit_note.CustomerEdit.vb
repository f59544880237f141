Partial Public Class frm_debit_note

    ''' <summary>
    ''' When the customer form opened by lbl_edit_customer closes, the header reloads the customer
    ''' so edits to the name or balance show.
    ''' </summary>
    Private Sub CustomerForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

End Class
