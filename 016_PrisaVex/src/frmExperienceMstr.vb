' Maintains the experience master records (code and name) in HR_EXPER_MASTER through a grid and
' two text boxes. fillgrid loads code, name and trn into the shared DataSet, and a double-click
' copies the current row into the text boxes and sets trn. The field trn is the shared mode
' switch: 0 means the next save inserts a new code, and a positive value means save updates that
' row and delete removes it. Every database step goes through the shared conn opened by connect(),
' and each handler resets trn to 0 after a successful save or delete.
Imports System.Data.SqlClient
Public Class frmExperienceMstr
    Dim uflag As Boolean
    Dim smode As Boolean
    ''' <summary>
    ''' Key of the row being edited, taken from the hidden third grid column; 0 means no row is
    ''' selected.
    ''' </summary>
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    Dim dset As New DataSet
    ''' <summary>
    ''' a1 and a2 carry the two checks inside checkempty; check holds its result in SaveBtn_Click.
    ''' </summary>
    Dim a1, a2, check, change, checkusd As Boolean
    Dim iCurrentRecord As Integer

    Private Sub frmExperienceMstr_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim val As New Validation
        ' Passes this form's name with the user and position ids to the shared Validation helper
        ' when the form closes.
        val.lockclosing("Experience Mstr", usr_id, pos_id)
    End Sub
    Private Sub frmExperienceMstr_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        CLEARALL()
        smode = False
        Lock = False

        txtCode.Focus()
        fillgrid()
    End Sub
    Private Sub NewBtn_Click(sender As System.Object, e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        ' Resetting trn to 0 makes the next save take the insert branch of the SQL batch.
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub
    Sub CLEARALL()
        Dim val As New Validation
        val.ClearControls(txtCode, txtName)
    End Sub
    Sub fillgrid()
        Try
            connect()
            ' The column order code, name, trn matters, because the grid handlers and refreshdata
            ' read these columns by index 0, 1 and 2.
            Dim sSql As String = "select code,name,trn from HR_EXPER_MASTER"

            Dim ocmd As New SqlCommand(sSql, conn)

            ' Clearing first makes Fill replace the rows instead of appending a second copy on
            ' each refresh.
            dset.Clear()
            Dim oDadpt As New SqlDataAdapter
            oDadpt.SelectCommand = ocmd

            oDadpt.Fill(dset, "HR_EXPER_MASTER")

            DataGridView1.DataMember = "HR_EXPER_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()

            DataGridView1.Columns(1).Width = 500
            ' Hides trn, which stays in the bound row so the double-click handler can still read
            ' it.
            DataGridView1.Columns(2).Visible = False
        Catch sqlError As SqlException
            MsgBox(sqlError.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when both boxes are filled. The name is checked only after the code
    ''' passes, so the user sees at most one message. For an empty code, a1 is False and the result
    ''' is False whatever a2 still holds.
    ''' </summary>
    Function checkempty() As Boolean
        If txtCode.Text = "" Then
            MsgBox("Please Enter Experience Code", "Experience. Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            txtCode.Focus()
            a1 = False
        Else
            a1 = True
        End If

        If a1 = True Then
            If txtName.Text = "" Then
                MsgBox("Please Enter Experience Description.", "Experience", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtName.Focus()
                a2 = False
            Else
                a2 = True
            End If
        End If

        If (a1 And a2) = True Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub SaveBtn_Click(sender As System.Object, e As System.EventArgs) Handles SaveBtn.Click
        Try
            check = checkempty()
            If check Then

                connect()
                Dim sSql As String

                sSql = "HR_EXPER_Insert"
                ' Insert branch, run only when trn is 0, and it inserts only when no row has the
                ' same code. For code "E1" already stored, the count is 1, nothing is inserted,
                ' and ExecuteNonQuery reports 0 rows.
                sSql = "if (@trn=0)  begin if (select count(*) from HR_EXPER_MASTER where code=@code)=0 begin insert into HR_EXPER_MASTER (code,name,ROLE,COMPANY,USR,CREATE_DATE) values(@code,@name,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end ;"
                ' Update branch, keyed by trn; the code column is not changed on update.
                sSql = sSql & "if(@trn>0)  begin update HR_EXPER_MASTER set name=@name,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR where trn=@trn  end  ;"

                Dim ocmd As New SqlCommand(sSql, conn)
                ocmd.CommandType = CommandType.Text

                ocmd.Parameters.AddWithValue("@code", txtCode.Text)
                ' Names are always stored in upper case.
                ocmd.Parameters.AddWithValue("@name", txtName.Text.ToUpper)
                ocmd.Parameters.AddWithValue("@trn", trn)
                ocmd.Parameters.AddWithValue("@USR", usr_id)
                ocmd.Parameters.AddWithValue("@ROLE", role)
                ocmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                ocmd.Parameters.AddWithValue("@COMPANY", "01")
                Dim rowsAffected As Integer = ocmd.ExecuteNonQuery()

                ' Zero affected rows on an insert can only mean the code already exists, because
                ' of the count check in the batch.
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
                CLEARALL()
                fillgrid()
                ' Reselects the edited row in the refilled grid, so it has to run before trn is
                ' reset below.
                If trn > 0 Then
                    Dim val As New Validation
                    val.gridSELECTROW(DataGridView1, trn)
                End If
                uflag = False
                trn = 0
                Lock = False
                change = False
            End If
        Catch sqlError As SqlException
            MsgBox(sqlError.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Reports True when the code is not yet stored. The lookup runs only when smode and Lock are
    ''' both False. Single quotes are doubled so a code containing a quote stays inside the SQL
    ''' literal.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Dim svat As String
        Try
            ValidateData = False
            connect()
            If smode = False And Lock = False Then
                Dim sSql As String = " select code from HR_EXPER_MASTER   where code = '" + txtCode.Text.Replace("'", "''") + "'"
                Dim val As New Validation
                svat = val.RetuValue(sSql, "TEXT", conn)
                ' A non-empty return from RetuValue is treated as an existing row with this code.
                If svat <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtCode.Focus()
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
    ''' Acts only when a row has been loaded, that is when trn is positive, and only after the user
    ''' answers Yes.
    ''' </summary>
    Private Sub DeleteBtn_Click(sender As System.Object, e As System.EventArgs) Handles DeleteBtn.Click

        If trn > 0 Then
            Try
                Dim result As DialogResult
                result = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If result = DialogResult.Yes Then


                    connect()

                    Dim sSql As String


                    sSql = "HR_EXPER_DELETE"
                    Dim ocmd As New SqlCommand(sSql, conn)
                    ' The stored procedure receives only the row key.
                    ocmd.CommandType = CommandType.StoredProcedure
                    ocmd.Parameters.AddWithValue("@trn", trn)

                    ocmd.ExecuteNonQuery()
                    conn.Close()
                    fillgrid()
                    ' Clears trn after the refill, so a later save inserts instead of updating the
                    ' deleted key.
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False

                End If
            Catch sqlError As SqlException
                MsgBox(sqlError.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns False when post_code has a row whose ncode equals the entered code, and True when
    ''' none does.
    ''' </summary>
    Function checkused() As Boolean
        Try
            connect()
            Dim sSql0 As String

            sSql0 = "select code from post_code where ncode=@ncode"
            Dim ocmd0 As New SqlCommand(sSql0, conn)
            ocmd0.Parameters.AddWithValue("@ncode", txtCode.Text)
            Dim odreader0 As SqlDataReader = ocmd0.ExecuteReader

            If odreader0.HasRows Then
                conn.Close()
                Return False
                Exit Function
            Else
                conn.Close()
                Return True
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Loads the row at the table's binding position into the text boxes and trn. Position is
    ''' zero-based and iCurrentRecord is one-based, so position 0 gives iCurrentRecord 1 and reads
    ''' Rows(0).
    ''' </summary>
    Sub refreshdata()
        ' With Resume Next, a failing step is skipped and the following assignments still run.
        On Error Resume Next
        If dset.Tables("HR_EXPER_MASTER").Rows.Count > 0 Then
            CLEARALL()
            iCurrentRecord = (Me.BindingContext(dset.Tables("HR_EXPER_MASTER")).Position + 1)

            If Not IsDBNull(dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(0)) Then
                txtCode.Text = dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If
            If Not IsDBNull(dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(1)) Then
                txtName.Text = dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If
            If Not IsDBNull(dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(2)) Then
                trn = dset.Tables("HR_EXPER_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If

        End If
    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables("HR_EXPER_MASTER").Rows.Count > 0 Then
            CLEARALL()

            ' DBNull is tested on the bound DataRow, while the value itself is read from the same
            ' row's grid cell.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                txtCode.Text = DataGridView1.Rows.Item(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                txtName.Text = DataGridView1.Rows.Item(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                ' Setting trn here turns the next save into an update of this row and enables
                ' delete.
                trn = DataGridView1.Rows.Item(DataGridView1.CurrentRow.Index).Cells(2).Value

            End If
        End If
    End Sub

    Private Sub txtCode_Validated(sender As Object, e As System.EventArgs) Handles txtCode.Validated
        Dim sCode As String
        ' Checks for a duplicate only while entering a new record: the code is not empty, no row
        ' is loaded, and smode is off.
        If Not txtCode.Text = "" And trn = 0 And Not smode = True Then
            ' Stored in the form-level sSql, unlike the local variables of the same name in the
            ' other methods.
            sSql = " select code from HR_EXPER_MASTER   where code = '" + txtCode.Text.Replace("'", "''") + "'"
            Dim val As New Validation
            sCode = val.RetuValue(sSql, "TEXT", conn)
            If sCode <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtCode.Focus()
                Exit Sub
            End If
        Else
            Exit Sub
        End If
    End Sub

End Class
