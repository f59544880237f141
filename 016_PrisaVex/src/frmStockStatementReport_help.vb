' Implements a search dialog that lists rows from the StockStatement_Report stored procedure in a
' grid and hands a chosen code and name back through supp_code and supp_name. Load and
' RetrieveAndFillDS build the same query from the trimmed text in txtFind, a prefix and suffix
' from the rb, re and rm radio buttons, and a flag from dataField and the rc and rn radio buttons.
' Every edit, Enter key or radio change reruns the query into a new DataSet bound to
' DataGridView1. Enter in the grid copies the current row's first two cells and closes the dialog
' with Yes.
Imports System.Data.SqlClient
Public Class frmStockStatementReport_help
    Inherits MyFrmStyle
    Dim dset As New DataSet
    ''' <summary>
    ''' Read during Load, so the caller must set it before the form is shown: "Loc" gives flag
    ''' prefix F1 and table SC_Loc, and any other value, including Nothing, gives F2 and SC_mast.
    ''' </summary>
    Public dataField As String
    ''' <summary>
    ''' Together with RNewtxtFind, these are the text placed before and after the search text in all
    ''' three query parameters.
    ''' </summary>
    Dim LNewtxtFind As String
    Dim RNewtxtFind As String
    ''' <summary>
    ''' Holds "1" or "2" as chosen by rc or rn, and is appended to the F1 or F2 flag prefix.
    ''' </summary>
    Dim NewFlag As String

    Private Sub frmStockStatementReport_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' Checking rn and rb runs their handlers if the state actually changes, which sets
            ' NewFlag to "2" and the suffix to "%" and queries once each, replacing the "1"
            ' assigned just above.
            rn.Checked = True
            rb.Checked = True
            connect()
            Dim cmd As New SqlCommand("StockStatement_Report", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@ItemFrom", SqlDbType.VarChar)
            ' The value from AddWithValue is overwritten here; with rb checked and "ab " typed,
            ' the pattern is "ab%".
            cmd.Parameters("@ItemFrom").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@LocFrom", SqlDbType.VarChar)
            cmd.Parameters("@LocFrom").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
            cmd.Parameters("@name").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            ' With dataField "Loc" and rn checked the flag is "F12"; with any other dataField and
            ' rc checked it is "F21".
            If dataField = "Loc" Then
                cmd.Parameters("@flag").Value = "F1" + NewFlag
            Else
                cmd.Parameters("@flag").Value = "F2" + NewFlag
            End If

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmd
            ' The table name passed to Fill has to match the DataMember, or the grid binds to
            ' nothing.
            If dataField = "Loc" Then
                da.Fill(ds, "SC_Loc")
                DataGridView1.DataMember = "SC_Loc"
            Else
                da.Fill(ds, "SC_mast")
                DataGridView1.DataMember = "SC_mast"

            End If

           
            DataGridView1.DataSource = ds


            ' Widens the second column, so the result set must have at least two columns whenever
            ' it has rows.
            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Closes the modal dialog as OK without copying the selection into supp_code or supp_name;
        ' only Enter in the grid does that.
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Double-clicking the search box reruns the query without any text change.
    ''' </summary>
    Private Sub txtFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.DoubleClick
        RetrieveAndFillDS()
    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Each key release also requeries through txtFind_KeyUp, so Enter refreshes
                    ' the grid in both handlers.
                    RetrieveAndFillDS()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' Errors from here to the end of the handler are skipped, such as a missing
                ' current row or an absent second cell.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    ' Yes, not OK, marks that the code and name were copied, so a caller can tell
                    ' this path from the double-click and OK button.
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                End If
        End Select
    End Sub
    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            ' Only the newly checked button runs the query, so switching between rc and rn queries
            ' once, not for the button that is being unchecked.
            If rc.Checked = True Then
                NewFlag = "1"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception

            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged
        Try
            If rn.Checked = True Then
                NewFlag = "2"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception

            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged
        Try
            If rb.Checked = True Then
                LNewtxtFind = ""
                ' Pattern becomes text followed by %, so "ab" gives "ab%".
                RNewtxtFind = "%"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception

            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub re_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles re.CheckedChanged
        Try
            If re.Checked = True Then
                ' Pattern becomes % followed by text, so "ab" gives "%ab".
                LNewtxtFind = "%"
                RNewtxtFind = ""
                RetrieveAndFillDS()
            End If
        Catch ex As Exception

            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rm.CheckedChanged
        Try
            If rm.Checked = True Then
                ' Pattern wraps the text on both sides, so "ab" gives "%ab%".
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception

            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats the query built in Load using the current prefix, suffix, NewFlag and dataField, and
    ''' binds a fresh DataSet each time, so earlier results are not merged in.
    ''' </summary>
    Private Sub RetrieveAndFillDS()

        Try
            connect()
            Dim cmd As New SqlCommand("StockStatement_Report", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@ItemFrom", SqlDbType.VarChar)
            cmd.Parameters("@ItemFrom").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@LocFrom", SqlDbType.VarChar)
            cmd.Parameters("@LocFrom").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
            cmd.Parameters("@name").Value = LNewtxtFind + txtFind.Text.Trim + RNewtxtFind
            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            If dataField = "Loc" Then
                cmd.Parameters("@flag").Value = "F1" + NewFlag
            Else
                cmd.Parameters("@flag").Value = "F2" + NewFlag
            End If

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmd
            If dataField = "Loc" Then
                da.Fill(ds, "SC_Loc")
                DataGridView1.DataMember = "SC_Loc"
            Else
                da.Fill(ds, "SC_mast")
                DataGridView1.DataMember = "SC_mast"

            End If
            DataGridView1.DataSource = ds


            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Requeries after every key release, so the grid tracks the text as it is typed.
    ''' </summary>
    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        RetrieveAndFillDS()
    End Sub
End Class
