' Shows a lookup dialog that fills a grid from the "Bill_Report" stored procedure and lets the
' user narrow it with a search box. The caller sets the public fields before showing the form:
' Load runs the procedure once without search parameters, and every later refresh goes through
' RetrieveAndFillDS. That method wraps the trimmed search text in the prefix and suffix chosen by
' the rb, re and rm radio buttons. The dialog closes with OK from a double-click or the OK button,
' Yes from Enter on a row, and Cancel from the Cancel button.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class frmBill_Report_help

    Public flag As String
    Public shiftDate As Date
    Public BillNo As String
    Public PosNo As String
    Public ShiftNo As String
    ''' <summary>
    ''' Prefix and suffix placed around the search text; rb, re and rm switch between "" and "%" for
    ''' each side.
    ''' </summary>
    Private LNewtxtFind As String
    Private RNewtxtFind As String
    Private NewFlag As String

    Private Sub frmBill_Report_help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LNewtxtFind = ""
            RNewtxtFind = ""
            NewFlag = "1"
            ' If these buttons were not already checked, their CheckedChanged handlers fire here.
            ' They set NewFlag to "2" and the wildcards to "" and "%", and run a filtered search
            ' before the unfiltered query below replaces the grid.
            rn.Checked = True
            rb.Checked = True
            connect()
            Dim cmdl As New SqlCommand("Bill_Report", conn)
            cmdl.CommandType = CommandType.StoredProcedure
            cmdl.Parameters.AddWithValue("@BillDate", SqlDbType.DateTime)
            ' The date goes to the procedure as text formatted with GlobalDatedFromat, replacing
            ' the value given to AddWithValue above.
            cmdl.Parameters("@BillDate").Value = Format(shiftDate, GlobalDatedFromat)

            cmdl.Parameters.AddWithValue("@BillNo", SqlDbType.VarChar)
            cmdl.Parameters("@BillNo").Value = BillNo
            cmdl.Parameters.AddWithValue("@PosNo", SqlDbType.VarChar)
            cmdl.Parameters("@PosNo").Value = PosNo
            cmdl.Parameters.AddWithValue("@ShiftNo", SqlDbType.VarChar)
            cmdl.Parameters("@ShiftNo").Value = ShiftNo
            cmdl.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            cmdl.Parameters("@flag").Value = flag

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmdl
            da.Fill(ds, "Table")
            ' Each query builds a new DataSet, so the grid shows only the latest result table.
            DataGridView1.DataMember = "Table"
            DataGridView1.DataSource = ds
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Setting DialogResult on a modal form closes it, so a double-click accepts the current
        ' selection.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.DoubleClick
        RetrieveAndFillDS()
    End Sub

    ''' <summary>
    ''' Enter also raises KeyUp, which queries again, so Enter runs the search twice.
    ''' </summary>
    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    RetrieveAndFillDS()
                Case Else

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Errors in the rest of this handler are ignored, for example when there is no
                ' current row.
                On Error Resume Next
                If DataGridView1.RowCount > 0 Then
                    supp_code = DataGridView1.CurrentRow.Cells(0).Value
                    ' Yes rather than OK lets the caller tell a keyboard pick, which also stores
                    ' the first cell in supp_code, from the OK button or a double-click.
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Every key release in the box re-queries, including keys that do not change the text.
    ''' </summary>
    Private Sub txtFind_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyUp
        RetrieveAndFillDS()
    End Sub

    Private Sub rc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged
        Try
            ' CheckedChanged fires on both the button being cleared and the one being set; this
            ' check keeps only the newly checked button's handler acting.
            If rc.Checked = True Then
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
            If rb.Checked = True Then
                ' With rb the text is used as a prefix: typing "12" sends "12%".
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
                ' With re the text is used as a suffix: "12" becomes "%12".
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
                ' With rm the text may appear anywhere: "12" becomes "%12%".
                LNewtxtFind = "%"
                RNewtxtFind = "%"
                RetrieveAndFillDS()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats Load's query but adds five search parameters that all carry the same wrapped text.
    ''' Any error is shown in a message box and leaves the grid as it was.
    ''' </summary>
    Private Sub RetrieveAndFillDS()
        Try
            connect()
            Dim cmdl As New SqlCommand("Bill_Report", conn)
            cmdl.CommandType = CommandType.StoredProcedure
            cmdl.Parameters.AddWithValue("@BillDate", SqlDbType.DateTime)
            cmdl.Parameters("@BillDate").Value = Format(shiftDate, GlobalDatedFromat)

            cmdl.Parameters.AddWithValue("@BillNo", SqlDbType.VarChar)
            cmdl.Parameters("@BillNo").Value = BillNo

            cmdl.Parameters.AddWithValue("@myBillNo", SqlDbType.VarChar)
            ' An empty box with rb selected sends just "%".
            cmdl.Parameters("@myBillNo").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind


            cmdl.Parameters.AddWithValue("@PosNo", SqlDbType.VarChar)
            cmdl.Parameters("@PosNo").Value = PosNo

            cmdl.Parameters.AddWithValue("@myPosNo", SqlDbType.VarChar)
            cmdl.Parameters("@myPosNo").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind


            cmdl.Parameters.AddWithValue("@ShiftNo", SqlDbType.VarChar)
            cmdl.Parameters("@ShiftNo").Value = ShiftNo

            cmdl.Parameters.AddWithValue("@myShiftNo", SqlDbType.VarChar)
            cmdl.Parameters("@myShiftNo").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind


            cmdl.Parameters.AddWithValue("@userName", SqlDbType.VarChar)
            ' @userName receives the search pattern, not a stored user value, exactly like
            ' @myuserName below.
            cmdl.Parameters("@userName").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            cmdl.Parameters.AddWithValue("@myuserName", SqlDbType.VarChar)
            cmdl.Parameters("@myuserName").Value = LNewtxtFind & txtFind.Text.Trim & RNewtxtFind

            cmdl.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            cmdl.Parameters("@flag").Value = flag

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            da.SelectCommand = cmdl
            da.Fill(ds, "Table")
            DataGridView1.DataMember = "Table"
            DataGridView1.DataSource = ds
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
