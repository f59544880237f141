''' <summary>
''' Lets the user pick a salesperson for a bill, or for one line of it, and writes the pick to the
''' database. On load, Load_Data fills Waiters1 from one batch query and preselects the salesperson
''' the bill already has. A button click or double-click then calls updatethebill and closes with
''' OK; when Show_Login is set, frmcheckpass must return OK first. Callers set bill_id, and tranid
''' for a single line, before the form loads.
''' </summary>
Public Class Selectwaiter
    Public Show_Login As Boolean = False
    Public tranid As Integer
    Public Property User_Selection_Only As Boolean
    Public bill_id As Integer
    Public Sub Load_Data()
        connect()
        Try
            Dim qr As String
            ' Two result sets come back: the active salespeople of the current branch, and the
            ' waiter stored on the bill, with NULL read as 0.
            qr = "select code as USER_ID,name as USER_NAME , img, comision from Sales_Repr where isnull(active,1) = 1  and isnull(branch_code,'') = @branch_code order by name ;select isnull(waiter_id,0) as waiter_id from bill_mast where bill_no=@bill_id;"
            If User_Selection_Only Then
                ' In this mode the list comes from UserMast for all branches. @branch_code is
                ' still added, but this query does not use it.
                qr = "select  USER_ID, USER_NAME , img, comision from UserMast order by USER_NAME ;select isnull(waiter_id,0) as waiter_id from bill_mast where bill_no=@bill_id;"
            End If
            Dim cmd As New SqlClient.SqlCommand(qr, conn)
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.Parameters.AddWithValue("@bill_id", bill_id)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' The first result set lands in Tables(0) ("sales") and the second in Tables(1), which
            ' is how the two are told apart below.
            da.Fill(ds, "sales")
            Dim waiter_id As String
            If Not IsNothing(ds) Then
                If ds.Tables(1).Rows.Count > 0 Then
                    waiter_id = ds.Tables(1).Rows(0).Item("waiter_id")
                End If
            End If
            ' A "None" entry with Id 0 heads the list only when the hidenonsalesman system
            ' parameter reads "No".
            If get_system_parameter_value("hidenonsalesman") = "No" Then
                Dim item As New Waiters.MyItem
                item.Id = 0
                item.name = "None"
                item.commision = 0
                item.image = My.Resources.New_Image
                Waiters1.Add_Item(item)
            End If
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim item As New Waiters.MyItem
                item.Id = dr.Item("USER_ID")
                item.name = mycon.IsNull(dr.Item("USER_NAME"), "")
                item.commision = mycon.IsNull(dr.Item("comision"), "")
                ' A NULL image gets the default picture. A non-NULL but empty byte array leaves
                ' item.image unset.
                If Not IsDBNull(dr.Item("img")) Then
                    Dim bytes() As Byte = dr.Item(2)
                    If bytes.Length > 0 Then
                        Dim ms As New IO.MemoryStream(bytes, True)
                        ms.Write(bytes, 0, bytes.Length)
                        item.image = New Bitmap(ms)
                    End If
                Else
                    item.image = My.Resources.New_Image
                End If
                Waiters1.Add_Item(item)
                ' The item just added is the last one in the list, so a match preselects the
                ' bill's current salesperson.
                If item.Id = waiter_id Then
                    Waiters1.SelectedIndex = Waiters1.Items.Count - 1
                End If

            Next
            conn.Close()
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            conn.Close()
        End Try
        conn.Close()
    End Sub

    Private Sub POSTEST_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_Data()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ff As New frmcheckpass
        If IsNothing(Waiters1.SelectedItem) Then Exit Sub
        ff.user_id = Waiters1.SelectedItem.id
        ' With Show_Login set, the bill changes only if frmcheckpass returns OK for the selected
        ' user's id. A cancelled check leaves this form open.
        If Show_Login = True Then
            If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
                updatethebill()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            updatethebill()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub updatethebill()
        Try
            Dim cn As SqlClient.SqlConnection
            cn = GetConnection(60)

            Dim query As String

            ' A positive tranid limits the change to that one transaction line and clears the
            ' salesperson from lines whose sub_tranid points at it. Otherwise the bill header and
            ' all its lines are updated.
            If tranid > 0 Then
                query = "update Transactions set sales_rep=@waiter_id ,rep_perc=@waiter_perc,sales_man_name=@sales_man_name where bill_no=@bill_no and tranid=@tranid;"

                query = query & "update Transactions set sales_rep='' ,rep_perc=0,sales_man_name= NULL where sub_tranid = @tranid;"
            Else
                query = "update Bill_Mast set waiter_id=@waiter_id ,waiter_perc=@waiter_perc where bill_no=@bill_no;update Transactions set sales_rep=@waiter_id ,rep_perc=@waiter_perc,sales_man_name=@sales_man_name where bill_no=@bill_no;"

                ' This runs after the blanket update, so lines with sub_tranid above 0 end with no
                ' salesperson. In the other order they would be overwritten.
                query = query & "update Transactions set sales_rep='' ,rep_perc=0,sales_man_name= NULL where bill_no=@bill_no and  sub_tranid > 0;"
            End If

            Dim cmd As New SqlClient.SqlCommand(query, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@bill_no", bill_id)
            cmd.Parameters.AddWithValue("@tranid", tranid)
            cmd.Parameters.AddWithValue("@waiter_id", Waiters1.SelectedItem.id)
            cmd.Parameters.AddWithValue("@waiter_perc", Waiters1.SelectedItem.commision)
            cmd.Parameters.AddWithValue("@sales_man_name", Waiters1.SelectedItem.name)
            cmd.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as Button1_Click, so double-clicking an entry confirms it directly.
    ''' </summary>
    Private Sub Waiters1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Waiters1.DoubleClick
        Dim ff As New frmcheckpass
        If IsNothing(Waiters1.SelectedItem) Then Exit Sub
        ff.user_id = Waiters1.SelectedItem.id
        If Show_Login = True Then
            If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
                updatethebill()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            updatethebill()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Waiters1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Waiters1.SelectedIndexChanged
    End Sub

End Class
