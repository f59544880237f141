' Gathers what posting a return produced: success and message, posted and source bill identifiers,
' credit note number, line and link counts, amounts, receipt and ZATCA statuses, the posted bill
' and the inner posting result.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosReturnSubmitResult
        Public Property Success As Boolean
        Public Property Message As String = ""
        Public Property PostedBillNo As String = ""
        Public Property SourceBillNo As String = ""
        Public Property SourceBranchCode As String = ""
        Public Property CreditNoteNumber As String = ""
        Public Property ReturnLineCount As Integer
        Public Property ReturnLinkCount As Integer
        Public Property NetAmount As Decimal
        Public Property PaymentGivenTotal As Decimal
        Public Property ReceiptStatus As String = ""
        Public Property ZatcaStatus As String = ""
        Public Property PostedBill As LanriDex.BillMasterModel
        Public Property PostingSubmitResult As ModernPosPostingSubmitResult
        ''' <summary>
        ''' Blockers and Warnings start as empty lists rather than null, so callers can add to them
        ''' without a check.
        ''' </summary>
        Public Property Blockers As List(Of String) = New List(Of String)()
        Public Property Warnings As List(Of String) = New List(Of String)()
        Public Property CreatedAt As Date = Date.Now
    End Class
End Namespace
