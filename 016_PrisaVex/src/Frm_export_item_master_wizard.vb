' Collects export filters for the item master and turns each choice into an SQL fragment beginning
' with " and ", which the caller appends to its own query after the dialog closes with OK. The
' Shown handler fills the price list combo from so_sales and creates the in-memory groups table
' that the group buttons and Get_Selected_Group share, so those members depend on Shown having run
' first.
Imports System.Data.SqlClient
Public Class frm_export_item_master_wizard

    Public Function get_sales_vat() As String
        If rd_any_sales_vat.Checked = True Then
            Return Nothing
        End If
    End Function

    Public Function get_purchase_vat() As String
        If rd_any_purchase_vat.Checked = True Then
            Return Nothing
        End If
    End Function
    Public Function get_salable_items() As String
        ' When no radio button matches, the function ends without a Return and yields Nothing, so
        ' no saleable filter is added.
        If rd_any_saleable.Checked = True Then
            Return Nothing
        ElseIf rd_non_saleable.Checked = True Then
            Return " and isnull(sc_mast.saleable,0)=0"
        ElseIf rd_under_saleable.Checked = True Then
            Return " and isnull(sc_mast.saleable,0)=1"
        End If
    End Function
    Public Function Get_On_Hand() As String
        If cmb_on_hand_formula.Text <> "" Then
            If IsNumeric(mycon.IsNull(TextBox1.Text, 0)) = True Then
                ' The comparison operator comes straight from the combo text. For example, ">"
                ' with 5 in TextBox1 gives " and SC_QTY.QTY > 5".
                Return " and SC_QTY.QTY " & cmb_on_hand_formula.Text & " " & mycon.IsNull(TextBox1.Text, 0)
            End If
        End If
        ' Reached when the operator is blank or the value is not numeric, so no quantity filter is
        ' added.
        Return Nothing
    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Setting DialogResult closes the modal form. The caller then sees Cancel and should
        ' ignore the getter functions.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    Public Sub fill_unit_master()
        Dim con As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim dap As SqlDataAdapter = Nothing
        Try
            Dim dst As New DataSet
            con = Code.GetConnection(60)
            Dim str As String = "select * from so_sales;"
            cmd = New SqlCommand(str, con)
            cmd.CommandType = CommandType.Text
            dap = New SqlDataAdapter(cmd)
            dap.Fill(dst, "so_sales")
            cmb_price_list.DataSource = dst.Tables(0)
            cmb_price_list.DisplayMember = "name"
            ' The combo shows each row's name and its SelectedValue is that row's price_code.
            cmb_price_list.ValueMember = "price_code"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If IsNothing(con) = False Then
                If con.State() = ConnectionState.Open Then
                    ' Clears every pooled connection in the process, not only this one, before the
                    ' connection is closed.
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            If IsNothing(cmd) = False Then cmd.Dispose()
            If IsNothing(dap) = False Then dap.Dispose()
        End Try
    End Sub
    Private dst_groups As DataSet
    Private Sub frm_export_item_master_wizard_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        fill_unit_master()
        dst_groups = New DataSet
        ' The table starts empty with string columns code and name. Rows are added only by the
        ' group buttons.
        dst_groups.Tables.Add("groups")
        dst_groups.Tables(0).Columns.Add("code", GetType(String))
        dst_groups.Tables(0).Columns.Add("name", GetType(String))
        dst_groups.AcceptChanges()
        ListBox1.DataSource = dst_groups.Tables(0)
        ListBox1.DisplayMember = "name"
        ListBox1.ValueMember = "code"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Public Function Get_Selected_Group() As String
        Try
            Dim s As String
            For Each dr As DataRow In dst_groups.Tables(0).Rows
                If IsNothing(s) = True Then
                    ' Single quotes are doubled so each code stays one SQL literal. Codes A and
                    ' B'1 give 'A','B''1'.
                    s = "'" & dr.Item("code").ToString().Replace("'", "''") & "'"
                Else
                    s = s & ",'" & dr.Item("code").ToString().Replace("'", "''") & "'"
                End If
            Next
            If IsNothing(s) = False Then
                Return "  and sc_mast.group_a in (" & s & ")"
            Else
                ' With no groups selected, no group filter is added. After an error the function
                ' also returns Nothing.
                Return Nothing
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Looks only at the direct children of nd and does not descend further. A checked child is
    ''' added once, because its code is skipped if already present.
    ''' </summary>
    Public Sub Add_Sub_Nodes(ByVal nd As TreeNode)
        For Each n As TreeNode In nd.Nodes
            If n.Checked = True Then

                If dst_groups.Tables(0).Select("code='" & n.Name.Replace("'", "''") & "'").Length = 0 Then
                    dst_groups.Tables(0).Rows.Add(n.Name, n.Text)
                    dst_groups.AcceptChanges()
                End If
            End If
        Next

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim f As New frm_select_groups
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Checked root nodes are added, and then each root's checked children through
            ' Add_Sub_Nodes, whether or not the root itself is checked.
            For Each nd As TreeNode In f.TreeView1.Nodes
                If nd.Checked = True Then

                    If dst_groups.Tables(0).Select("code='" & nd.Name.Replace("'", "''") & "'").Length = 0 Then
                        dst_groups.Tables(0).Rows.Add(nd.Name, nd.Text)
                        dst_groups.AcceptChanges()
                    End If
                End If
                Add_Sub_Nodes(nd)
            Next
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If IsNothing(ListBox1.SelectedItem) = False Then
            ' SelectedValue is bound to code, so the lookup finds the row backing the selected
            ' list item, and removing it updates the list.
            dst_groups.Tables(0).Rows.Remove(dst_groups.Tables(0).Select("code='" & ListBox1.SelectedValue.ToString().Replace("'", "''") & "'")(0))

        End If
    End Sub
End Class
