''' <summary>
''' The program's name, version and company, from the assembly.
''' </summary>
Public Class frm_about_us

    Private Sub frm_about_us_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbl_product.Text = Application.ProductName
        lbl_version.Text = "Version " & Application.ProductVersion
        lbl_company.Text = Application.CompanyName
    End Sub

End Class
