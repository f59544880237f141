Public Class frmStepsMstr
    ''' <summary>
    ''' smode and Lock are read elsewhere: Save looks up trn by grade only when smode is True, and
    ''' ValidateData checks for duplicates only when both are False. Load and New reset smode to
    ''' False.
    ''' </summary>
    Dim uflag, smode As Boolean
    ''' <summary>
    ''' trn is the key of the row loaded into the fields. 0 means nothing is loaded, so Save adds a
    ''' record. A positive value makes Save report an update and enables Delete.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' This DataSet holds the HR_STEPS_DETAIL table that fillgrid, refreshdata and the grid
    ''' double-click all read. Every fill reuses the same table.
    ''' </summary>
    Private dset As New DataSet
    Dim check, change, checkusd As Boolean
    ''' <summary>
    ''' This is a 1-based position: the binding position plus one. It is turned back into a 0-based
    ''' row index with iCurrentRecord - 1.
    ''' </summary>
    Dim iCurrentRecord As Integer

    Private Sub frmStepsMstr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim v As New Validation
        ' Passes the form title and the current user and position ids to lockclosing when the form
        ' closes.
        v.lockclosing("Steps Mstr", usr_id, pos_id)
    End Sub
    Private Sub frmStepsMstr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The fields are cleared and the flags reset before the grid is filled, so no earlier
        ' values show next to fresh data.
        Call CLEARALL()
        smode = False
        Lock = False
        txtGCode.Focus()
        Call fillgrid()
    End Sub
    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        smode = False
        Call CLEARALL()
        uflag = False
        ' Nothing assigned to an Integer gives 0, so the next Save adds a new record.
        trn = Nothing
        change = False
        Call fillgrid()
    End Sub
    Public Sub CLEARALL()
        Dim v As New Validation
        Call v.ClearControls(txtGCode, txtGDesc, txtIncrement, txtIncName)
    End Sub
    Public Sub fillgrid()
        Try

            '-----------------------fill Data in Grid
            connect()

            Dim sSql As String = "select Grade, Step, Step_Name,trn  from HR_STEPS_DETAIL"
            Dim dcom As New SqlClient.SqlCommand(sSql, conn)

            ' The old rows are emptied first so that a refill replaces the previous result rather
            ' than adding to it.
            dset.Clear()
            Dim SDA As New SqlClient.SqlDataAdapter
            SDA.SelectCommand = dcom
            SDA.Fill(dset, "HR_STEPS_DETAIL")
            ' DataMember names the table inside dset that DataSource exposes, so the grid shows
            ' HR_STEPS_DETAIL and not the DataSet's list of tables.
            DataGridView1.DataMember = ("HR_STEPS_DETAIL")
            DataGridView1.DataSource = dset

            conn.Close()

            ' Columns exist only after binding, so trn can be hidden only here. It stays in the
            ' row data, and the double-click handler reads it from cell 3.
            DataGridView1.Columns("trn").Visible = False
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Me.Validate()
        ' Nothing is loaded, but the search mode is on, so the existing trn for this grade is
        ' fetched. The save then goes to that grade's row.
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_STEPS_DETAIL Where Grade = '" & txtGCode.Text.Replace("'", "''") & "'"
            Dim v As New Validation
            trn = v.RetuValue(sSql, "NUMBER", conn)
        End If
        '---------------
        Try
            ' Nothing is written unless the grade code is filled in.
            check = CheckEmpty()
            If check = True Then
                connect()
                Dim procedureName As String = "HR_STEPS_DETAIL_Insert"
                Dim sqlcommand As SqlClient.SqlCommand
                sqlcommand = New SqlClient.SqlCommand(procedureName, conn)
                sqlcommand.CommandType = CommandType.StoredProcedure

                sqlcommand.Parameters.AddWithValue("@Grade", txtGCode.Text)
                sqlcommand.Parameters.AddWithValue("@Step", txtIncrement.Text)
                sqlcommand.Parameters.AddWithValue("@Step_name", txtIncName.Text.ToUpper())
                ' The same procedure serves both add and update, and trn decides which one
                ' happens. For example, trn = 0 gives the "Added" message, and trn = 12 gives
                ' "Updated".
                sqlcommand.Parameters.AddWithValue("@trn", trn)

                sqlcommand.ExecuteNonQuery()
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                Call CLEARALL()
                Call fillgrid()

                '--------get the selected row from users privilage table
                If trn > 0 Then
                    Dim v As New Validation
                    v.gridSELECTROW(DataGridView1, trn)
                End If
                '------end get selected row
                uflag = False
                ' Resetting the state means the next Save adds a new record unless a row is loaded
                ' again.
                trn = 0
                Lock = False
                change = False
            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True, except when smode and Lock are both False and the code lookup finds a row.
    ''' Errors also return False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            connect()
            If smode = False And Lock = False Then
                Dim sSql As String = " select code from HR_STEPS_DETAIL   where code = '" & txtGCode.Text.Replace("'", "''") & "'"
                Dim v As New Validation
                Dim PK As String = v.RetuValue(sSql, "TEXT", conn)
                ' A non-empty result means the code already exists, so the check fails and focus
                ' goes back to the code box.
                If PK <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtGCode.Focus()
                    Exit Function
                End If
            End If
            Return True

        Catch ex As Exception
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function
    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        ' Delete works only on a row loaded through the grid or refreshdata, which set trn.
        If trn > 0 Then
            '--------check if an employee use this grade code before deleting
            sSql = "select Emp_No from HR_EMPLOYEE where Grade_No='" & txtGCode.Text.Replace("'", "''") & "'"
            Dim v As New Validation
            If v.RetuValue(sSql, "TEXT", conn) <> "" Then
                MsgBox("Sorry This Code Is Already Used in Employee Master.So Deletion not Allowed.", _
                       "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtGCode.Focus()
                Exit Sub
            End If
            '------------------end employee check
            Try
                Dim response As DialogResult
                ' Nothing is deleted unless the user answers Yes.
                response = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If response = DialogResult.Yes Then
                    connect()
                    Dim procedureName As String = "HR_STEPS_DELETE"
                    Dim sqlcommand As SqlClient.SqlCommand
                    sqlcommand = New SqlClient.SqlCommand(procedureName, conn)

                    sqlcommand.CommandType = CommandType.StoredProcedure
                    sqlcommand.Parameters.AddWithValue("@trn", trn)
                    sqlcommand.ExecuteNonQuery()
                    conn.Close()
                    ' After the delete, the grid is refilled and trn reset to 0, so the cleared
                    ' form no longer points at the deleted row.
                    Call fillgrid()
                    trn = 0
                    Call CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    Public Sub refreshdata()
        ' Any error here, such as the table not existing yet, skips to the next statement instead
        ' of stopping.
        On Error Resume Next
        If dset.Tables("HR_STEPS_DETAIL").Rows.Count > 0 Then
            CLEARALL()
            ' Reads the current position of the table's binding. For example, position 0 gives
            ' iCurrentRecord 1, which reads Rows(0).
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_STEPS_DETAIL")).Position + 1

            ' Items 0 to 3 follow the SELECT order: Grade, Step, Step_Name, trn. A DBNull value
            ' leaves the cleared field empty.
            If IsDBNull(dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(0)) = False Then
                Me.txtGCode.Text = dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(0)
            End If
            If IsDBNull(dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(1)) = False Then
                Me.txtIncrement.Text = dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(1)
            End If
            If IsDBNull(dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(2)) = False Then
                Me.txtIncName.Text = dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(2)
            End If

            If IsDBNull(dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(3)) = False Then
                trn = dset.Tables("HR_STEPS_DETAIL").Rows(iCurrentRecord - 1).Item(3)
            End If
        End If
    End Sub
    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Loads the clicked grid row into the fields and sets trn, so Save updates that row and
        ' Delete can remove it. Errors are skipped statement by statement.
        On Error Resume Next
        If dset.Tables("HR_STEPS_DETAIL").Rows.Count > 0 Then
            Call CLEARALL()
            ' Each column is checked for DBNull on the underlying DataRow before the grid cell is
            ' cast to String.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) = False Then
                Me.txtGCode.Text = CType(Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(0).Value,  _
                                                      System.String)
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) = False Then
                Me.txtIncrement.Text = CType(Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(1).Value,  _
                                                      System.String)
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) = False Then
                Me.txtIncName.Text = CType(Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(2).Value,  _
                                                      System.String)
            End If

            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(3)) = False Then
                ' Cell 3 is the hidden trn column, converted to Int32 to match the trn field.
                Me.trn = CType(Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(3).Value,  _
                                                      System.Int32)
            End If
        End If
    End Sub
    Private Sub txtGCode_DoubleClick(sender As Object, e As EventArgs) Handles txtGCode.DoubleClick
        Dim v As New Validation
        ' The code comes from the GRADE popup. The description takes whatever supp_name holds once
        ' the popup returns.
        txtGCode.Text = v.POPUP("GRADE")
        txtGDesc.Text = supp_name
    End Sub
    Private Sub txtGCode_Validated(sender As Object, e As EventArgs) Handles txtGCode.Validated

    End Sub

    ''' <summary>
    ''' Only the grade code is required. The step and step name are not checked before saving.
    ''' </summary>
    Public Function CheckEmpty() As Boolean
        Try
            CheckEmpty = False
            If txtGCode.Text = "" Then
                MsgBox("Please Enter Steps Code", "Steps Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtGCode.Focus() : Exit Function
            End If

            '----------------------------
            Return True
        Catch ex As Exception
            CheckEmpty = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub txtGCode_TextChanged(sender As Object, e As EventArgs) Handles txtGCode.TextChanged

    End Sub

    ''' <summary>
    ''' The Space key opens the same grade popup as a double-click and fills the code and
    ''' description the same way.
    ''' </summary>
    Private Sub txtGCode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGCode.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim v As New Validation
                txtGCode.Text = v.POPUP("GRADE")
                txtGDesc.Text = supp_name
        End Select
    End Sub
End Class
