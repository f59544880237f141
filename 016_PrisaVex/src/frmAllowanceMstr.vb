''' <summary>
''' Windows form for keeping rows of HR_ALLO_MASTER, each a code, a description and a manual-change
''' flag keyed by trn. fillgrid loads the table into dset and the grid; double-clicking a grid row
''' copies it into the text boxes and sets trn. Save inserts when trn is 0 and otherwise updates the
''' row with that trn, while delete runs only when trn is above 0. After each save or delete the
''' grid is reloaded, the inputs are cleared and trn is set back to 0, so the next save inserts.
''' Closing the form always calls Validation.lockclosing.
''' </summary>
Public Class frmAllowanceMstr

    Dim uflag, smode As Boolean
    ''' <summary>
    ''' Key of the row loaded into the form. Zero means a new record: save inserts, delete does
    ''' nothing, and the duplicate check on leaving the code box runs.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Holds the single HR_ALLO_MASTER table that the grid is bound to. fillgrid, refreshdata and
    ''' the double-click handler all read it.
    ''' </summary>
    Dim dset As New DataSet
    Dim check, change, checkusd As Boolean
    Dim iCurrentRecord As Integer

    ''' <summary>
    ''' Runs however the form closes, including through btnClose. It passes the form's title with
    ''' the user and position ids.
    ''' </summary>
    Private Sub frmAllowanceMstr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim lck As New Validation
        lck.lockclosing("Allowance Master", usr_id, pos_id)
    End Sub


    Private Sub frmAllowanceMstr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        txtAllowCode.Focus()
        fillgrid()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' Setting smode and trn to 0 lets the duplicate check in txtAllowCode_Validated run again
        ' for the next code typed.
        smode = False
        Call CLEARALL()
        uflag = False
        trn = 0
        change = False
        Call fillgrid()

    End Sub

    Sub CLEARALL()
        Dim cl As New Validation
        cl.ClearControls(Me.txtAllowCode, Me.txtAllowDesc)
        Me.CheckBox1.Checked = False
    End Sub

    ''' <summary>
    ''' Clearing dset before Fill stops reloads from adding the same rows again. trn and
    ''' allow_change_manual stay in the grid as hidden cells, so the double-click handler can still
    ''' read them. Only SQL errors are caught here.
    ''' </summary>
    Sub fillgrid()
        Try
            connect()
            Dim sql As String
            sql = "select code,name,trn,allow_change_manual from HR_ALLO_MASTER"
            Dim dCmd As New SqlClient.SqlCommand(sql, conn)
            dset.Clear()
            Dim dAdapt As New SqlClient.SqlDataAdapter
            dAdapt.SelectCommand = dCmd
            dAdapt.Fill(dset, "HR_ALLO_MASTER")
            Me.DataGridView1.DataMember = "HR_ALLO_MASTER"
            Me.DataGridView1.DataSource = dset
            conn.Close()
            Me.DataGridView1.Columns("trn").Visible = False
            Me.DataGridView1.Columns("allow_change_manual").Visible = False
        Catch exp As SqlClient.SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The code box is checked before the description, so only the first empty box is reported and
    ''' focused. Text made only of spaces counts as filled in.
    ''' </summary>
    Function checkempty() As Boolean
        If Me.txtAllowCode.Text = "" Then
            MsgBox("Please Enter Allowance Code", "Allowance Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            Me.txtAllowCode.Focus()
            Return False
        ElseIf Me.txtAllowDesc.Text = "" Then
            MsgBox("Please Enter Allowance Description.", "Allowance Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            Me.txtAllowDesc.Focus()
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' The code as btnSave_Click saves it. The prefix is added only when "ALL" appears nowhere in
    ''' the code. For example "HRA" becomes "ALLHRA", while "BALL" and "XALLY" are kept as typed.
    ''' Any "DED" then becomes "ALL".
    ''' </summary>
    Private Shared Function SavedCode(code As String) As String
        If code.Contains("ALL") = False Then code = "ALL" + code
        Return code.Replace("DED", "ALL")
    End Function
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            check = checkempty()
            If (check = True) Then
                ' The rewritten code is put back in the box, so the user sees the value that is
                ' saved, for example "ALLHRA" for "HRA".
                Me.txtAllowCode.Text = SavedCode(Me.txtAllowCode.Text)
                connect()
                Dim S1 As String = "HR_ALLO_Insert"
                ' One batch handles both cases. With trn 0, the insert runs only if no row already
                ' has this code, and trn is not supplied. With trn above 0, the row is updated by
                ' trn and its code is never changed.
                S1 = "if (@trn=0)  begin if (select count(*) from HR_ALLO_MASTER where code=@code)=0 begin insert into HR_ALLO_MASTER (allow_change_manual,code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@allow_change_manual,@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end  end ;"
                S1 += "if(@trn>0) begin update HR_ALLO_MASTER set allow_change_manual=@allow_change_manual,name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end ;"
                Dim ins As New SqlClient.SqlCommand(S1, conn)
                ins.CommandType = CommandType.Text
                ins.Parameters.AddWithValue("@code", Me.txtAllowCode.Text)
                ins.Parameters.AddWithValue("@name", Me.txtAllowDesc.Text.ToUpper)
                ins.Parameters.AddWithValue("@trn", trn)
                ins.Parameters.AddWithValue("@USR", usr_id)
                ins.Parameters.AddWithValue("@ROLE", role)
                ' The date is sent as text, day, full month name and year, and is used only by the
                ' insert.
                ins.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date(), "dd/MMMM/yyyy"))
                ins.Parameters.AddWithValue("@COMPANY", "01")
                ins.Parameters.AddWithValue("@allow_change_manual", CheckBox1.Checked)

                Dim iRows As Integer = ins.ExecuteNonQuery()
                ' Example: trn 0 and the code "ALLHRA" already exists. The IF skips the insert,
                ' zero rows are affected, and the duplicate message is shown. The form keeps its
                ' values, and Finally still closes the connection.
                If trn = 0 And iRows <= 0 Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    Me.txtAllowCode.Focus()
                    Exit Sub
                End If
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()


                ' trn is still needed here to select the updated row in the reloaded grid. So it
                ' is reset only after gridSELECTROW has run.
                CLEARALL()
                Call fillgrid()
                If trn > 0 Then
                    Dim gr As New Validation
                    gr.gridSELECTROW(DataGridView1, trn)


                End If
                uflag = False
                trn = 0
                change = False
            End If

        Catch exp As SqlClient.SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally
            ' Also runs on the early Exit Sub above, so the connection is closed on every path.
            conn.Close()
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' A form holding a new record (trn 0) ignores the click with no message.
        If trn > 0 Then

            Try
                Dim ds As DialogResult
                ds = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If ds = Windows.Forms.DialogResult.Yes Then
                    connect()
                    Dim del As String = "HR_ALLO_DELETE"
                    Dim sCmd As New SqlClient.SqlCommand(del, conn)
                    sCmd.CommandType = CommandType.StoredProcedure
                    sCmd.Parameters.AddWithValue("@trn", trn)
                    sCmd.ExecuteNonQuery()
                    conn.Close()

                    ' The grid is reloaded before trn is reset and the inputs are cleared, so the
                    ' deleted row disappears from the list.
                    Call fillgrid()
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If

            Catch exp As SqlClient.SqlException
                MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies the row at the binding position into the boxes. iCurrentRecord is the position plus
    ''' one, so position 0 gives 1 and reads Rows(0). With On Error Resume Next, a failing statement
    ''' is skipped and the next one runs. The checkbox is not set here.
    ''' </summary>
    Sub refreshdata()
        On Error Resume Next
        If dset.Tables("HR_ALLO_MASTER").Rows.Count > 0 Then
            CLEARALL()
            iCurrentRecord = (BindingContext(dset.Tables("HR_ALLO_MASTER")).Position) + 1
            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(0)) Then
                Me.txtAllowCode.Text = dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If
            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(1)) Then
                Me.txtAllowDesc.Text = dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If

            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_ALLO_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Sets trn from the first row found for the typed code, or 0 when there is none. The code is
    ''' used exactly as typed, without the SavedCode rewrite.
    ''' </summary>
    Sub checktrn()
        Try
            connect()
            Dim sql As String
            sql = "select trn from HR_ALLO_MASTER where code=@code"
            Dim ccmd As New SqlClient.SqlCommand(sql, conn)
            ccmd.Parameters.AddWithValue("@code", Me.txtAllowCode.Text)
            Dim dr As SqlClient.SqlDataReader = ccmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                trn = dr.GetValue(0)
            Else
                trn = 0
            End If
            conn.Close()
        Catch exp As SqlClient.SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error inside this handler skips to the next statement, so a failed read leaves that
        ' box empty after CLEARALL.
        On Error Resume Next
        If dset.Tables("HR_ALLO_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' The DBNull test reads the dset row at the grid's current index, while the value is
            ' taken from the grid cell at that same index.
            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows.Item(DataGridView1.CurrentRow.Index).Item(0)) Then
                Me.txtAllowCode.Text = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows.Item(DataGridView1.CurrentRow.Index).Item(1)) Then
                Me.txtAllowDesc.Text = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(dset.Tables("HR_ALLO_MASTER").Rows.Item(DataGridView1.CurrentRow.Index).Item(2)) Then
                trn = Me.DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
            ' The hidden allow_change_manual cell is passed through mycon.IsNull with 0 before
            ' being assigned to Checked.
            Me.CheckBox1.Checked = mycon.IsNull(DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells("allow_change_manual").Value, 0)

        End If
    End Sub

    Private Sub txtAllowCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAllowCode.Validated
        Dim Value As String
        ' Runs only for a new record outside smode, so a code loaded from the grid is not reported
        ' as its own duplicate.
        If Me.txtAllowCode.Text <> "" And trn = 0 And smode = False Then
            ' The same SavedCode rewrite as save is used, so "HRA" is looked up as "ALLHRA". The
            ' code is placed directly into the SQL text, so single quotes are doubled first.
            sSql = " select code from HR_ALLO_MASTER   where code = '" & SavedCode(Me.txtAllowCode.Text).Replace("'", "''") & "'"
            Dim r As New Validation
            Value = r.RetuValue(sSql, "TEXT", conn)
            ' Any non-empty result means the code exists. The box is then cleared so the duplicate
            ' cannot be saved as typed.
            If Value <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Me.txtAllowCode.Text = ""
                Me.txtAllowCode.Focus()
                Exit Sub
            End If
        End If
    End Sub

End Class
