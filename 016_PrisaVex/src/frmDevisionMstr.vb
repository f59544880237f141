' Maintains division records in HR_Devision_Master through a Windows form: the grid lists the
' divisions, a double-click copies the chosen row into the code box, the name box and the
' department combo, and Save inserts or updates. The department combo is filled from
' HR_Dept_Master, and its selected code is stored as Dept_Code. The form-level trn field carries
' the picked record between handlers. Zero means a new record, a positive value selects the row
' that Save updates and Delete removes, and New, a successful save and a delete set it back to 0.
' After each change fillgrid reloads the shared dset so the grid and the row readers see current
' data.
Imports System.Data.SqlClient

Public Class frmDevisionMstr
    Dim uflag As Boolean
    Dim smode As Boolean
    Dim trn As Integer
    Dim Lock As Boolean
    Dim sSql As String
    Dim gsLvwName As String
    Dim dset As New DataSet
    Dim check As Boolean
    Dim change As Boolean
    Dim checkusd As Boolean
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' Reads every department on its own connection and closes and disposes it before binding. The
    ''' combo then shows name as its text and returns code as SelectedValue, which Save writes as
    ''' Dept_Code. Any exception shows its message and leaves the combo unbound.
    ''' </summary>
    Public Sub load_departments()
        Try
            Dim ds As New DataSet
            Dim con As SqlConnection = mycon.Get_Connection
            Dim sql As String
            sql = "select * from HR_Dept_Master;"
            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "HR_Dept_Master")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled SqlClient connection in the process, not
                    ' only the one used here.
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' Binding works after the connection is gone because Fill has already copied the rows
            ' into ds.
            cmb_department.DataSource = ds.Tables("HR_Dept_Master")
            cmb_department.DisplayMember = "name"
            cmb_department.ValueMember = "code"

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the form's lock name, the current user and the position to Validation.lockclosing
    ''' whenever the form closes, whatever the close reason.
    ''' </summary>
    Private Sub frmDevisionMstr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim obj As New Validation
        obj.lockclosing("Department Mstr", usr_id, pos_id)
    End Sub
    Private Sub frmDevisionMstr_Leave(sender As Object, e As EventArgs) Handles Me.Leave
    End Sub
    Private Sub frmDevisionMstr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClearAll()
        smode = False
        Lock = False
        Me.txtDevCode.Focus()
        fillgrid()
        load_departments()
    End Sub

    ''' <summary>
    ''' Puts the form into add mode: with trn at 0 the next Save takes the insert branch of the SQL
    ''' batch.
    ''' </summary>
    Private Sub NewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        trn = 0
        change = False
        fillgrid()
    End Sub
    Sub CLEARALL()
        Dim obj As New Validation
        obj.ClearControls(txtDevCode, txtDevDesc)
    End Sub
    ''' <summary>
    ''' Refills the form-level dset rather than a local one, so refreshdata and the double-click
    ''' handler read the same table the grid shows. Clear runs before Fill so reloading doesn't
    ''' append duplicate rows. Only SqlException is caught here, and any other exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub fillgrid()
        Try
            connect()
            Dim sSql As String
            sSql = "Select Code,Name,Dept_Code,trn from HR_Devision_Master "
            Dim SearchCmd As New SqlClient.SqlCommand(sSql, conn)
            dset.Clear()
            Dim DsAdapter As New SqlClient.SqlDataAdapter
            DsAdapter.SelectCommand = SearchCmd
            DsAdapter.Fill(dset, "HR_Devision_Master")
            DataGridView1.DataMember = "HR_Devision_Master"
            DataGridView1.DataSource = dset
            conn.Close()
            ' The fourth selected column, trn, is hidden from view but stays in the bound rows
            ' where the double-click handler reads it.
            DataGridView1.Columns(3).Visible = False
        Catch Ex As SqlClient.SqlException
            MsgBox(Ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click
        ' When smode is True and no row was picked, the trn of the row matching the typed code is
        ' looked up first, so Save updates that row instead of trying to insert it.
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_Devision_Master Where Code = '" & txtDevCode.Text.Replace("'", "''") & "'"
            Dim obj As New Validation
            trn = CType(obj.RetuValue(sSql, "NUMBER", conn), Integer)
        End If
        Try
            ' CheckEmpty shows a message and returns False when the code or the name is blank,
            ' which skips the whole save.
            check = CheckEmpty()
            If check = True Then
                Call connect()
                Dim sql As String
                sql = "HR_DEVISION_Insert"
                ' One batch covers both cases. With @trn 0 it inserts only if no row has that
                ' code. With @trn above 0 it updates name, department, role, company and user on
                ' the row with that trn, and never the code. For a duplicate code on insert no row
                ' changes, so the count returned is not positive.
                sql = "if (@trn=0)  begin if (select count(*) from HR_Devision_Master where code=@code)=0 begin insert into HR_Devision_Master (code,name,Dept_Code,ROLE,COMPANY,USR,CREATE_DATE) " _
                     & " values(@code,@name,@Dept_Code,@ROLE,@COMPANY,@USR,@CREATE_DATE) end end  ;"
                sql = sql + " if(@trn>0) begin update HR_Devision_Master  set name=@name,Dept_Code=@Dept_Code, ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR  where trn=@trn end  ;"
                Dim cmd As New SqlClient.SqlCommand(sql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", txtDevCode.Text)
                cmd.Parameters.AddWithValue("@name", txtDevDesc.Text.ToUpper())
                cmd.Parameters.AddWithValue("@Dept_Code", cmb_department.SelectedValue)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                ' CREATE_DATE is sent as text in day/full month name/year form and is written only
                ' by the insert branch.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
                ' A new record that affected no rows means the code already exists. The connection
                ' is closed and the method exits with the entered values still in the boxes so
                ' they can be corrected.
                If trn = 0 And rowsAffected <= 0 Then
                    conn.Close()
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDevCode.Focus()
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
                If trn > 0 Then
                    Dim obj As New Validation
                    obj.gridSELECTROW(DataGridView1, trn)
                End If
                uflag = False
                trn = 0
                Lock = False
                change = False
            End If
        Catch Ex As SqlClient.SqlException
            MsgBox(Ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False with a message when, in add mode and without Lock, a row with the typed code
    ''' already exists. Apostrophes are doubled so a code such as O'K is compared literally. Any
    ''' exception also yields False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ValidateData = False
            Call connect()
            If smode = False And Lock = False Then
                Dim sSql As String
                sSql = " select code from HR_Devision_Master  " _
                     & " where code = '" & txtDevCode.Text.Replace("'", "''") & "'"
                Dim obj As New Validation
                Dim ds As String
                ds = obj.RetuValue(sSql, "TEXT", conn)
                If ds <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtDevCode.Focus()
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
    ''' Acts only after a record has been picked (trn above 0) and the user answers Yes. It then
    ''' calls the HR_Devision_DELETE procedure with that trn, reloads the grid and resets trn so the
    ''' next Save inserts.
    ''' </summary>
    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        If trn > 0 Then
            Try
                Dim result As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If result = DialogResult.Yes Then
                    Call connect()
                    Dim sql As String
                    sql = "HR_Devision_DELETE"
                    Dim cmd As New SqlClient.SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    fillgrid()
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                End If
            Catch Ex As SqlClient.SqlException
                MsgBox(Ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies the row at the BindingContext position of the division table into the controls.
    ''' iCurrentRecord is that position plus one, so position 0 gives iCurrentRecord 1 and reads row
    ''' 0. DBNull columns leave their control as CLEARALL left it, and On Error Resume Next makes
    ''' any failing line be skipped silently.
    ''' </summary>
    Sub refreshdata()
        On Error Resume Next
        With dset.Tables("HR_Devision_Master")
            If .Rows.Count > 0 Then
                CLEARALL()
                iCurrentRecord = Me.BindingContext(dset.Tables("HR_Devision_Master")).Position + 1
                If IsDBNull(.Rows(iCurrentRecord - 1)("code")) = False Then txtDevCode.Text = CType(.Rows(iCurrentRecord - 1)("code"), String)
                If IsDBNull(.Rows(iCurrentRecord - 1)("Name")) = False Then txtDevDesc.Text = CType(.Rows(iCurrentRecord - 1)("Name"), String)
                If IsDBNull(.Rows(iCurrentRecord - 1)("Dept_Code")) = False Then cmb_department.SelectedValue = .Rows(iCurrentRecord - 1)("Dept_Code")
                If IsDBNull(.Rows(iCurrentRecord - 1)("trn")) = False Then trn = CType(.Rows(iCurrentRecord - 1)("trn"), Integer)
            End If
        End With
    End Sub
    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the controls from the grid's current row. Each DBNull check looks at the underlying
    ''' DataRowView, while the value itself is read from the cell of the same column name.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        With dset.Tables("HR_Devision_Master")
            If .Rows.Count > 0 Then
                CLEARALL()
                If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row("Code")) = False Then txtDevCode.Text = CType(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Code").Value, String)
                If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row("Name")) = False Then txtDevDesc.Text = CType(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Name").Value, String)
                If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row("Dept_Code")) = False Then cmb_department.SelectedValue = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Dept_Code").Value
                ' Setting trn here makes the next Save update this row and allows Delete to remove
                ' it.
                If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row("trn")) = False Then trn = CType(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("trn").Value, Integer)
            End If
        End With
    End Sub
    ''' <summary>
    ''' In add mode (trn 0, smode False) a code that already exists is rejected as soon as the box
    ''' loses focus: a message is shown, the box is cleared and focus returns to it. Empty text and
    ''' edit mode skip the check.
    ''' </summary>
    Private Sub txtDevCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDevCode.Validated
        If txtDevCode.Text <> "" And trn = 0 And smode = False Then
            sSql = " select code from HR_Devision_Master  " _
            & " where code = '" & txtDevCode.Text.Replace("'", "''") & "'"
            Dim obj As New Validation
            Dim ds As String
            ds = obj.RetuValue(sSql, "TEXT", conn)
            If ds <> "" Then
                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtDevCode.Text = ""
                txtDevCode.Focus()
            Else
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Tests the code first, then the name, and focuses the first empty box. It returns True only
    ''' when both differ from the empty string, so text made only of spaces passes.
    ''' </summary>
    Public Function CheckEmpty() As Boolean
        Try
            CheckEmpty = False
            If txtDevCode.Text = "" Then
                MsgBox("Please Enter Devision Code", "Devision Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtDevCode.Focus()
                Exit Function
            End If
            If txtDevDesc.Text = "" Then
                MsgBox("Please Enter Devision Name", "Devision Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtDevDesc.Focus()
                Exit Function
            End If
            CheckEmpty = True
        Catch ex As Exception
            CheckEmpty = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Function
        End Try
    End Function
End Class
