' Maintains date-range calendar entries stored in HR_Calender_Mst. The grid lists every row, and
' double-clicking one loads it into the two date pickers and the description box. Save and Delete
' pass the entry to stored procedures and then reload the grid. The form-level trn holds the key
' of the loaded row, with 0 meaning a new entry, so the same Save path inserts when trn is 0 and
' updates otherwise. Each database step opens the shared conn through connect(), and fillgrid
' refills the single shared DataSet that the grid and refreshdata read from.
Imports System.Data.Sql
Imports System.Data.SqlClient
Public Class frmHRCalenderMstr
    Inherits MyFrmStyle
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the row currently loaded into the form. 0 means no row is loaded, which Save treats
    ''' as an insert and Delete ignores.
    ''' </summary>
    Dim trn As Integer
    Dim sSql As String
    ''' <summary>
    ''' Shared by fillgrid, refreshdata and the double-click handler. Its HR_Calender_Mst table
    ''' always holds the latest load, so row indexes refer to that load.
    ''' </summary>
    Dim dset As New DataSet
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    Dim iCurrentRecord As Integer
    Dim dFrom As Date
    Dim dTo As Date
    Dim dformat1, dformat2 As String
    ''' <summary>
    ''' On close, hands this form's caption plus the current user and position ids to lockclosing.
    ''' </summary>
    Private Sub frmHRCalenderMstr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim vli As New Validation
        vli.lockclosing("HR Calender Mstr", usr_id, pos_id)
    End Sub

    Private Sub frmHRCalenderMstr_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Only the description is cleared here, so the date pickers keep their designer or
        ' previous values.
        CLEARALL()
        smode = False
        dtpFromDate.Focus()
        Call fillgrid()

    End Sub

    ''' <summary>
    ''' Setting trn back to 0 makes the next Save insert a new row rather than update the last
    ''' loaded one.
    ''' </summary>
    Private Sub NewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = 0
        trn = 0
        change = 0
        fillgrid()
    End Sub

    Sub CLEARALL()
        Dim vali As New Validation
        ' Only txtDesc is passed, so the date pickers keep whatever dates were last shown.
        vali.ClearControls(txtDesc)
    End Sub

    Sub fillgrid()
        Try
            connect()
            Dim sSql As String
            ' The column order matters: refreshdata reads ordinals 0 to 2 as DateFrom, DateTo and
            ' Description, and the width setting below uses index 2.
            sSql = "Select DateFrom, DateTo,Descr as Description,trn from HR_Calender_Mst"
            Dim cmd As New System.Data.SqlClient.SqlCommand(sSql, conn)
            ' Clearing before Fill stops repeated calls from appending a second copy of every row.
            dset.Clear()
            Dim aptr As New System.Data.SqlClient.SqlDataAdapter
            aptr.SelectCommand = cmd
            aptr.Fill(dset, "HR_Calender_Mst")
            dgvHRCalender.DataMember = "HR_Calender_Mst"
            dgvHRCalender.DataSource = dset
            conn.Close()

            ' With the select order above, index 2 is the Description column.
            dgvHRCalender.Columns(2).Width = 800
            dgvHRCalender.Columns("DateFrom").DefaultCellStyle.Format = "dd/MMMM/yyyy"
            dgvHRCalender.Columns("DateTo").DefaultCellStyle.Format = "dd/MMMM/yyyy"
            ' trn stays in the grid but hidden, so the double-click handler can still read the key
            ' of the chosen row.
            dgvHRCalender.Columns("trn").Visible = False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False after warning and focusing the box when the description is blank. The 0 and 1
    ''' assignments convert to False and True.
    ''' </summary>
    Function checkempty() As Boolean
        checkempty = 0
        If txtDesc.Text = "" Then
            MsgBox("Please Enter HR Calender Description.", "HR Calender Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDesc.Focus()
            Exit Function
        End If

        checkempty = 1
    End Function

    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click

        Try

            check = checkempty()
            If check Then
                connect()
                ' connect() runs first because ValidateData's duplicate lookup runs on the same
                ' conn.
                If Not ValidateData() Then
                    Exit Sub
                End If
                Dim sSql As String
                ' One procedure serves both add and update, and the @trn value tells it which to
                ' do.
                sSql = "HR_Calender_Insert"
                Dim cmd As New SqlCommand(sSql, conn)

                cmd.CommandType = CommandType.StoredProcedure
                ' Both dates are sent as text formatted with GlobalDatedFromat, not as date
                ' values.
                cmd.Parameters.AddWithValue("@DateFrom", Format(dtpFromDate.Value, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@DateTo", Format(dtpToDate.Value, GlobalDatedFromat))
                ' The description is stored in upper case.
                cmd.Parameters.AddWithValue("@Descr", txtDesc.Text.ToUpper)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", companyid)

                cmd.ExecuteNonQuery()

                ' The message is chosen before trn is reset. For example, trn 0 gives "Added",
                ' while trn 7 gives "Updated".
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                Call CLEARALL()
                Call fillgrid()
                ' After an update, the refreshed grid reselects the edited row by its key. trn is
                ' reset only after this call, so the order matters.
                If trn > 0 Then
                    Dim validate As New Validation
                    validate.gridSELECTROW(dgvHRCalender, trn)
                End If
                uflag = 0
                trn = 0
                change = 0
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            'check transaction again before Insert and Update part some one maybe change it after display before in the form

            If trn >= 0 Then

                Dim sSql As String
                ' Looks for any other row with the same description by excluding the current key.
                ' For a new entry trn is 0, so every stored row is compared. Doubling single
                ' quotes keeps a description containing an apostrophe inside the SQL literal.
                sSql = " select Descr from HR_Calender_Mst  " & _
                       " where Descr = '" & txtDesc.Text.Replace("'", "''") + "' and trn <> " & trn
                Dim sTrn As String
                Dim vali As New Validation
                ' A non-empty result means a matching description was found.
                sTrn = vali.RetuValue(sSql, "TEXT", conn)
                If sTrn <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDesc.Text = ""
                    txtDesc.Focus()
                    Exit Function
                End If
                ' Repeats the From/To check from the date-picker handlers. Here it blocks the
                ' save, whereas those handlers only warn.
                If dtpFromDate.Value > dtpToDate.Value Then
                    MsgBox("From: Date can't be greater than To: Date.", "Validation", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    dtpFromDate.Focus()
                    Exit Function
                End If
            End If
            ValidateData = True

        Catch ex As Exception
            ValidateData = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function


    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        Dim r As DialogResult
        ' Nothing happens unless a row is loaded. With trn 0 the button does nothing silently.
        If trn > 0 Then
            Try
                r = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If r = DialogResult.Yes Then
                    connect()
                    Dim sSql As String
                    sSql = "HR_Calender_Delete"
                    Dim cmd As New SqlCommand(sSql, conn)

                    cmd.CommandType = CommandType.StoredProcedure

                    cmd.Parameters.AddWithValue("@trn", trn)

                    cmd.ExecuteNonQuery()
                    conn.Close()
                    ' The grid is refilled before the form is cleared and trn reset, leaving a
                    ' blank form ready for a new entry.
                    Call fillgrid()
                    trn = 0
                    Call CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = 0
                End If
            Catch ex As SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try

        End If
    End Sub

    Function checkused() As Boolean
        Try
            connect()
            checkused = 0: Dim sSql, sTrn As String
            sSql = "select Descr from HR_Calender_Mst where Descr='" & txtDesc.Text.Replace("'", "''") & "'"
            Dim vali As New Validation
            sTrn = vali.RetuValue(sSql, "TEXT", conn)
            If sTrn <> "" Then
                MsgBox("Sorry You Can Not Delete This Record Already In Use", "In Use Transaction", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Exit Function
            End If
            checkused = 1
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function


    ''' <summary>
    ''' Loads the row at the table's current BindingContext position. Position is zero-based, so
    ''' adding 1 and then subtracting 1 gives the same index. For example, position 3 gives
    ''' iCurrentRecord 4 and reads Rows(3).
    ''' </summary>
    Sub refreshdata()
        ' Any failing assignment is skipped, and the remaining fields are still loaded.
        On Error Resume Next

        If dset.Tables("HR_Calender_Mst").Rows.Count > 0 Then
            Call CLEARALL()
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_Calender_Mst")).Position + 1
            ' A null column leaves that control's earlier value in place, since CLEARALL only
            ' clears the description.
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(0)) Then
                dtpFromDate.Value = dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(0)
            End If
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(1)) Then
                dtpToDate.Value = dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(1)
            End If
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(2)) Then
                txtDesc.Text = dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)(2)
            End If
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)("trn")) Then
                trn = dset.Tables("HR_Calender_Mst").Rows(iCurrentRecord - 1)("trn")
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub dgvHRCalender_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvHRCalender.DoubleClick
        ' Errors, such as having no current row, are skipped silently.
        On Error Resume Next
        If dset.Tables("HR_Calender_Mst").Rows.Count > 0 Then
            Call CLEARALL()
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(dgvHRCalender.CurrentRow.Index)("DateFrom")) Then
                dtpFromDate.Value = dgvHRCalender.Rows(dgvHRCalender.CurrentRow.Index).Cells("DateFrom").Value
            End If
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(dgvHRCalender.CurrentRow.Index)("DateTo")) Then
                dtpToDate.Value = dgvHRCalender.Rows(dgvHRCalender.CurrentRow.Index).Cells("DateTo").Value
            End If
            ' The null test uses the column name Description, which is the alias given to Descr in
            ' fillgrid.
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(dgvHRCalender.CurrentRow.Index)("Description")) Then
                txtDesc.Text = dgvHRCalender.Rows(dgvHRCalender.CurrentRow.Index).Cells("Description").Value
            End If
            If Not IsDBNull(dset.Tables("HR_Calender_Mst").Rows(dgvHRCalender.CurrentRow.Index)("trn")) Then
                trn = dgvHRCalender.Rows(dgvHRCalender.CurrentRow.Index).Cells("trn").Value
            End If
        End If
    End Sub

    Private Sub dtpFromDate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles dtpFromDate.Validating
        ' A warning only: e.Cancel is never set, so focus may still leave. Save checks the
        ' dates again.
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("From: Date can't be greater than To: Date.", "Validation", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            dtpFromDate.Focus()
            Exit Sub
        Else
        End If
    End Sub

    ''' <summary>
    ''' This runs on Validated, after focus has already left the picker. The message then sends
    ''' focus back to it.
    ''' </summary>
    Private Sub dtpToDate_Validated(sender As Object, e As EventArgs) Handles dtpToDate.Validated
        If dtpToDate.Value < dtpFromDate.Value Then
            MsgBox("To: Date can't be Less than From: Date.", "Validation", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            dtpToDate.Focus()
            Exit Sub
        Else
        End If
    End Sub
End Class
