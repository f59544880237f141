''' <summary>
''' Asks for a batch's new expiry date (DateTimePicker1); the batch list stores it after OK.
''' </summary>
Public Class frm_adjust_batch_items
End Class
