' Maintains the employee type table HR_EMP_TYPE through a grid and two text boxes for code and
' description. fillgrid loads every row into the shared DataSet dset, which is bound to the grid.
' Double-clicking a row copies it into the text boxes and sets trn. Save then inserts when trn is
' 0 or updates the row with that trn, and Delete removes it. All database work goes through the
' shared connection conn, which connect() opens and each routine closes itself.
Imports System.Data.SqlClient
Imports System.Data.DataTable

Public Class frmEmployeeTypeMstr
    Dim uflag As Boolean
    ''' <summary>
    ''' When False, ValidateData and the code box's Validated handler check the entered code for
    ''' duplicates.
    ''' </summary>
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the loaded record. 0 means a new record, so Save inserts. A positive value makes Save
    ''' update that row and lets Delete run.
    ''' </summary>
    Dim trn As Integer

    Dim Lock As Boolean
    Dim sSql As String
    ''' <summary>
    ''' Bound to DataGridView1 under the table name HR_EMP_TYPE. fillgrid and refreshdata read the
    ''' same instance.
    ''' </summary>
    Dim dset As New DataSet

    Dim a1 As Boolean
    Dim a2 As Boolean
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    ''' <summary>
    ''' One-based position of the bound row, set by refreshdata.
    ''' </summary>
    Dim iCurrentRecord As Integer

    ''' <summary>
    ''' Passes this form's label and the globals usr_id and pos_id to Validation.lockclosing
    ''' whenever the form closes.
    ''' </summary>
    Private Sub frmEmployeeTypeMstr_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim ff As New Validation
        ff.lockclosing("Emp.Type Mstr", usr_id, pos_id)
    End Sub

    Private Sub frmEmployeeTypeMstr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        txtETypeCode.Focus()
        fillgrid()
    End Sub
    Private Sub NewBtn_Click(sender As System.Object, e As System.EventArgs) Handles NewBtn.Click
        ' Resets trn to 0 so the next Save inserts instead of updating.
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub
    Public Sub CLEARALL()
        Dim F As New Validation
        F.ClearControls(Me.txtETypeCode, Me.txtETypeDesc)
    End Sub
    Public Sub fillgrid()
        Try
            connect()
            Dim selectsql As String
            selectsql = "select code,name,trn from HR_EMP_TYPE"
            Dim cmd6 As New SqlCommand(selectsql, conn)
            ' Clears dset before Fill so that a refresh replaces the grid rows instead of
            ' appending them.
            dset.Clear()
            Dim adp6 As New SqlDataAdapter
            adp6.SelectCommand = cmd6
            adp6.Fill(dset, "HR_EMP_TYPE")
            DataGridView1.DataMember = "HR_EMP_TYPE"
            DataGridView1.DataSource = dset
            conn.Close()

            ' Column indexes follow the select order code, name, trn. The trn key stays in the
            ' bound data for the double-click handler but is hidden.
            DataGridView1.Columns(1).Width = 500
            DataGridView1.Columns(2).Visible = False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub
    Function checkempty() As Boolean

        ' The description is tested only when the code is present, so at most one message shows.
        ' For example, an empty code returns False at once, even if a2 still holds True from an
        ' earlier call.
        If txtETypeCode.Text = "" Then
            MsgBox("Please Enter Emp.Type Code", "Emp.Type Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtETypeCode.Focus()
            a1 = False
        Else
            a1 = True
        End If
        If a1 = True Then
            If txtETypeDesc.Text = "" Then
                MsgBox("Please Enter Emp.Type Description.", "Emp.Type Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtETypeDesc.Focus()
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
        Try
            check = checkempty()
            If check = True Then
                connect()

                Dim insertsql As String, cmd6 As SqlCommand
                insertsql = "HR_EMP_TYPE_Insert"
                ' One batch covers both modes. With @trn = 0 it inserts only when no row has the
                ' same code. With @trn > 0 it updates the name, role, company and user by trn, and
                ' the code is not changed.
                insertsql = "if (@trn=0)  begin " & _
                            "if (select count(*) from HR_EMP_TYPE where code=@code)=0 begin insert into HR_EMP_TYPE (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end  ;"
                insertsql += "if(@trn>0) begin update HR_EMP_TYPE set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end  ;"


                cmd6 = New SqlCommand(insertsql, conn)
                cmd6.CommandType = CommandType.Text

                cmd6.Parameters.AddWithValue("@code", Me.txtETypeCode.Text)
                ' The description is stored in upper case.
                cmd6.Parameters.AddWithValue("@name", Me.txtETypeDesc.Text.ToUpper)
                cmd6.Parameters.AddWithValue("@trn", trn)
                cmd6.Parameters.AddWithValue("@USR", usr_id)
                cmd6.Parameters.AddWithValue("@ROLE", role)
                ' The creation date is sent as text in day/full month name/year form, and the
                ' company is fixed at "01".
                cmd6.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd6.Parameters.AddWithValue("@COMPANY", "01")

                Dim affected As Integer = cmd6.ExecuteNonQuery()
                ' When a new code already exists, the insert is skipped and ExecuteNonQuery
                ' returns 0. For example, trn 0 with an existing code gives affected 0, so the
                ' form keeps its entries and shows the duplicate message. Only inserts are checked
                ' this way.
                If trn = 0 And affected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtETypeCode.Focus()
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
                ' trn is reset only after this call, so it still holds the updated row's key when
                ' passed to gridSELECTROW.
                If trn > 0 Then
                    Dim dd As New Validation
                    dd.gridSELECTROW(DataGridView1, trn)
                End If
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
            ValidateData = False
            connect()

            If smode = False And Lock = False Then
                Dim insertsql As String
                ' Single quotes in the code are doubled because the value is embedded in the SQL
                ' literal.
                insertsql = " select code from HR_EMP_TYPE   where code = '" & txtETypeCode.Text.Replace("'", "''") & "'"
                Dim val As String
                Dim f3 As New Validation
                val = f3.RetuValue(insertsql, "TEXT", conn)
                ' A non-empty result from RetuValue is treated as a code that already exists. The
                ' function then returns False, as it also does on any exception.
                If val <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtETypeCode.Focus()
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

        ' Delete does nothing until a record has been loaded, which makes trn positive.
        If trn > 0 Then
            Try
                Dim result As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If (result = DialogResult.Yes) Then
                    connect()


                    Dim insertsql As String, cmd6 As SqlCommand
                    insertsql = "HR_EMP_TYPE_DELETE"
                    cmd6 = New SqlCommand(insertsql, conn)
                    cmd6.CommandType = CommandType.StoredProcedure
                    ' The stored procedure receives only the row key.
                    cmd6.Parameters.AddWithValue("@trn", trn)
                    cmd6.ExecuteNonQuery()
                    conn.Close()
                    fillgrid()
                    ' trn is reset after the delete so that a following Save inserts.
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

            End Try
        End If

    End Sub
    Function checkused() As Boolean
        Try
            connect()
            Dim sql As String, cmd4 As SqlCommand, rs As SqlDataReader
            ' Returns False when post_code has a row whose ncode equals the entered code, and True
            ' otherwise. On an exception the function keeps its default False.
            sql = "select code from post_code where ncode=@ncode"
            cmd4 = New SqlCommand(sql, conn)
            cmd4.Parameters.AddWithValue("@ncode", txtETypeCode.Text)
            rs = cmd4.ExecuteReader
            If rs.HasRows Then
                conn.Close()
                checkused = False
                Exit Function
            End If
            conn.Close()
            checkused = True
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Function

    Sub refreshdata()
        ' Any failing statement is skipped, so an error leaves some boxes cleared.
        On Error Resume Next
        If (dset.Tables("HR_EMP_TYPE").Rows.Count > 0) Then
            CLEARALL()
            ' The binding position is zero-based. Adding 1 and later subtracting 1 gives the same
            ' row index: position 0 gives iCurrentRecord 1 and Rows(0).
            iCurrentRecord = Me.BindingContext(dset.Tables("HR_EMP_TYPE")).Position + 1

            ' Null columns are skipped, so their text boxes stay empty after CLEARALL.
            If Not IsDBNull(dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(0)) Then txtETypeCode.Text = dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(0)
            If Not IsDBNull(dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(1)) Then txtETypeDesc.Text = dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(1)
            If Not IsDBNull(dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(2)) Then trn = dset.Tables("HR_EMP_TYPE").Rows(iCurrentRecord - 1).Item(2)
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' With no current row, the statements below fail and are skipped, leaving the form
        ' cleared.
        On Error Resume Next

        If (dset.Tables("HR_EMP_TYPE").Rows.Count > 0) Then
            CLEARALL()

            ' The null tests use the row bound to the current grid row, so the grid's sort order
            ' does not matter. The hidden trn fills trn, and a positive trn makes Save update and
            ' lets Delete run.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then txtETypeCode.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then txtETypeDesc.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value

        End If

    End Sub

    Private Sub txtETypeCode_Validated(sender As Object, e As System.EventArgs) Handles txtETypeCode.Validated
        ' Runs when focus leaves the code box, but only for a non-empty code while trn is 0. An
        ' existing code is cleared and focus returns to the box. Save's SQL still guards against
        ' the duplicate on its own.
        If txtETypeCode.Text <> "" And trn = 0 And smode = False Then
            sSql = " select code from HR_EMP_TYPE   where code = '" & txtETypeCode.Text.Replace("'", "''") & "'"
            Dim val As String
            Dim f3 As New Validation
            ' Uses conn as it stands, without calling connect() first.
            val = f3.RetuValue(sSql, "TEXT", conn)
            If val <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtETypeCode.Text = ""
                txtETypeCode.Focus()
                Exit Sub
            End If
        End If

    End Sub
End Class
