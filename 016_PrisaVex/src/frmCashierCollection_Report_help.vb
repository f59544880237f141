' Shows a pick-list dialog of cashier collection rows from the stored procedure
' CashierCollection_Report and reports the user's choice through DialogResult. The caller fills
' the public POS range, date range and dataField before the form loads. Load runs the query once
' with those values, and RetrieveAndFillDS reruns it whenever the search box or a match-mode radio
' button changes, adding the search text as a pattern. Both paths build a fresh DataSet and rebind
' DataGridView1 to its Collection_Master table, while LNewtxtFind and RNewtxtFind decide where %
' wildcards wrap the search text.
Imports System.Data.SqlClient

Public Class frmCashierCollection_Report_help
    Public dataField As String
    ''' <summary>
    ''' Only Load and RetrieveAndFillDS read these, so the caller must set them before the form is
    ''' shown. A date left at 01/JAN/9998 is not sent, but an unassigned Date holds 1/1/0001, which
    ''' differs from that value and is sent.
    ''' </summary>
    Public inDateTo, inDateFrom As Date
    Public inPosFrom, inPosTo As String
    ''' <summary>
    ''' These are joined before and after the trimmed search text to form the pattern, and the rb,
    ''' re and rm handlers set them.
    ''' </summary>
    Private LNewtxtFind As String
    Private RNewtxtFind As String
    Private NewFlag As String

    Private Sub CashierCollection_Report_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' Checking these in code raises their CheckedChanged handlers when the state really
            ' changes, which can set NewFlag and the wildcards and run RetrieveAndFillDS before
            ' the query below.
            rn.Checked = True
            rb.Checked = True

            connect()

            Dim com As SqlCommand = New SqlCommand("CashierCollection_Report", conn)
            com.CommandType = CommandType.StoredProcedure

            ' The value handed to AddWithValue is overwritten on the next line, so the parameter
            ' carries inPosFrom.
            com.Parameters.AddWithValue("@inPosFrom", SqlDbType.VarChar)
            com.Parameters("@inPosFrom").Value = inPosFrom

            com.Parameters.AddWithValue("@PosNumTo", SqlDbType.VarChar)
            com.Parameters("@PosNumTo").Value = inPosTo

            ' VB converts the string to a Date for this comparison. At 01/JAN/9998 the parameter
            ' is left out, so the procedure must cope with it being absent.
            If inDateFrom <> "01/JAN/9998" Then
                com.Parameters.AddWithValue("@inDateFrom", SqlDbType.DateTime)
                com.Parameters("@inDateFrom").Value = inDateFrom
            End If

            If inDateTo <> "01/JAN/9998" Then
                com.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
                com.Parameters("@DateTo").Value = inDateTo
            End If

            com.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            com.Parameters("@flag").Value = dataField

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = com
            ' The grid is bound to the whole DataSet, so DataMember must name this same table.
            da.Fill(ds, "Collection_Master")
            DataGridView1.DataMember = "Collection_Master"
            DataGridView1.DataSource = ds

        Catch ex As Exception
            ' Any failure, including in connect or Fill, only shows a message, and the grid keeps
            ' whatever it had.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' On a form shown with ShowDialog, setting DialogResult hides it and returns OK. No row
        ' value is copied here, unlike the Enter path in the grid.
        Me.DialogResult = Windows.Forms.DialogResult.OK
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
                Case Is = Keys.Enter
                    ' KeyUp also reruns the query on every key release, so Enter queries twice.
                    RetrieveAndFillDS()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Is = Keys.Enter
                ' From here on, any error, such as no current row, is skipped and the next line
                ' runs.
                On Error Resume Next
                If Me.DataGridView1.RowCount > 0 Then
                    ' Copies the first cell of the highlighted row into supp_code and answers Yes
                    ' rather than OK, so the caller can tell a keyboard pick from a double-click
                    ' or OK button.
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    Me.DialogResult = Windows.Forms.DialogResult.Yes


                End If

        End Select
    End Sub

    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        ' Every key release requeries, so the grid follows the text as it is typed.
        RetrieveAndFillDS()
    End Sub

    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged

        Try
            If rc.Checked = True Then
                ' Mode 1; rn sets mode 2. Either change requeries.
                NewFlag = "1"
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
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged

        Try
            ' With search text 12, this mode gives 12% (starts with). re gives %12 (ends with) and
            ' rm gives %12% (contains), read as SQL LIKE wildcards.
            If rb.Checked = True Then
                LNewtxtFind = ""
                RNewtxtFind = "%"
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
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same command as Load and adds the search pattern. Each call creates a new DataSet
    ''' and replaces the previous grid binding.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try
            connect()

            Dim com As SqlCommand = New SqlCommand("CashierCollection_Report", conn)
            com.CommandType = CommandType.StoredProcedure
            com.Parameters.AddWithValue("@ShiftNumFrom", SqlDbType.VarChar)
            ' Empty text in prefix mode yields just %, which as a LIKE pattern matches any value.
            com.Parameters("@ShiftNumFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind


            com.Parameters.AddWithValue("@PosNumFrom", SqlDbType.VarChar)
            ' Gets the same pattern as @ShiftNumFrom, so one box searches both.
            com.Parameters("@PosNumFrom").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            com.Parameters.AddWithValue("@inPosFrom", SqlDbType.VarChar)
            com.Parameters("@inPosFrom").Value = inPosFrom

            com.Parameters.AddWithValue("@PosNumTo", SqlDbType.VarChar)
            com.Parameters("@PosNumTo").Value = inPosTo

            ' The same 01/JAN/9998 rule as in Load decides whether each date is sent.
            If inDateFrom <> "01/JAN/9998" Then
                com.Parameters.AddWithValue("@inDateFrom", SqlDbType.DateTime)
                com.Parameters("@inDateFrom").Value = inDateFrom
            End If

            If inDateTo <> "01/JAN/9998" Then
                com.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
                com.Parameters("@DateTo").Value = inDateTo
            End If

            com.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            com.Parameters("@flag").Value = dataField

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = com
            da.Fill(ds, "Collection_Master")
            DataGridView1.DataMember = "Collection_Master"
            DataGridView1.DataSource = ds

        Catch ex As Exception
            ' Because each handler calls this method, a failed requery shows its message here and
            ' the old grid contents stay.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
