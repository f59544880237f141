''' <summary>
''' Windows Forms screen that lists, adds, updates, deletes and searches denomination rows for one
''' currency in the denom_master table. fillgrid loads the non-deleted rows for
''' Selected_currency_code into the shared DataSet dset, which backs DataGridView1. Double-clicking
''' a row copies its code, name, rate and hidden trn key into the text boxes. The trn field ties the
''' steps together: 0 means a new entry, so the duplicate check runs and 0 is sent with the save,
''' while a loaded trn is sent instead and is required before a delete. Each successful save or
''' delete, and the reset button, clears the boxes, reloads the grid and sets trn back to 0.
''' </summary>
Public Class Denom_Master
    ''' <summary>
    ''' Public so a caller can choose the currency before the form loads; if it is still Nothing,
    ''' fillgrid falls back to Default_Currency_Code.
    ''' </summary>
    Public Selected_currency_code As String
    ''' <summary>
    ''' Set to True by keystrokes in the three text boxes and back to False whenever the boxes are
    ''' cleared or a record is saved or deleted.
    ''' </summary>
    Dim change As Boolean
    Dim LOCK_USR As String
    Dim uflag As Boolean
    ''' <summary>
    ''' Key of the record loaded from the grid; 0 means no record is loaded, so save treats the
    ''' entry as new and delete does nothing.
    ''' </summary>
    Dim trn As Integer
    Dim SMODE As Boolean
    Dim check As Boolean
    Dim dset As New DataSet
    ''' <summary>
    ''' One-based position shown in Label13 by RefreshData, for example position 0 of 5 rows gives
    ''' "1/5".
    ''' </summary>
    Dim iCurrentRecord As Integer

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub DENOM_MASTER_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fillgrid()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' A delete needs a loaded record; with trn at 0 the click is ignored.
        If trn > 0 Then
            ' CheckUsed returns False when the code appears in collection_master or the check
            ' itself fails, so the delete is abandoned in both cases.
            Dim abc As Boolean = CheckUsed()

            If abc = False Then
                Exit Sub
            End If
            Try
                Dim result As MsgBoxResult = MsgBox("Are You Sure You Want Delete This Record?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
                If result = MsgBoxResult.Yes Then
                    connect()
                    Dim cmdname As String = "DENOM_MASTER_Delete"
                    Dim cmd As New SqlClient.SqlCommand(cmdname, conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@trn", trn)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                    ' The grid is reloaded before trn is reset, so the deleted row disappears from
                    ' the list.
                    fillgrid()
                    trn = 0
                    clearall()
                    MsgBox("One Record Deleted Successfully", "error", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    change = False
                End If
            Catch sq As SqlClient.SqlException
                MsgBox(sq.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End If
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
        uflag = False
        Label13.Text = ""
        fillgrid()
        SMODE = False
        change = False
        trn = 0

    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        ' Validates the control that is losing focus, so its Validated handler (rate formatting or
        ' the duplicate check) runs before the fields are tested.
        Validate()
        Try
            check = CheckEmpty()

            If check = True Then
                connect()
                Dim cmdname As String = "denom_master_insert"
                Dim cmd As New SqlClient.SqlCommand(cmdname, conn)
                cmd.CommandType = CommandType.StoredProcedure
                ' Output parameter that receives a VarChar(50) result from the procedure; the
                ' empty starting value is only a placeholder for the output.
                cmd.Parameters.AddWithValue("@tran", "")
                cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
                cmd.Parameters(0).Size = 50
                cmd.Parameters(0).Direction = ParameterDirection.Output
                cmd.Parameters.AddWithValue("@code", TextBox1.Text.ToUpper)
                cmd.Parameters.AddWithValue("@name", TextBox2.Text.ToUpper)
                cmd.Parameters.AddWithValue("@RATE", TextBox4.Text)
                ' Sends 0 for a new entry or the trn of the row loaded from the grid.
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)
                cmd.Parameters.AddWithValue("@ROLE", role)
                ' The date goes as a formatted string with the full month name, not as a DateTime
                ' value.
                cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                cmd.Parameters.AddWithValue("@COMPANY", companyid)
                cmd.Parameters.AddWithValue("@curr_code", Selected_currency_code)
                cmd.ExecuteNonQuery()

                ' The message depends only on the output text: "insert" shows the added message,
                ' and any other value shows the updated message.
                If cmd.Parameters(0).Value = "insert" Then
                    MsgBox("One Record Added Succesfully", "Success", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("Record Updated Successfully", "Success", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                conn.Close()
                clearall()
                fillgrid()
                trn = 0
                change = False

            End If
        Catch sq As SqlClient.SqlException
            MsgBox(sq.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        ' The duplicate lookup only runs for a new entry (trn is 0) with SMODE off, so editing a
        ' loaded record keeps its existing code.
        If TextBox1.Text <> "" And trn = 0 And SMODE = False Then
            CheckDuplicate()
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim d As Decimal
        If TextBox4.Text <> "" Then

            If Not IsNumeric(TextBox4.Text) Then
                MsgBox("Rate Must Be Numaric", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox4.Text = ""
                TextBox4.Focus()
            Else
                ' IsNumeric has already passed, so this conversion succeeds; the value is then
                ' shown with three decimals and group separators, for example 1500 becomes
                ' "1,500.000" where the culture uses commas.
                d = TextBox4.Text
                TextBox4.Text = d.ToString("N3")
            End If

        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        ' Lets through only character codes 45 to 57, which are '-', '.', '/' and the digits 0 to
        ' 9; every other key is swallowed.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        ' Backspace (code 8) falls below the range above, so it is allowed again here.
        If Asc(e.KeyChar) = 8 Then ' Back Space
            e.Handled = False
        End If
        change = True
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error in the reads below, such as a missing current row, skips that statement and
        ' continues.
        On Error Resume Next

        ' DataSet table lookup ignores case, so this finds the table filled under the name
        ' "denom_master".
        If dset.Tables("DENOM_MASTER").Rows.Count > 0 Then
            clearall()

            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                TextBox1.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                TextBox2.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                TextBox4.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(3)) Then
                ' trn comes from the hidden fourth column, so later saves update this record and
                ' delete is enabled.
                trn = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(3).Value
            End If

        End If
    End Sub

    Public Sub clearall()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox4.Text = ""
        ' Clearing the boxes also resets change, because the emptied form has no unsaved edits.
        change = False
    End Sub

    ''' <summary>
    ''' Checks code, name and rate in that order and stops at the first blank or whitespace-only
    ''' one, focusing it and returning False.
    ''' </summary>
    Private Function CheckEmpty() As Boolean
        If String.IsNullOrWhiteSpace(TextBox1.Text) Then
            MsgBox("Please Enter Code", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            TextBox1.Focus()
            Return False
        ElseIf String.IsNullOrWhiteSpace(TextBox2.Text) Then
            MsgBox("Please Enter Name", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            TextBox2.Focus()
            Return False
        ElseIf String.IsNullOrWhiteSpace(TextBox4.Text) Then
            MsgBox("Please Enter The Rate", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            TextBox4.Focus()
            Return False
        Else
            Return True
        End If

    End Function

    Public Sub fillgrid()

        Try
            If IsNothing(Selected_currency_code) Then
                Selected_currency_code = Default_Currency_Code
            End If
            connect()
            ' Loads only rows not flagged deleted for the current currency, ordered by rate; the
            ' trn key is selected last so it becomes column 3.
            Dim cmdname As String = "select code,name,RATE,trn from denom_master WHERE DELFLAG<>'Y' and curr_code=@curr_code  order by RATE"
            Dim cmd As New SqlClient.SqlCommand(cmdname, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@curr_code", Selected_currency_code)

            ' Clear empties the rows of every table in dset but keeps the schema, so Fill reloads
            ' into the same bound table.
            dset.Clear()
            Dim sda As New SqlClient.SqlDataAdapter
            sda.SelectCommand = cmd
            sda.Fill(dset, "denom_master")
            DataGridView1.DataMember = "denom_master"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Column 3 holds trn, which the grid hides but the double-click handler still reads.
            DataGridView1.Columns(3).Visible = False
            DataGridView1.Columns(1).Width = 280
        Catch sq As SqlClient.SqlException
            MsgBox(sq.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the boxes from the row at the binding position of the table and updates the position
    ''' label; it exits without change when the table is missing or empty or the position is out of
    ''' range.
    ''' </summary>
    Private Sub RefreshData()
        Dim table = dset.Tables("DENOM_MASTER")
        If table Is Nothing OrElse table.Rows.Count = 0 Then Exit Sub

        clearall()

        Dim pos = Me.BindingContext(table).Position
        If pos < 0 OrElse pos >= table.Rows.Count Then Exit Sub

        iCurrentRecord = pos + 1
        Label13.Text = iCurrentRecord & "/" & table.Rows.Count

        Dim row = table.Rows(pos)
        TextBox1.Text = If(row.IsNull(0), String.Empty, row(0).ToString())
        TextBox2.Text = If(row.IsNull(1), String.Empty, row(1).ToString())
        TextBox4.Text = If(row.IsNull(2), String.Empty, row(2).ToString())
        If Not row.IsNull(3) Then
            ' trn keeps its previous value when the key column is null.
            trn = row(3)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a connection is obtained and no collection_master row has the trimmed
    ''' code; a missing connection or any exception returns False.
    ''' </summary>
    Private Function CheckUsed() As Boolean
        Using cn As SqlClient.SqlConnection = GetConnection(60)
            If cn Is Nothing Then
                Return False
            End If

            Try
                Using cmd As New SqlClient.SqlCommand("SELECT 1 FROM collection_master WHERE code = @code", cn)
                    ' A timeout of 0 lets the command wait with no limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@code", TextBox1.Text.Trim)

                    Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        ' Only the presence of a row matters, so HasRows is enough and no value is
                        ' read.
                        If rdr.HasRows Then
                            MsgBox("Sorry Code Is Already In Use", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    End Using
                End Using
                Return True

            Catch ex As Exception
                MsgBox("CheckUsed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Warns about an existing code and clears and refocuses the box so the entry cannot continue
    ''' with it.
    ''' </summary>
    Private Sub CheckDuplicate()
        Using cn As SqlClient.SqlConnection = GetConnection(60)
            If cn Is Nothing Then Exit Sub

            Try
                ' The query has no currency or delete-flag filter, so any existing row with this
                ' code counts as a duplicate.
                Using cmd As New SqlClient.SqlCommand("SELECT 1 FROM DENOM_master WHERE code = @code", cn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@code", TextBox1.Text.Trim)

                    Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rdr.HasRows Then
                            MsgBox("Sorry This Code Is Already In Use", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                            TextBox1.Clear()
                            TextBox1.Focus()
                            Exit Sub
                        End If
                    End Using
                End Using

            Catch ex As Exception
                MsgBox("CheckDuplicate: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub


    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            connect()
            Dim cmdname As String = "denom_master_search"
            Dim cmd As New SqlClient.SqlCommand(cmdname, conn)
            cmd.CommandType = CommandType.StoredProcedure
            ' The search takes whatever is typed in code and name; the boxes are cleared only
            ' after the results are loaded, because the parameters read them here.
            cmd.Parameters.AddWithValue("@code", TextBox1.Text)
            cmd.Parameters.AddWithValue("@name", TextBox2.Text)

            dset.Clear()
            Dim sda As New SqlClient.SqlDataAdapter
            sda.SelectCommand = cmd
            sda.Fill(dset, "denom_master")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "denom_master"
            conn.Close()
            DataGridView1.Columns(3).Visible = False
            DataGridView1.Columns(1).Width = 280
            TextBox1.Focus()
            clearall()
            ' Marks the grid as holding search results; trn is reset so no record stays loaded
            ' after the grid is replaced.
            uflag = True
            trn = 0

        Catch sq As SqlClient.SqlException
            MsgBox(sq.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        change = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        change = True
    End Sub

    Private Sub Denom_Master_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim vldate As New Validation
        ' Passes the "DENOM" key with the user and pos ids to lockclosing on every close of the
        ' form.
        vldate.lockclosing("DENOM", usr_id, pos_id)
    End Sub


End Class
