''' <summary>
''' Carries a customer edit opened from a document screen: drq is the screen that asked, drp the
''' customer master form; drr, handling drp's Shown, loads the customer whose code drp was given.
''' </summary>
Public Class rp
    Public drq As Form
    Public drp As Cust

    Public Sub drr(sender As Object, e As EventArgs)
        drp.Load_Customer_Data(drp.txt_code.Text)
    End Sub
End Class
