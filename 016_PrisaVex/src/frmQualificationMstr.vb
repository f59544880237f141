''' <summary>
''' Maintains qualification codes and names in HR_QUAL_MASTER through a grid and two text boxes.
''' fillgrid loads every row into the shared dataset behind the grid, and a double-click copies a
''' row's code, name and trn into the form. The field trn ties the handlers together: zero means a
''' new entry, so Save inserts, while a positive value is the loaded row's key, so Save updates and
''' Delete removes that row. Save, Delete and New all clear the boxes, reload the grid and reset trn
''' to zero, and closing the form passes the screen name and user to Validation.lockclosing.
''' </summary>
Public Class frmQualificationMstr
    ''' <summary>
    ''' When smode is True, Save first looks up trn by the typed code, and both duplicate-code
    ''' checks are skipped; Load and New set it back to False.
    ''' </summary>
    Dim uflag, smode As Boolean
    ''' <summary>
    ''' Zero for a new entry, otherwise the key of the row loaded from the grid; Save, Delete and
    ''' New reset it to zero when they finish.
    ''' </summary>
    Dim trn As Integer
    ''' <summary>
    ''' When True, ValidateData skips its duplicate check; Load and a successful save set it to
    ''' False.
    ''' </summary>
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Shared by fillgrid, refreshdata and the grid double-click, so all three see the same rows.
    ''' </summary>
    Dim dset As New DataSet
    Dim a1, a2 As Boolean
    Dim check, change As Boolean

    Dim checkusd As Boolean
    ''' <summary>
    ''' One-based position of the current row, set by refreshdata.
    ''' </summary>
    Dim iCurrentRecord As Integer

    Private Sub frmQualificationMstr_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim up As New Validation
        up.lockclosing("Qual. Mstr", usr_id, pos_id)
    End Sub

    Private Sub frmQualificationMstr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        Lock = False
        txtCode.Focus()
        fillgrid()
    End Sub

    Private Sub NewBtn_Click(sender As System.Object, e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()

    End Sub

    Public Sub CLEARALL()
        Dim dv As New Validation
        dv.ClearControls(txtCode, txtName)
    End Sub

    Public Sub fillgrid()
        Try
            connect()
            Dim gridSql As String
            gridSql = "select code,name,trn from HR_QUAL_MASTER"
            Dim oCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(gridSql, conn)
            ' Clearing first stops each reload from adding the same rows again below the previous
            ' ones.
            dset.Clear()
            Dim oData As SqlClient.SqlDataAdapter
            oData = New SqlClient.SqlDataAdapter
            oData.SelectCommand = oCmd
            oData.Fill(dset, "HR_QUAL_MASTER")
            DataGridView1.DataMember = "HR_QUAL_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Columns are reached by index in the select's order: 0 is code, 1 is name, 2 is trn,
            ' which stays hidden but bound so the double-click can still read it.
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the code first and checks the name only when a code is present, so at most one
    ''' message shows and focus goes to the first empty box. It returns True only when both boxes
    ''' are non-empty; a2 keeps its old value when the code is empty, which cannot matter because a1
    ''' is then False.
    ''' </summary>
    Public Function checkempty() As Boolean
        If txtCode.Text = "" Then
            MsgBox("Please Enter Qual. Code", "Qualification. Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtCode.Focus()
            a1 = False
        Else
            a1 = True
        End If
        If a1 = True Then
            If txtName.Text = "" Then
                MsgBox("Please Enter Qual. Description.", "Qualification", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtName.Focus()
                a2 = False
            Else
                a2 = True
            End If
        End If
        If a1 And a2 = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SaveBtn_Click(sender As System.Object, e As System.EventArgs) Handles SaveBtn.Click
        ' Validates the focused control, so txtCode_Validated can show its duplicate warning
        ' before saving goes on.
        Me.Validate()

        ' In smode a typed code that already exists gets its key here, so the batch below takes
        ' the update branch instead of the insert.
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_QUAL_MASTER Where Code = '" & txtCode.Text.Replace("'", "''") & "'"
            Dim dv As New Validation
            trn = dv.RetuValue(sSql, "NUMBER", conn)
        End If
        Try
            check = checkempty()
            If check Then
                connect()

                Dim sSql As String = "HR_QUAL_Insert"
                ' One batch covers both cases. With trn zero it inserts only when no row has the
                ' code; for example, typing an existing code inserts nothing and returns zero
                ' rows. With trn positive it updates the name and audit columns by key and leaves
                ' the code and CREATE_DATE as they were.
                sSql = "if (@trn=0)  begin if (select count(*) from HR_QUAL_MASTER where code=@code)=0 begin insert into HR_QUAL_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end ;"
                sSql = sSql & "if(@trn>0) begin update HR_QUAL_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end  ;"
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sSql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", txtCode.Text)
                ' Names are always stored in upper case.
                cmd.Parameters.AddWithValue("@name", txtName.Text.ToUpper)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                ' Sent as a formatted date string; only the insert branch uses it.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", "01")

                ' The duplicate check runs only for a new entry when neither smode nor Lock is
                ' set, and a duplicate stops the save before the command runs.
                If Not ValidateData() Then
                    conn.Close()
                    Exit Sub
                End If
                Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
                ' Catches a code added between the ValidateData check and the insert, because the
                ' batch then affects zero rows. The row count is not checked for updates.
                If trn = 0 And rowsAffected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtCode.Focus()
                    Exit Sub
                End If
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                ' The grid is reloaded before the saved key is reselected, and the reselect must
                ' run before trn is reset to zero below.
                CLEARALL()
                fillgrid()
                If trn > 0 Then
                    Dim dgrid As New Validation
                    dgrid.gridSELECTROW(DataGridView1, trn)
                End If
                uflag = False
                trn = 0
                Lock = False
                change = False
            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Starts out False, so the early exit on a duplicate returns False; it returns True when no
    ''' check is needed or no row matches, and False on any exception.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            connect()
            If Not smode And Not Lock And trn = 0 Then
                Dim sSql3 As String = " select code from HR_QUAL_MASTER   where code = '" & txtCode.Text.Replace("'", "''") & "'"
                Dim qualcode As String

                Dim dv As New Validation
                qualcode = dv.RetuValue(sSql3, "TEXT", conn)
                If Not qualcode = "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtCode.Focus()
                    Exit Function
                End If

            End If
            ValidateData = True
        Catch ex As Exception
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub DeleteBtn_Click(sender As System.Object, e As System.EventArgs) Handles DeleteBtn.Click
        ' Does nothing unless a row has been loaded from the grid, since only then is trn
        ' positive.
        If trn > 0 Then
            Try
                Dim result As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If result = DialogResult.Yes Then
                    connect()
                    Dim sSql = "HR_QUAL_Delete"
                    Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sSql, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    ' The grid is reloaded before trn and the boxes are cleared, so the deleted
                    ' row disappears and the next Save starts a new entry.
                    fillgrid()
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If
            Catch ex As SqlClient.SqlException
                conn.Close()
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False when post_code has any row whose ncode equals the typed code and True when
    ''' none does; an exception is swallowed and the default False is returned.
    ''' </summary>
    Function checkused() As Boolean
        Try
            connect()
            Dim postSql As String
            postSql = "select code from post_code where ncode=@ncode"
            Dim oCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(postSql, conn)
            oCmd.Parameters.AddWithValue("@ncode", txtCode.Text)
            Dim readerpost As SqlClient.SqlDataReader
            readerpost = oCmd.ExecuteReader()
            If readerpost.HasRows = True Then
                conn.Close()
                Return False
            Else
                conn.Close()
                Return True
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Copies the row at the binding context's current position into the boxes and trn. For
    ''' example, position 0 gives iCurrentRecord 1 and reads row 0. A null column leaves its box
    ''' empty after CLEARALL, and a null trn leaves trn unchanged.
    ''' </summary>
    Public Sub refreshdata()
        On Error Resume Next
        If dset.Tables("HR_QUAL_MASTER").Rows.Count > 0 Then
            CLEARALL()
            Dim numRow As Integer = BindingContext.Item(dset.Tables("HR_QUAL_MASTER")).Position()
            iCurrentRecord = numRow + 1
            If Not IsDBNull(dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(0)) Then
                txtCode.Text = dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If
            If Not IsDBNull(dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(1)) Then
                txtName.Text = dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If
            If Not IsDBNull(dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_QUAL_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If
        End If
    End Sub
    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Close()
    End Sub

    ''' <summary>
    ''' Null checks read the underlying data row, while the values come from the grid cells of the
    ''' current row. Setting trn here makes the next Save an update and allows Delete.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables("HR_QUAL_MASTER").Rows.Count > 0 Then
            CLEARALL()
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                txtCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value

            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                txtName.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value

            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If
    End Sub

    Private Sub txtCode_Validated(sender As Object, e As System.EventArgs) Handles txtCode.Validated
        ' Runs only for a new entry outside smode. It warns and returns focus to the box but does
        ' not block Save itself; ValidateData and the insert guard do that.
        If txtCode.Text <> "" And trn = 0 And Not smode Then

            sSql = " select code from HR_QUAL_MASTER   where code = '" & txtCode.Text.Replace("'", "''") & "'"
            Dim qualcode As String

            Dim dv As New Validation
            qualcode = dv.RetuValue(sSql, "TEXT", conn)
            If Not qualcode = "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtCode.Focus()
                Exit Sub
            Else
            End If

        Else

        End If
    End Sub
End Class
