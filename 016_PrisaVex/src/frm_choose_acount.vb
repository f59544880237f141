' Shows the accounts in acc_master as a tree so the user can pick one. On load, filldata reads
' every account row into dst_account. filltree and addchild then share that dataset: filltree adds
' the root accounts, which have no parent_acc_ref, and addchild nests each account under the node
' whose acc_ref its parent_acc_ref names. Each node reads acc_ref|acc_name and holds its DataRow
' in Tag. OK and Cancel only set DialogResult.
Imports System.Data.SqlClient
Public Class frm_choose_acount
    Dim dst_account As DataSet

    Public Sub filldata()
        Try
            TreeView1.Nodes.Clear()
            connect()
            Dim sql As String = "Select * From acc_master ORDER BY acc_name"
            Dim cmd As New SqlClient.SqlCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            Me.dst_account = New System.Data.DataSet
            Dim dta As SqlDataAdapter = New SqlDataAdapter
            dta.SelectCommand = cmd
            ' The table is named sc_groups, but filltree and addchild reach it only as Tables(0).
            dta.Fill(Me.dst_account, "sc_groups")
            filltree()
        Catch ex As System.Data.SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function filltree()
        Try
            Dim rows() As DataRow = dst_account.Tables(0).Select("parent_acc_ref is null")
            For Each row As DataRow In rows
                Dim nd As TreeNode = TreeView1.Nodes.Add(row("acc_ref").ToString, row("acc_name"))
                nd.Name = row("acc_ref")
                nd.Text = nd.Name & "|" & row("acc_name")
                nd.Tag = row
            Next

            ' Each root is found again by its acc_ref key, and Nodes.Item returns the first node
            ' with that key.
            For Each row As DataRow In rows
                Dim parent As String = row("acc_ref")
                Me.addchild(parent, TreeView1.Nodes.Item(row("acc_ref")))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                ' Single quotes are doubled for the Select filter syntax, so parent O'K becomes
                ' 'O''K'.
                Dim rows() As DataRow = dst_account.Tables(0).Select("parent_acc_ref ='" & parent.Replace("'", "''") & "'")
                For Each row As DataRow In rows
                    Dim cnd As TreeNode = nd.Nodes.Add(row("acc_ref").ToString, row("acc_name"))
                    cnd.Tag = row
                    cnd.Text = cnd.Name & "|" & row("acc_name")
                    ' The recursion is depth-first, so each subtree is complete before the next
                    ' sibling is added.
                    Me.addchild(row("acc_ref"), cnd)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub


    Private Sub frm_choose_acount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.filldata()

    End Sub


    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' Setting DialogResult closes the form when it was opened with ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
