''' <summary>
''' Carries a customer edit opened from a document screen: RequestingForm is the screen that asked,
''' CustomerForm the customer master form; CustomerForm_Shown loads the customer whose code
''' CustomerForm was given.
''' </summary>
Public Class CustomerEditRequest
    Public RequestingForm As Form
    Public CustomerForm As Cust

    Public Sub CustomerForm_Shown(sender As Object, e As EventArgs)
        CustomerForm.Load_Customer_Data(CustomerForm.txt_code.Text)
    End Sub
End Class
