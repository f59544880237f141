''' <summary>
''' Shows and edits the serial entries of one transaction line, held in the "serial" table of the
''' caller's dst_serials DataSet. The grid is bound through a BindingSource filtered on tran_trn, so
''' callers must set dst_serials and tran_trn before showing the form. Typed entries are checked for
''' duplicates, added to the same DataSet, and the grid is rebuilt so they appear. refresh_grid
''' counts checked rows into Selected_Serial_Count and the label, and the OK and Cancel buttons set
''' DialogResult for the caller to read.
''' </summary>
Public Class IN_Serial_pop
    Public doc_type As String
    Public doc_ref As String
    Private sql As String
    Public dst_serials As DataSet

    Private check As Boolean
    Private checkbar As Boolean
    Private stat As String
    Private a1 As Boolean
    Private a2 As Boolean
    Private a3 As Boolean


    Public Selected_Serial_Count As Integer
    Public tran_trn As Integer

    Public Sub fillgrid()
        Try
            Dim src As New BindingSource
            src.DataSource = dst_serials
            src.DataMember = "serial"
            ' Only rows whose trn equals tran_trn are shown. For example, tran_trn 3 gives the
            ' filter "trn=3". New rows take that trn, so they pass the filter.
            src.Filter = "trn=" + CStr(tran_trn)
            DataGridView1.DataSource = src
            DataGridView1.Columns("Item_code").Visible = False
        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub IN_Serial_pop_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any doc_ref the caller set is replaced on every load, and the Add handler branches on
        ' it.
        doc_ref = Code.supp_code
        fillgrid()
    End Sub

    Public Sub refresh_grid()
        ' Commits a pending checkbox edit so checkclick counts the cell's committed value.
        Me.DataGridView1.EndEdit()
        Dim x = checkclick()
        ' A blank quantity counts as 0 and is shown without decimals, for example "Serial No. 2 of
        ' 5 for item A1".
        Label2.Text = "Serial No. " & x & " of " & Format(CDbl(mycon.IsNull(Me.LBLQTY.Text, 0)), "0") & " for item " & Me.lblitem.Text
    End Sub
    ''' <summary>
    ''' Counts rows whose first cell is checked, skipping DBNull cells, and stores the count for
    ''' callers after the dialog closes. If an exception is shown, the function returns 0.
    ''' </summary>
    Public Function checkclick() As Integer

        Dim tot As Integer
        Selected_Serial_Count = 0
        Try
            If Me.DataGridView1.Rows.Count > 0 Then
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If IsDBNull(DataGridView1.Rows(i).Cells(0).Value) = False Then
                        If DataGridView1.Rows(i).Cells(0).Value = True Then
                            tot = tot + 1
                        End If
                    End If
                Next
                Selected_Serial_Count = tot
                Return tot
            Else
                Return 0
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    Public Function Exist_Serial(ByVal vl As String) As Boolean
        Dim curr_item As String
        curr_item = Me.lblitem.Text
        If Not IsNothing(dst_serials) Then
            ' Searches the whole serial table, not just this trn, for the same code and item.
            ' Single quotes are doubled so the filter stays valid, for example O'1 becomes 'O''1'.
            If dst_serials.Tables("serial").Select("code='" & Replace(vl, "'", "''") & "' and item_code='" & Replace(curr_item, "'", "''") & "'").Length > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            ' With no DataSet loaded, every entry counts as existing, so nothing is added.
            Return True
        End If
    End Function

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' Blank or duplicate entries are ignored without a message.
        If txt_serial.Text.Trim() <> "" AndAlso Exist_Serial(txt_serial.Text) = False Then
            If Not IsNothing(dst_serials) Then
                Dim math As String
                Select Case doc_ref
                    Case "IN"
                        math = "Sold"
                End Select
                ' Adds an empty row straight into the shared table and then fills it. Status "new"
                ' marks rows entered in this form.
                Dim row As DataRow = CType(dst_serials.Tables("serial").Rows.Add(), DataRow)
                row.Item("Select") = "True"
                row.Item("code") = txt_serial.Text
                row.Item("Status") = "new"
                row.Item("trn") = tran_trn
                row.Item("doc_ref") = "0"
                row.Item("item_code") = Me.lblitem.Text

                ' Rebinding shows the new row under the trn filter, and the text box is cleared
                ' for the next entry.
                Me.fillgrid()
                txt_serial.Text = ""
            End If
        End If

    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_serial.KeyDown
        If e.KeyCode = Keys.Return Then
            ' Enter triggers the same path as the Add button.
            Button1_Click_1(sender, New EventArgs)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Refreshes before closing so Selected_Serial_Count reflects the final checks.
        refresh_grid()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged

        refresh_grid()

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim rowsToDelete As New List(Of DataGridViewRow)

        'Add rows to list
        If Me.DataGridView1.Rows.Count > 0 = True Then
            ' The selected rows are copied to a list first, because removing rows while walking
            ' SelectedRows would change that collection.
            For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows
                rowsToDelete.Add(row)
            Next

            'Delete rows in list
            For Each removeRow As DataGridViewRow In rowsToDelete
                Me.DataGridView1.Rows.Remove(removeRow)
            Next

            Me.DataGridView1.EndEdit()
            Me.DataGridView1.RefreshEdit()
        End If
    End Sub
End Class
