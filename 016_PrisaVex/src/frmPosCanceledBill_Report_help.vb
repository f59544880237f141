Public Class frmPosCanceledBill_Report_help
    Public dataField As String
    Public Table_Name As String
    Public mydatefrom As Date
    Public mydateTo As Date
    Public myPOsfrom As String
    Public myPOsTo As String
    Private Sub frmPosCanceledBill_Report_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Setting rn and rb checked below can fire their CheckedChanged handlers, which
            ' overwrite NewFlag and the wildcards and run RetrieveAndFillDS, so the flag sent by
            ' this first query may already be "2" rather than "1".
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            rn.Checked = True
            rb.Checked = True
            connect()
            Dim pcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("POS_CanceledBill_Report", conn)
            ' The value passed to AddWithValue here is replaced on the next line, so the parameter
            ' holds only the string, e.g. "R" & "1" gives "R1".
            pcmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            pcmd.Parameters("@flag").Value = dataField & NewFlag
            If dataField = "R" Then
                ' A date equal to 01/JAN/9998 counts as no limit on that side, so its parameter is
                ' left out.
                If mydatefrom <> "01/JAN/9998" Then
                    pcmd.Parameters.AddWithValue("@dateFrom", SqlDbType.DateTime)
                    pcmd.Parameters("@dateFrom").Value = mydatefrom
                End If
                If mydateTo <> "01/JAN/9998" Then
                    pcmd.Parameters.AddWithValue("@dateTo", SqlDbType.DateTime)
                    pcmd.Parameters("@dateTo").Value = mydateTo
                End If
                ' The first load sends an empty search text, whatever is already in txtFind.
                pcmd.Parameters.AddWithValue("@POSFrom", SqlDbType.VarChar)
                pcmd.Parameters("@POSFrom").Value = ""
            End If
            ' For "S" the POS range comes from the caller, and the name and cashier filters start
            ' empty. Any dataField other than "R" or "S" sends only @flag.
            If dataField = "S" Then
                pcmd.Parameters.AddWithValue("@POS_From", SqlDbType.VarChar)
                pcmd.Parameters("@POS_From").Value = myPOsfrom
                pcmd.Parameters.AddWithValue("@POS_To", SqlDbType.VarChar)
                pcmd.Parameters("@POS_To").Value = myPOsTo

                pcmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
                pcmd.Parameters("@name").Value = ""
                pcmd.Parameters.AddWithValue("@cashierFrom", SqlDbType.VarChar)
                pcmd.Parameters("@cashierFrom").Value = ""
            End If
            pcmd.CommandType = CommandType.StoredProcedure
            Dim Pda As New SqlClient.SqlDataAdapter()
            Dim pds As New DataSet
            Pda.SelectCommand = pcmd
            ' A new DataSet is built on each query, and the grid binds to the table named by
            ' Table_Name through DataMember.
            Pda.Fill(pds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = pds
            If dataField = "S" Or dataField = "L" Then
                ' The width set here applies only until the first re-query, which sets 250
                ' instead.
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On a modal form, setting DialogResult closes it. Unlike the grid's Enter key, OK does
        ' not copy the selected row into supp_code.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Double-clicking the search box re-runs the query with its current text and the current
    ''' wildcard mode.
    ''' </summary>
    Private Sub txtFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.DoubleClick
        RetrieveAndFillDS()
    End Sub
    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter also triggers a second query from the KeyUp handler when the key is
                    ' released.
                    RetrieveAndFillDS()

            End Select
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' On Error Resume Next lets the handler carry on past a failed read, such as an
                ' empty cell or no current row.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    If dataField = "S" Or dataField = "L" Then
                        supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    End If
                    ' Yes, not OK, tells the caller that supp_code (and supp_name for "S" or "L")
                    ' were filled from the current row.
                    DialogResult = Windows.Forms.DialogResult.Yes
                End If
        End Select
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Double-click closes the dialog with OK without copying the row's cells.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        ' This runs on every key release, so the grid refreshes as the user types.
        RetrieveAndFillDS()
    End Sub
    Private NewFlag, LNewtxtFind, RNewtxtFind As String
    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            If rc.Checked = True Then
                ' rc selects flag mode "1", so with dataField "S" the procedure receives "S1".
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
                ' Starts-with match: typing "ab" sends "ab%".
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
                ' Ends-with match: typing "ab" sends "%ab".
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
                ' Contains match: typing "ab" sends "%ab%".
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same command as the form's load, but sends the wrapped search text in place of
    ''' the empty strings. Every radio button and search-box event calls it.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try
            connect()
            Dim pcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("POS_CanceledBill_Report", conn)

            pcmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            pcmd.Parameters("@flag").Value = dataField & NewFlag
            If dataField = "R" Then
                If mydatefrom <> "01/JAN/9998" Then
                    pcmd.Parameters.AddWithValue("@dateFrom", SqlDbType.DateTime)
                    pcmd.Parameters("@dateFrom").Value = mydatefrom
                End If
                If mydateTo <> "01/JAN/9998" Then
                    pcmd.Parameters.AddWithValue("@dateTo", SqlDbType.DateTime)
                    pcmd.Parameters("@dateTo").Value = mydateTo
                End If
                pcmd.Parameters.AddWithValue("@POSFrom", SqlDbType.VarChar)
                ' With dataField "R", the pattern filters @POSFrom.
                pcmd.Parameters("@POSFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            End If
            If dataField = "S" Then
                pcmd.Parameters.AddWithValue("@POS_From", SqlDbType.VarChar)
                pcmd.Parameters("@POS_From").Value = myPOsfrom
                pcmd.Parameters.AddWithValue("@POS_To", SqlDbType.VarChar)
                pcmd.Parameters("@POS_To").Value = myPOsTo

                pcmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
                ' With "S", the same pattern goes into both @name and @cashierFrom, together with
                ' the caller's POS range.
                pcmd.Parameters("@name").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

                pcmd.Parameters.AddWithValue("@cashierFrom", SqlDbType.VarChar)
                pcmd.Parameters("@cashierFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            End If
            pcmd.CommandType = CommandType.StoredProcedure
            Dim Pda As New SqlClient.SqlDataAdapter()
            Dim pds As New DataSet
            Pda.SelectCommand = pcmd
            Pda.Fill(pds, Table_Name)
            DataGridView1.DataMember = Table_Name
            DataGridView1.DataSource = pds
            If dataField = "S" Or dataField = "L" Then
                ' Narrows column 1 to 250 for "S" or "L", the two modes whose column 1 is returned
                ' as supp_name.
                DataGridView1.Columns(1).Width = 250
            End If

        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
