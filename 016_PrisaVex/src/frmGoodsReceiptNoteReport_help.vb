' Lookup dialog that lists rows from the GoodsReceiptNote_Report stored procedure in a grid and
' lets the user filter them and pick one. The caller sets dataField and Table_Name before showing
' it: dataField plus the NewFlag digit chosen by the rc/rn options forms @flag, and Table_Name
' names the filled table the grid binds to. The rb/re/rm options decide where % wildcards go
' around the trimmed txtFind text. Every key released in txtFind, Enter, a double-click on it or
' an option change reruns the query through RetrieveAndFillDS. Enter on the grid copies the
' current row into supp_code, and also into supp_name for S or L, then returns Yes.
Imports System.Data.SqlClient
Imports System.Windows.Forms.MouseEventArgs

Public Class frmGoodsReceiptNoteReport_help
    Public dataField As String
    Public Table_Name As String
    Dim LNewtxtFind, RNewtxtFind, NewFlag As String
    Private Sub frmGoodsReceiptNoteReport_help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' Checking rn and rb can raise their CheckedChanged handlers if they were not already
            ' checked, which would set NewFlag to 2 and a trailing %, and run a filtered query.
            rn.Checked = True
            rb.Checked = True

            connect()
            ' The first load sends only @flag, so the procedure receives no search values here.
            Dim Command As SqlCommand = New SqlCommand("GoodsReceiptNote_Report", conn)
            Command.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            ' The value passed to AddWithValue is replaced here, so the parameter carries the flag
            ' string, e.g. dataField S with NewFlag 1 gives S1.
            Command.Parameters("@flag").Value = dataField & NewFlag
            Command.CommandType = CommandType.StoredProcedure
            Dim dataAdapter As SqlDataAdapter = New SqlDataAdapter
            Dim ds As DataSet = New DataSet
            dataAdapter.SelectCommand = Command
            dataAdapter.Fill(ds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds

            ' Column 1 exists for these modes, and a wide column suits the name shown there.
            If dataField = "S" Or dataField = "L" Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a modal form closes it; this path copies nothing into supp_code.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtFind_DoubleClick(sender As Object, e As EventArgs) Handles txtFind.DoubleClick
        RetrieveAndFillDS()
    End Sub

    Private Sub txtFind_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFind.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    RetrieveAndFillDS()
            End Select
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' On any error the rest of this handler keeps running, so a failed cell read is
                ' skipped and the dialog still returns Yes.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    If dataField = "S" Or dataField = "L" Then
                        supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    End If
                    ' Yes, not OK, marks a pick made with Enter, where the code and name were
                    ' copied.
                    DialogResult = Windows.Forms.DialogResult.Yes
                End If
            Case Else
                ' Keys other than Enter are ignored.
                Exit Sub
        End Select
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Returns OK without copying the selected row.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtFind_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFind.KeyUp
        ' Runs on every key release, so pressing Enter in txtFind queries once on key down and
        ' again on key up.
        RetrieveAndFillDS()
    End Sub
    Private Sub rc_CheckedChanged(sender As Object, e As EventArgs) Handles rc.CheckedChanged
        Try
            If rc.Checked Then
                ' rc and rn choose the digit appended to dataField.
                NewFlag = "1"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged
        Try
            If rn.Checked Then
                NewFlag = "2"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rb_CheckedChanged(sender As Object, e As EventArgs) Handles rb.CheckedChanged
        Try
            If rb.Checked Then
                LNewtxtFind = ""
                ' Matches values that begin with the text, e.g. GR becomes GR%.
                RNewtxtFind = "%"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub re_CheckedChanged(sender As Object, e As EventArgs) Handles re.CheckedChanged
        Try
            If re.Checked Then
                ' Matches values that end with the text, e.g. GR becomes %GR.
                LNewtxtFind = "%"
                RNewtxtFind = ""
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rm_CheckedChanged(sender As Object, e As EventArgs) Handles rm.CheckedChanged
        Try
            If rm.Checked Then
                ' Matches values that contain the text anywhere, e.g. GR becomes %GR%.
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new DataSet on each call and rebinds the grid to it, so earlier results are dropped
    ''' instead of merged.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try
            connect()
            Dim comm As SqlCommand = New SqlCommand("GoodsReceiptNote_Report", conn)
            comm.Parameters.AddWithValue("@DocRefFrom", SqlDbType.VarChar)
            ' The same pattern goes to all five search parameters; with empty txtFind and rm the
            ' value is %%.
            comm.Parameters("@DocRefFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            comm.Parameters.AddWithValue("@SuppCode ", SqlDbType.VarChar)
            comm.Parameters("@SuppCode ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            comm.Parameters.AddWithValue("@SuppName ", SqlDbType.VarChar)
            comm.Parameters("@SuppName ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            comm.Parameters.AddWithValue("@LocnCode ", SqlDbType.VarChar)
            comm.Parameters("@LocnCode ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            comm.Parameters.AddWithValue("@LocnName ", SqlDbType.VarChar)
            comm.Parameters("@LocnName ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            comm.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            comm.Parameters("@flag").Value = dataField & NewFlag
            comm.CommandType = CommandType.StoredProcedure
            Dim dataAdapter As SqlDataAdapter = New SqlDataAdapter
            Dim ds As DataSet = New DataSet
            dataAdapter.SelectCommand = comm
            dataAdapter.Fill(ds, Table_Name)
            ' DataMember is set before DataSource so the grid binds to the named table in the new
            ' set.
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds
            If dataField = "S" Or dataField = "L" Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
