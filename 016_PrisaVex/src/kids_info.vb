''' <summary>
''' One child's name on the customer declaration (frm_customer_information adds one per child and
''' saves the non-empty TextBox1 texts to cust_declare_details.kids_name).
''' </summary>
Public Class kids_info
    Inherits UserControl

    Friend WithEvents TextBox1 As New TextBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Size = New Size(220, 26)
        Controls.Add(TextBox1)
        Controls.Add(New Label With {.Text = "Name:", .Dock = DockStyle.Left, .Width = 50, .TextAlign = ContentAlignment.MiddleLeft})
    End Sub
End Class
