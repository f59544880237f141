' Maintains the link between grade codes and allowance codes in the hr_grade_allow table and shows
' every pair in a grid. The two code boxes are checked with the shared Validation helper, and
' their display names are filled from hr_grade_master and hr_grade_allow's allowance master.
' Double-clicking a grid row or navigating loads a pair for editing and stores its trn key. Saving
' sends the pair and that key to the HR_GRADE_ALLOW_Insert procedure, which is told whether the
' pair is new or edited. All database work goes through the shared conn opened by connect() and
' closed after each query.
Imports System.Data.SqlClient
Public Class frmGradeAllowanceMstr
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' trn holds the key of the row loaded for editing; 0 means the form is entering a new pair,
    ''' which is what Save and its messages test.
    ''' </summary>
    Dim trn As Integer, change As Integer
    Dim check As Boolean
    Dim check2 As Boolean
    ''' <summary>
    ''' Filled by fillgrid and read by the grid, refreshdata and the navigation buttons, so all of
    ''' them see the same "HR_grade_allow" table.
    ''' </summary>
    Dim dset As DataSet = New DataSet
    Dim a1, a2 As Boolean
    Dim CHECKUSED As Boolean
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' Resets the form to a blank new entry: the cleared boxes and trn = 0 together make the next
    ''' save an insert.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs)
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = 0
        fillgrid()
    End Sub
    Public Sub CLEARALL()
        Dim Vl As New Validation
        Vl.ClearForm(Me)
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: the required-field check, then the duplicate check for new pairs
    ''' only, then the procedure call and the grid refresh.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Try
            check = checkempty()
            If check Then
                ' The duplicate check is skipped when editing (trn <> 0), so re-saving a loaded
                ' pair unchanged is not refused as a duplicate.
                If trn = 0 Then
                    check2 = checkthere()
                    If check2 = False Then
                        MsgBox("This Allowance To This Grade Is Already There", "Bublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
                connect()
                Dim str1 As String = "HR_GRADE_ALLOW_Insert"
                Dim cmd As New SqlCommand(str1, conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@grade", TextBox1.Text)
                cmd.Parameters.AddWithValue("@allow", TextBox3.Text)
                ' The procedure receives trn as well, so trn = 0 marks a new pair and any other
                ' value names the row being edited.
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", companyid)
                cmd.ExecuteNonQuery()
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                CLEARALL()

                ' CLEARALL does not reset trn, so it is set back to 0 here; otherwise the next
                ' entry would be sent with the previous row's key.
                fillgrid()
                trn = 0
                change = 0
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when no row has this grade and allowance pair, and False when one exists. On a
    ''' SqlException, nothing assigns the function's result, so it stays at the Boolean default
    ''' False and Save reports a duplicate.
    ''' </summary>
    Function checkthere() As Boolean
        Try
            connect()
            Dim str1 As String = "select * from hr_grade_allow where grade=@grade and allow=@allow"
            Dim cmd1 As SqlCommand = New SqlCommand(str1, conn)
            cmd1.Parameters.AddWithValue("@grade", TextBox1.Text)
            cmd1.Parameters.AddWithValue("@allow", TextBox3.Text)
            Dim dr1 As SqlDataReader = cmd1.ExecuteReader()
            If (dr1.HasRows) Then
                conn.Close()
                checkthere = False
                Exit Function
            End If
            conn.Close()
            checkthere = True
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    Sub fillgrid()
        Try
            connect()
            ' The column order matters: the grid code below reads cells 0, 1 and 2 as grade,
            ' allowance and trn.
            Dim str As String = "select Grade,Allow as [Allowance],trn from HR_grade_allow"
            Dim cmd As New SqlCommand(str, conn)
            ' Clearing the dataset before filling it stops repeated refreshes from appending the
            ' same rows again.
            dset.Clear()
            Dim dp As New SqlDataAdapter
            dp.SelectCommand = cmd
            dp.Fill(dset, "HR_grade_allow")
            DataGridView1.DataMember = "HR_grade_allow"
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns.Item(0).Width = 300
            DataGridView1.Columns.Item(1).Width = 300
            ' trn is kept in the grid but hidden, so it can still be read by double-clicking a
            ' row.
            DataGridView1.Columns.Item(2).Visible = False
        Catch sq As SqlException
            MsgBox(sq.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The allowance box is checked only if the grade box is filled, so the user sees at most one
    ''' message per save and focus goes to the first empty box.
    ''' </summary>
    Function checkempty() As Boolean
        If TextBox1.Text = "" Then
            MsgBox("Please Enter Grade Code", "Grade Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            TextBox1.Focus()
            a1 = False
        Else
            a1 = True
        End If
        If a1 Then

            If TextBox3.Text = "" Then
                MsgBox("Please Enter Allowance Code", "Allowance Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                TextBox3.Focus()
                a2 = False
            Else
                a2 = True
            End If
        End If
        If (a1 = True And a2 = True) Then
            checkempty = True
        Else
            checkempty = False
        End If
    End Function

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Any error while reading the row, such as the user double-clicking with no current row,
        ' is skipped and the load continues with the next statement.
        On Error Resume Next
        If (Me.dset.Tables("HR_grade_allow").Rows.Count > 0) Then
            CLEARALL()
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)) = True Then
                Me.TextBox1.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
                ' Assigning Text from code does not raise Validated, so it is called directly to
                ' check the code and fill its display name.
                TextBox1_Validated(TextBox1, New System.EventArgs())
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(1)) = True Then
                Me.TextBox3.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
                TextBox3_Validated(TextBox3, New System.EventArgs())
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(2)) = True Then
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the row at the table's binding position. For example, position 0 gives iCurrentRecord
    ''' 1 and reads Rows(0). It uses the table's own row order, not the grid's sort.
    ''' </summary>
    Sub refreshdata()

        If (dset.Tables("HR_grade_allow").Rows.Count > 0) Then
            CLEARALL()
            ' iCurrentRecord is one-based, so each read below subtracts 1 to get the row index.
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_grade_allow")).Position + 1
            If Not IsDBNull(dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(0)) = True Then
                Me.TextBox1.Text = dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(0)
                TextBox1_Validated(TextBox1, New System.EventArgs())
            End If
            If Not IsDBNull(dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(1)) = True Then
                Me.TextBox3.Text = dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(1)
                TextBox3_Validated(TextBox3, New System.EventArgs())
            End If
            If Not IsDBNull(dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(2)) = True Then
                trn = dset.Tables("HR_grade_allow").Rows(iCurrentRecord - 1)(2)
            End If
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs)
        If uflag Then
            If (dset.Tables("HR_grade_allow").Rows.Count > 0) Then
                Me.BindingContext(dset.Tables("HR_grade_allow")).Position = 0
                Call refreshdata()
            End If
        End If
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs)
        If uflag Then
            If (dset.Tables("HR_grade_allow").Rows.Count > 0) Then
                Me.BindingContext(dset.Tables("HR_grade_allow")).Position = dset.Tables("HR_grade_allow").Rows.Count - 1
                Call refreshdata()
            End If
        End If
    End Sub
    Private Sub Button13_Click(sender As Object, e As EventArgs)
        If uflag Then
            If (dset.Tables("HR_grade_allow").Rows.Count > 0) Then
                ' Steps the shared position back by one, then refreshdata loads whichever row the
                ' currency manager now points at.
                Me.BindingContext(dset.Tables("HR_grade_allow")).Position -= 1
                Call refreshdata()
            End If
        End If
    End Sub
    Private Sub Button14_Click(sender As Object, e As EventArgs)
        If uflag Then
            If (dset.Tables("HR_grade_allow").Rows.Count > 0) Then
                Me.BindingContext(dset.Tables("HR_grade_allow")).Position += 1
                Call refreshdata()
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            ' Space opens the grade lookup popup instead of typing a space.
            Case Keys.Space
                Dim p As New Validation
                ' Setting Text raises TextChanged, which clears TextBox2, so the name must be
                ' assigned after the code and not before.
                TextBox1.Text = p.POPUP("GRADE")
                TextBox2.Text = supp_name
        End Select
    End Sub
    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        Dim p As New Validation
        TextBox1.Text = p.POPUP("GRADE")
        TextBox2.Text = supp_name
    End Sub
    Private Sub TextBox1_Validated(sender As Object, e As EventArgs) Handles TextBox1.Validated
        If TextBox1.Text <> "" Then
            Dim p As New Validation
            ' Checks the typed code through valid_Entry. A failed check empties the box and keeps
            ' focus there, so an unknown code cannot stay in the field.
            Dim result As Boolean = p.valid_Entry("GRADE", TextBox1.Text, "sc_mast", "NAME", "code")
            If result = False Then
                MsgBox("Wrong Grade Code", "Grade Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                TextBox1.Text = ""
                TextBox1.Focus()
            Else
                selectgradename()
            End If

        End If
    End Sub

    Sub selectgradename()
        Try
            connect()
            ' Reads only the first matching row, and TextBox2 is left unchanged when no row
            ' matches or its name is NULL.
            Dim str As String = "select name from hr_grade_master where code=@code"
            Dim cmd As New SqlCommand(str, conn)
            cmd.Parameters.AddWithValue("@code", TextBox1.Text)
            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader
            If (dr.HasRows) Then
                dr.Read()
                If Not (IsDBNull(dr.GetValue(0))) Then
                    TextBox2.Text = dr.GetValue(0)
                End If
            End If
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    Sub selectalloname()
        Try
            connect()
            Dim str As String = "select name from hr_allo_master where code=@code"
            Dim cmd As New SqlCommand(str, conn)
            cmd.Parameters.AddWithValue("@code", TextBox3.Text)
            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader
            If (dr.HasRows) Then
                dr.Read()
                If Not (IsDBNull(dr.GetValue(0))) Then
                    TextBox4.Text = dr.GetValue(0)
                End If
            End If
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Any edit to the grade code drops the stale name until the code is validated or picked
        ' again.
        TextBox2.Text = ""
    End Sub

    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim p As New Validation
                TextBox3.Text = p.POPUP("ALLO")
                TextBox4.Text = supp_name
        End Select
    End Sub
    Private Sub TextBox3_DoubleClick(sender As Object, e As EventArgs) Handles TextBox3.DoubleClick
        Dim p As New Validation
        TextBox3.Text = p.POPUP("ALLO")
        TextBox4.Text = supp_name
    End Sub
    Private Sub TextBox3_Validated(sender As Object, e As EventArgs) Handles TextBox3.Validated
        If TextBox3.Text <> "" Then
            Dim p As New Validation
            ' Uses the same check as the grade box, with the "ALLO" lookup type. On success,
            ' selectalloname fills TextBox4.
            Dim result As Boolean = p.valid_Entry("ALLO", TextBox3.Text, "sc_mast", "NAME", "code")
            If result = False Then
                MsgBox("Wrong Allowance Code", "Allowance Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                TextBox3.Text = ""
                TextBox3.Focus()
            Else
                selectalloname()
            End If

        End If
    End Sub
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ' Clears the allowance name whenever its code changes, in the same way as the grade box.
        TextBox4.Text = ""
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click

    End Sub

End Class
