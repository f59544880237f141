''' <summary>
''' The item group tree with a tick box on each group, for choosing several groups at once; the
''' export wizard reads the ticked nodes after OK.
''' </summary>
Public Class frm_select_groups
    Inherits frm_select_item_group

    Public Sub New()
        MyBase.New()
        TreeView1.CheckBoxes = True
        Text = "Select Groups"
    End Sub

    ''' <summary>
    ''' Ticks are the choice here, so OK needs no selected node.
    ''' </summary>
    Private Sub Checked_Groups_OK(sender As Object, e As EventArgs) Handles btn_ok.Click
        DialogResult = DialogResult.OK
    End Sub

End Class
