' Keeps a list of religion codes and names in HR_REL_MASTER, using two text boxes and a grid bound
' to a DataSet. The hidden trn key of the row loaded into the form decides what Save and Delete
' do: 0 means Save adds a row and Delete does nothing, and above 0 means Save updates that row and
' Delete can remove it. Double-clicking a grid row fills the boxes and trn. After a save or delete
' the form is cleared, the grid is reloaded and trn goes back to 0, as it also does on New.
Imports System.Data.SqlClient
Public Class frmReligionMstr


    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the row currently loaded into the form, or 0 when none is loaded; Save, Delete and
    ''' the duplicate check all branch on it.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Created once for the form and reused: fillgrid clears and refills its HR_REL_MASTER table,
    ''' and refreshdata and the double-click handler read from it.
    ''' </summary>
    Dim dset As New DataSet
    Dim a1 As Boolean
    Dim a2 As Boolean
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' Every close of the form passes its label, usr_id and pos_id to Validation.lockclosing,
    ''' including a close through CloseBtn.
    ''' </summary>
    Private Sub frmReligionMstr_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim x As New Validation
        x.lockclosing("Relegion Mstr", usr_id, pos_id)
    End Sub

    Private Sub frmReligionMstr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        Lock = False
        txtRelCode.Focus()
        fillgrid()
    End Sub
    Private Sub NewBtn_Click(sender As Object, e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub


    Sub CLEARALL()
        Dim x As New Validation
        x.ClearControls(txtRelCode, txtRelName)

    End Sub

    Public Sub fillgrid()

        Try
            connect()
            Dim sql As String = "select code,name,trn from HR_REL_MASTER"
            Dim p As New SqlClient.SqlCommand(sql, conn)

            ' Clearing first stops each refresh from adding the same rows again to the table that
            ' Fill appends into.
            dset.Clear()
            Dim dad As New SqlClient.SqlDataAdapter
            dad.SelectCommand = p
            dad.Fill(dset, "HR_REL_MASTER")

            DataGridView1.DataMember = "HR_REL_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Column indexes follow the select list: 0 is code, 1 is name and 2 is trn. trn is
            ' hidden but stays in the grid so the double-click handler can read it.
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' The name is checked only when a code is present, so each call shows at most one message and
    ''' focuses the first empty box. With both boxes empty, only the code message appears and the
    ''' result is False.
    ''' </summary>
    Function checkempty() As Boolean
        If txtRelCode.Text = "" Then
            MsgBox("Please Enter Relegion Code", "Relegion Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtRelCode.Focus()
            a1 = False
        Else
            a1 = True
        End If

        If a1 = True Then
            If txtRelName.Text = "" Then
                MsgBox("Please Enter Relegion Description.", "Relegion Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtRelName.Focus()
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

    Private Sub SaveBtn_Click(sender As System.Object, e As System.EventArgs) Handles SaveBtn.Click
        Validate()
        ' The key is looked up by code only when no row is loaded and smode is True.
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_REL_MASTER Where Code = '" & txtRelCode.Text.Replace("'", "''") & "'"
            Dim x As New Validation
            trn = x.RetuValue(sSql, "NUMBER", conn)
        End If

        Try
            check = checkempty()

            If check = True Then
                connect()
                Dim sqlstr As String

                sqlstr = "HR_REL_Insert"


                ' One batch covers both cases. With trn 0 it inserts only if no row has this code,
                ' so an existing code affects zero rows. With trn above 0 it updates name, role,
                ' company and user by key. Code and CREATE_DATE are left unchanged on update.
                sqlstr = "if (@trn=0)  begin if (select count(*) from HR_REL_MASTER where code=@code)=0 begin insert into HR_REL_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end ;"
                sqlstr = sqlstr & "if(@trn>0) begin update HR_REL_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end ;"

                Dim command As New SqlClient.SqlCommand(sqlstr, conn)
                command.CommandType = CommandType.Text
                command.Parameters.AddWithValue("@code", txtRelCode.Text)
                ' Names are stored in upper case whatever the user typed.
                command.Parameters.AddWithValue("@name", txtRelName.Text.ToUpper)
                command.Parameters.AddWithValue("@trn", trn)
                command.Parameters.AddWithValue("@USR", usr_id)
                command.Parameters.AddWithValue("@ROLE", role)
                ' The creation date is sent as text with the full month name, so the server
                ' converts it.
                command.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                command.Parameters.AddWithValue("@COMPANY", "01")
                ' ValidateData runs after connect() and shows its own message, so a False result
                ' only needs the connection closed before leaving.
                If ValidateData() = False Then
                    conn.Close()
                    Exit Sub
                End If
                Dim rowsAffected As Integer = command.ExecuteNonQuery()
                ' For a new row, zero rows affected means the in-batch count found the code, which
                ' catches a duplicate that the earlier check did not see.
                If trn = 0 And rowsAffected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtRelCode.Focus()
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
                ' trn still holds the saved key at this point, so an updated row is selected again
                ' in the reloaded grid. trn is reset only afterwards.
                If trn > 0 Then
                    Dim v As New Validation
                    Call v.gridSELECTROW(DataGridView1, trn)
                End If

                uflag = False
                trn = 0
                Lock = False
                change = False
            End If

        Catch ex As SqlClient.SqlException
            ' The connection is closed before the message is shown, so a failed save does not
            ' leave it open.
            conn.Close()
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' The duplicate-code check runs only for a new row (trn 0) while smode and Lock are both False. Then any existing
    ''' row with this code refuses the save.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            connect()
            ''''''''''''''''''''test dublicate name'''''''''''''''''''''''
            If smode = False And Lock = False And trn = 0 Then
                ' Quotes are doubled so that a code containing an apostrophe still gives valid
                ' SQL. A non-empty result means the code is taken.
                Dim qstr As String = " select code from HR_REL_MASTER   where code = '" & txtRelCode.Text.Replace("'", "''") & "'"
                Dim x As New Validation
                Dim c As String = x.RetuValue(qstr, "TEXT", conn)
                If c <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtRelCode.Focus()
                    Exit Function
                End If
            End If

            Return True
        Catch ex As Exception
            ' Any error, not only a SQL one, returns False after its message, so the save is
            ' abandoned.
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub DeleteBtn_Click(sender As System.Object, e As System.EventArgs) Handles DeleteBtn.Click

        ' Only a row loaded from the grid can be deleted, and a Yes in the confirmation is also
        ' required. The stored procedure receives just the key.
        If trn > 0 Then
            Try
                Dim msg As DialogResult
                msg = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)

                If msg = Windows.Forms.DialogResult.Yes Then
                    connect()
                    Dim sqlstr As String
                    sqlstr = "HR_REL_DELETE"
                    Dim command As New SqlClient.SqlCommand(sqlstr, conn)
                    command.CommandType = CommandType.StoredProcedure
                    command.Parameters.AddWithValue("@trn", trn)
                    command.ExecuteNonQuery()

                    conn.Close()
                    ' The grid is reloaded before trn and the boxes are reset, so the deleted row
                    ' disappears from view.
                    fillgrid()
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
    ''' Returns False when post_code has any row whose ncode equals the entered code, and True when
    ''' it has none. Because an exception also returns False, a failed lookup looks the same as a
    ''' code in use.
    ''' </summary>
    Function checkused() As Boolean
        Try
            connect()
            Dim sqlstr As String
            sqlstr = "select code from post_code where ncode=@ncode"
            Dim command As New SqlClient.SqlCommand(sqlstr, conn)
            command.Parameters.AddWithValue("@ncode", txtRelCode.Text)
            Dim result As SqlClient.SqlDataReader
            result = command.ExecuteReader

            If result.HasRows = True Then
                conn.Close()
                Return False

            End If
            conn.Close()
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Sub refreshdata()
        ' Any failing step is skipped silently, so the boxes can end up only partly filled.
        On Error Resume Next
        If dset.Tables("HR_REL_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' The binding position is zero-based. One is added here and subtracted again when
            ' indexing, so position 2 gives iCurrentRecord 3 and reads Rows(2).
            iCurrentRecord = (BindingContext(dset.Tables("HR_REL_MASTER")).Position + 1)
            If IsDBNull(dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(0)) = False Then
                txtRelCode.Text = dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(0).ToString
            End If
            If IsDBNull(dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(1)) = False Then
                txtRelName.Text = dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(1).ToString
            End If
            If IsDBNull(dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(2)) = False Then
                trn = dset.Tables("HR_REL_MASTER").Rows(iCurrentRecord - 1).Item(2)

            End If

        End If
    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick

        ' Errors such as having no current row are skipped silently, and the handler leaves
        ' whatever it has filled so far.
        On Error Resume Next

        If dset.Tables("HR_REL_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' The null check reads the row bound to the current grid row and the value comes from
            ' that grid row's cell, so the grid's sort order does not matter.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) = False Then
                txtRelCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) = False Then
                txtRelName.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) = False Then
                ' Loading the key makes the next Save an update of this row and lets Delete act on
                ' it.
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If

    End Sub
End Class
