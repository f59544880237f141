' Maintains the deduction master table HR_DEDUCT_MASTER through a grid and two text boxes. The
' grid is rebuilt from one shared DataSet after every write, and double-clicking a grid row copies
' its code, description, key and manual-change flag into the inputs. The field trn carries the
' mode between handlers: 0 means a new record, and a positive value is the key of the loaded row,
' which switches save from insert to update and enables delete. Each successful save or delete
' resets trn to 0 and clears the inputs, so the next save starts a new record.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D



Public Class frmDeductionMstr
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the row loaded from the grid, or 0 when entering a new deduction; read by save,
    ''' delete and the code-field duplicate check.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' One DataSet shared by the full listing and the search, always under the table name
    ''' "HR_DEDUCT_MASTER", which the grid, refreshdata and the double-click handler all rely on.
    ''' </summary>
    Dim dset As New DataSet
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    Dim iCurrentRecord As Integer

    Dim CHECKLOCKED As Boolean
    Dim LOCK_USR As String
    ''' <summary>
    ''' Passes the same screen name, "Deduction Master", that the delete handler uses for its lock
    ''' check.
    ''' </summary>
    Private Sub frmDeductionMstr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim v As New Validation
        v.lockclosing("Deduction Master", usr_id, pos_id)

    End Sub

    ''' <summary>
    ''' Starts in new-record mode with the search flag off, so the duplicate-code checks are active,
    ''' then lists all deductions.
    ''' </summary>
    Private Sub frmDeductionMstr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        txtDedCode.Focus()
        Call fillgrid()

    End Sub
    ''' <summary>
    ''' Resetting trn to 0 makes the next save take the insert branch instead of updating the
    ''' previously loaded row.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        Call fillgrid()
    End Sub
    Sub CLEARALL()
        Dim v As New Validation
        v.ClearControls(txtDedCode, txtDesc)
        CheckBox1.Checked = False
    End Sub
    ''' <summary>
    ''' Reloads every deduction into dset; the Clear call empties the shared DataSet first so rows
    ''' are not appended to an earlier fill.
    ''' </summary>
    Sub fillgrid()

        Try
            connect()

            Dim Sql As String = "select code,name,trn,allow_change_manual from HR_DEDUCT_MASTER"
            Dim PrayerTimeCommand As New SqlCommand(Sql, conn)
            dset.Clear()
            Dim prayertimeadapter As New SqlDataAdapter

            prayertimeadapter.SelectCommand = PrayerTimeCommand
            prayertimeadapter.Fill(dset, "HR_DEDUCT_MASTER")
            DataGridView1.DataMember = "HR_DEDUCT_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()
            ' The key and flag columns are hidden only after binding, because the grid creates its
            ' columns from the bound table; they stay in the data so the double-click handler can
            ' still read them.
            DataGridView1.Columns("trn").Visible = False
            DataGridView1.Columns("allow_change_manual").Visible = False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the code before the description and stops at the first empty one, focusing it so the
    ''' user can type straight away.
    ''' </summary>
    Function checkempty() As Boolean
        If txtDedCode.Text = "" Then
            MsgBox("Please Enter Deduction Code", "Deduction Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDedCode.Focus()
            Return False
        ElseIf txtDesc.Text = "" Then
            MsgBox("Please Enter Deduction Description.", "Deduction Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDesc.Focus()
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try

            check = checkempty()
            If check = True Then
                ' Contains is case-sensitive, so "12" becomes "DED12" while "DED12" is left as it
                ' is.
                If txtDedCode.Text.ToString.Contains("DED") = False Then
                    txtDedCode.Text = "DED" & txtDedCode.Text

                End If
                ' Every occurrence of "ALL" in the code is replaced with "DED", whatever its
                ' position.
                If txtDedCode.Text.ToString.Contains("ALL") = True Then
                    txtDedCode.Text = txtDedCode.Text.ToString.Replace("ALL", "DED")
                End If
                ' The duplicate lookup runs only for new records; the update statement below never
                ' changes code, so an existing row keeps its code.
                If trn = 0 AndAlso Not ValidateData() Then
                    Exit Sub
                End If
                connect()
                Dim pvrTimeinsert As String = "HR_DEDUCT_Insert"
                ' One batch holds both branches, and @trn picks one: 0 inserts only when no row
                ' already has this code, and a positive value updates the row with that key,
                ' leaving code and CREATE_DATE unchanged.
                pvrTimeinsert = "if (@trn=0)  begin if (select count(*) " &
                                        "from HR_DEDUCT_MASTER where code=@code)=0 begin insert " &
  "into HR_DEDUCT_MASTER (allow_change_manual,code,name,ROLE,COMPANY,USR,CREATE_DATE) " &
                                         "values(@allow_change_manual,@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end ;"

                pvrTimeinsert += "  if(@trn>0) begin update HR_DEDUCT_MASTER set allow_change_manual=@allow_change_manual,name=@name,ROLE=@ROLE," &
                "COMPANY=@COMPANY,USR=@USR where trn=@trn  end  ;"

                Dim PrayerTimeInsertCom As New SqlCommand(pvrTimeinsert, conn)
                PrayerTimeInsertCom.CommandType = CommandType.Text


                PrayerTimeInsertCom.Parameters.AddWithValue("@code", txtDedCode.Text)
                PrayerTimeInsertCom.Parameters.AddWithValue("@name", txtDesc.Text.ToUpper)
                PrayerTimeInsertCom.Parameters.AddWithValue("@trn", trn)
                PrayerTimeInsertCom.Parameters.AddWithValue("@USR", usr_id)
                PrayerTimeInsertCom.Parameters.AddWithValue("@ROLE", role)
                ' The date is sent as text in day/full-month-name/year form, not as a DateTime
                ' value, so the server converts it.
                PrayerTimeInsertCom.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                ' The company is always stored as "01".
                PrayerTimeInsertCom.Parameters.AddWithValue("@COMPANY", "01")
                PrayerTimeInsertCom.Parameters.AddWithValue("@allow_change_manual", CheckBox1.Checked)
                PrayerTimeInsertCom.ExecuteNonQuery()

                ' trn still holds the pre-save value here, so it picks between the add and update
                ' messages.
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()

                CLEARALL()
                fillgrid()
                ' Reselects the updated row by its key after the grid refill; this has to come
                ' before trn is reset below.
                If trn > 0 Then
                    Dim Y As New Validation
                    Y.gridSELECTROW(DataGridView1, trn)

                End If
                uflag = False
                trn = 0
                change = False

            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the typed code already exists. The lookup is skipped when smode or Lock
    ''' is True, and any exception also yields False after showing its message.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            connect()
            If Not smode And Not Lock Then
                ' Single quotes are doubled so a code such as O'NEIL stays inside the string
                ' literal.
                Dim GenSql As String = " select code from HR_DEDUCT_MASTER  " & _
                                       " where code = '" & txtDedCode.Text.Replace("'", "''") & "'"

                Dim DedCode As String = RetuValue(GenSql, "TEXT", conn)
                If DedCode <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDedCode.Focus()
                    Exit Function
                End If
            End If
            ValidateData = True
        Catch ex As Exception
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Reads column 0 of the first row only. "TEXT" returns the value as a string, and any other
    ''' type returns Val of it as a string, e.g. a stored 12.5 gives "12.5". No row or a NULL gives
    ''' "" for TEXT and "0" otherwise. The reader is closed, and the connection is left as connect
    ''' set it.
    ''' </summary>
    Private Function RetuValue(ByVal GenSql As String, ByVal RetType As String, ByVal pConn As SqlConnection) As String

        connect()
        Dim PrayerTimeCommand As New SqlCommand(GenSql, pConn)

        Dim reader As SqlDataReader = PrayerTimeCommand.ExecuteReader()

        If reader.HasRows Then
            reader.Read()

            If Not reader.IsDBNull(0) Then

                If RetType = "TEXT" Then
                    RetuValue = reader(0) & ""
                Else
                    RetuValue = Val(reader(0) & "")
                End If
            Else

                If RetType = "TEXT" Then
                    RetuValue = ""
                Else
                    RetuValue = 0
                End If

            End If
        Else

            If RetType = "TEXT" Then
                RetuValue = ""
            Else
                RetuValue = 0
            End If
        End If
        reader.Close()
    End Function
    ''' <summary>
    ''' Works only when a grid row has been loaded (trn &gt; 0). The lock check runs first, then the
    ''' confirmation, then the stored procedure.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If trn > 0 Then

            Dim v As New Validation
            ' False from the check blocks the delete, and the message appends whatever LOCK_USR
            ' holds after the call.
            CHECKLOCKED = v.CHECKLOCKED("Deduction Master", "HR", trn, usr_id, pos_id, LOCK_USR)
            If CHECKLOCKED = False Then

                MsgBox("Sorry You Can Not Delete This Record Already Locked " + LOCK_USR,
                "Lock", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)

                Exit Sub
            End If

            Try
                Dim reply As DialogResult
                reply = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If reply = Windows.Forms.DialogResult.Yes Then


                    connect()

                    Dim PrayerTimeInsert As String = "HR_DEDUCT_DELETE"
                    Dim PrayerTimeInsertCom As New SqlCommand(PrayerTimeInsert, conn)
                    PrayerTimeInsertCom.CommandType = CommandType.StoredProcedure
                    PrayerTimeInsertCom.Parameters.AddWithValue("@trn", trn)
                    PrayerTimeInsertCom.ExecuteNonQuery()
                    conn.Close()
                    ' The grid is refilled before trn is reset and the inputs cleared, leaving the
                    ' form in new-record mode.
                    Call fillgrid()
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

    Function checkused() As Boolean
    End Function
    ''' <summary>
    ''' Reuses the two input boxes as search criteria for the stored procedure, then clears them
    ''' once the results are in the shared DataSet.
    ''' </summary>
    Private Sub btnFind_Click(sender As Object, e As EventArgs)

        Try
            connect()
            Dim GridSql As String = "HR_DEDUCT_search"
            Dim loadcom As New SqlCommand(GridSql, conn)
            loadcom.CommandType = CommandType.StoredProcedure
            loadcom.Parameters.AddWithValue("@CODE", txtDedCode.Text)
            loadcom.Parameters.AddWithValue("@name", txtDesc.Text)
            dset.Clear()
            Dim Gridadapt As New SqlDataAdapter
            Gridadapt.SelectCommand = loadcom
            Gridadapt.Fill(dset, "HR_DEDUCT_MASTER")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "HR_DEDUCT_MASTER"
            conn.Close()
            CLEARALL()
            uflag = True
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The BindingContext position of the table is 0-based, so iCurrentRecord is 1-based and each
    ''' row index subtracts 1 again. With On Error Resume Next, a failing statement is skipped and
    ''' execution continues with the next one.
    ''' </summary>
    Sub refreshdata()
        On Error Resume Next
        If dset.Tables("HR_DEDUCT_MASTER").Rows.Count > 0 Then
            CLEARALL()

            ' For example, position 2 gives iCurrentRecord 3, which reads table row 2.
            iCurrentRecord = BindingContext(dset.Tables("HR_DEDUCT_MASTER")).Position + 1
            If Not IsDBNull(dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(0)) Then
                txtDedCode.Text = dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If

            If Not IsDBNull(dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(1)) Then
                txtDesc.Text = dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If

            If Not IsDBNull(dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_DEDUCT_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets trn from the row whose code matches the code box, or to 0 when none matches; only the
    ''' first row read is used.
    ''' </summary>
    Sub checktrn()
        Try
            connect()
            Dim pvrTimeSql As String = "select trn from HR_DEDUCT_MASTER" &
                   " where code=@code"
            Dim PrayerTimeCommand As New SqlCommand(pvrTimeSql, conn)
            PrayerTimeCommand.Parameters.AddWithValue("@code", txtDedCode.Text)
            Dim reader As SqlDataReader = PrayerTimeCommand.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                trn = reader.GetValue(0)

            Else
                trn = 0
            End If
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' If any step fails, such as there being no current row, the remaining assignments still
        ' run and no error is shown.
        On Error Resume Next
        If dset.Tables("HR_DEDUCT_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' The null test uses the row bound to the current grid row, and the value comes from
            ' that grid row's cell, so the grid's sort order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                txtDedCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                txtDesc.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If

            ' The hidden flag column is read by name, with 0 passed as the fallback for a NULL
            ' value.
            CheckBox1.Checked = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("allow_change_manual").Value, 0)
        End If
    End Sub

    Private Sub txtDedCode_Validated(sender As Object, e As EventArgs) Handles txtDedCode.Validated
        ' Checks for a duplicate as soon as the user leaves the code box, but only for a non-empty
        ' code in new-record mode with the search flag off. A duplicate empties the box and
        ' returns focus to it.
        If txtDedCode.Text <> "" And trn = 0 And smode = False Then
            sSql = " select code from HR_DEDUCT_MASTER  " &
                " where code = '" & txtDedCode.Text.Replace("'", "''") & "'"
            Dim Lrv_code As String
            Dim v As New Validation
            ' Uses the Validation class's lookup with the form's shared connection, not the
            ' private RetuValue above.
            Lrv_code = v.RetuValue(sSql, "TEXT", conn)
            If Not Lrv_code = "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtDedCode.Text = ""
                txtDedCode.Focus()
            Else
            End If
        Else
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

    End Sub
End Class
