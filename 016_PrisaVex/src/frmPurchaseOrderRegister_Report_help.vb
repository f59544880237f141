Public Class frmPurchaseOrderRegister_Report_help

    Public dataField As String

    Public Table_Name As String

    ''' <summary>
    ''' Prefix and suffix put around the trimmed search text to build the LIKE-style pattern; "%" on
    ''' a side leaves that side open.
    ''' </summary>
    Dim LNewtxtFind As String
    Dim RNewtxtFind As String
    Dim NewFlag As String


    Private Sub frmPurchaseOrderRegister_Report_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"

            rn.Checked = True
            ' If rb was not already checked, this fires rb_CheckedChanged, which sets starts-with
            ' mode and runs a filtered query before the unfiltered fill below.
            rb.Checked = True

            connect()

            ' The initial load sends only @flag, with no search parameter.
            Dim com As New SqlClient.SqlCommand("PurchaseOrderRegister_Report", conn)


            com.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            com.Parameters("@flag").Value = dataField

            com.CommandType = CommandType.StoredProcedure

            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            da.SelectCommand = com
            da.Fill(ds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds
            ' For F1 and F2 the second column is widened, because it is the column later read into
            ' supp_name.
            If dataField = "F1" Or dataField = "F2" Then
                DataGridView1.Columns.Item(1).Width = 500
            End If

        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)

        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a form shown modally closes it, so no Close call is needed here.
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
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' From here any runtime error, such as a null cell value failing conversion, is
                ' skipped and execution continues with the next statement.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    ' Column 0 of the selected row is always taken as the code; the second column
                    ' is read only for F1/F2.
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    If dataField = "F1" Or dataField = "F2" Then
                        supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    End If
                    Me.DialogResult = Windows.Forms.DialogResult.Yes

                End If
        End Select
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        ' KeyUp fires after the text has changed, so the query sees each new character. Enter
        ' therefore queries twice, once here and once in KeyDown.
        RetrieveAndFillDS()

    End Sub

    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            If rc.Checked = True Then
                NewFlag = "1"

                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)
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
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub
    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged
        Try
            If rb.Checked = True Then
                ' Starts-with mode: "AB" becomes "AB%". The re handler gives "%AB" (ends with),
                ' and rm gives "%AB%" (contains).
                LNewtxtFind = ""
                RNewtxtFind = "%"
                txtFind.Focus()
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)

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
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)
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
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the command from dataField and the current pattern, then rebinds the grid. The flag
    ''' selects which procedure parameters carry the pattern.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try

            connect()

            Dim com As New SqlClient.SqlCommand("PurchaseOrderRegister_Report", conn)

            ' F3 filters on @DocRefFrom only. F1 sends the same pattern as both @locnFrom and
            ' @Name, and F2 as @BranchFrom and @Name. Any other flag sends just @flag, as Load
            ' does.
            If dataField = "F3" Then
                com.Parameters.AddWithValue("@DocRefFrom", SqlDbType.VarChar)
                ' Example: with re checked and "  PO12 " typed, the value is "%" & "PO12" & "",
                ' giving "%PO12".
                com.Parameters("@DocRefFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind


            ElseIf dataField = "F1" Then
                com.Parameters.AddWithValue("@locnFrom ", SqlDbType.VarChar)
                com.Parameters("@locnFrom ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

                com.Parameters.AddWithValue("@Name ", SqlDbType.VarChar)
                com.Parameters("@Name ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            ElseIf dataField = "F2" Then
                com.Parameters.AddWithValue("@BranchFrom ", SqlDbType.VarChar)
                com.Parameters("@BranchFrom ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

                com.Parameters.AddWithValue("@Name ", SqlDbType.VarChar)
                com.Parameters("@Name ").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            End If


            com.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            com.Parameters("@flag").Value = dataField

            com.CommandType = CommandType.StoredProcedure

            Dim da As New SqlClient.SqlDataAdapter
            ' A fresh DataSet is created on every call, so rebinding replaces the previous rows
            ' instead of appending to them.
            Dim ds As New DataSet

            da.SelectCommand = com
            da.Fill(ds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = ds
            If dataField = "F1" Or dataField = "F2" Then
                DataGridView1.Columns.Item(1).Width = 500
            End If


        Catch ex As Exception
            ' On failure the message is shown and the grid keeps the rows from the last successful
            ' fill.
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub

End Class
