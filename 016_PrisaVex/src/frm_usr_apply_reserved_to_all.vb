''' <summary>
''' The apply-to-all dialog of the document grid for the reserved quantity column: the same choice
''' of a value and of all or selected lines as the discount dialog, under its own title.
''' </summary>
Public Class frm_usr_apply_reserved_to_all
    Inherits frm_usr_apply_discount_to_all

    Public Sub New()
        MyBase.New()
        Label1.Text = "Reserve Qty"
        Text = "Apply To All Reserved"
    End Sub

End Class
