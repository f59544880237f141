' A Windows form for maintaining document master records (code and name) in the HR_DOC_Master
' table. The grid lists all rows, and double-clicking a row loads its code, name and hidden trn
' key into the text boxes. The form-level trn value selects the mode: 0 means Save inserts a new
' code, and a positive value means Save updates that row and Delete may remove it. Save, Delete
' and New reset trn to 0 afterwards. The shared dset table is cleared and refilled by each grid
' load or search.
Imports System.Data
Imports System.Data.SqlClient
Public Class frmDocumentMstr
    ''' <summary>
    ''' Set to True after a search fills the grid, and back to False by New and by a successful
    ''' Save.
    ''' </summary>
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the loaded record, taken from the grid's hidden third column. 0 means no record is
    ''' loaded.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    Dim dset As New System.Data.DataSet
    Dim check, change As Boolean
    Dim checkusd As Boolean
    Dim iCurrentRecord As Integer
    Dim CHECKLOCKED As Boolean, LOCK_USR As String
    ''' <summary>
    ''' Passes the form's lock name with the user and position ids to the Validation helper.
    ''' </summary>
    Private Sub frmDocumentMstr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim b As New Validation
        Call b.lockclosing("Document Mstr", usr_id, pos_id)
    End Sub
    Private Sub frmDocumentMstr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call CLEARALL()
        smode = False
        Lock = False
        txtDocCode.Focus()
        fillgrid()
    End Sub

    Private Sub NewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub
    Sub CLEARALL()
        Dim a As New Validation
        Call a.ClearControls(txtDocCode, txtDocDesc)
    End Sub
    ''' <summary>
    ''' The column indexes below depend on the select order code, name, trn: column 1 is widened for
    ''' the name and column 2, the trn key, is hidden.
    ''' </summary>
    Sub fillgrid()
        Try
            connect()
            Dim str As String = "select code,name,trn from HR_DOC_Master"
            Dim cmd As New SqlCommand(str, conn)
            ' Clearing first keeps a refill from appending a second copy of every row to the same
            ' table.
            dset.Clear()
            Dim dadapter As New SqlDataAdapter()
            dadapter.SelectCommand = cmd
            dadapter.Fill(dset, "HR_DOC_Master")
            DataGridView1.DataMember = "HR_DOC_Master"
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False

        Catch ex As SqlException
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub SaveBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveBtn.Click
        Dim SSched As String
        Try
            check = CheckEmpty()
            If check = True Then
                connect()
                SSched = "HR_DOC_Insert"
                ' For a new record the insert runs only when the code is absent, so a duplicate
                ' code inserts nothing rather than raising an error.
                SSched = "if (@trn=0)   begin" & _
                  " if (select count(*) from HR_DOC_MASTER where code=@code)=0" & _
                  " begin" & _
                  " insert into HR_DOC_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE)" & _
                  " end end;"
                SSched = SSched & "if(@trn>0) begin " & _
                            " update HR_DOC_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR  where trn=@trn" & _
                           " end;"

                Dim cmd As New SqlCommand(SSched, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", txtDocCode.Text)
                cmd.Parameters.AddWithValue("@name", txtDocDesc.Text.ToUpper)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                ' The date is sent as text in day/full month name/year form, not as a date value.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                ' ExecuteNonQuery counts only the rows changed by the insert or update. When the
                ' duplicate check skips the insert, the result is not positive.
                Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
                ' Example: trn = 0 and the code already exists, so no row is inserted, the test
                ' below is true, and the form is left unchanged for correction.
                If trn = 0 And rowsAffected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDocCode.Focus()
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
                ' The grid is refilled before the row is reselected, and trn is only reset to 0
                ' after gridSELECTROW has used it.
                If trn > 0 Then
                    Dim b As New Validation
                    Call b.gridSELECTROW(DataGridView1, trn)
                End If
                uflag = False
                trn = 0
                Lock = False
                change = False
            End If
        Catch ex As SqlException
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when, outside search and lock modes, the typed code is already in the table or
    ''' any exception occurs. Otherwise it returns True.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            Dim SSched As String
            Dim srec As String
            ValidateData = False
            Call connect()
            If smode = False And Lock = False Then
                ' Doubling single quotes keeps the typed code inside one SQL string literal, so
                ' O'K becomes 'O''K'.
                SSched = " select code from HR_DOC_Master   where code = '" + txtDocCode.Text.Replace("'", "''") + "'"
                Dim b As New Validation
                srec = b.RetuValue(SSched, "TEXT", conn)
                If srec <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDocCode.Focus()
                    Exit Function
                End If
            End If
            ValidateData = True
        Catch ex As Exception
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless a record is loaded (trn &gt; 0).
    ''' </summary>
    Private Sub DeleteBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteBtn.Click
        Dim SSched As String
        Dim r As DialogResult
        If trn > 0 Then
            Dim b As New Validation
            ' A False result means another user holds the lock; LOCK_USR is shown in the message.
            CHECKLOCKED = b.CHECKLOCKED("Document Mstr", "HR", trn, usr_id, pos_id, LOCK_USR)
            If CHECKLOCKED = False Then
                MsgBox("Sorry You Can Not Delete This Record Already Locked " & LOCK_USR, "Lock", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Try
                r = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If r = System.Windows.Forms.DialogResult.Yes Then
                    connect()
                    SSched = "HR_DOC_DELETE"
                    Dim cmd As New SqlCommand(SSched, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    ' After a successful delete, trn and the text boxes are reset so the next Save
                    ' inserts rather than updates.
                    fillgrid()
                    trn = 0
                    Call CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If


            Catch ex As SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid from the HR_DOC_search procedure using the current code and name text as
    ''' parameters, then clears the boxes.
    ''' </summary>
    Private Sub FindBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            connect()
            Dim SSched As String = "HR_DOC_search"
            Dim cmd As New SqlClient.SqlCommand(SSched, conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@CODE", txtDocCode.Text)
            cmd.Parameters.AddWithValue("@name", txtDocDesc.Text)
            dset.Clear()
            Dim dadapter As New SqlClient.SqlDataAdapter()
            dadapter.SelectCommand = cmd
            dadapter.Fill(dset, "HR_DOC_Master")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "HR_DOC_Master"
            conn.Close()
            Call CLEARALL()
            uflag = True

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row at the binding position into the boxes. Example: position 0 gives
    ''' iCurrentRecord 1, which reads Rows(0).
    ''' </summary>
    Sub refreshdata()
        ' Any runtime error skips only that step and execution continues with the next line.
        On Error Resume Next
        If dset.Tables("HR_DOC_Master").Rows.Count > 0 Then
            Call CLEARALL()
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_DOC_Master")).Position + 1
            If Not IsDBNull(dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(0)) Then
                txtDocCode.Text = dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(0)
            End If
            If Not IsDBNull(dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(1)) Then
                txtDocDesc.Text = dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(1)
            End If
            If Not IsDBNull(dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_DOC_Master").Rows(iCurrentRecord - 1).Item(2)
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any error reading the current row is skipped, so double-clicking where there is no current
    ''' row leaves the fields unchanged.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables("HR_DOC_Master").Rows.Count > 0 Then
            Call CLEARALL()
            ' The null tests use the row bound to the current grid row, and the values come from
            ' that grid row's cells, so the grid's sort order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                txtDocCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                txtDocDesc.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks for a duplicate only when a new record is being typed: a nonblank code, no record
    ''' loaded, and not in search mode.
    ''' </summary>
    Private Sub txtDocCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtDocCode.Validated
        If txtDocCode.Text <> "" And trn = 0 And smode = False Then
            sSql = " select code from HR_DOC_Master   where code = '" + txtDocCode.Text.Replace("'", "''") + "'"
            Dim b As New Validation
            Dim existing As String = b.RetuValue(sSql, "TEXT", conn)
            If existing <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                ' Clearing the code forces the user to enter a different one before saving.
                txtDocCode.Text = ""
                txtDocCode.Focus()
            Else
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first empty box, code before name, and focuses it. It returns True only when
    ''' both boxes are filled.
    ''' </summary>
    Function CheckEmpty() As Boolean
        CheckEmpty = False
        If txtDocCode.Text = "" Then
            MsgBox("Please Enter Document Code", "Document Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDocCode.Focus()
            Exit Function
        End If

        If txtDocDesc.Text = "" Then
            MsgBox("Please Enter Document Name", "Document Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDocDesc.Focus()
            Exit Function
        End If
        CheckEmpty = True
    End Function
End Class
