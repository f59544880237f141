' An employee lookup dialog searches HR_EMPLOYEE by employee number, full name, CPR or all three,
' and shows the matches in DataGridView1. Each change to TXTFIND and each newly checked radio
' button reruns find. find builds a LIKE query for the chosen column, refills the shared DataSet
' and rebinds the grid to it. Enter, a double-click or OK close the dialog with OK only when a row
' is selected. Escape closes the form and Alt+C sets Cancel.
Imports System.Data.SqlClient

Public Class pop_find_employee
    Dim dset As New DataSet
    Dim connection As SqlConnection
    Dim sql As String
    ''' <summary>
    ''' Name search is used until a radio button changes it.
    ''' </summary>
    Dim Scolumn As SearchColumn = SearchColumn._Name

    Private Sub Cus_List_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' find exits early while connection is Nothing, so typing before the form loads does
        ' nothing.
        connection = GetConnection(60)
        TXTFIND.Text = ""

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        btn_ok_Click(sender, New System.EventArgs())
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled keeps the grid's default Enter behaviour from running
                ' before OK is checked.
                e.Handled = True
                btn_ok_Click(sender, New System.EventArgs())
            Case Keys.Escape
                btn_close_Click(sender, New System.EventArgs())
        End Select

        Select Case e.Alt
            Case True
                Select Case e.KeyCode
                    Case Keys.C
                        DialogResult = Windows.Forms.DialogResult.Cancel
                End Select
        End Select

    End Sub

    Private Sub Cus_List_Help_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.TXTFIND.Focus()
    End Sub

    Sub find()
        Try
            If IsNothing(connection) Then
                Exit Sub
            End If
            Select Case Scolumn
                Case SearchColumn._Code
                    sql = "select Emp_no,  FULLNAME, CPR from HR_EMPLOYEE where Emp_no like @find"
                Case SearchColumn._Name
                    sql = "select Emp_no,  FULLNAME, CPR from HR_EMPLOYEE where FULLNAME like @find"
                ' _Mobile actually searches the CPR column.
                Case SearchColumn._Mobile
                    sql = "select Emp_no,  FULLNAME, CPR from HR_EMPLOYEE where CPR like @find"
                Case SearchColumn._any
                    sql = "select Emp_no,  FULLNAME, CPR from HR_EMPLOYEE where Emp_no like @find or FULLNAME like @find or CPR like @find"

            End Select


            Dim command As SqlCommand = New SqlCommand(sql, connection)
            ' The text is wrapped in % so it matches anywhere: typing 12 gives %12%, which matches
            ' Emp_no 3120. Any % or _ the user types also acts as a wildcard.
            command.Parameters.AddWithValue("@find", "%" & TXTFIND.Text & "%")
            ' Clearing the rows first makes the fill replace the old results instead of adding to
            ' them.
            dset.Clear()
            Dim adapter As SqlDataAdapter = New SqlDataAdapter
            adapter.SelectCommand = command
            adapter.Fill(dset, "HR_EMPLOYEE")
            DataGridView1.DataMember = "HR_EMPLOYEE"
            DataGridView1.DataSource = dset

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged

        find()

    End Sub

    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged, RadioButton1.CheckedChanged, rd_any.CheckedChanged
        ' Switching options raises this event for both the cleared and the newly checked button.
        ' Only the checked one reruns the search.
        If sender.checked = True Then


            ' The window handle identifies which radio button raised the event.
            Select Case sender.handle
                Case rn.Handle
                    Scolumn = SearchColumn._Name
                Case rc.Handle
                    Scolumn = SearchColumn._Code
                Case RadioButton1.Handle
                    Scolumn = SearchColumn._Mobile
                Case rd_any.Handle
                    Scolumn = SearchColumn._any
            End Select
            find()
        End If

    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' With no selected row the dialog stays open.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Enum SearchColumn
        _Name = 0
        _Code = 1
        _Mobile = 2
        _any = 3
    End Enum

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click

        Me.Close()

    End Sub
End Class
