' Maintains the currency master table from one WinForms screen: a grid lists every curr_master
' row, and selecting a row copies its fields, account name and stored picture into the edit
' controls. Saving validates the controls, upserts the row by code, writes the picture in a second
' command, then refreshes the grid and the splash form's payment methods. Deleting first asks
' CHECKUSED whether the code is referenced elsewhere and stops if it is. The trn and smode fields
' gate the duplicate-code check, and txt_acc_name.Tag, not its text, carries the account reference
' that validation and saving read.
Imports System.Data.SqlClient
Imports System.IO

Public Class Curr

    Dim dset As New DataSet
    Dim uflag As Boolean
    ''' <summary>
    ''' When True, the duplicate-code check on leaving txt_code is skipped; in this code only
    ''' Button16 assigns it, setting it back to False.
    ''' </summary>
    Dim smode As Boolean
    ''' <summary>
    ''' Holds the trn value of the row last loaded from the grid; 0 marks a new entry, which is the
    ''' only case where the duplicate-code check runs. ClearAll does not reset it, so callers set it
    ''' to 0 themselves.
    ''' </summary>
    Dim trn As Integer

    ''' <summary>
    ''' Resolves an account reference to its name. On a hit the name goes into txt_acc_name and the
    ''' reference into its Tag; on a miss both are emptied, so CheckEmpty will then refuse to save.
    ''' </summary>
    Private Sub load_accounts(ByVal accRef As String)
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                ' With no open connection the method returns without a message, leaving the
                ' account box as it was.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Exit Sub
                End If

                Using cmd As New SqlClient.SqlCommand("SELECT acc_name FROM acc_master WHERE acc_ref = @accRef;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@accRef", SqlDbType.VarChar, 50).Value = accRef

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rd.Read() Then
                            txt_acc_name.Text = Convert.ToString(rd("acc_name"))
                            txt_acc_name.Tag = accRef
                        Else
                            txt_acc_name.Text = ""
                            txt_acc_name.Tag = Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("load_accounts failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Closes the form without saving any pending edits.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub


    Private Sub curr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fillgrid()
    End Sub

    ''' <summary>
    ''' Checks usage before asking for confirmation, so a currency referenced by bills or orders is
    ''' refused without a prompt. CHECKUSED returns False on any error, in which case the delete
    ''' still goes ahead to the confirmation.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CHECKUSED() Then Exit Sub
        Dim x As MsgBoxResult = MsgBox("Are you sure you want to delete this record?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
        If x <> MsgBoxResult.Yes Then Exit Sub

        Using cn As SqlClient.SqlConnection = GetConnection(60)
            If cn Is Nothing Then Exit Sub

            Using cmd As New SqlClient.SqlCommand("DELETE FROM curr_master WHERE code = @code", cn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = txt_code.Text

                Try
                    Dim deleted As Integer = cmd.ExecuteNonQuery()
                    ' Only an actual deletion clears and refreshes the form; a code that matches
                    ' no row gives no message.
                    If deleted > 0 Then
                        MsgBox("One record deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                        ClearAll()
                        fillgrid()
                        ' Called after every successful delete or save here so that payment modes
                        ' derived from currencies pick up the change.
                        Old_Program.frmsplash.load_payment_methode()
                    End If
                Catch ex As Exception
                    MsgBox("Delete failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                End Try
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Resets the form for a new entry; zeroing trn and smode re-arms the duplicate-code check on
    ''' txt_code.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ClearAll()
        uflag = False
        smode = False
        trn = 0
        txt_code.Focus()
    End Sub


    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' Validate fires the pending Validated handlers first, so a non-numeric rate is
            ' cleared and a taken code is emptied before CheckEmpty inspects them.
            Me.Validate()
            If CheckEmpty() = False Then Exit Sub

            Using cn = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                ' One batch inserts or updates by code: when no row has the code it is inserted
                ' with id set to the code itself; otherwise every editable column is overwritten.
                ' ord is always written as 'O'.
                Using cmd As New SqlCommand("
DECLARE @counter INT;
SELECT @counter = COUNT(*) FROM curr_master WHERE code = @code;

IF @counter = 0
BEGIN
    INSERT INTO curr_master
    (curr_digit, code, name, rate, id, role, usr, ord, acc_ref, active)
    VALUES
    (@curr_digit, @code, @name, @rate, @code, @role, @usr, 'O', @acc_ref, @active);
END
ELSE
BEGIN
    UPDATE curr_master
    SET acc_ref=@acc_ref,
        curr_digit=@curr_digit,
        name=@name,
        rate=@rate,
        role=@role,
        usr=@usr,
        ord='O',
        active=@active
    WHERE code=@code;
END", cn)
                    cmd.CommandTimeout = 0
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = txt_code.Text
                    cmd.Parameters.Add("@name", SqlDbType.VarChar).Value = TextBox2.Text
                    ' Val reads digits up to the first character it cannot use and always treats
                    ' '.' as the decimal point, for example "12.5" gives 12.5 and "1.2.3" gives
                    ' 1.2.
                    cmd.Parameters.Add("@rate", SqlDbType.Decimal).Value = Val(TextBox4.Text)
                    cmd.Parameters.Add("@usr", SqlDbType.VarChar).Value = usr_id
                    cmd.Parameters.Add("@role", SqlDbType.VarChar).Value = role
                    ' CheckEmpty has already ensured the Tag holds a non-blank reference, so this
                    ' is the reference picked in the account selector or loaded from the grid.
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar).Value = txt_acc_name.Tag

                    ' Defaults to 3 because ClearAll writes "3" into the digits box.
                    cmd.Parameters.Add("@curr_digit", SqlDbType.Int).Value = Val(txt_decimel.Text)
                    cmd.Parameters.Add("@active", SqlDbType.Bit).Value = chk_status.Checked

                    cmd.ExecuteNonQuery()
                End Using

                ' The picture is written after the upsert, so the row is guaranteed to exist by
                ' then. The three commands run separately with no transaction, so if this one
                ' fails the upsert stays applied and the catch below reports the failure.
                Using cmd As New SqlCommand("
UPDATE curr_master 
SET img = @img 
WHERE code = @code;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = txt_code.Text

                    ' The image is re-encoded as JPEG whatever format it was loaded from; an empty
                    ' picture box stores NULL, which removes any picture saved earlier.
                    If Not PictureBox1.Image Is Nothing Then
                        Using ms As New MemoryStream()
                            PictureBox1.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                            cmd.Parameters.Add("@img", SqlDbType.VarBinary).Value = ms.ToArray()
                        End Using
                    Else
                        cmd.Parameters.Add("@img", SqlDbType.VarBinary).Value = DBNull.Value
                    End If

                    cmd.ExecuteNonQuery()
                End Using
                ' This rewrites acc_ref only on the currency being saved, and only when its account
                ' is no longer in acc_master. A failure here is reported but does
                ' not stop the success message.
                Using cmdnew As New SqlCommand("
UPDATE curr_master
SET acc_ref = @acc_ref
WHERE  code = @code AND acc_ref NOT IN (SELECT acc_ref FROM acc_master);", cn)
                    cmdnew.CommandType = CommandType.Text
                    cmdnew.CommandTimeout = 0

                    cmdnew.Parameters.Add("@acc_ref", SqlDbType.VarChar).Value = txt_acc_name.Tag
                    cmdnew.Parameters.Add("@code", SqlDbType.VarChar).Value = txt_code.Text
                    Try
                        cmdnew.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Invalid acc_ref cleanup failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using

            MsgBox("Record updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

            ClearAll()
            ' trn is put back to 0 before the grid refresh, which then sets it from whatever row
            ' it selects.
            trn = 0
            fillgrid()
            Old_Program.frmsplash.load_payment_methode()

        Catch ex As Exception
            MsgBox("Save failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub



    ''' <summary>
    ''' Runs the duplicate check only while entering a new currency: trn is 0 and smode is False. A
    ''' code loaded from the grid therefore does not report itself as taken.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_code.Validated
        If txt_code.Text <> "" And trn = 0 And smode = False Then
            checkdublicate()
        End If
    End Sub

    ''' <summary>
    ''' An empty rate is allowed here and only rejected by CheckEmpty at save time.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text <> "" Then
            If IsNumeric(TextBox4.Text) = False Then
                MsgBox("Rate Must Be Numaric", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox4.Text = ""
                TextBox4.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the edit controls to a new-record state; trn, uflag and smode are left for callers to
    ''' set.
    ''' </summary>
    Private Sub ClearAll()
        Try
            txt_code.Clear()
            TextBox2.Clear()
            TextBox4.Clear()
            Label13.Text = String.Empty
            ' Three decimal digits is the default both for a new entry and for a grid row without
            ' a value.
            txt_decimel.Text = "3"

            If PictureBox1.Image IsNot Nothing Then
                ' The image is disposed before it is dropped so its GDI+ resources are released
                ' now rather than at garbage collection.
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If
            ' Clearing the Tag is what validation and saving treat as having no account.
            txt_acc_name.Tag = Nothing
            chk_status.Checked = False
        Catch ex As Exception
            MsgBox("ClearAll failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Checks required fields in screen order, stops at the first empty one, moves focus there and
    ''' returns False; True only when all five are filled.
    ''' </summary>
    Function CheckEmpty() As Boolean
        If txt_code.Text.Trim() = "" Then
            MsgBox("Please enter code", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_code.Focus()
            Return False
        ElseIf TextBox2.Text.Trim() = "" Then
            MsgBox("Please enter name", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox2.Focus()
            Return False
        ElseIf TextBox4.Text.Trim() = "" Then
            MsgBox("Please enter rate", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox4.Focus()
            Return False
        ElseIf txt_decimel.Text.Trim() = "" Then
            MsgBox("Please enter currency decimal", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_decimel.Focus()
            Return False
        ElseIf String.IsNullOrWhiteSpace(CStr(txt_acc_name.Tag)) Or IsNothing(txt_acc_name.Tag) Then
            MsgBox("Please enter currency account ", "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_acc_name.Focus()
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Reloads every curr_master row into the grid. NOLOCK lets the read proceed without waiting on
    ''' row locks held by other sessions.
    ''' </summary>
    Sub fillgrid()
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Exit Sub
                End If

                ' curr_digit is aliased to "Currency Digit" and active is turned from NULL into 0;
                ' DataGridView1_SelectionChanged reads these exact names, so both places must
                ' change together.
                Using cmd As New SqlClient.SqlCommand("SELECT code,name,RATE,trn,acc_ref,acc_code,act_type,curr_digit AS [Currency Digit],img,ISNULL(active,0) AS active FROM dbo.curr_master WITH (NOLOCK);", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable("curr_master")
                        da.Fill(dt)
                        With DataGridView1
                            .AutoGenerateColumns = True
                            .DataSource = Nothing
                            .DataSource = dt
                            ' Hidden columns stay in the bound DataTable, which is how the
                            ' selection handler still reads trn and img.
                            If .Columns.Contains("trn") Then .Columns("trn").Visible = False
                            If .Columns.Contains("acc_code") Then .Columns("acc_code").Visible = False
                            If .Columns.Contains("act_type") Then .Columns("act_type").Visible = False
                            If .Columns.Contains("img") Then .Columns("img").Visible = False
                            If .Columns.Count > 1 Then .Columns(1).Width = 180
                        End With
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("fillgrid: " & ex.Message, MsgBoxStyle.Critical, "fillgrid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the selected grid row into the edit controls. ClearAll runs first, so any column that
    ''' is absent or NULL leaves its control at the cleared default.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles DataGridView1.SelectionChanged
        If Me.DesignMode Then Exit Sub
        Try
            With DataGridView1
                If .CurrentRow Is Nothing OrElse .CurrentRow.Index < 0 Then Exit Sub
                Dim rowView As DataRowView = TryCast(.CurrentRow.DataBoundItem, DataRowView)
                If rowView Is Nothing Then Exit Sub
                Dim row As DataRow = rowView.Row

                ClearAll()
                If row.Table.Columns.Contains("code") AndAlso Not row.IsNull("code") Then
                    txt_code.Text = Convert.ToString(row("code"))
                End If
                If row.Table.Columns.Contains("name") AndAlso Not row.IsNull("name") Then
                    TextBox2.Text = Convert.ToString(row("name"))
                End If
                If row.Table.Columns.Contains("RATE") AndAlso Not row.IsNull("RATE") Then
                    ' Invariant culture keeps '.' as the decimal separator, matching Val when the
                    ' rate is saved, for example 2.5 is shown as "2.5" rather than "2,5".
                    TextBox4.Text = Convert.ToString(row("RATE"), System.Globalization.CultureInfo.InvariantCulture)
                End If
                ' A NULL trn leaves the previous value in place, because ClearAll does not reset
                ' it.
                If row.Table.Columns.Contains("trn") AndAlso Not row.IsNull("trn") Then
                    trn = Convert.ToInt32(row("trn"))
                End If
                If row.Table.Columns.Contains("Currency Digit") AndAlso Not row.IsNull("Currency Digit") Then
                    txt_decimel.Text = Convert.ToString(row("Currency Digit"))
                Else
                    txt_decimel.Text = "3"
                End If
                If row.Table.Columns.Contains("acc_ref") AndAlso Not IsDBNull(row("acc_ref")) Then
                    load_accounts(mycon.IsNull(row("acc_ref").ToString.Trim, 0).ToString)
                Else
                    txt_acc_name.Clear()
                    txt_acc_name.Tag = Nothing
                End If

                ' The old image is held until the new one is set, then disposed, so the picture
                ' box never shows a disposed image.
                Dim oldImage As Image = PictureBox1.Image
                PictureBox1.Image = Nothing
                If row.Table.Columns.Contains("img") AndAlso Not row.IsNull("img") Then
                    Dim bytes() As Byte = TryCast(row("img"), Byte())
                    If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                        Using ms As New MemoryStream(bytes, 0, bytes.Length, writable:=False, publiclyVisible:=True)
                            Using src As Image = Image.FromStream(ms, useEmbeddedColorManagement:=True, validateImageData:=True)
                                ' Copying into a new Bitmap frees the result from the memory
                                ' stream, which is closed as soon as the Using block ends.
                                PictureBox1.Image = New Bitmap(src)
                            End Using
                        End Using
                    End If
                End If
                If oldImage IsNot Nothing Then oldImage.Dispose()

                If row.Table.Columns.Contains("active") AndAlso Not row.IsNull("active") Then
                    ' Any non-zero value counts as active, for example 1 checks the box and 0
                    ' clears it.
                    chk_status.Checked = (Convert.ToInt32(row("active")) <> 0)
                Else
                    chk_status.Checked = False
                End If
            End With
        Catch ex As Exception
            MsgBox("DataGridView1_DoubleClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_DoubleClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the trimmed code; if a row already has it, the user is told, the code box is
    ''' emptied and focus returns there so the code cannot be kept.
    ''' </summary>
    Sub checkdublicate()
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Exit Sub
                End If

                Using cmd As New SqlClient.SqlCommand("SELECT 1 FROM dbo.curr_master WITH (NOLOCK) WHERE code = @code;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = txt_code.Text.Trim()

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If rd.HasRows Then
                            MsgBox("checkdublicate: Sorry this code is already in use", MsgBoxStyle.Critical, "checkdublicate", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            txt_code.Clear()
                            txt_code.Focus()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("checkdublicate: " & ex.Message, MsgBoxStyle.Critical, "checkdublicate", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the trimmed code appears as a payment mode in pos_bill_payment or as the
    ''' currency of a so_in_header or po_po_header row. The batch always yields 1 or 0, and a closed
    ''' connection or an error returns False.
    ''' </summary>
    Function CHECKUSED() As Boolean
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False

                Using cmd As New SqlClient.SqlCommand("IF EXISTS (SELECT 1 FROM dbo.pos_bill_payment WITH (NOLOCK) WHERE paymode=@code)    OR EXISTS (SELECT 1 FROM dbo.so_in_header     WITH (NOLOCK) WHERE curr=@code)    OR EXISTS (SELECT 1 FROM dbo.po_po_header     WITH (NOLOCK) WHERE curr=@code) SELECT 1 ELSE SELECT 0;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = txt_code.Text.Trim()

                    Dim used As Boolean = (Convert.ToInt32(cmd.ExecuteScalar()) = 1)
                    If used Then
                        MsgBox("CHECKUSED: Sorry Currency Is Already In Use", MsgBoxStyle.Critical, "CHECKUSED", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                    Return used
                End Using
            End Using
        Catch ex As Exception
            MsgBox("CHECKUSED: " & ex.Message, MsgBoxStyle.Critical, "CHECKUSED", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Lets through only character codes 45 to 57, which are minus, period, slash and the digits 0
    ''' to 9, plus backspace (8). Pasted text bypasses this, which is why TextBox4_Validated checks
    ''' again.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Try


            ' The denomination screen is shown modally for the current code, even if that code is
            ' empty, and disposed when closed.
            Using denom As Denom_Master = New Denom_Master()
                denom.Selected_currency_code = txt_code.Text
                denom.ShowDialog()
            End Using

        Catch ex As Exception
            MsgBox("LinkLabel1_LinkClicked: " & ex.Message, MsgBoxStyle.Critical, "LinkLabel1_LinkClicked", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the picture; the next save then stores NULL in img.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = Nothing
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try
            OpenFileDialog1.Filter = "Image Files|*.jpg;*.gif;*.png;*.bmp"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                If OpenFileDialog1.FileName <> "" Then
                    Dim oldImage As Image = PictureBox1.Image
                    ' Image.FromFile keeps the file locked while the image lives, so the picture
                    ' is copied into a new Bitmap and the source is disposed at once.
                    Using src As Image = Image.FromFile(OpenFileDialog1.FileName)
                        PictureBox1.Image = New Bitmap(src)
                    End Using
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try


            ' The shortcut screen is likewise shown modally for the current code and disposed
            ' after closing.
            Using shortCutForm As currency_short_cut = New currency_short_cut()
                shortCutForm.Selected_currency_code = txt_code.Text
                shortCutForm.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("LinkLabel2_LinkClicked: " & ex.Message, MsgBoxStyle.Critical, "LinkLabel2_LinkClicked", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Unlinks the account; saving is refused by CheckEmpty until another account is chosen.
    ''' </summary>
    Private Sub btnRemoveAccount_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveAccount.Click
        txt_acc_name.Clear()
        txt_acc_name.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Opens the account master in selection mode and takes the chosen account's name for display
    ''' and its reference into the Tag. Cancelling leaves the current account unchanged.
    ''' </summary>
    Private Sub btn_account_Click(sender As Object, e As EventArgs) Handles btn_account.Click
        Try
            Using frm_acc_m As New frm_account_master()
                frm_acc_m.SelectionMode = True
                If frm_acc_m.ShowDialog() = DialogResult.OK Then
                    If frm_acc_m.SelectedAccount IsNot Nothing Then
                        txt_acc_name.Text = frm_acc_m.SelectedAccount.AccName
                        txt_acc_name.Tag = frm_acc_m.SelectedAccount.AccRef
                    Else
                        MsgBox("No account selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Failed to select account: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
