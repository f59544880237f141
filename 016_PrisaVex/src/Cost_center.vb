' Maintains cost center records in a SQL Server table through a form: a grid lists every row, the
' name box and currency combo edit one row, and buttons save, delete, reset or close. On load the
' currency combo is filled first, then the grid. Picking a row, by double-click or through
' refreshdata, copies its code, name and currency into the fields, and checktrn then looks up that
' row's trn. Shared fields carry state between handlers: cost_code and trn identify the loaded
' row, change records unsaved typing, and check carries the save result back to the close handler.
Imports System.Data.SqlClient
Public Class Cost_center
    Dim smode, uflag As Boolean
    ''' <summary>
    ''' Holds the trn of the loaded row as read by checktrn, or 0 when no stored row matches
    ''' cost_code; delete runs only while it is above 0.
    ''' </summary>
    Dim trn As Integer
    Dim cost_code As String
    ''' <summary>
    ''' Shared by fillgrid, refreshdata and the grid double-click, so all three read the same
    ''' cost_center table; fillgrid clears and refills it in place, so the grid binding stays on the
    ''' same object.
    ''' </summary>
    Dim dset As New DataSet

    Dim checkusd, CHECKLOCKED As Boolean
    Dim iCurrentRecord As Integer
    ''' <summary>
    ''' change is set by typing in the name box and cleared after any reset, save or delete; the
    ''' close button asks about saving only while it is True.
    ''' </summary>
    Dim check, change As Boolean
    Dim lock_usr As String


    Public Sub load_currency_master()

        Try

            Dim connection As SqlConnection
            ' The connection comes from mycon rather than Code.connect, so this method opens and
            ' disposes its own connection independently of Code.conn.
            connection = mycon.Get_Connection


            Dim myData As New DataSet
            Dim sqlSelect As String = "select * from curr_master;"

            Dim cmdSelect As New SqlCommand(sqlSelect, connection)
            cmdSelect.CommandType = CommandType.Text
            Dim daSelect As New SqlDataAdapter(cmdSelect)
            daSelect.Fill(myData, "curr_master")

            ' The DataSet is already filled and disconnected, so closing the connection before
            ' binding the combo below loses no data.
            If Not IsNothing(connection) Then
                If connection.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If

            cmdSelect.Dispose()
            daSelect.Dispose()

            ' The combo shows each currency's name but its SelectedValue is the code, which is
            ' what save writes to the curr column and what row loading assigns back.
            cmb_currency.DataSource = myData.Tables("curr_master")
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"

            ' Selecting the first row gives a new record a currency by default; an empty table
            ' leaves the combo with no selection.
            If myData.Tables("curr_master").Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Dim msg As DialogResult

        If change = True Then
            msg = Code.MsgBox("Do You Want To Save The Changes", "AIT", MessageBoxButtons.YesNoCancel, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Select Case msg
                Case DialogResult.No
                    Me.Close()
                Case DialogResult.Yes
                    ' PerformClick runs the save synchronously. check then holds the checkempty
                    ' result from that save, or False when it failed, so an empty name or a failed
                    ' save keeps the form open.
                    Button10.PerformClick()
                    If check = True Then
                        Me.Close()
                    End If
                Case DialogResult.Cancel
            End Select
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts the operating system calculator in a normal, focused window.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub Cost_center_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The currency list is bound before the grid is filled, so a later row load can set
        ' SelectedValue to a code the combo already holds.
        load_currency_master()
        change = False
        fillgrid()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Resets to an empty new record: fields cleared, trn 0, record counter blank and no
        ' pending change, then the grid is reloaded from the database.
        clearall()
        smode = False
        uflag = False
        trn = 0
        Label13.Text = ""
        change = False
        fillgrid()
    End Sub
    Sub clearall()
        ' Code.Clear_All receives the whole form, and the two fields after it reset the form state
        ' that a control clear does not reach.
        Code.Clear_All(Me)
        change = False
        cost_code = ""
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            check = checkempty()
            If check = True Then
                ' Validate commits any pending edit in the focused control before its value is
                ' read into the parameters.
                Me.Validate()

                Code.connect()


                Dim str As String
                ' Save is an upsert keyed by cost_code. When no row has that code, the new code is
                ' one more than the highest trn, as the location screen does, so a deleted row's
                ' code is not given again. For example, with a highest trn of 7, the new row gets
                ' code 8.
                str = "declare @counter int ;set @counter =(select count(*) from cost_center where code=@code);"
                str = str + "if @counter = 0 begin"
                str = str + " set @code = isnull((select max(trn) from cost_center),0) + 1 ;"
                str = str + "insert into cost_center (code,name,curr,usr) values(@code,@name,@curr,@usr) ;end  "
                str = str + "if @counter >0 begin "
                str = str + "UPDATE cost_center SET NAME=@NAME,curr=@curr,role=@role,usr=@usr,company=@company where code=@code; end "


                Dim cmd2 As New SqlCommand(str, Code.conn)
                cmd2.CommandType = CommandType.Text
                cmd2.Parameters.AddWithValue("@tran", "")
                cmd2.Parameters(0).SqlDbType = SqlDbType.VarChar
                cmd2.Parameters(0).Size = 40
                cmd2.Parameters(0).Direction = ParameterDirection.Output
                cmd2.Parameters.AddWithValue("@code", If(cost_code, ""))
                ' The name is stored in upper case, so "north" is saved as "NORTH".
                cmd2.Parameters.AddWithValue("@name", TextBox2.Text.ToUpper)
                cmd2.Parameters.AddWithValue("@trn", trn)
                cmd2.Parameters.AddWithValue("@curr", cmb_currency.SelectedValue)
                cmd2.Parameters.AddWithValue("@USR", Code.usr_id)
                cmd2.Parameters.AddWithValue("@ROLE", Code.role)
                cmd2.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
                ' Every save writes the fixed company value "01"; the update branch also writes
                ' the current user's role.
                cmd2.Parameters.AddWithValue("@COMPANY", "01")




                cmd2.ExecuteNonQuery()

                Code.MsgBox("One Record Updated Sucessfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                Code.conn.Close()
                ' After a successful save the form returns to an empty record and the grid is
                ' reloaded, so the new or changed row appears in the list.
                clearall()
                fillgrid()
                uflag = False
                Label13.Text = ""
                trn = 0

                change = False
            End If
        Catch ex As Exception
            ' Setting check to False here is what stops the close handler from closing the form
            ' after a failed save.
            check = False
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub fillgrid()


        Try
            Code.connect()
            Dim str As String = "select code,Name,curr as [Currency] from cost_center order By code"
            Dim cmd As New SqlCommand(str, Code.conn)
            ' Clearing the existing DataSet instead of creating a new one keeps the grid and
            ' BindingContext bound to the same object across reloads.
            dset.Clear()

            Dim adapter As New SqlDataAdapter
            adapter.SelectCommand = cmd
            adapter.Fill(dset, "cost_center")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "cost_center"


            Code.conn.Close()
            ' Column 2 is the Currency column named by the alias in the query.
            DataGridView1.Columns(2).Width = 280



        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Public Function checkempty() As Boolean
        ' Only a completely empty name is rejected; a name made of spaces passes this check.
        If TextBox2.Text = "" Then
            Code.MsgBox("Please Enter Cost Center Name", "Cost Center Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox2.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim msg As DialogResult

        ' Deletion needs a stored row (trn above 0), checkusd True and a Yes answer; when any of
        ' these is missing nothing happens.
        If trn > 0 Then

            If checkusd = True Then
                msg = Code.MsgBox("Are You Sure You Want To Delete This Recrod", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                If msg = Windows.Forms.DialogResult.Yes Then

                    Try
                        Code.connect()
                        Dim str As String = "cost_center_delete"
                        Dim cmd As New SqlCommand(str, Code.conn)

                        cmd.CommandType = CommandType.StoredProcedure
                        ' The stored procedure is keyed by trn, not by code.
                        cmd.Parameters.AddWithValue("@trn", trn)
                        cmd.ExecuteNonQuery()
                        Code.conn.Close()

                        Code.MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                        clearall()

                        fillgrid()
                        trn = 0
                        change = False

                    Catch ex As SqlException
                        Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End If
            End If
        End If

    End Sub
    Public Sub refreshdata()
        ' Nothing happens when the grid table is empty, so the form keeps its current field
        ' values.
        If dset.Tables("cost_center").Rows.Count > 0 Then
            clearall()

            ' Position is zero-based, so position 2 in a table of 5 rows gives iCurrentRecord 3,
            ' the label "3/5", and the values are read from Rows(2).
            iCurrentRecord = Me.BindingContext(dset.Tables("cost_center")).Position + 1
            Label13.Text = iCurrentRecord & "/" & dset.Tables("cost_center").Rows.Count

            If Not IsDBNull(dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(0)) Then
                cost_code = dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(0)
            End If


            If Not IsDBNull(dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(1)) Then
                TextBox2.Text = dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(1)
            End If

            If Not IsDBNull(dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(2)) Then
                cmb_currency.SelectedValue = dset.Tables("cost_center").Rows(iCurrentRecord - 1).Item(2)
            End If

            ' Runs last, because it looks up trn using the cost_code set just above.
            checktrn()
        End If
    End Sub

    Sub checktrn()


        Try
            Code.connect()
            Dim str As String = "select trn from cost_center where code=@code"
            Dim cmd As New SqlCommand(str, Code.conn)
            ' When cost_code is Nothing an empty string is sent, which normally matches no row, so
            ' trn becomes 0.
            cmd.Parameters.AddWithValue("@code", If(cost_code, ""))
            Dim rd As SqlDataReader = cmd.ExecuteReader

            If rd.HasRows = True Then
                rd.Read()
                trn = rd.GetValue(0)
            Else
                trn = 0
            End If
            Code.conn.Close()

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error in the handler, such as no current row, skips that statement and moves on, so
        ' the fields may be only partly filled.
        On Error Resume Next
        If dset.Tables("cost_center").Rows.Count > 0 Then
            clearall()
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                cost_code = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            End If


            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)) Then
                TextBox2.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value
            End If

            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(2)) Then
                cmb_currency.SelectedValue = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value
            End If
            ' Moves the binding position to the clicked row so that refreshdata and the record
            ' counter follow the grid selection.
            Me.BindingContext(dset.Tables("cost_center")).Position = DataGridView1.CurrentRow.Index
            checktrn()
        End If
    End Sub

    Sub checkdublicate()


        Try
            Code.connect()
            ' Checks whether cost_code is already present; when it is, a message is shown and
            ' cost_code is emptied so the next save inserts a new row.
            Dim str As String = "select code from cost_center where code=@code"
            Dim cmd As New SqlCommand(str, Code.conn)
            cmd.Parameters.AddWithValue("@code", If(cost_code, ""))
            Dim rd As SqlDataReader = cmd.ExecuteReader

            If rd.HasRows = True Then
                Code.conn.Close()
                Code.MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cost_code = ""
            End If
            Code.conn.Close()

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Only keystrokes in the name box set the flag; picking a different currency does not.
        change = True
    End Sub

    Private Sub Cost_center_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, whichever path closes the form, passing the screen name, the user
        ' id and Code.pos_id.
        Dim validator As New Validation
        validator.lockclosing("COST_CENTER", Code.usr_id, Code.pos_id)
    End Sub
End Class
