' Reads page rows from sys_pages into a DataSet and builds a TreeView hierarchy from them. The
' same table is bound to the parent combo box. On form load, Load_Tree fills the DataSet first.
' filltree then adds the root rows, and fillchildnodes recurses into each node by matching
' parent_page_id to that node's page_id.
Imports System.Data.SqlClient

Public Class frm_pages
    Public dst As New DataSet
    Sub Load_Tree()
        Try
            Dim con As SqlConnection = GetConnection(60)
            TreeView1.Nodes.Clear()
            TreeView1.ImageList = ImageList1
            ' A new DataSet on each load keeps the shared dst from piling up rows from earlier
            ' calls.
            dst = New DataSet
            
            ' isnull reports a page with no active value as active (1).
            Dim complete_text As String = "select name, Icon_Name,page_id, parent_page_id,isnull(active,1) as active from sys_pages order by sort"
            Dim cmd As New SqlCommand(complete_text, con)
            cmd.CommandType = CommandType.Text

            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst, "sys_pages_procedure")
            filltree(dst)
            ' The combo box shows each page's name and returns its page_id.
            cmb_parent.DataSource = dst.Tables("sys_pages_procedure")
            cmb_parent.DisplayMember = "name"
            cmb_parent.ValueMember = "page_id"
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not just this
                    ' connection's.
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()

        Catch ex As Exception
            ' Any error only shows its message, so the tree may be left partly filled.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub filltree(ds As DataSet)
        ' Rows with a null parent become the top-level nodes.
        Dim dr() As DataRow = ds.Tables(0).Select("parent_page_id is null")

        For Each row As DataRow In dr
            Dim node As TreeNode
            node = TreeView1.Nodes.Add(row("page_id"), row("name"))
            node.Text = row("name")
            node.Name = row("page_id")
            fillchildnodes(ds, node, node.Name)
        Next
    End Sub

    Public Function fillchildnodes(ds As DataSet, pTreeNode As TreeNode, key As String) As Long
        ' The key is quoted into the filter as text, and recursion stops at pages with no child
        ' rows.
        Dim dr() As DataRow = ds.Tables(0).Select("parent_page_id='" & key & "'")
        Dim child_node As TreeNode
        Dim main_node As TreeNode
        For Each row As DataRow In dr
            child_node = pTreeNode.Nodes.Add(row("page_id"), row("name"))
            child_node.Text = row("name")
            child_node.Name = row("page_id")
            main_node = child_node
            fillchildnodes(ds, main_node, main_node.Name)
        Next
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub frm_pages_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Tree()
    End Sub
End Class
