''' <summary>
''' The amount paid from a credit note: as the card amount, with the credit note number as the
''' reference, which is always asked for.
''' </summary>
Public Class frm_enter_creditNote_amt
    Inherits frm_enter_card_amt

    Public Sub New()
        MyBase.New()
        Text = "Credit Note"
        Label3.Text = "Credit Note No."
        lbl_statues.Visible = True
    End Sub

    Private Sub frm_enter_creditNote_amt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_amt.Text = txt_requir_amt.Text
    End Sub

End Class
