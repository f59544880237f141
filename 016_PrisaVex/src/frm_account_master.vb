' Shows the chart of accounts as a tree and lets the user add, edit, delete and look up accounts.
' On load it places an AccountTreeGrid in pnlGrid, fetches every account with its current-year own
' and rolled-up debit and credit totals in one recursive query, and binds that table to the grid.
' The grid's selection is copied into SelectedAccount, which the add, edit, delete and
' general-ledger actions read, so they act on the row selected last. Deleting checks usage across
' related tables first, and can re-parent sub-accounts through a second instance of this form
' opened in SelectionMode as a picker. After each add, edit or delete, LoadTree queries and
' rebinds the whole tree again.
Imports System.Data
Imports System.Data.SqlClient
Imports PrisaVex.AccountTreeGrid

Public Class frm_account_master : Inherits MyFrmStyle


    Public Property dst_account As DataSet

    ''' <summary>
    ''' Created with the form and added to pnlGrid in Load; being WithEvents lets the Handles
    ''' clauses below bind its SelectionChanged and DoubleClick events.
    ''' </summary>
    Private WithEvents AccountTreeGrid1 As New AccountTreeGrid()
    ''' <summary>
    ''' Search debounce timer. It is Nothing until InitFindTimer runs and is set back to Nothing on
    ''' close; while it is Nothing, typing searches at once.
    ''' </summary>
    Private _findTimer As Timer
    ''' <summary>
    ''' Latest find text, read by the tick handler so the delayed search uses what was typed last,
    ''' not what was typed when the timer first started.
    ''' </summary>
    Private _pendingFindText As String = String.Empty


    ''' <summary>
    ''' The timer is created before the first load, so typing searches through the debounce from the
    ''' start; any failure here is shown and the form stays open.
    ''' </summary>
    Private Sub Groups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            With AccountTreeGrid1
                .BackColor = Color.White
                .Dock = DockStyle.Fill
            End With

            pnlGrid.Controls.Add(AccountTreeGrid1)

            Call InitFindTimer()
            Call LoadTree()
            AddHandler AccountTreeGrid1.AccountRowClicked, Sub(s, args)
                                                               Dim o = args.Node
                                                           End Sub
        Catch ex As Exception
            Code.MsgBox("Failed to load chart of accounts: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' When the loader returns Nothing (no open connection, or an error it has already reported),
    ''' the grid keeps its previous rows; errors while binding are ignored without a message.
    ''' </summary>
    Public Sub LoadTree()
        Try
            Dim dt = LoadChartOfAccountsTotals()
            If dt Is Nothing Then Exit Sub
            AccountTreeGrid1.BindFromDataTable(dt)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns one row per acc_master account, ordered by id, or Nothing on failure.
    ''' </summary>
    Private Function LoadChartOfAccountsTotals() As DataTable

        Try
            ' The code expects GetConnection to hand back an already opened connection; a missing
            ' or closed one returns Nothing with no message.
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Return Nothing
                End If

                ' trx sums each account's own debit and credit for transactions in the server's
                ' current calendar year. Hier pairs each account with itself and every descendant
                ' reached through parent_acc_ref, carrying a |-delimited path; the CHARINDEX test
                ' stops when an account is already on the path, so a parent loop ends instead of
                ' recursing, and path length and MAXRECURSION 200 cap the depth. Agg then sums
                ' descendants' own amounts per ancestor.
                Using cmd As New SqlCommand(
                        ";WITH trx AS (
    SELECT
        t.acc_ref,
        OwnDr = SUM(ISNULL(t.drAmt, 0)),
        OwnCr = SUM(ISNULL(t.crAmt, 0))
    FROM acc_trans_master t WITH (NOLOCK) where  YEAR(t.tran_date) = YEAR(Getdate()) 
    GROUP BY t.acc_ref
),
Hier AS (
    SELECT m.acc_ref AS parent_ref,
           m.acc_ref AS child_ref,
           CAST('|' + CAST(m.acc_ref AS nvarchar(255)) + '|' AS nvarchar(4000)) AS hierarchy_path
    FROM acc_master m WITH (NOLOCK)

    UNION ALL

    SELECT h.parent_ref,
           c.acc_ref AS child_ref,
           CAST(h.hierarchy_path + CAST(c.acc_ref AS nvarchar(255)) + '|' AS nvarchar(4000)) AS hierarchy_path
    FROM Hier h
    JOIN acc_master c WITH (NOLOCK)
        ON c.parent_acc_ref = h.child_ref
    WHERE h.hierarchy_path IS NOT NULL
      AND LEN(h.hierarchy_path) < 3900
      AND CHARINDEX('|' + CAST(c.acc_ref AS nvarchar(255)) + '|', h.hierarchy_path) = 0
),
Agg AS (
    SELECT
        h.parent_ref AS acc_ref,
        TotalDr = SUM(ISNULL(trx.OwnDr, 0)),
        TotalCr = SUM(ISNULL(trx.OwnCr, 0))
    FROM Hier h
    LEFT JOIN trx
        ON trx.acc_ref = h.child_ref
    GROUP BY h.parent_ref
)
SELECT
    m.id,
    m.acc_ref,
    m.acc_code,
    m.acc_name,
    m.parent_acc_ref,
    m.acc_type,
    OwnDr   = ISNULL(trx.OwnDr, 0),
    OwnCr   = ISNULL(trx.OwnCr, 0),
    TotalDr = ISNULL(Agg.TotalDr, 0),
    TotalCr = ISNULL(Agg.TotalCr, 0)
FROM acc_master m WITH (NOLOCK)
LEFT JOIN trx
    ON trx.acc_ref = m.acc_ref
LEFT JOIN Agg
    ON Agg.acc_ref = m.acc_ref
ORDER BY m.id
OPTION (MAXRECURSION 200);", cn)

                    cmd.CommandType = CommandType.Text
                    ' The timeout is in seconds.
                    cmd.CommandTimeout = 60

                    ' Worked example: A is parent of B and B of C, with own debits A=10, B=5, C=2;
                    ' Hier gives A the rows A, B and C, so TotalDr is 17 for A, 7 for B and 2 for
                    ' C, while OwnDr stays 10, 5 and 2. Accounts with no transactions get 0
                    ' through ISNULL.
                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable("acc_totals")
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            End Using

        Catch sqlEx As SqlException
            ' SQL errors and other errors are reported with different text, but both give Nothing,
            ' which LoadTree treats as leave the grid as it is.
            Code.MsgBox("Failed to load chart of accounts totals (SQL): " & sqlEx.Message, , , MsgBoxStyle.Critical)
            Return Nothing
        Catch ex As Exception
            Code.MsgBox("Failed to load chart of accounts totals: " & ex.Message, , , MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Last account selected in the grid, Nothing until the user selects one. The edit, delete and
    ''' ledger actions read it, and a caller of a picker instance reads it after the dialog closes.
    ''' </summary>
    Public Property SelectedAccount As AccountNode = Nothing


    Private Sub AccountTreeGrid1_SelectionChanged(ByVal sender As Object, ByVal e As AccountRowEventArgs) Handles AccountTreeGrid1.SelectionChanged
        Dim xx As AccountNode = e.Node
        SelectedAccount = e.Node
    End Sub


    ''' <summary>
    ''' Set by the caller before showing the form; Shown then hides the editing and ledger buttons
    ''' and keeps btnSelectAccount, which closes the dialog with OK.
    ''' </summary>
    Public Property SelectionMode As Boolean
    Public Property dt_accounts As DataTable

    ''' <summary>
    ''' Fills dt_accounts with the direct children of parent_acc_ref. An empty value or "0" becomes
    ''' DBNull, which the second OR branch matches to top-level accounts, so load_items("0") and
    ''' load_items("") both return the roots.
    ''' </summary>
    Public Sub load_items(parent_acc_ref As String)
        Try

            ' The table is replaced before connecting, so a missing connection or a failed query
            ' leaves dt_accounts empty rather than holding the previous result.
            dt_accounts = New DataTable("accounts")
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                Dim pActive As Object =
                    If(Not String.IsNullOrEmpty(parent_acc_ref) AndAlso parent_acc_ref <> "0", parent_acc_ref, DBNull.Value)

                Using cmd As New SqlCommand("SET NOCOUNT ON;
SELECT acc_ref, acc_name
FROM acc_master 
WHERE (parent_acc_ref = @parent_acc_ref)
   OR (parent_acc_ref IS NULL AND @parent_acc_ref IS NULL);", cn)

                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@parent_acc_ref", SqlDbType.NVarChar, 50).Value = pActive

                    ' CloseConnection closes the connection as soon as the reader is disposed,
                    ' before the outer Using ends.
                    Using dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                        dt_accounts.Load(dr)
                    End Using

                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("load_items: " & ex.Message, MsgBoxStyle.Critical, "load_items", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the add dialog with the selected account as the default parent, checks what was
    ''' entered, and saves a new account. Cancel or a failed check leaves through Exit Sub, so the
    ''' tree is not reloaded.
    ''' </summary>
    Private Sub AddNewAccount()
        Try
            Using f As New frm_add_account
                If Not IsNothing(SelectedAccount) Then
                    If Not String.IsNullOrEmpty(SelectedAccount.AccRef) Then
                        f.parent_acc_ref = SelectedAccount.AccRef
                    End If
                End If

                f.Load_Account_Types()

                If f.ShowDialog() <> DialogResult.OK Then Exit Sub

                ' Only the name is required; the code may be blank.
                Dim accName As String = f.txt_account_name.Text.Trim()
                Dim accCode As String = f.txt_account_ref.Text.Trim()

                If String.IsNullOrEmpty(accName) Then
                    Code.MsgBox("Account name are required.", , , MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                If f.cmb_parent.SelectedValue Is Nothing OrElse f.cmb_currency.SelectedValue Is Nothing OrElse f.cmb_parent.SelectedItem Is Nothing Then
                    Code.MsgBox("Parent account and currency must be selected.", , , MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' These checks let the ToString calls below run without null values.
                Dim parentRef As String = f.cmb_parent.SelectedValue.ToString()
                Dim currCode As String = f.cmb_currency.SelectedValue.ToString()

                Dim accType As String = String.Empty
                ' The new account takes its type from the parent row's acc_type when the parent
                ' combo holds DataRowView items that have that column; otherwise the type stays
                ' empty.
                Dim drv As DataRowView = TryCast(f.cmb_parent.SelectedItem, DataRowView)
                If drv IsNot Nothing AndAlso drv.Row.Table.Columns.Contains("acc_type") Then
                    accType = Convert.ToString(drv("acc_type"))
                End If
                ' An empty first argument is passed here, where EditAccount passes the existing
                ' acc_ref.
                AccountMasterRepository.SaveAccount("", accName, parentRef, currCode, accCode, accType, Nothing, Nothing)

            End Using
            LoadTree()
        Catch ex As Exception
            Code.MsgBox("AddNewAccount failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        AddNewAccount()
    End Sub

    ''' <summary>
    ''' Lets the user pick a target account, then moves every account whose parent is group_code
    ''' under that target. It returns False when the picker is cancelled, nothing is picked, or the
    ''' ref is blank, and True without any update when the target is group_code itself, compared
    ''' without regard to case.
    ''' </summary>
    Function Replace_Group(group_code As String) As Boolean
        Try
            ' اختيار النود الجديد (الهدف) من الفورم
            Dim targetAcc As String
            ' A new instance of this same form acts as the picker; Using disposes it once its
            ' SelectedAccount has been read.
            Using sg As New frm_account_master
                sg.SelectionMode = True
                If sg.ShowDialog() <> DialogResult.OK Then
                    Return False
                End If

                If sg.SelectedAccount Is Nothing Then
                    Return False
                End If

                targetAcc = If(sg.SelectedAccount.AccRef, "").Trim()
                If String.IsNullOrEmpty(targetAcc) Then Return False

                ' لو المختار هو نفس المحذوف نفسه، لا فائدة من العملية
                If String.Equals(targetAcc, group_code, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            End Using

            ' تنفيذ الاستبدال داخل Transaction
            Using cn As SqlConnection = GetConnection(60)
                ' BeginTransaction below needs an open connection, so the code relies on
                ' GetConnection returning one already opened.
                If cn Is Nothing Then
                    Return False
                End If

                ' The update runs in one ReadCommitted transaction, so either every sub-account moves
                ' to the new parent or none does.
                Using tran As SqlTransaction = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                    Try
                        ' 1) تحديث جدول acc_master : parent_acc_ref من old إلى new
                        Using cmdParent As New SqlCommand("
UPDATE acc_master
SET parent_acc_ref = @new_parent
WHERE parent_acc_ref = @old_parent;", cn, tran)

                            cmdParent.CommandTimeout = 0
                            cmdParent.Parameters.Add("@new_parent", SqlDbType.NVarChar, 50).Value = targetAcc
                            ' Only rows whose parent is exactly group_code change, so
                            ' grandchildren stay under their own parents, which move with them.
                            cmdParent.Parameters.Add("@old_parent", SqlDbType.NVarChar, 50).Value = group_code

                            ' The affected row count is ignored; with no children the transaction
                            ' still commits and the function returns True.
                            cmdParent.ExecuteNonQuery()
                        End Using

                        tran.Commit()
                        Return True

                    Catch
                        ' A failing Rollback is swallowed so that Throw passes on the original
                        ' error, which the outer Catch reports before returning False.
                        Try
                            tran.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Replace_Group: " & ex.Message, MsgBoxStyle.Critical, "Replace_Group", MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs one batch of twelve count queries, one per table or column that can refer to an
    ''' account, and returns True with a message listing every place that has references, or False
    ''' when none do.
    ''' </summary>
    Function CheckUsed_Accont(acc_ref As String) As Boolean
        Try


            Dim str_used As String = Nothing
            Using Mycon As SqlConnection = Code.GetConnection(60)
            Dim Sql As String = ""

            Sql = Sql & "select count(*) as counter,'Parameter' as used from Param where Valuee=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Transactions' as used from acc_trans_master where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Customer Master' as used from cust_master where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Supplier Master'  as used from dbo.vw_supplier_party where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Inventory Master'  as used  from SC_LOC where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Expenses Master'  as used  from acc_expenses_master where acc_ref=@acc_ref;"

            ' posmaster is checked twice, once here as the sales account and again below as the
            ' cost account.
            Sql = Sql & "select count(*) as counter,'POS Master'  as used  from posmaster where sales_acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Cash Master'  as used  from acc_cash_master where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Bank Master'  as used  from acc_bank_master where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Pos Master'  as used  from posmaster where cos_acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Human Resource'  as used  from hr_employee where acc_ref=@acc_ref;"

            Sql = Sql & "select count(*) as counter,'Gift Card Master'  as used  from pos_gift_card_master where acc_ref=@acc_ref;"
            Dim mydst As New DataSet
            Using Myc As New SqlCommand(Sql, Mycon)
            ' One parameter serves all twelve statements in the batch.
            Myc.Parameters.AddWithValue("@acc_ref", acc_ref)
            Using myda As New SqlDataAdapter(Myc)
            myda.Fill(mydst)
            End Using
            End Using
            ' Each result set becomes its own table with the same two columns; merging them into
            ' Tables(0) lets the loop below read every count from one table.
            For Each dts As DataTable In mydst.Tables
                mydst.Tables(0).Merge(dts, True)
            Next


            For Each row As DataRow In mydst.Tables(0).Rows
                If row.Item("counter") > 0 Then
                    ' str_used starts as Nothing, and VB treats Nothing as an empty string in
                    ' concatenation. A single match such as three transactions gives "Transactions
                    ' 3 Record" followed by a line break.
                    str_used &= row.Item("used") & "  " & row.Item("counter") & " Record" & vbCrLf

                End If
            Next


            ' Nothing here means no count was above zero.
            If IsNothing(str_used) Then
                Return False
            Else
                Code.MsgBox("Its Already Used :" & vbCrLf & str_used, , , MsgBoxStyle.Exclamation)
                Return True
            End If
            End Using
        Catch ex As Exception
            ' After an exception the function returns True, so the account is treated as used
            ' and is not deleted.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return True

        End Try
    End Function


    ''' <summary>
    ''' Steps run in a set order: usage check, confirmation, handling of sub-accounts, delete,
    ''' reload. Declining any prompt ends the whole delete.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem1.Click
        Try
            Dim x As String = Convert.ToString(SelectedAccount.AccRef)

            If CheckUsed_Accont(x) Then
                Exit Sub
            End If

            If Code.MsgBox("Are you sure you want to delete this account?", , , MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub


            ' Children comes from the node built by the last LoadTree, not from a fresh query.
            If Not SelectedAccount Is Nothing AndAlso SelectedAccount.Children.Count > 0 Then
                If Code.MsgBox("There are sub-accounts under the selected account. Do you want to replace them with another account?", , , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Sub-accounts are moved before the delete, and the delete stops if the move
                    ' fails or is cancelled.
                    If Not Replace_Group(x) Then Exit Sub
                Else : Exit Sub
                End If
            End If

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub
                ' The delete only runs when the connection is open; a closed one ends the handler
                ' without a message.
                AccountMasterRepository.DeleteAccount(x, cn, Nothing)
            End Using

            LoadTree()
            Code.MsgBox("The account was deleted successfully.", , , MsgBoxStyle.Information)

        Catch ex As Exception
            Code.MsgBox("Delete account failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the edit dialog for the selected account and returns True only after the changes are
    ''' saved and the tree reloaded.
    ''' </summary>
    Private Function EditAccount() As Boolean
        Try
            If IsNothing(SelectedAccount) Then Return False
            If String.IsNullOrEmpty(SelectedAccount.AccRef) Then Return False

            Dim accName As String = SelectedAccount.AccName
            Dim accCode As String = SelectedAccount.AccRef
            Dim parentRef As String = SelectedAccount.ParentRef
            ' The node gives no currency, so the default currency is used unless the database row
            ' supplies curr_code.
            Dim currCode As String = Code.Default_Currency_Code

            Dim accType As String = SelectedAccount.AccType
            ' Fresh values from acc_master replace the node's copies. Any error here is ignored,
            ' so the dialog still opens with the node values.
            Try
                Using cn As SqlConnection = GetConnection(60)
                    If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then
                        Using cmd As New SqlCommand("
SELECT acc_ref,
       acc_code,
       acc_name,
       parent_acc_ref,
       curr_code,
       acc_type
FROM acc_master WITH (NOLOCK)
WHERE acc_ref = @acc_ref;", cn)

                            cmd.CommandType = CommandType.Text
                            cmd.CommandTimeout = 0
                            cmd.Parameters.AddWithValue("@acc_ref", SelectedAccount.AccRef)

                            ' SingleRow reads at most one row; when no row matches, the node
                            ' values stay.
                            Using rdr = cmd.ExecuteReader(CommandBehavior.SingleRow)
                                If rdr.Read() Then
                                    Dim iAccName As Integer = rdr.GetOrdinal("acc_name")
                                    Dim iAccCode As Integer = rdr.GetOrdinal("acc_code")
                                    Dim iParentRef As Integer = rdr.GetOrdinal("parent_acc_ref")
                                    Dim iCurrCode As Integer = rdr.GetOrdinal("curr_code")
                                    Dim iAccType As Integer = rdr.GetOrdinal("acc_type")

                                    ' A DBNull column leaves the value taken from the node.
                                    If Not rdr.IsDBNull(iAccName) Then accName = Convert.ToString(rdr.GetValue(iAccName))
                                    If Not rdr.IsDBNull(iAccCode) Then accCode = Convert.ToString(rdr.GetValue(iAccCode))
                                    If Not rdr.IsDBNull(iParentRef) Then parentRef = Convert.ToString(rdr.GetValue(iParentRef))
                                    If Not rdr.IsDBNull(iCurrCode) Then currCode = Convert.ToString(rdr.GetValue(iCurrCode))
                                    If Not rdr.IsDBNull(iAccType) Then accType = Convert.ToString(rdr.GetValue(iAccType))
                                End If
                            End Using
                        End Using
                    End If
                End Using
            Catch
            End Try

            Using f As New frm_add_account()
                ' The code field is read-only in edit mode.
                f.txt_account_ref.ReadOnly = True
                f.txt_account_ref.Text = accCode
                f.selected_code = accCode
                f.Load_Account_Types()
                ' Set after Load_Account_Types so the combo already holds items that the value can
                ' match.
                f.cmbAccType.SelectedValue = accType
                f.curr = currCode
                If Not String.IsNullOrEmpty(parentRef) Then
                    f.parent_acc_ref = parentRef
                Else
                    ' "0" stands for "no parent", the same convention load_items uses.
                    f.parent_acc_ref = "0"
                End If
                f.txt_account_name.Text = accName


                If f.ShowDialog() <> DialogResult.OK Then Return False

                Dim newAccName As String = f.txt_account_name.Text.Trim()
                Dim newAccCode As String = f.txt_account_ref.Text.Trim()
                If String.IsNullOrEmpty(newAccName) Then
                    Code.MsgBox("Account name is required.", , , MsgBoxStyle.Exclamation)
                    Return False
                End If

                If f.cmb_parent.SelectedValue Is Nothing OrElse f.cmb_currency.SelectedValue Is Nothing OrElse
               f.cmb_parent.SelectedItem Is Nothing Then
                    Code.MsgBox("Parent account and currency must be selected.", , , MsgBoxStyle.Exclamation)
                    Return False
                End If

                Dim newParentRef As String = f.cmb_parent.SelectedValue.ToString()
                Dim newCurrCode As String = f.cmb_currency.SelectedValue.ToString()

                Dim newTypeCode As String = String.Empty
                Dim drv As DataRowView = TryCast(f.cmb_parent.SelectedItem, DataRowView)
                ' As in AddNewAccount, the type follows the chosen parent's acc_type.
                If drv IsNot Nothing AndAlso drv.Row IsNot Nothing AndAlso drv.Row.Table IsNot Nothing AndAlso
               drv.Row.Table.Columns.Contains("acc_type") Then
                    newTypeCode = Convert.ToString(drv("acc_type"))
                End If

                ' When the parent row gives no type, the type chosen in the dialog's own combo is
                ' used instead.
                If String.IsNullOrEmpty(newTypeCode) AndAlso f.cmbAccType.SelectedValue IsNot Nothing Then
                    newTypeCode = f.cmbAccType.SelectedValue.ToString()
                End If

                ' The record is addressed by the original AccRef, so the update targets the
                ' account that was selected.
                AccountMasterRepository.SaveAccount(SelectedAccount.AccRef, newAccName, newParentRef, newCurrCode, newAccCode, newTypeCode, Nothing, Nothing)

                LoadTree()
                ' Assigning to the function name sets the return value; the Using and Try then
                ' close normally and the function returns True.
                EditAccount = True
            End Using
        Catch ex As Exception
            Code.MsgBox("EditAccount failed: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        EditAccount()
    End Sub

    ''' <summary>
    ''' Forwards to the add menu handler, so the button and the menu item share one path.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_add_account.Click
        ToolStripMenuItem3_Click(sender, New EventArgs)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        EditAccount()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_edit_account.Click
        EditAccount()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_delete_account.Click
        DeleteToolStripMenuItem1_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' In picker mode only selection is offered; in normal mode the select button is hidden.
    ''' </summary>
    Private Sub frm_account_master_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If SelectionMode Then
            btn_add_account.Visible = False
            btn_delete_account.Visible = False
            btn_edit_account.Visible = False
            btn_general_ledger.Visible = False

        Else
            btnSelectAccount.Visible = False
            btn_general_ledger.Visible = True

        End If

        ' BeginInvoke moves focus to txt_find after Shown has finished, so the initial layout
        ' cannot take focus back from it.
        BeginInvoke(CType(Sub()
                              txt_find.Select()
                              txt_find.Focus()
                          End Sub, MethodInvoker))
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal instance and lets Replace_Group read SelectedAccount;
    ''' with no selection the click does nothing.
    ''' </summary>
    Private Sub btnSelectAccount_Click(sender As Object, e As EventArgs) Handles btnSelectAccount.Click
        If Not IsNothing(SelectedAccount) Then
            Me.DialogResult = DialogResult.OK

        End If
    End Sub

    ''' <summary>
    ''' Each keystroke restarts the 300 ms countdown, so typing "cash" quickly leads to one search
    ''' for "cash" 300 ms after the last key. Errors are ignored.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txt_find.TextChanged
        Try
            _pendingFindText = txt_find.Text

            If _findTimer IsNot Nothing Then
                _findTimer.Stop()
                _findTimer.Start()
            Else
                Call FindByText(_pendingFindText)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The text is trimmed before the grid searches. The label shows how many accounts matched, or
    ''' is cleared when none did.
    ''' </summary>
    Private Sub FindByText(searchText As String)
        Dim st = If(searchText, String.Empty).Trim()
        Dim found = AccountTreeGrid1.SearchAndSelect(st)
        If found.Count > 0 Then
            lblResult.Text = String.Format("Find {0} Account's", found.Count)
        Else
            lblResult.Text = String.Empty
        End If

    End Sub

    Private Sub InitFindTimer()
        ' Calling this again is harmless; the timer and its Tick handler are added only once.
        If _findTimer IsNot Nothing Then Return
        _findTimer = New Timer With {
        .Interval = 300
    }
        AddHandler _findTimer.Tick, AddressOf FindTimer_Tick
    End Sub

    Private Sub FindTimer_Tick(sender As Object, e As EventArgs)
        ' Stopping first makes the timer fire once per pause in typing, not every 300 ms.
        _findTimer.Stop()
        Call FindByText(_pendingFindText)
    End Sub


    ''' <summary>
    ''' Opens the account summary report, not modal, for the selected account, covering the 30 days
    ''' up to today. It does nothing in picker mode, and errors are ignored.
    ''' </summary>
    Private Sub Button1_Click_3(sender As Object, e As EventArgs) Handles btn_general_ledger.Click
        Try
            If SelectionMode Then Exit Sub
            If IsNothing(SelectedAccount.AccRef) Then Exit Sub

            Dim f As New frm_account_journal_summary_report
            f.From_ChartOfAccount = True
            f.Text = "Account Summary"
            f.FromOther_Form = True
            f.txt_code.Text = SelectedAccount.AccRef
            f.txt_name.Text = SelectedAccount.AccName
            ' DateAdd with -30 days gives a start date 30 days before Today.
            f.DateTimePicker1.Value = DateAdd(DateInterval.Day, -30, Today)
            f.DateTimePicker2.Value = Today
            f.txt_acc_ref.Text = SelectedAccount.AccRef
            f.Show()
            f.Load_report(SelectedAccount.AccRef)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the grid's own selection, not the form's SelectedAccount. A double-click toggles
    ''' expansion, and on an account with no children it also opens the edit dialog.
    ''' </summary>
    Private Sub AccountTreeGrid1_DoubleClick(sender As Object, e As EventArgs) Handles AccountTreeGrid1.DoubleClick
        Dim acc As AccountTreeGrid.AccountNode = AccountTreeGrid1.SelectedAccount
        If acc Is Nothing Then Return

        acc.Expanded = Not acc.Expanded

        If acc.Children.Count = 0 Then
            EditAccount()
        End If
    End Sub


    ''' <summary>
    ''' Setting the field back to Nothing makes any later TextChanged search at once instead of
    ''' through a disposed timer.
    ''' </summary>
    Private Sub frm_account_master_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If _findTimer IsNot Nothing Then
            _findTimer.Stop()
            _findTimer.Dispose()
            _findTimer = Nothing
        End If
    End Sub

    Private Sub btnSelectAccount_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
