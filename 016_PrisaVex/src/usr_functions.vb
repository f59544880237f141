''' <summary>
''' Wraps pos_function_button1 with next and previous buttons that move its Page_No by one page. It
''' passes its item selection on to the host as the Selected_Group event.
''' </summary>
Public Class usr_functions

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Cust_buttons1_Selected_Item(ByVal e As pos_function_button.Item) Handles pos_function_button1.Selected_Item
        ' The event is not passed on in the designer.
        If Not Me.DesignMode Then
            RaiseEvent Selected_Group(e)
        End If
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next_function.Click
        ' Any limit on the page number is left to pos_function_button.
        Me.pos_function_button1.Page_No += 1
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.pos_function_button1.Page_No -= 1
    End Sub

    Private Sub usr_functions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Event Selected_Item(ByVal e As pos_function_button.Item)

    Public Event Selected_Group(ByVal e As pos_function_button.Item)
End Class
