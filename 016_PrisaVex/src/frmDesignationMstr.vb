Imports System.Data.SqlClient
Public Class frmDesignationMstr
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the record being edited. A value of 0 means a new entry, and a positive value is the
    ''' trn of a row loaded from the grid data; it decides whether Save inserts or updates and
    ''' whether Delete does anything.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Shared by fillgrid, refreshdata and the grid double-click. The grid binds to its
    ''' HR_DESG_MASTER table, so column indexes follow the select list code, name, trn.
    ''' </summary>
    Dim dset As New DataSet()
    Dim check As Boolean
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' Runs on every close, from the Close button or the window frame, passing the form's label and
    ''' the globals usr_id and pos_id to Validation.lockclosing.
    ''' </summary>
    Private Sub frmDesignationMstr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cls As New Validation
        cls.lockclosing("Desig. Master", usr_id, pos_id)
    End Sub
    Private Sub frmDesignationMstr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load clears the inputs and sets new-entry mode before filling the grid, so the form
        ' opens ready to add a record.
        CLEARALL()
        smode = False
        txtDesigCode.Focus()
        fillgrid()
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        smode = False
        CLEARALL()
        uflag = False
        ' Resetting trn to 0 makes the next Save an insert even if a row had been loaded for
        ' editing.
        trn = 0
        fillgrid()
    End Sub
    Sub CLEARALL()
        Dim CLS As New Validation
        CLS.ClearControls(txtDesigCode, txtDesigDesc)
    End Sub
    Sub fillgrid()
        Try
            connect()
            Dim sSql As String = "select code,name,trn from HR_DESG_MASTER"
            Dim cmd As New SqlCommand(sSql, conn)
            ' Clearing first keeps repeated refills from appending rows to the same table.
            dset.Clear()
            Dim dadpt As New System.Data.SqlClient.SqlDataAdapter
            dadpt.SelectCommand = cmd
            dadpt.Fill(dset, "HR_DESG_MASTER")
            DataGridView1.DataMember = "HR_DESG_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()

            ' Index 1 is name and index 2 is the trn key, which stays in the data for editing but
            ' is hidden from view.
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Function checkempty() As Boolean
        ' Code is checked before description, so with both empty only the code message shows and
        ' focus goes to the code box.
        If txtDesigCode.Text = "" Then
            MsgBox("Please Enter Desig. Code", "Desig. Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDesigCode.Focus()
            Return False
        ElseIf txtDesigDesc.Text = "" Then
            MsgBox("Please Enter Desig. Description.", "Desig. Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtDesigDesc.Focus()
            Return False
        Else
            Return True
        End If
    End Function
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            check = checkempty()
            If check = True Then
                connect()
                ' The text batch assigned below replaces this name, and CommandType is set to Text
                ' to match.
                Dim sSql As String = "HR_DESG_Insert"
                '-----------------Condition to update data---------------
                sSql = "if (@trn=0) begin if (select count(*) from HR_DESG_MASTER where code=@code)=0 begin insert into HR_DESG_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end  ;"
                ' With trn=0 the insert runs only when no row has the same code, so a duplicate
                ' affects zero rows. With trn above 0 the row is updated by key and its code
                ' column is left unchanged.
                sSql &= "if(@trn>0) begin update HR_DESG_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end ;"
                '-------------------------------------------------------------------------
                Dim cmd As New SqlCommand(sSql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", txtDesigCode.Text)
                ' Descriptions are stored upper-cased, so "sales officer" is saved as "SALES
                ' OFFICER".
                cmd.Parameters.AddWithValue("@name", txtDesigDesc.Text.ToUpper)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                ' The creation date is sent as text with a two-digit day, the full month name and
                ' a four-digit year separated by slashes. Only the insert branch uses it.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                Dim iAffected As Integer = cmd.ExecuteNonQuery()
                ' For a new record, zero affected rows means the guarded insert was skipped
                ' because the code exists. The update branch does not inspect the count.
                If trn = 0 And iAffected <= 0 Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                ElseIf trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                CLEARALL()
                fillgrid()
                ' The grid was just refilled, so the edited row is reselected by key before trn is
                ' reset below.
                If trn > 0 Then
                    Dim cls As New Validation
                    cls.gridSELECTROW(DataGridView1, trn)
                End If
                uflag = False
                trn = 0
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    'Insert Validation 
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            connect()
            ' The lookup runs only in new-entry mode with Lock unset; otherwise the function falls
            ' through and returns True.
            If smode = False And Lock = False Then
                'if new code 
                Dim sSql As String
                ' Single quotes are doubled so a code such as O'B stays one literal in the
                ' concatenated query.
                sSql = " select code from HR_DESG_MASTER   where code = '" & txtDesigCode.Text.Replace("'", "''") & "'"
                Dim CheckCode As String = RetuValue(sSql, "TEXT", conn)
                If CheckCode <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDesigCode.Focus()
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
    ''' Returns the first column of the first row as a string. When RetType is not "TEXT" the value
    ''' passes through Val, so "12abc" yields "12". No row or a null yields "" or "0" depending on
    ''' RetType.
    ''' </summary>
    Private Function RetuValue(ByVal GenSql As String, ByVal RetType As String, ByVal pConn As SqlConnection) As String
        connect()
        Dim dbcom As New SqlCommand(GenSql, pConn)
        Dim Dbdr As SqlDataReader
        Dbdr = dbcom.ExecuteReader
        If Dbdr.HasRows = True Then
            Dbdr.Read()
            If Dbdr.IsDBNull(0) = False Then
                If RetType = "TEXT" Then
                    RetuValue = Dbdr.Item(0) & ""
                Else
                    RetuValue = Val(Dbdr.Item(0) & "")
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
        ' Only the reader is closed here; the connection passed in stays open.
        Dbdr.Close()
    End Function
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Delete does nothing unless a record was loaded, since trn is only positive after a row
        ' is read from the grid data.
        If trn > 0 Then
            Try
                Dim result As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If result = Windows.Forms.DialogResult.Yes Then
                    connect()
                    Dim sSql As String = "HR_DESG_DELETE"
                    Dim cmd As New SqlCommand(sSql, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    ' The grid is refilled and trn cleared, so a second press cannot target the
                    ' deleted key.
                    fillgrid()
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
            Catch ex As SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    Sub refreshdata()
        ' Any error, such as the table not existing before the first fill, silently moves on to
        ' the next statement.
        On Error Resume Next
        If dset.Tables("HR_DESG_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' Binding position is zero-based, so adding 1 here and subtracting 1 below maps
            ' position 0 to Rows(0).
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_DESG_MASTER")).Position + 1
            If IsDBNull(dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(0)) = False Then
                txtDesigCode.Text = dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(0)
            End If
            If IsDBNull(dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(1)) = False Then
                txtDesigDesc.Text = dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(1)
            End If
            If IsDBNull(dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(2)) = False Then
                trn = dset.Tables("HR_DESG_MASTER").Rows(iCurrentRecord - 1)(2)
            End If
        End If
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables("HR_DESG_MASTER").Rows.Count > 0 Then
            CLEARALL()
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)) = False Then
                txtDesigCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(1)) = False Then
                txtDesigDesc.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(2)) = False Then
                ' Setting trn switches the form to edit mode, so the next Save updates this key
                ' and Delete becomes available.
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
        End If
    End Sub

    Private Sub txtDesigCode_Validated(sender As Object, e As EventArgs) Handles txtDesigCode.Validated
        ' The check applies only to new entries; once trn is set from the grid, leaving the code
        ' box does not query the database.
        If txtDesigCode.Text <> "" And trn = 0 And smode = False Then
            'if new code 
            sSql = " select code from HR_DESG_MASTER   where code = '" & txtDesigCode.Text.Replace("'", "''") & "'"
            Dim CheckCode As String
            Dim CLS As New Validation
            ' Uses the shared field sSql and the connection conn; a non-empty result is treated as
            ' the code already existing.
            CheckCode = CLS.RetuValue(sSql, "TEXT", conn)
            If CheckCode <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                ' Clearing the box means a duplicate code cannot stay entered, and checkempty will
                ' stop a Save until a new code is typed.
                txtDesigCode.Text = ""
                txtDesigCode.Focus()
            End If

        End If

    End Sub
End Class
