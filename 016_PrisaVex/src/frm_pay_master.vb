' Maintains pay types stored in pos_pay_master, each linked to a ledger account in acc_master. The
' grid lists the pay types, and selecting a row fills the edit fields. Save inserts or updates
' both the pay type and its account in one SQL batch, and delete removes the pay type row. Two
' form fields carry state between handlers: acc_ref holds the account reference being edited and
' Pay_GL holds the parent account derived from the pay type. Database work goes through
' GetConnection, and when it returns Nothing the handler returns without a message.
Imports System.Data.SqlClient
Imports PrisaVex.Code

Public Class frm_pay_master

    ''' <summary>
    ''' Parent account for the current pay type, read from system parameters: Cash_Acc_ref for Cash
    ''' In and Expenses_Acc_ref for Cash Out; any other type leaves it empty, which stops loading
    ''' and saving.
    ''' </summary>
    Private Pay_GL As String
    ''' <summary>
    ''' Account reference of the pay type being edited, set from the grid row or the account picker
    ''' and reset to Nothing by clearall. It is declared without a type, so it holds an Object.
    ''' </summary>
    Private acc_ref
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub UNITS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Makes the first pay type the default before the grid is loaded.
        cmb_paytype.SelectedIndex = 0
        load_pos_pay_master()
        ' The account picker button is enabled only for users holding the change-user-accounts
        ' right.
        If GetRights(Rights.alllow_change_user_accounts, False) = True Then
            btn_account.Enabled = True
        Else
            btn_account.Enabled = False
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Any answer other than Yes cancels the delete.
        If MsgBox("Are you sure you want to delete selected pay type?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

        Using cn As SqlConnection = GetConnection(60)
            If cn Is Nothing Then Return
            Using cmd As New SqlCommand("
DELETE FROM pos_pay_master 
WHERE pay_id = @pay_id;", cn)

                cmd.CommandTimeout = 0
                ' The key comes from txt_code, which is filled when a grid row is selected.
                cmd.Parameters.Add("@pay_id", SqlDbType.VarChar).Value = txt_code.Text

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("Delete failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    ' Returning here keeps the fields filled; the form is cleared and the grid
                    ' reloaded only after a successful delete. Only the pos_pay_master row is
                    ' removed, and acc_master is not touched.
                    Return
                End Try
            End Using
        End Using

        clearall()
        load_pos_pay_master()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
    End Sub


    Private Sub load_accounts()
        Try
            Select Case cmb_paytype.Text
                Case "Cash In"
                    Pay_GL = get_system_parameter_value("Cash_Acc_ref").ToString
                Case "Cash Out"
                    Pay_GL = get_system_parameter_value("Expenses_Acc_ref").ToString
                Case Else
                    Pay_GL = ""
            End Select

            If String.IsNullOrWhiteSpace(Pay_GL) Then Return

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return
                Using cmd As New SqlCommand("
SELECT *
FROM acc_master
WHERE parent_acc_ref = @acc_ref;", cn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' Queries the child accounts that sit under Pay_GL.
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar).Value = Pay_GL
                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable("acc_master")
                        da.Fill(dt)
                        dt.Rows.Add(dt.NewRow)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load accounts failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try

            ' An empty account box means a new account, so Auto_Generate supplies an ACC
            ' reference; otherwise the loaded or picked reference is reused.
            If String.IsNullOrWhiteSpace(txt_acc_ref.Text) Then
                acc_ref = Auto_Generate("ACC")
            Else
                acc_ref = txt_acc_ref.Text
            End If

            Select Case cmb_paytype.Text
                Case "Cash In"
                    Pay_GL = get_system_parameter_value("Cash_Acc_ref")
                Case "Cash Out"
                    Pay_GL = get_system_parameter_value("Expenses_Acc_ref")
                Case Else
                    Pay_GL = ""
            End Select

            ' Pay types other than Cash In or Cash Out are not saved, and no message is shown.
            If Pay_GL = "" Then
                Return
            End If

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return
                ' The batch runs two upserts. If no row has @pay_id, it inserts a row with
                ' MAX(pay_id)+1 instead of the typed code; with existing ids 1, 2 and 5, the new
                ' row gets 6. Otherwise it updates that row. The account keyed by @acc_ref is then
                ' inserted with the default currency, or renamed and moved under Pay_GL, keeping
                ' its currency.
                Using cmd As New SqlCommand("
DECLARE @counter INT;
DECLARE @new_pay_id INT;
DECLARE @acc_counter INT;

SELECT @counter = COUNT(*) 
FROM pos_pay_master 
WHERE pay_id = @pay_id;

SELECT @new_pay_id = ISNULL(MAX(pay_id),0) + 1 
FROM pos_pay_master;

IF @counter = 0
BEGIN
    INSERT INTO pos_pay_master
        (acc_ref, pay_id, pay_en_name, pay_ar_name, descr, pay_type)
    VALUES
        (@acc_ref, @new_pay_id, @pay_en_name, @pay_ar_name, @descr, @pay_type);
END
ELSE
BEGIN
    UPDATE pos_pay_master
    SET acc_ref = @acc_ref,
        pay_en_name = @pay_en_name,
        pay_ar_name = @pay_ar_name,
        descr = @descr,
        pay_type = @pay_type
    WHERE pay_id = @pay_id;
END

SELECT @acc_counter = COUNT(*) 
FROM acc_master 
WHERE acc_ref = @acc_ref;

IF @acc_counter = 0
BEGIN
    INSERT INTO acc_master
        (acc_ref, acc_name, parent_acc_ref, curr_code)
    VALUES
        (@acc_ref, @pay_en_name, @parent_acc_ref, @curr);
END
ELSE
BEGIN
    UPDATE acc_master
    SET acc_name = @pay_en_name,
        parent_acc_ref = @parent_acc_ref
    WHERE acc_ref = @acc_ref;
END
", cn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' Val turns an empty or non-numeric code into 0, so a blank code takes the
                    ' insert path unless a row with id 0 exists.
                    cmd.Parameters.Add("@pay_id", SqlDbType.Int).Value = Val(txt_code.Text)
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar).Value = acc_ref
                    cmd.Parameters.Add("@pay_en_name", SqlDbType.VarChar).Value = txt_en_name.Text
                    cmd.Parameters.Add("@pay_ar_name", SqlDbType.VarChar).Value = txt_ar_name.Text
                    cmd.Parameters.Add("@descr", SqlDbType.VarChar).Value = txt_descr.Text
                    cmd.Parameters.Add("@pay_type", SqlDbType.VarChar).Value = cmb_paytype.Text
                    cmd.Parameters.Add("@parent_acc_ref", SqlDbType.VarChar).Value = Pay_GL
                    cmd.Parameters.Add("@curr", SqlDbType.VarChar).Value = Default_Currency_Code
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Clearing resets acc_ref, so the next save generates a new account unless one is
            ' loaded or picked first.
            MsgBox("Record saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            clearall()
            load_pos_pay_master()
        Catch ex As Exception
            MsgBox("Save failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub load_pos_pay_master()
        Try

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return
                Using cmd As New SqlCommand("SELECT * FROM pos_pay_master", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable("pos_pay_master")
                        da.Fill(dt)
                        DataGridView1.DataSource = dt
                        ' pay_id stays in the bound table but is hidden; the selection handler
                        ' still reads it into txt_code.
                        If DataGridView1.Columns.Contains("pay_id") Then DataGridView1.Columns("pay_id").Visible = False
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load pay master failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub clearall()
        Try
            txt_code.Clear()
            txt_descr.Clear()
            txt_en_name.Clear()
            txt_ar_name.Clear()
            ' Setting SelectedIndex to 0 on an empty combo would throw, so the combo falls back to
            ' empty text.
            If cmb_paytype.Items.Count > 0 Then
                cmb_paytype.SelectedIndex = 0
            Else
                cmb_paytype.Text = ""
            End If
            txt_acc_ref.Clear()
            txt_acc_name.Text = ""
            ' Resetting acc_ref and Pay_GL keeps the previous row's account out of the next save.
            acc_ref = Nothing
            Pay_GL = ""
            txt_en_name.Focus()
        Catch ex As Exception
            MsgBox("Clear form failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Ignores the moment when no row is current, and the grid's blank new-entry row.
        If DataGridView1.CurrentRow Is Nothing Then Return
        If DataGridView1.CurrentRow.IsNewRow Then Return

        Try
            clearall()
            load_accounts()

            With DataGridView1.CurrentRow
                txt_code.Text = Convert.ToString(.Cells("pay_id").Value)
                txt_descr.Text = Convert.ToString(.Cells("descr").Value)
                txt_en_name.Text = Convert.ToString(.Cells("pay_en_name").Value)
                txt_ar_name.Text = Convert.ToString(.Cells("pay_ar_name").Value)

                ' A null pay type defaults to Cash Out.
                cmb_paytype.Text =
                If(.Cells("pay_type").Value IsNot Nothing AndAlso Not IsDBNull(.Cells("pay_type").Value),
                   .Cells("pay_type").Value.ToString(), "Cash Out")

                ' acc_ref is assigned after the pay type. If setting the type runs the change
                ' handler, that handler still sees the Nothing left by clearall and clears the
                ' box, and the next line then shows the row's account.
                acc_ref = Convert.ToString(.Cells("acc_ref").Value)
                txt_acc_ref.Text = acc_ref.ToString
            End With
        Catch ex As Exception
            MsgBox("Load selected pay type failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_paytype_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_paytype.SelectedValueChanged
        Try
            ' Refreshes Pay_GL for the newly chosen type and redisplays the current acc_ref, which
            ' is kept across type changes.
            load_accounts()
            If acc_ref IsNot Nothing Then
                txt_acc_ref.Text = acc_ref.ToString
            Else
                txt_acc_ref.Clear()
            End If
        Catch ex As Exception
            MsgBox("Pay type change failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub btn_account_Click(sender As Object, e As EventArgs) Handles btn_account.Click
        Using frm As New frm_choose_acount
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not frm.TreeView1.SelectedNode Is Nothing Then
                    txt_acc_name.Text = frm.TreeView1.SelectedNode.Text
                    ' The node's Tag holds the account reference and its Text the name. A later
                    ' save renames that account to the English pay name and moves it under the pay
                    ' type's parent.
                    txt_acc_ref.Text = Convert.ToString(frm.TreeView1.SelectedNode.Tag)
                    acc_ref = txt_acc_ref.Text
                End If
            End If
        End Using
    End Sub
End Class
