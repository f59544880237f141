''' <summary>
''' Edits the sys_pages table, whose rows are shown as a tree linked through parent_page_id. Load
''' fills three pickers first: parent pages, form types found by reflection, and bitmap resource
''' names. It then builds the tree from the dataset held in dst. Selecting a node records its parent
''' in parent_id, puts its id in txt_page_id through page_id, and reads that row into the edit
''' fields. Save, Delete and Copy run SQL against the fields and, except Copy, call Load_Tree again,
''' which uses parent_id to reselect in cmb_parent.
''' </summary>
Public Class frmsystempages

    ''' <summary>
    ''' Replaced with a new DataSet on every Load_Tree. filltree and fillchildnodes read only its
    ''' first table, sys_pages_procedure.
    ''' </summary>
    Public dst As New DataSet
    ''' <summary>
    ''' Stays Nothing until a node is selected. Root nodes store "1" here, since the Integer 1 is
    ''' converted to String. Load_Tree pushes this value into cmb_parent after each rebuild.
    ''' </summary>
    Dim parent_id As String
    ''' <summary>
    ''' Backed by the text box, so the current id is whatever text it shows. Button4 sets "0" to
    ''' mark an unsaved page, and Button3 compares this text with 0 numerically.
    ''' </summary>
    Property page_id As String
        Get
            Return txt_page_id.Text
        End Get
        Set(ByVal value As String)
            txt_page_id.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Lists a type when its direct base type is named myform, MyFrmStyle or Form; a form two
    ''' levels down from any of these is not offered. Errors raised during the scan do not stop the
    ''' form's Load.
    ''' </summary>
    Public Sub Load_project_forms()
        On Error Resume Next

        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim types() As Type = asm.GetTypes
        Dim t As Type
        For Each t In types
            Select Case t.BaseType.Name
                Case "myform"
                    Me.cmbformname.Items.Add(t.Name)
                Case "MyFrmStyle"
                    Me.cmbformname.Items.Add(t.Name)
                Case "Form"
                    Me.cmbformname.Items.Add(t.Name)
            End Select

        Next
    End Sub
    Public Sub load_parent_icons()
        Try
            Dim connection As SqlClient.SqlConnection = GetConnection(60)

            Dim sSQL As String = "select name, page_id from sys_pages where isnull(active,1) <> 0 order by sort asc"
            Dim command As New SqlClient.SqlCommand(sSQL, connection)
            command.CommandType = CommandType.Text

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(command)
            da.Fill(ds, "sys_pages")

            Me.cmbparenticon.DataSource = ds.Tables("sys_pages")
            Me.cmbparenticon.DisplayMember = "name"
            Me.cmbparenticon.ValueMember = "page_id"
            If Not IsNothing(connection) Then
                If connection.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not just this
                    ' one. The same close-and-dispose block follows each query in this class.
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If

            command.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Unlike load_parent_icons, this loads inactive pages too, so the tree and cmb_parent show
    ''' every row.
    ''' </summary>
    Public Sub Load_Tree()


        Try
            Dim connection As SqlClient.SqlConnection = GetConnection(60)
            ' Clearing first keeps a reload from adding a second copy of every node.
            Me.TreeView1.Nodes.Clear()
            TreeView1.ImageList = ImageList1

            dst = New DataSet

            Dim sSQL As String = "select name, Icon_Name,page_id, parent_page_id,isnull(active,1) as active from sys_pages order by sort"
            Dim command As New SqlClient.SqlCommand(sSQL, connection)
            command.CommandType = CommandType.Text



            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = command
            da.Fill(dst, "sys_pages_procedure")
            filltree(dst)
            ' Rebinding can change cmb_parent's text, which raises TextChanged and searches the
            ' freshly built tree.
            cmb_parent.DataSource = dst.Tables("sys_pages_procedure")
            cmb_parent.DisplayMember = "name"
            cmb_parent.ValueMember = "page_id"
            ' Restores the parent of the last selected node, so after a save or delete the picker
            ' points back where the user was.
            If Not IsNothing(parent_id) Then
                cmb_parent.SelectedValue = parent_id
            End If
            If Not IsNothing(connection) Then
                If connection.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If
            command.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Only rows with a NULL parent_page_id become roots. Each node's key and Name hold page_id,
    ''' which AfterSelect and Button2 read back as the page id.
    ''' </summary>
    Private Sub filltree(ByVal ds As DataSet)
        Dim rows() As DataRow = ds.Tables(0).Select("parent_page_id is null")
        For Each row As DataRow In rows
            Dim pTreeNode As TreeNode = TreeView1.Nodes.Add(row("page_id"), row("name"))
            pTreeNode.Text = row("name")
            pTreeNode.Name = row("page_id")
            fillchildnodes(ds, pTreeNode, pTreeNode.Name)

        Next
    End Sub
    Public Function fillchildnodes(ByVal ds As DataSet, ByVal pTreeNode As TreeNode, ByVal key As String) As Long
        ' The key is pasted into the filter as a quoted string. A row appears only if its chain of
        ' parents ends at a root, so rows in a parent loop or under a missing parent are never
        ' added, and the recursion always ends.
        Dim row() As DataRow = ds.Tables(0).Select("parent_page_id='" & key & "'")
        For Each r As DataRow In row
            Dim pTreeNode2 As TreeNode = pTreeNode.Nodes.Add(r("page_id"), r("name"))
            pTreeNode2.Text = r("name")
            pTreeNode2.Name = r("page_id")
            fillchildnodes(ds, pTreeNode2, pTreeNode2.Name)
        Next
    End Function

    ''' <summary>
    ''' The order matters: the pickers are filled before Load_Tree, because its rebinding can select
    ''' a node and load fields that refer to those pickers.
    ''' </summary>
    Private Sub frmchartofaccount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.DesignMode Then Exit Sub

        load_parent_icons()
        Load_project_forms()
        Load_Tree()
        ' Reads the rs_pages resources of this assembly with the invariant culture, without
        ' falling back to parent cultures. Only Bitmap entries are offered, and their keys become
        ' the icon names.
        Dim rm As New Resources.ResourceManager(My.Resources.rs_pages.ResourceManager.BaseName, Me.GetType().Assembly)


        Dim rsrcSet As Resources.ResourceSet = rm.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, False)
        Dim rsrcEnumerator As System.Collections.IDictionaryEnumerator = rsrcSet.GetEnumerator
        Do While rsrcEnumerator.MoveNext
            If TypeOf (rsrcEnumerator.Value) Is Bitmap Then
                Me.txticonimage.Items.Add(CType(rsrcEnumerator.Key, String))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Fills the edit fields from the one row matching page_id, passed as a parameter. If no row
    ''' matches, the fields keep their previous values.
    ''' </summary>
    Public Sub load_Icon_informations(ByVal page_id As String)
        Try
            Dim connection As SqlClient.SqlConnection = GetConnection(60)


            Dim sSQL As String = "select name, Icon_Name, page_id, parent_page_id,isnull(active,1) as active,form_name,sort from sys_pages where page_id=@page_id"
            Dim command As New SqlClient.SqlCommand(sSQL, connection)
            command.CommandType = CommandType.Text
            command.Parameters.AddWithValue("@page_id", page_id)

            Dim myreader As SqlClient.SqlDataReader


            ' No Open is called, so this relies on GetConnection returning an already open
            ' connection; the same holds for every query here.
            myreader = command.ExecuteReader

            If myreader.HasRows = True Then
                myreader.Read()
                Me.txticonnam.Text = myreader("name")
                Me.txticonimage.SelectedItem = myreader("Icon_Name")
                Me.page_id = IsNull(myreader("page_id"), 0)
                Me.cmbparenticon.SelectedValue = IsNull(myreader("parent_page_id"), 0)
                Me.chkactive.Checked = IsNull(myreader("active"), 1)
                Me.cmbformname.Text = IsNull(myreader("form_name"), "")
                Me.STextBox1.Text = IsNull(myreader("sort"), 0)

            End If

            myreader.Close()
            If Not IsNothing(connection) Then
                If connection.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If

            command.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Sets parent_id before page_id and the row load, so a following Load_Tree can reselect the
    ''' parent.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Me.DesignMode Then Exit Sub
        If Not IsNothing(TreeView1.SelectedNode) Then
            If Not IsNothing(TreeView1.SelectedNode.Parent) Then
                Me.parent_id = DirectCast(TreeView1.SelectedNode.Parent, TreeNode).Name
            Else
                Me.parent_id = 1
            End If
            Me.page_id = TreeView1.SelectedNode.Name
            load_Icon_informations(TreeView1.SelectedNode.Name)
        End If

    End Sub
    ''' <summary>
    ''' Only the children of each root are passed to FindRecursive, so a root node's own text is
    ''' never compared with txt.
    ''' </summary>
    Private Sub FindByText(ByVal txt As String)
        Dim c As TreeNodeCollection = TreeView1.Nodes
        For Each rto As TreeNode In c
            FindRecursive(rto, txt)
            ' DoEvents keeps the window responsive during the search, but other events can run
            ' while it is still in progress.
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Matches whole text, ignoring case. Every match is selected in turn, raising AfterSelect each
    ''' time, so the last match in depth-first order stays selected. Example: two nodes named
    ''' "Sales" under different roots leave the second one selected.
    ''' </summary>
    Private Sub FindRecursive(ByVal treeNode As TreeNode, ByVal txt As String)
        For Each tn As TreeNode In treeNode.Nodes
            If tn.Text.ToUpper = txt.ToUpper Then
                Me.TreeView1.SelectedNode = tn
                tn.EnsureVisible()
            Else
                ' A non-matching node colored Pink or Gray is skipped together with its whole
                ' subtree, since Continue For bypasses the recursive call.
                Select Case tn.BackColor
                    Case Color.Pink
                        Continue For
                    Case Color.Gray
                        Continue For
                End Select
            End If
            FindRecursive(tn, txt)
            Application.DoEvents()

        Next
    End Sub


    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_parent.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, just as Tab would.
            Me.ProcessTabKey(True)
        End If

    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_parent.TextChanged
        If Me.DesignMode Then Exit Sub
        Try
            ' Collapsing first leaves only the path to the match expanded, because EnsureVisible
            ' opens its ancestors.
            TreeView1.CollapseAll()

            FindByText(Me.cmb_parent.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            If MsgBox("are you sure saving", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim connection As SqlClient.SqlConnection = GetConnection(60)
                ' The name is captured before Load_Tree, because the reload can select a node and
                ' overwrite txticonnam.
                Dim parent As String = Me.txticonnam.Text
                Dim sSQL As String = "Update_sys_pages"
                Dim command As New SqlClient.SqlCommand(sSQL, connection)
                command.CommandType = CommandType.StoredProcedure
                command.Parameters.AddWithValue("@name", Me.txticonnam.Text)
                command.Parameters.AddWithValue("@Icon_Name", Me.txt_iconname.Text)
                command.Parameters.AddWithValue("@page_id", Me.page_id)
                ' The parent comes from cmbparenticon, not from the tree or cmb_parent.
                command.Parameters.AddWithValue("@parent_page_id", Me.cmbparenticon.SelectedValue)
                command.Parameters.AddWithValue("@active", Me.chkactive.Checked)
                command.Parameters.AddWithValue("@form_name", Me.cmbformname.Text)
                command.Parameters.AddWithValue("@sort", Me.STextBox1.Text)
                command.ExecuteNonQuery()

                If Not IsNothing(connection) Then
                    If connection.State = ConnectionState.Open Then
                        SqlClient.SqlConnection.ClearAllPools()
                        connection.Close()
                    End If
                    connection.Dispose()
                End If
                command.Dispose()
                Load_Tree()
                ' Example: after Button4, page_id is "0", so the saved name is typed into
                ' cmb_parent and TextChanged finds the node by name. Otherwise the picker is set
                ' to the page's id directly.
                If Me.page_id <> 0 Then
                    Me.cmb_parent.SelectedValue = Me.page_id
                Else
                    Me.cmb_parent.Text = parent

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Only the id, selection, name and active flag are reset. The icon, form name, sort and
        ' parent keep the last loaded values and are sent by the next save.
        page_id = "0"
        Me.TreeView1.SelectedNode = Nothing
        Me.txticonnam.Text = Nothing
        Me.chkactive.Checked = True
        Me.cmbparenticon.Enabled = True

    End Sub
    ''' <summary>
    ''' Holds the list built by Get_subaccounts; it is module state, so each call overwrites it.
    ''' </summary>
    Dim selected As String
    ''' <summary>
    ''' Builds text of the form "(tag,tag,...)" from e.Tag and the Tags of e's direct children.
    ''' Example: tag 5 with children 7 and 9 gives "(5,7,9)". If e.Tag is empty, the first child
    ''' follows "(" with no comma.
    ''' </summary>
    Public Function Get_subaccounts(ByVal e As TreeNode)

        selected = "(" & e.Tag
        For Each node As TreeNode In e.Nodes

            If selected = "(" Then
                selected += node.Tag
            Else
                If node.Nodes.Count > 0 Then
                    add_nodes(node)
                End If
                selected += "," & node.Tag

            End If
        Next

        selected += ")"

    End Function
    ''' <summary>
    ''' Appends a comma and the Tag of each node below node to the page_id text, depth first.
    ''' </summary>
    Public Sub add_nodes(ByVal node As TreeNode)
        For Each subnode As TreeNode In node.Nodes
            page_id += "," & subnode.Tag
            If node.Nodes.Count > 0 Then
                add_nodes(subnode)
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim frm As New System.Windows.Forms.Form
            Dim formname As String = Me.cmbformname.Text
            ' The form must live in the PrisaVex namespace of the entry assembly. CreateInstance
            ' returns Nothing for an unknown name, so Show throws and the message box reports it.
            formname = "PrisaVex." & formname
            frm = CType(Reflection.Assembly.GetEntryAssembly().CreateInstance(formname), System.Windows.Forms.Form)
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not IsNothing(TreeView1.SelectedNode) Then
            If MsgBox("Are you sure you want to delete this icon ?", MsgBoxStyle.YesNo, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                ' The delete below does not use this list; the recursive query removes the subtree
                ' itself.
                Get_subaccounts(TreeView1.SelectedNode)
                Dim list As String = selected

                Dim connection As SqlClient.SqlConnection = GetConnection(60)

                ' The selected page and every page below it in the tree are deleted.
                Dim sSQL As String = "with sub as (select page_id from sys_pages where page_id=@page_id union all select p.page_id from sys_pages p inner join sub on p.parent_page_id=sub.page_id) delete sys_pages where page_id in (select page_id from sub)"
                Dim command As New SqlClient.SqlCommand(sSQL, connection)
                command.CommandType = CommandType.Text
                ' The node's Name is its page_id, set by filltree.
                command.Parameters.AddWithValue("@page_id", Me.TreeView1.SelectedNode.Name)

                command.ExecuteNonQuery()
                If Not IsNothing(connection) Then
                    If connection.State = ConnectionState.Open Then
                        SqlClient.SqlConnection.ClearAllPools()
                        connection.Close()
                    End If
                    connection.Dispose()
                End If

                command.Dispose()
                Load_Tree()
            End If
        End If
    End Sub

    Private Sub txticonimage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txticonimage.SelectedIndexChanged
        On Error Resume Next
        Me.txt_iconname.Text = Me.txticonimage.SelectedItem
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The translations form opens only when a form name is present, and gets that name after
        ' it is shown.
        If IsNull(Me.cmbformname.Text, "").ToString.Length > 0 Then
            Dim frm As New frm_translations
            frm.Show()
            frm.cmbformname.Text = Me.cmbformname.Text
        End If
    End Sub
    ''' <summary>
    ''' Starts from max(page_id) and counts upward until an id has no row, returning it as text.
    ''' Example: max 120 and no row 121 returns "121". Any exception returns Nothing, including the
    ''' NULL max of an empty table failing to convert to Int32.
    ''' </summary>
    Public Function get_new_page_id() As String
        Try
            Dim strSQL As String = "select max(page_id)  from sys_pages ;"
            Dim cmd As New SqlClient.SqlCommand(strSQL, GetConnection(60))
            cmd.CommandType = CommandType.Text
            Dim code As Integer
            cmd.Parameters.AddWithValue("@new_page_id", code)

            Dim t As New DataTable
            t.Load(cmd.ExecuteReader)
            cmd.Connection.Dispose()
            cmd.Dispose()
            Dim newcode As Int32
            If t.Rows.Count > 0 Then
                newcode = t.Rows(0)(0)
            End If
            Dim code2 As Int32
            code2 = newcode
            Do
                code2 += 1

                strSQL = "select count(page_id)  from sys_pages where page_id = @new_page_id;"
                ' Each check opens its own connection through GetConnection and disposes it
                ' straight after reading.
                cmd = New SqlClient.SqlCommand(strSQL, GetConnection(60))
                cmd.CommandType = CommandType.Text

                cmd.Parameters.AddWithValue("@new_page_id", code2)

                t = New DataTable
                t.Load(cmd.ExecuteReader)
                cmd.Connection.Dispose()
                cmd.Dispose()

                If t.Rows.Count > 0 Then

                    If t.Rows(0)(0) = 0 Then
                        Return code2.ToString

                    End If
                Else
                    ' An empty result leaves the loop, and the function ends without returning a
                    ' value, so it gives Nothing.
                    Exit Do
                End If
            Loop
        Catch
        End Try
    End Function
    Private Sub btn_copy_to_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_copy_to.Click
        Dim frm_page_selector As New frm_pages
        If (frm_page_selector.ShowDialog() = DialogResult.OK) Then
            ' The chosen node's Name is its page_id, which becomes the copy's parent.
            Dim parent_id = frm_page_selector.TreeView1.SelectedNode.Name
            Dim sSQL As String = "Declare @counter int   ;"
            sSQL &= "Set @counter = (select max(page_id) from sys_pages) ;"
            sSQL &= "INSERT [dbo].[sys_pages] ([page_id], [parent_page_id], [name], [Icon_Name], [form_name], [active], [sort])" & vbCrLf & "VALUES (@page_id, @parent_page_id, @name, @Icon_Name, @form_name, 1, 15)"
            Dim cmd As New SqlClient.SqlCommand(sSQL, GetConnection(60))
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@name", Me.txticonnam.Text)
            cmd.Parameters.AddWithValue("@Icon_Name", Me.txt_iconname.Text)
            Dim new_page_id = get_new_page_id()
            cmd.Parameters.AddWithValue("@page_id", new_page_id)
            cmd.Parameters.AddWithValue("@parent_page_id", parent_id)
            cmd.Parameters.AddWithValue("@active", Me.chkactive.Checked)
            cmd.Parameters.AddWithValue("@form_name", Me.cmbformname.Text)
            cmd.Parameters.AddWithValue("@sort", Me.STextBox1.Text)

            cmd.ExecuteNonQuery()
            cmd.Connection.Dispose()
            cmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The password check runs on Shown, after Load has already filled the tree and lists. The form
    ''' closes unless the dialog returns OK and its text matches the SystemPagesPassword setting
    ''' exactly, with case counting.
    ''' </summary>
    Private Sub frmsystempages_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim frm_password As New frm_password
        If (frm_password.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            If Not frm_password.TextBox1.Text = My.Settings.SystemPagesPassword Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
End Class
