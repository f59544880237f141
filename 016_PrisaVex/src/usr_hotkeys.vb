' Acts as a relay between its child controls and a hosting form. The paging buttons step the
' Page_No of the user_items and user_groups controls up or down. Selections made in those two
' controls come back out as Selected_Item and Selected_Group. Toolbar buttons and menu entries
' raise argument-free events, so the host does the actual adding, editing and removing.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class usr_hotkeys

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_prev_item1.Click

        ' No range check is made here; the decremented value goes straight to user_items.Page_No,
        ' and the same holds for the other three paging handlers.
        user_items.Page_No -= 1

    End Sub

    Private Sub CustomControl11_Selected_Item(ByVal e As cust_buttons.Item) Handles user_items.Selected_Item
        ' Skipping the event in design mode keeps host handlers from running while the control
        ' sits in the designer.
        If Not Me.DesignMode Then
            RaiseEvent Selected_Item(e)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next_items1.Click
        user_items.Page_No += 1
    End Sub
    ''' <summary>
    ''' Hands the host the cust_buttons.Item that user_items reported as selected.
    ''' </summary>
    Public Event Selected_Item(ByVal e As cust_buttons.Item)

    Private Sub Cust_buttons1_Selected_Item(ByVal e As cust_buttons.Item) Handles user_groups.Selected_Item
        If Not Me.DesignMode Then
            RaiseEvent Selected_Group(e)
        End If
    End Sub
    ''' <summary>
    ''' Same relay for user_groups, passing the selected group as a cust_buttons.Item.
    ''' </summary>
    Public Event Selected_Group(ByVal e As cust_buttons.Item)
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next_group1.Click
        user_groups.Page_No += 1

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_prev_group1.Click
        user_groups.Page_No -= 1
    End Sub

    ''' <summary>
    ''' These events carry no arguments, so a handler gets no item or group from the event itself.
    ''' </summary>
    Public Event Add_Item()
    Public Event Edit_Item()
    Public Event Remove_All_Items()
    Public Event Remove_Selected_Items()
    Public Event Add_Group()
    Public Event Edit_Group()
    Public Event Remove_Group()

    ''' <summary>
    ''' Declared Public, so host code can call it directly to raise Add_Item without a click.
    ''' </summary>
    Public Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        RaiseEvent Add_Item()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent Edit_Item()

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        RaiseEvent Add_Group()

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        RaiseEvent Edit_Group()

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        RaiseEvent Remove_Group()

    End Sub

    Private Sub RemoveSelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedToolStripMenuItem.Click
        RaiseEvent Remove_Selected_Items()

    End Sub

    Private Sub RemoveAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllToolStripMenuItem.Click
        RaiseEvent Remove_All_Items()

    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click

    End Sub

    Private Sub user_groups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles user_groups.Click

    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub user_groups_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
