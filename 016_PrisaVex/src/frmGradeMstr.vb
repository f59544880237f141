' Maintains grade master records in a Windows form backed by the SQL Server table HR_GRADE_MASTER.
' Each record holds a code, name, number of steps, basic salary, percentage and amount. fillgrid
' loads every row into the shared dataset dset and binds it to the grid. Double-clicking a row
' copies its values into the text boxes and sets trn, the row's key, which Save passes to the
' stored procedure as @trn and which Delete requires. New, Save and Delete reset trn to 0, and
' fillgrid, Save and Delete open the shared connection with connect() and close it again in a
' Finally block.
Imports System.Data.SqlClient
Public Class frmGradeMstr
    Private uflag As Boolean
    ''' <summary>
    ''' When False, the duplicate-code checks in txtGCode_Validated and ValidateData run; when True
    ''' with trn 0, Save first looks up trn by code.
    ''' </summary>
    Private smode As Boolean
    ''' <summary>
    ''' Key of the record being edited, taken from the hidden trn column; 0 means no saved row is
    ''' selected, so Save reports an add and Delete does nothing.
    ''' </summary>
    Private trn As Integer
    ''' <summary>
    ''' Must be False, together with smode False, for ValidateData to run its duplicate-code query;
    ''' it is reset on load and after each save.
    ''' </summary>
    Private Lock As Boolean
    Private sSql As String
    ''' <summary>
    ''' Holds the grid's HR_GRADE_MASTER table, which fillgrid clears and refills in place so the
    ''' grid binding stays attached to the same object.
    ''' </summary>
    Private dset As New DataSet
    Private check As Boolean
    Private change As Boolean
    Private checkusd As Boolean
    ''' <summary>
    ''' Read by refreshdata at the binding position of its HR_GRADE_MASTER table.
    ''' </summary>
    Dim dstSearch As New DataSet
    Dim iCurrentRecord As Integer
    Private Sub frmGradeMstr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim word As New Validation
        ' Runs on every close, including through the Close button, passing the form label and the
        ' user and position ids to the shared lockclosing routine.
        word.lockclosing("Grade Mstr", usr_id, pos_id)
    End Sub

    Private Sub frmGradeMstr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts in entry mode with empty fields and a filled grid; trn keeps its default 0, so a
        ' first save counts as a new record.
        CLEARALL()
        smode = False
        Lock = False
        txtGCode.Focus()
        Call fillgrid()

    End Sub

    Private Sub NewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBtn.Click
        smode = False
        CLEARALL()
        uflag = False
        ' Clearing trn is what makes the next Save send @trn 0 and show the add message instead of
        ' updating the previously selected row.
        trn = 0
        change = False
        Call fillgrid()
    End Sub

    Sub CLEARALL()
        Dim word As New Validation
        word.ClearControls(txtGCode, txtGName, txtNumOfSteps, txtBasic, txtPerc, txtAmount)
    End Sub
    Sub fillgrid()
        Try
            connect()

            ' The column order here fixes the grid indexes used below and in the double-click
            ' handler: 0 is code through 5 Amount, and 6 is trn.
            Dim sSql As String = "select code,name,NumOfSteps,Basic_Sal,Perc,Amount,trn from HR_GRADE_MASTER"
            Dim cmd As New SqlCommand(sSql, conn)
            ' Fill appends to an existing table, so without this clear the rows from the previous
            ' load would appear again beside the new ones.
            dset.Clear()
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dset, "HR_GRADE_MASTER")
            Me.DataGridView1.DataMember = "HR_GRADE_MASTER"
            Me.DataGridView1.DataSource = dset
            conn.Close()
            ' Widths start at column 1, leaving the code column at its default; column 6 is hidden
            ' so trn stays available for lookups without being shown.
            Me.DataGridView1.Columns(1).Width = 500
            Me.DataGridView1.Columns(2).Width = 500
            Me.DataGridView1.Columns(3).Width = 500
            Me.DataGridView1.Columns(4).Width = 500
            Me.DataGridView1.Columns(5).Width = 500

            Me.DataGridView1.Columns(6).Visible = False

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try

    End Sub

    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click

        ' With smode True and no row picked, the key is fetched by code. Doubling single quotes
        ' turns a code such as O'K into O''K inside the SQL literal.
        If trn = 0 And smode = True Then
            sSql = "Select Trn from HR_GRADE_MASTER Where Code = '" & txtGCode.Text.Replace("'", "''") & "'"
            Dim val As New Validation
            trn = val.RetuValue(sSql, "NUMBER", conn)
        End If

        Dim str As String
        Try
            ' CheckEmpty shows its own message and focuses the failing box, so a False result
            ' simply ends the save.
            check = CheckEmpty()

            If check Then
                connect()

                str = "HR_GRADE_MSTR_Insert"
                Dim sqlComm As New SqlCommand(str, conn)

                sqlComm.CommandType = CommandType.StoredProcedure

                ' AddWithValue takes its parameter type from the .NET value, so these text-box
                ' values are sent as strings; the name is upper-cased first.
                sqlComm.Parameters.AddWithValue("@code", txtGCode.Text)
                sqlComm.Parameters.AddWithValue("@name", txtGName.Text.ToUpper)
                sqlComm.Parameters.AddWithValue("@NumOfSteps", txtNumOfSteps.Text)
                sqlComm.Parameters.AddWithValue("@Basic_Sal", txtBasic.Text)
                sqlComm.Parameters.AddWithValue("@Perc", txtPerc.Text)
                sqlComm.Parameters.AddWithValue("@Amount", txtAmount.Text)

                ' 0 marks a new grade; a positive value is the row chosen by double-click or
                ' looked up above.
                sqlComm.Parameters.AddWithValue("@trn", trn)
                sqlComm.Parameters.AddWithValue("@USR", usr_id)
                sqlComm.Parameters.AddWithValue("@ROLE", role)
                ' The date goes as text with a two-digit day, full month name and four-digit year.
                sqlComm.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                sqlComm.Parameters.AddWithValue("@COMPANY", companyid)
                ' The duplicate check runs after the command is built but before it executes;
                ' returning here leaves the form as it is, and the Finally block still closes the
                ' connection.
                If ValidateData() = False Then
                    Exit Sub
                End If

                sqlComm.ExecuteNonQuery()
                ' trn still holds the value that was sent, so it picks the add or update message.
                If trn = 0 Then
                    MsgBox("One Record Added Succesfully", "Add", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                End If
                conn.Close()
                CLEARALL()
                Call fillgrid()

                ' The grid is refilled first and the edited row is then re-selected by its trn,
                ' which is why trn is cleared only after this call.
                If trn > 0 Then
                    Dim SK As New Validation
                    SK.gridSELECTROW(Me.DataGridView1, trn)
                End If
                uflag = False
                trn = 0
                Lock = False
                change = False
            Else
                Exit Sub
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try
    End Sub

    Private Function ValidateData() As Boolean

        Try

            ValidateData = False
            connect()

            If smode = False And Lock = False Then
                ' The trn <> condition excludes the record being edited, so an existing grade
                ' keeping its own code is not reported as a duplicate; with trn 0, every row is
                ' compared.
                Dim sSql As String = " select code from HR_GRADE_MASTER   where code = '" & txtGCode.Text.Replace("'", "''") & "' and trn <> " & trn
                Dim word As New Validation
                Dim code As String = word.RetuValue(sSql, "TEXT", conn)
                ' An empty result from RetuValue is taken to mean no other row uses this code.
                If code <> "" Then
                    MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    txtGCode.Focus()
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

    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        ' Nothing happens unless a saved record is selected (trn above 0).
        If trn > 0 Then

            ' Deletion is refused while any employee row carries this grade code in Grade_No; the
            ' check uses the code in the text box, not trn.
            sSql = "select Grade_No from HR_EMPLOYEE where Grade_No='" & txtGCode.Text.Replace("'", "''") & "'"
            Dim word As New Validation

            If word.RetuValue(sSql, "TEXT", conn) <> "" Then
                MsgBox("Sorry This Code Is Already Used in Employee Master.So Deletion not Allowed.", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtGCode.Focus()
                Exit Sub
            End If

            Try
                ' Only an explicit Yes reaches the stored procedure; No leaves the record and the
                ' form unchanged.
                Dim response As DialogResult = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation)
                If response = Windows.Forms.DialogResult.Yes Then
                    connect()
                    Dim IDL As String
                    IDL = "HR_GRADE_MSTR_DELETE"

                    Dim cmd As New SqlCommand(IDL, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' The delete is keyed on trn alone.
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()

                    conn.Close()
                    Call fillgrid()
                    ' trn is zeroed after the refill so the cleared form behaves as a new entry.
                    trn = 0
                    CLEARALL()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                    change = False
                Else
                    Exit Sub
                End If
            Catch ex As SqlException
                MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Finally
                conn.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fills the text boxes from the row of dstSearch at the current binding position, running only
    ''' when the grid's table has rows. Position is zero-based, so position 0 gives iCurrentRecord 1
    ''' and reads Rows(0); null columns leave their cleared box empty.
    ''' </summary>
    Sub refreshdata()
        If dset.Tables("HR_GRADE_MASTER").Rows.Count > 0 Then
            CLEARALL()
            iCurrentRecord = Me.BindingContext(dstSearch.Tables("HR_GRADE_MASTER")).Position + 1
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(0)) = False Then
                txtGCode.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(0)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(1)) = False Then
                txtGName.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(1)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(2)) = False Then
                txtNumOfSteps.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(2)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(3)) = False Then
                txtBasic.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(3)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(4)) = False Then
                txtPerc.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(4)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(5)) = False Then
                txtAmount.Text = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(5)
            End If
            If IsDBNull(dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(6)) = False Then
                ' Column 6 is trn, so loading a row this way also points the next Save and Delete
                ' at it.
                trn = dstSearch.Tables("HR_GRADE_MASTER").Rows(iCurrentRecord - 1).Item(6)
            End If

        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error in this handler, for example when no row is current, is skipped and the next
        ' line runs, so some boxes may stay empty.
        On Error Resume Next
        If dset.Tables("HR_GRADE_MASTER").Rows.Count > 0 Then
            CLEARALL()

            ' Nulls are tested on the underlying DataRow because converting DBNull to String
            ' raises an error; the column indexes follow the select in fillgrid.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) = False Then
                txtGCode.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) = False Then
                txtGName.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(1).Value

            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) = False Then
                txtNumOfSteps.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(2).Value

            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(3)) = False Then
                txtBasic.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(3).Value

            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(4)) = False Then
                txtPerc.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(4).Value

            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(5)) = False Then
                txtAmount.Text = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(5).Value

            End If
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(6)) = False Then
                ' Taking trn from the hidden column makes Save send this key and enables Delete
                ' for this grade.
                trn = DataGridView1.Rows(Me.DataGridView1.CurrentRow.Index).Cells(6).Value

            End If


        End If
    End Sub


    Private Sub txtGCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGCode.Validated


        ' Checks only new entries (trn 0) outside smode, as soon as focus leaves the code box, so
        ' a duplicate is caught before Save; ValidateData repeats the check at save time.
        If txtGCode.Text <> "" And trn = 0 And smode = False Then
            sSql = " select code from HR_GRADE_MASTER   where code = '" & txtGCode.Text.Replace("'", "''") & "'"
            Dim word As New Validation
            Dim code As String = word.RetuValue(sSql, "TEXT", conn)
            If code <> "" Then

                MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                ' Blanking the code also means CheckEmpty will stop Save until another code is
                ' entered.
                txtGCode.Text = ""
                txtGCode.Focus()
            Else

            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' Checks the fields in screen order and stops at the first problem, showing a message and
    ''' focusing that box; Perc and Amount are not checked here.
    ''' </summary>
    Function CheckEmpty() As Boolean
        Try
            CheckEmpty = False

            If txtGCode.Text = "" Then
                MsgBox("Please Enter Grade Code", "Grade Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtGCode.Focus()
                Exit Function
            End If
            If txtGName.Text = "" Then
                MsgBox("Please Enter Grade Name", "Grade Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtGName.Focus()
                Exit Function
            End If


            ' Val reads the leading number in the text, so "-2" fails, while text with no leading
            ' digits gives 0 and passes.
            If txtNumOfSteps.Text = "" Or Val(txtNumOfSteps.Text) < 0 Then
                MsgBox("Please Enter Valid Number of Steps.", "No. Of Steps", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtNumOfSteps.Focus()
                Exit Function
            End If
            If txtBasic.Text = "" Or Val(txtBasic.Text) < 0 Then
                MsgBox("Please Enter Valid Basic Salary.", "Grade Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtBasic.Focus()
                Exit Function
            End If



            CheckEmpty = True
        Catch ex As Exception
            CheckEmpty = False
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Key filtering is handed to the shared CheckNumber routine; its last argument is 3 here and
    ''' for txtAmount, and 2 for txtPerc.
    ''' </summary>
    Private Sub txtBasic_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBasic.KeyPress
        Dim word As New Validation
        word.CheckNumber(sender, e, 3)
    End Sub

    Private Sub txtNumOfSteps_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumOfSteps.KeyPress
        ' Accepts only the characters 0 to 9 (codes 48 to 57) and backspace (8); setting Handled
        ' discards any other key.
        If ((e.KeyChar < Chr(48) Or e.KeyChar > Chr(57)) And e.KeyChar <> Chr(8)) Then

            e.Handled = True

        End If
    End Sub

    Private Sub txtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAmount.KeyPress
        Dim word As New Validation
        word.CheckNumber(sender, e, 3)
    End Sub

    Private Sub txtPerc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPerc.KeyPress
        Dim word As New Validation
        word.CheckNumber(sender, e, 2)
    End Sub
End Class
