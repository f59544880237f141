' Lets the user search and pick a row from the results of the PurchaseReturn_Report stored
' procedure, then hands the choice back through the dialog result. The caller sets dataField and
' Table_Name before the form loads. Load runs a first query that sends only @flag, and every later
' search goes through RetrieveAndFillDS. The option handlers keep shared state in LNewtxtFind,
' RNewtxtFind and NewFlag, which RetrieveAndFillDS turns into a %-wrapped search pattern and a
' flag.
Imports System.Data.SqlClient
Public Class frmPurchaseReturnReport_help
    Public dataField As String
    ''' <summary>
    ''' Used as both the DataSet table name and the grid's DataMember, so the binding finds the
    ''' table that Fill just created.
    ''' </summary>
    Public Table_Name As String
    Dim LNewtxtFind, RNewtxtFind, NewFlag As String
    Private Sub frmPurchaseReturnReport_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' These are reset before the checks below because changing a control's check state can
            ' fire its handler, which reads and changes these fields.
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' If these assignments change the check state, the rn and rb handlers run. They set
            ' NewFlag to 2 and the right-hand wildcard, and each one requeries.
            rn.Checked = True
            rb.Checked = True
            connect()
            Dim cmd As New SqlCommand("PurchaseReturn_Report", conn)
            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            ' Uses whatever NewFlag holds at this point, which is 2 if the rn handler ran above.
            ' With dataField S that gives S2.
            cmd.Parameters("@flag").Value = dataField & NewFlag
            cmd.CommandType = CommandType.StoredProcedure
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmd
            da.Fill(ds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds
            ' Column 1 exists only if the procedure returns at least two columns. Otherwise the
            ' indexer throws and the Catch shows the message.
            If dataField = "S" Or dataField = "L" Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.DoubleClick
        RetrieveAndFillDS()
    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    RetrieveAndFillDS()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Any error while reading the current row is ignored, and execution continues with
                ' the next statement.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    ' Column 0 is taken as the code. For S or L, column 1 is also taken as the
                    ' name. Both go into the shared supp_code and supp_name.
                    supp_code = CStr(DataGridView1.CurrentRow.Cells(0).Value)
                    If dataField = "S" Or dataField = "L" Then
                        supp_name = CStr(DataGridView1.CurrentRow.Cells(1).Value)
                    End If
                    ' Keyboard selection returns Yes, while btnOK and double-click return OK, and
                    ' only this path fills supp_code and supp_name.
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                End If
        End Select
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        ' Runs after every key release, so the grid refreshes as the user types, including after
        ' an Enter that KeyDown already handled.
        RetrieveAndFillDS()
    End Sub


    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            If rc.Checked = True Then
                ' NewFlag becomes the second part of @flag. This handler gives 1 and the rn
                ' handler gives 2.
                NewFlag = "1"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged
        Try
            If rn.Checked = True Then
                NewFlag = "2"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged
        Try
            If rb.Checked = True Then
                ' Wildcards: rb puts % after the text, re puts it before, and rm puts it on both
                ' sides. With the text AB these give AB%, %AB and %AB%.
                LNewtxtFind = ""
                RNewtxtFind = "%"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub re_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles re.CheckedChanged
        Try
            If re.Checked = True Then
                LNewtxtFind = "%"
                RNewtxtFind = ""
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rm.CheckedChanged
        Try
            If rm.Checked = True Then
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub RetrieveAndFillDS()
        Try
            connect()
            Dim cmd As New SqlCommand("PurchaseReturn_Report", conn)
            cmd.Parameters.AddWithValue("@DocRefFrom", SqlDbType.VarChar)
            ' Trim drops the surrounding spaces, so an empty box sends %% with rm checked and %
            ' with rb checked.
            cmd.Parameters("@DocRefFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            cmd.Parameters.AddWithValue("@SuppCode ", SqlDbType.VarChar)
            cmd.Parameters("@SuppCode ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            cmd.Parameters.AddWithValue("@SuppName ", SqlDbType.VarChar)
            cmd.Parameters("@SuppName ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            cmd.Parameters.AddWithValue("@LocnCode ", SqlDbType.VarChar)
            cmd.Parameters("@LocnCode ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            cmd.Parameters.AddWithValue("@LocnName ", SqlDbType.VarChar)
            cmd.Parameters("@LocnName ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            cmd.Parameters("@flag").Value = dataField & NewFlag
            cmd.CommandType = CommandType.StoredProcedure
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmd
            ' A new DataSet is filled and rebound on each call, which replaces the previous result
            ' instead of adding to it.
            da.Fill(ds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds
            If dataField = "S" Or dataField = "L" Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            ' Errors from the connection, the procedure or the column width land here. If Fill
            ' itself fails, the grid keeps its previous contents.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
