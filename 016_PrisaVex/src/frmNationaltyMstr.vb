' Maintains the nationality master table HR_NAT_MASTER through this form. The grid lists every
' row. Double-clicking a row copies its code and name into the two text boxes and stores its trn
' key. Save inserts or updates depending on that key, and Delete removes the row it names. The trn
' field acts as the mode switch: 0 means a new entry and a positive value means a loaded record.
' Each save or delete refills dset, the grid's source, and then resets trn to 0. Every database
' step opens the shared conn through connect() and closes it afterwards.
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient



Public Class frmNationaltyMstr

    ''' <summary>
    ''' When smode is True and no record is loaded, Save looks up trn from the typed code first, and
    ''' ValidateData skips its duplicate check.
    ''' </summary>
    Dim uflag As Boolean, smode As Boolean
    ''' <summary>
    ''' Key of the loaded row: 0 means Save inserts and Delete does nothing; a positive value means
    ''' Save updates that row and Delete removes it.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Backs the grid. fillgrid clears it before refilling, so rows never accumulate across
    ''' reloads.
    ''' </summary>
    Dim dset As New DataSet
    ''' <summary>
    ''' Outcomes of the two emptiness checks in checkempty; both must be True for a save to proceed.
    ''' </summary>
    Dim a1 As Boolean, a2 As Boolean
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    ''' <summary>
    ''' One-based position of the row loaded by refreshdata; one is subtracted again to index the
    ''' table's rows.
    ''' </summary>
    Dim iCurrentRecord As Integer

    Private Sub frmNationaltyMstr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim clock As New Validation
        ' Runs on every close, including through CloseBtn, passing this form's name and the
        ' current user and position ids.
        clock.lockclosing("Nationality Mstr", Code.usr_id, Code.pos_id)
    End Sub

    Private Sub frmNationaltyMstr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        txtNCode.Focus()
        fillgrid()
    End Sub

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub

    Sub CLEARALL()
        Dim cls As New Validation
        cls.ClearControls(New Control() {txtNCode, txtNDesc})
    End Sub

    Sub fillgrid()
        Try
            connect()
            Dim Str As String
            Str = "select code,name,trn from HR_NAT_MASTER  order by name"
            Dim cmdb = New System.Data.SqlClient.SqlCommand(Str, conn)
            ' Clearing first means a reload after insert, update or delete shows only the current
            ' table contents.
            dset.Clear()
            Dim mAdapter = New SqlDataAdapter
            mAdapter.SelectCommand = cmdb
            mAdapter.Fill(dset, "HR_NAT_MASTER")
            DataGridView1.DataMember = "HR_NAT_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Column indexes follow the select list (code, name, trn), so column 2 is the hidden
            ' trn key that the double-click handler still reads.
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' The description is checked only when the code is present, so at most one message appears and
    ''' focus lands on the first empty box.
    ''' </summary>
    Function checkempty() As Boolean
        If txtNCode.Text = "" Then
            MsgBox("Please Enter Nationality Code", "Nationality Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtNCode.Focus()
            a1 = False
        Else
            a1 = True
        End If
        If a1 = True Then
            If txtNDesc.Text = "" Then
                MsgBox("Please Enter Nationality Description.", "Nationality Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtNDesc.Focus()
                a2 = False
            Else
                a2 = True
            End If
        End If
        If a1 = True And a2 = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        ' Commits any pending edit in the focused control before its text is read.
        Validate()
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_NAT_MASTER Where Code = '" & txtNCode.Text.Replace("'", "''") & "'"
            Dim clsval As New Validation
            trn = clsval.RetuValue(sSql, "NUMBER", conn)
        End If
        Try
            check = checkempty()
            If check = True Then
                connect()
                Dim sSql As String = "HR_NAT_Insert"
                ' One batch handles both modes. With @trn = 0 the row is inserted only if no row
                ' already has this code. With @trn > 0 the row with that key is updated. The code
                ' column is never changed by an update, so editing the code of a loaded record has
                ' no effect on the stored row.
                sSql = "if (@trn=0)  " & _
                                    " begin " & _
                                   "if (select count(*) from HR_NAT_MASTER where code=@code)=0 " & _
                                   "begin " & _
                                    "insert into HR_NAT_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) " & _
                                   "end " & _
                                    "end  ;"

                sSql += " if(@trn>0) " & _
                      "begin update HR_NAT_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR" & _
                      " where trn=@trn  end  ;"

                Dim cmd As New SqlCommand(sSql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", txtNCode.Text)
                cmd.Parameters.AddWithValue("@name", txtNDesc.Text.ToUpper)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                cmd.Parameters.AddWithValue("@ROLE", Code.role)
                ' The creation date is sent as text formatted day/full month name/year and is used
                ' only by the insert branch.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                ' The company value is fixed at "01" for every insert and update.
                cmd.Parameters.AddWithValue("@COMPANY", "01")

                ' Runs after the parameters are built but before anything executes. A False result
                ' abandons the save without a message from here; ValidateData shows its own.
                If (ValidateData() = False) Then Exit Sub

                Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
                ' When the insert branch finds the code already present, nothing is written and
                ' the count comes back zero or negative, which is reported as a duplicate.
                If trn = 0 And rowsAffected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtNCode.Focus()
                    Exit Sub
                End If
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                CLEARALL()
                fillgrid()
                ' trn still holds the saved key at this point, so the grid can reselect the
                ' updated row before the state reset below.
                If trn > 0 Then
                    Dim cls As New Validation
                    cls.gridSELECTROW(DataGridView1, trn)
                End If

                ' Resetting here makes the next Save an insert unless another row is loaded first.
                uflag = False
                trn = 0
                change = False
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function ValidateData() As Boolean
        Try
            Dim FLAG As Boolean = False
            connect()
            ' The duplicate pre-check applies only to new entries (trn = 0) in the default mode
            ' with Lock False; updates skip it.
            If smode = False And Lock = False And trn = 0 Then
                Dim sSql As String = "" + _
                                     " select code from HR_NAT_MASTER  " + _
                                     " where code = '" & txtNCode.Text.Replace("'", "''") & "'"
                Dim TRN As String
                Dim CLSVALIDATION As New Validation
                TRN = CLSVALIDATION.RetuValue(sSql, "TEXT", conn)
                ' A non-empty result means the code exists. Exit Function then returns the Boolean
                ' default False, which stops SaveBtn_Click.
                If TRN <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtNCode.Focus()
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
        ' Nothing happens unless a row was loaded by double-click, since only that sets trn above
        ' 0.
        If trn > 0 Then
            Try
                Dim x As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If x = DialogResult.Yes Then
                    connect()
                    Dim sSql As String = "HR_NAT_DELETE"
                    Dim cmd As New SqlCommand(sSql, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    Call fillgrid()
                    ' Cleared after the refill so a later Save inserts instead of targeting the
                    ' deleted key.
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If
            Catch ex As SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Returns False when post_code references this nationality code through ncode, and True when
    ''' it does not. Any exception also yields False, the function's default.
    ''' </summary>
    Function checkused() As Boolean
        Try
            connect()
            Dim str As String
            str = "select code from post_code where ncode=@ncode"
            Dim cmd = New SqlClient.SqlCommand(str, conn)
            cmd.Parameters.AddWithValue("@ncode", txtNCode.Text)
            Dim reder As SqlDataReader = cmd.ExecuteReader
            If reder.HasRows Then
                conn.Close()
                Return False
            Else
                conn.Close()
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    Sub refreshdata()
        On Error Resume Next
        If dset.Tables("HR_NAT_MASTER").Rows.Count > 0 Then
            Call CLEARALL()
            ' The row is chosen by the binding position of the table, not by the grid's current
            ' row. With On Error Resume Next, any failure only leaves a field unset.
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_NAT_MASTER")).Position + 1
            If Not IsDBNull(dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(0)) Then
                txtNCode.Text = dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If
            If Not IsDBNull(dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(1)) Then
                txtNDesc.Text = dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If
            If Not IsDBNull(dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_NAT_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Errors such as a missing current row are skipped silently, leaving the boxes cleared and
        ' trn unchanged.
        On Error Resume Next
        If dset.Tables("HR_NAT_MASTER").Rows.Count > 0 Then
            Call CLEARALL()
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                txtNCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                txtNDesc.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                ' Setting trn switches Save to update mode and enables Delete for this row.
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If
    End Sub
End Class
