Partial Class Cash_Deno
    Inherits MyFrmStyle

End Class
