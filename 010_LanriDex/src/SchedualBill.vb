''' <summary>
''' The schedule of a POS bill ordered for later (BillMasterModel.SchedualBillDetails): when the
''' customer receives it, when the kitchen starts on it, and a note.
''' </summary>
<Serializable>
Public Class SchedualBill
    Public Property ReceiveDate As DateTime?
    Public Property KitchenTime As DateTime?
    Public Property SchedualNote As String
End Class
