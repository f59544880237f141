' Collects the details of a new account (name, currency, parent account and account type) in a
' modal dialog, and writes nothing to the database itself. On Load it binds the currency combo
' from curr_master and preselects curr or the default currency. On Shown it binds the parent combo
' from acc_master, excluding selected_code and adding a leading "None" row, then applies
' parent_acc_ref. Choosing a parent copies that parent's acc_type into the account-type combo. The
' OK button only checks that a name was entered before closing with DialogResult.OK.
Imports System.Data.SqlClient

Public Class frm_add_account

    ''' <summary>
    ''' Applied to cmb_parent in the Shown handler, after load_accounts has bound the list; when
    ''' Nothing, the first row, "None", stays selected.
    ''' </summary>
    Public parent_acc_ref As String
    ''' <summary>
    ''' Excluded from the parent list by load_accounts; Nothing or empty is sent as an empty string.
    ''' </summary>
    Public selected_code As String
    ''' <summary>
    ''' Currency code to preselect; Nothing or empty falls back to Default_Currency_Code.
    ''' </summary>
    Public curr As String

    Private Sub load_currency_master()
        Try
            ' If GetConnection gives Nothing or a connection that is not open, the method returns
            ' quietly and the combo stays unbound.
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Return
                End If

                Using cmd As New SqlCommand(
                "SELECT code, name " &
                "FROM curr_master " &
                "ORDER BY name;", conn)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the query wait with no limit.
                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable("curr_master")
                        da.Fill(dt)
                        cmb_currency.DataSource = dt
                        cmb_currency.DisplayMember = "name"
                        cmb_currency.ValueMember = "code"
                    End Using
                End Using
            End Using

            ' The preselection runs after the connection is disposed; the filled DataTable stays
            ' bound to the combo.
            If curr IsNot Nothing AndAlso curr.ToString <> String.Empty Then
                cmb_currency.SelectedValue = curr
            Else
                cmb_currency.SelectedValue = Default_Currency_Code
            End If

        Catch ex As Exception
            MsgBox("Failed to load currency master: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub load_accounts()
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Return
                End If

                Using cmd As New SqlCommand(
                "SELECT acc_ref, acc_name ,acc_type " &
                "FROM acc_master " &
                "WHERE acc_ref <> @selected_code " &
                "ORDER BY acc_name;", conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' Mapping Nothing to an empty string keeps the parameter non-null, so with no
                    ' selected code every account whose acc_ref is not empty is listed.
                    cmd.Parameters.Add("@selected_code", SqlDbType.VarChar, 50).Value =
                    If(String.IsNullOrEmpty(selected_code), String.Empty, selected_code)

                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable("acc_master")
                        da.Fill(dt)

                        ' Placeholder row with acc_ref "0" is placed at index 0 so "None" heads
                        ' the list; its DBNull acc_type makes the parent-change handler leave the
                        ' account type alone.
                        Dim row As DataRow = dt.NewRow
                        row("acc_ref") = "0"
                        row("acc_name") = "None"
                        row("acc_type") = DBNull.Value
                        dt.Rows.InsertAt(row, 0)

                        cmb_parent.DataSource = dt
                        cmb_parent.DisplayMember = "acc_name"
                        cmb_parent.ValueMember = "acc_ref"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Failed to load accounts: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' A blank or whitespace-only name keeps the dialog open.
            If String.IsNullOrWhiteSpace(txt_account_name.Text) Then
                MsgBox("Please enter account name.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            ' Setting DialogResult on a modal form closes it and returns OK to the ShowDialog
            ' caller.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox("Save failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub pop_groups_edit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter on the parent combo only moves focus to Button1; elsewhere Enter acts as
                ' an OK click, and Escape acts as Cancel.
                If cmb_parent.Focused Then
                    Button1.Focus()
                Else
                    Button1_Click(sender, New EventArgs)
                End If
            Case Keys.Escape
                Button2_Click(sender, New EventArgs)
        End Select
    End Sub

    Private Sub frm_add_account_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only currencies load here; accounts load in the Shown handler.
        load_currency_master()
    End Sub

    ''' <summary>
    ''' Binds the five fixed type codes as values, each shown with its bilingual label.
    ''' </summary>
    Public Sub Load_Account_Types()
        Try
            Dim dt As New DataTable
            dt.Columns.Add("acc_type", GetType(String))
            dt.Columns.Add("acc_type_name", GetType(String))

            dt.Rows.Add("ASSET", "Assets / الأصول")
            dt.Rows.Add("LIAB", "Liabilities / الالتزامات")
            dt.Rows.Add("EQUITY", "Equity / حقوق الملكية")
            dt.Rows.Add("INCOME", "Income / الإيرادات")
            dt.Rows.Add("EXPENSE", "Expenses / المصروفات")

            cmbAccType.DataSource = dt
            cmbAccType.DisplayMember = "acc_type_name"
            cmbAccType.ValueMember = "acc_type"

        Catch ex As Exception
            MsgBox("Load_Account_Types failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub pop_groups_edit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        load_accounts()
        txt_account_name.Focus()

        ' Setting SelectedValue raises SelectedIndexChanged, which copies the chosen parent's type
        ' into cmbAccType.
        If Not IsNothing(parent_acc_ref) Then cmb_parent.SelectedValue = parent_acc_ref
    End Sub

    Private Sub cmb_parent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_parent.SelectedIndexChanged
        Try
            Dim row As DataRowView = TryCast(cmb_parent.SelectedItem, DataRowView)
            If row Is Nothing Then Return

            ' The "None" row's DBNull type becomes an empty string, so no type is forced.
            Dim accType As String = If(IsDBNull(row("acc_type")), String.Empty, row("acc_type").ToString())

            If Not String.IsNullOrEmpty(accType) Then
                cmbAccType.SelectedValue = accType
            End If

        Catch ex As Exception
            MsgBox("Parent change failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
    End Sub
End Class
