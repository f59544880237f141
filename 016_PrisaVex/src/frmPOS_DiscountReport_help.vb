' Lookup dialog that runs the POS_Discount_Report stored procedure, shows the result in
' DataGridView1 and lets the user filter and pick a row. The caller must set dataField, Table_Name
' and the date or POS range fields before the form loads, because Load and RetrieveAndFillDS both
' read them to build the same parameter set. Radio buttons change the flag suffix and where %
' markers wrap the search text, and text-box events re-run the query. Enter on a row copies its
' cells into supp_code and supp_name and closes with Yes, while the buttons and double-click close
' with OK or Cancel.
Imports System.Data.SqlClient
Public Class frmPOS_DiscountReport_help
    Public dataField As String
    Public Table_Name As String
    Public mydatefrom As Date
    Public mydateTo As Date
    Public myPOsfrom As String
    Public myPOsTo As String
    Private LNewtxtFind, RNewtxtFind, NewFlag As String
    Private Sub frmPOS_DiscountReport_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' Checking rn can raise rn_CheckedChanged, which sets NewFlag to "2" and queries
            ' before the query below runs; checking rb sets the search text to end with "%".
            rn.Checked = True
            rb.Checked = True

            ' connect() is called before conn is used to build the command.
            connect()
            Dim cmd As New SqlCommand("POS_Discount_Report", conn)


            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            ' AddWithValue stores the enum as the first value; the next assignment replaces it,
            ' e.g. dataField "R" with NewFlag "2" sends "R2".
            cmd.Parameters("@flag").Value = dataField & NewFlag

            If dataField = "R" Then
                ' A date equal to 01/JAN/9998 is left out of the call rather than sent.
                If mydatefrom <> "01/JAN/9998" Then
                    cmd.Parameters.AddWithValue("@dateFrom", SqlDbType.DateTime)
                    cmd.Parameters("@dateFrom").Value = mydatefrom
                End If
                If mydateTo <> "01/JAN/9998" Then
                    cmd.Parameters.AddWithValue("@dateTo", SqlDbType.DateTime)
                    cmd.Parameters("@dateTo").Value = mydateTo
                End If
                cmd.Parameters.AddWithValue("@POSFrom", SqlDbType.VarChar)
                ' On load the filter parameters are empty strings; only RetrieveAndFillDS sends
                ' the typed text.
                cmd.Parameters("@POSFrom").Value = ""
            End If
            If dataField = "S" Then
                cmd.Parameters.AddWithValue("@POS_From", SqlDbType.VarChar)
                cmd.Parameters("@POS_From").Value = myPOsfrom
                cmd.Parameters.AddWithValue("@POS_To", SqlDbType.VarChar)
                cmd.Parameters("@POS_To").Value = myPOsTo
                cmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
                cmd.Parameters("@name").Value = ""
                cmd.Parameters.AddWithValue("@cashierFrom", SqlDbType.VarChar)
                cmd.Parameters("@cashierFrom").Value = ""

            End If
            cmd.CommandType = CommandType.StoredProcedure
            Dim adapter As New SqlDataAdapter
            Dim ds As New DataSet
            adapter.SelectCommand = cmd
            ' The result table is named by Table_Name, so DataMember below must use the same name
            ' to bind the grid.
            adapter.Fill(ds, Table_Name)
            DataGridView1.DataMember = (Table_Name)
            DataGridView1.DataSource = (ds)
            ' Assumes the result has at least two columns; otherwise the exception is caught and
            ' shown below.
            If (dataField = "S") Or (dataField = "L") Then
                DataGridView1.Columns(1).Width = 500
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes the form when it is shown modally, and the caller reads the
        ' value.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Close is called explicitly as well as setting DialogResult, so the form also closes when
        ' it is not shown modally.
        Me.Close()
    End Sub

    Private Sub txtFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.DoubleClick
        retrieveAndFillDS()
    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter also fires txtFind_KeyUp, so one Enter press runs the query twice.
                    retrieveAndFillDS()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Any error while reading the row is skipped silently and execution continues with
                ' the next line.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    ' supp_code always takes the first cell; supp_name is set only in "S" or "L"
                    ' mode, where column 1 holds the name.
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    If (dataField = "S") Or (dataField = "L") Then
                        supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    End If
                    ' Yes, not OK, tells the caller a row was picked with the keyboard and the
                    ' shared values were filled.
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                End If
        End Select
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Double-click returns OK without copying any cell into supp_code or supp_name.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        ' Re-queries after every key release, so the grid follows each typed character.
        retrieveAndFillDS()
    End Sub

    Private Sub rc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            If rc.Checked = True Then
                ' Flag digit "1" paired with dataField, e.g. "S1".
                NewFlag = "1"
                retrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged
        Try
            If rn.Checked = True Then
                ' Flag digit "2" paired with dataField, e.g. "R2".
                NewFlag = "2"
                retrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged
        Try
            If rb.Checked = True Then
                LNewtxtFind = ""
                ' Begins-with pattern: text "ab" is sent as "ab%".
                RNewtxtFind = "%"
                retrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub re_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles re.CheckedChanged
        Try
            If re.Checked = True Then
                ' Ends-with pattern: text "ab" is sent as "%ab".
                LNewtxtFind = "%"
                RNewtxtFind = ""
                retrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rm.CheckedChanged
        Try
            If rm.Checked = True Then
                ' Contains pattern: text "ab" is sent as "%ab%"; with empty text every choice
                ' yields "%" or "".
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                retrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the same command as Load but fills the filter parameters from txtFind and the
    ''' current wildcard choice, then rebinds the grid to a new DataSet.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try

            connect()
            Dim cmd As New SqlCommand("POS_Discount_Report", conn)


            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            cmd.Parameters("@flag").Value = dataField & NewFlag

            If dataField = "R" Then
                If mydatefrom <> "01/JAN/9998" Then
                    cmd.Parameters.AddWithValue("@dateFrom", SqlDbType.DateTime)
                    cmd.Parameters("@dateFrom").Value = mydatefrom
                End If
                If mydateTo <> "01/JAN/9998" Then
                    cmd.Parameters.AddWithValue("@dateTo", SqlDbType.DateTime)
                    cmd.Parameters("@dateTo").Value = mydateTo
                End If
                cmd.Parameters.AddWithValue("@POSFrom", SqlDbType.VarChar)
                ' Trimmed text is wrapped by the current prefix and suffix, so "  ab " under rb
                ' gives "ab%".
                cmd.Parameters("@POSFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
            End If
            If dataField = "S" Then
                cmd.Parameters.AddWithValue("@POS_From", SqlDbType.VarChar)
                cmd.Parameters("@POS_From").Value = myPOsfrom
                cmd.Parameters.AddWithValue("@POS_To", SqlDbType.VarChar)
                cmd.Parameters("@POS_To").Value = myPOsTo
                cmd.Parameters.AddWithValue("@name", SqlDbType.VarChar)
                ' In "S" mode the same pattern goes to both @name and @cashierFrom.
                cmd.Parameters("@name").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind
                cmd.Parameters.AddWithValue("@cashierFrom", SqlDbType.VarChar)
                cmd.Parameters("@cashierFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            End If
            cmd.CommandType = CommandType.StoredProcedure
            Dim adapter As New SqlDataAdapter
            Dim ds As New DataSet
            adapter.SelectCommand = cmd
            adapter.Fill(ds, Table_Name)
            DataGridView1.DataMember = (Table_Name)
            DataGridView1.DataSource = (ds)
            ' Column width is reset on each rebind because the grid regenerates its columns from
            ' the new DataSet.
            If (dataField = "S") Or (dataField = "L") Then
                DataGridView1.Columns(1).Width = 500
            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
