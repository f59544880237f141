' Implements a customer lookup dialog that searches cust_master as the user types and shows up to
' 100 matches with price list name, account balance, points and loyalty discount. The radio
' buttons set Scolumn and rerun find. find builds a WHERE clause from Scolumn, passes the typed
' text as a parameter, refills the shared dset and rebinds the grid. ApplyCustomerGridLayout then
' hides the balance and sets column widths. Enter, double-click or OK stores the first selected
' row in Selected_Customer and sets DialogResult to OK for the caller to read.
Imports System.Data.SqlClient

Public Class Cus_List_Help

    Public price_list As String
    ''' <summary>
    ''' Chooses which customer form Button1 opens outside dental mode: True opens Cust, False opens
    ''' pop_pos_customer.
    ''' </summary>
    Public Backoffice_mode As Boolean = False
    ''' <summary>
    ''' Reused across searches and cleared before each fill, so the grid only ever shows the latest
    ''' result.
    ''' </summary>
    Dim dset As New Data.DataSet
    Dim sql As String
    ''' <summary>
    ''' Chooses the column or columns find filters on; _any matches code, name or mobile together.
    ''' </summary>
    Public Enum SearchColumn
        _Name
        _Code
        _Mobile
        _any
        _Book_Ref
    End Enum

    ''' <summary>
    ''' Starts as _any, so typing before any radio button is clicked searches all three columns.
    ''' </summary>
    Dim Scolumn As SearchColumn = SearchColumn._any

    ''' <summary>
    ''' Enter confirms the current row, arrow keys move focus to the grid to pick a row, and any
    ''' other key sends focus back to the search box so typing keeps searching.
    ''' </summary>
    Private Sub Cus_List_Help_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_ok_Click(Me, New EventArgs)
            Case Keys.Up, Keys.Down
                DataGridView1.Focus()
            Case Else
                TXTFIND.Focus()
        End Select

    End Sub

    Private Sub Cus_List_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TXTFIND.Text = ""
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        btn_ok_Click(sender, New EventArgs)
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        With e
            Select Case .KeyCode
                Case Keys.Enter

                    ' Marking Enter handled stops the grid from also moving down a row before the
                    ' selection is taken.
                    .Handled = True

                    btn_ok_Click(sender, New EventArgs)



                Case Keys.Escape

                    btn_close_Click(sender, New EventArgs)

            End Select

            ' Alt+C cancels the dialog from inside the grid.
            If .Alt = True Then

                Select Case .KeyCode

                    Case Keys.C
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                End Select
            End If

        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim FForm As Form = Nothing
        Select Case code.Business_type
            Case LanriDex.LanriDex.BusinessType.Dental_Cinic
                FForm = New frm_cust_master_dental
                FForm.ShowDialog()
                ' Checking rd_any fires rn_CheckedChanged if it was not already checked, which
                ' switches the search to all columns.
                rd_any.Checked = True
                ' Clearing first makes the next assignment raise TextChanged and search, even when
                ' the returned code equals the current text.
                TXTFIND.Text = ""
                TXTFIND.Text = CType(FForm, frm_cust_master_dental).txt_code.Text
            Case Else

                If Backoffice_mode Then
                    FForm = New Cust
                    FForm.ShowDialog()
                    rd_any.Checked = True
                    TXTFIND.Text = ""
                    TXTFIND.Text = CType(FForm, Cust).txt_code.Text
                Else
                    FForm = New pop_pos_customer
                    FForm.ShowDialog()
                    rd_any.Checked = True
                    TXTFIND.Text = ""
                    TXTFIND.Text = CType(FForm, pop_pos_customer).txt_id.Text
                    ' Leaves focus on btn_ok, so a following Enter confirms the customer just
                    ' found.
                    DataGridView1.Focus()
                    btn_ok.Focus()
                End If

        End Select

        ' Disposed only after its text box has been read, because a form shown with ShowDialog is
        ' not disposed on close.
        If FForm IsNot Nothing Then FForm.Dispose()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ShowKeyboard()
    End Sub

    Private Sub Cus_List_Help_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        TXTFIND.Focus()
    End Sub

    Private Sub find()
        Const sProcName As String = "find"

        Try
            ' An empty term becomes "%%", which matches every non-null value, so the first 100
            ' customers by code are listed.
            Dim searchTerm As String = TXTFIND.Text.Trim()
            Dim whereClause As String = String.Empty

            Select Case Scolumn
                Case SearchColumn._Code
                    whereClause = "cm.code LIKE @term"
                Case SearchColumn._Name
                    whereClause = "cm.name LIKE @term"
                Case SearchColumn._Mobile
                    whereClause = "cm.mobile LIKE @term"
                Case SearchColumn._Book_Ref
                    ' Book reference is an exact match with no wildcards. A customer qualifies if
                    ' any of their bills has a transaction with that book_ref, with bills joined
                    ' to transactions on both bill number and branch.
                    whereClause = "EXISTS (
                                SELECT 1
                                FROM Bill_Mast bm WITH (NOLOCK)
                                INNER JOIN Transactions t WITH (NOLOCK)
                                    ON bm.bill_no = t.bill_no
                                   AND bm.branch_code = t.branch_code
                                WHERE bm.Cust_Id = cm.code
                                  AND t.book_ref = @bookRef
                            )"
                Case Else
                    whereClause = "(cm.code LIKE @term OR cm.name LIKE @term OR cm.mobile LIKE @term)"
            End Select

            ' Only whereClause is concatenated, and it always comes from the fixed strings above;
            ' the typed text goes in through parameters. LEFT JOINs keep customers that have no
            ' price list, account or loyalty entry, and ISNULL turns their balance, points and
            ' discount into 0.
            Dim sql As String = "SELECT TOP (100)
    cm.code,
    cm.name,
    cm.mobile,
    cm.price_list,
    so.name AS price_name,
    cm.acc_ref,
    ISNULL(am.balance,0) AS balance,
    ISNULL(cm.cust_points,0) AS Points,
    ISNULL(lm.disc_amt,0) AS Discount
FROM cust_master cm WITH (NOLOCK)
LEFT JOIN so_sales so WITH (NOLOCK) ON so.price_code = cm.price_list
LEFT JOIN acc_master am WITH (NOLOCK) ON am.acc_ref = cm.acc_ref
LEFT JOIN loyalty_master lm WITH (NOLOCK) ON lm.loyalty_code = cm.loyality
WHERE " & whereClause & "
ORDER BY cm.code;"

            Using lconn As SqlClient.SqlConnection = Code.GetConnection(60)
                ' With no connection the search quietly stops and the grid keeps its previous
                ' rows.
                If lconn Is Nothing Then Exit Sub

                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sql, lconn)
                    ' 30 seconds is the platform's default command timeout. This runs on every
                    ' keystroke.
                    cmd.CommandTimeout = 30

                    If Scolumn = SearchColumn._Book_Ref Then
                        ' Each branch binds only the parameter its WHERE clause uses.
                        cmd.Parameters.Add("@bookRef", SqlDbType.NVarChar, 50).Value = searchTerm
                    Else
                        ' Wrapping in % gives a contains match; typing 07 sends %07%, which
                        ' matches a mobile such as 0712345.
                        cmd.Parameters.Add("@term", SqlDbType.NVarChar, 200).Value = "%" & searchTerm & "%"
                    End If

                    If dset Is Nothing Then
                        dset = New Data.DataSet
                    Else
                        dset.Clear()
                    End If

                    Using adp As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
                        adp.Fill(dset, "cust_master")
                    End Using
                End Using
            End Using

            ' The DataSource is cleared before DataMember is set, so the grid rebinds to the
            ' refilled cust_master table.
            DataGridView1.DataSource = Nothing
            DataGridView1.DataMember = "cust_master"
            DataGridView1.DataSource = dset
            ApplyCustomerGridLayout()

        Catch ex As Exception
            Code.MsgBox(sProcName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub DataGridView1_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        Try
            ApplyCustomerGridLayout()
        Catch ex As Exception
            Code.MsgBox("DataGridView1_DataBindingComplete: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ApplyCustomerGridLayout()
        If DataGridView1 Is Nothing OrElse DataGridView1.IsDisposed Then Exit Sub
        ' Before the first bind the grid has no columns, so there is nothing to lay out.
        If DataGridView1.Columns Is Nothing OrElse DataGridView1.Columns.Count = 0 Then Exit Sub

        DataGridView1.SuspendLayout()
        Try
            ' In Fill mode FillWeight is relative: name at 180 gets about 2.6 times the width of
            ' code at 70, and unset columns keep the default of 100.
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            For Each gridColumn As DataGridViewColumn In DataGridView1.Columns
                ' Matches on either the column name or the bound field, case-insensitively; If
                ' guards against a null name.
                Dim colName As String = If(gridColumn.Name, String.Empty).ToLowerInvariant()
                Dim colProp As String = If(gridColumn.DataPropertyName, String.Empty).ToLowerInvariant()

                If colName = "balance" OrElse colProp = "balance" Then
                    gridColumn.Visible = False
                End If
            Next

            If DataGridView1.Columns.Contains("code") Then
                DataGridView1.Columns("code").FillWeight = 70
            End If

            If DataGridView1.Columns.Contains("name") Then
                DataGridView1.Columns("name").FillWeight = 180
            End If

            If DataGridView1.Columns.Contains("mobile") Then
                DataGridView1.Columns("mobile").FillWeight = 100
            End If

            If DataGridView1.Columns.Contains("price_name") Then
                DataGridView1.Columns("price_name").FillWeight = 120
            End If
        Finally
            DataGridView1.ResumeLayout()
        End Try
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        find()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio button being cleared and the one being checked. Only
    ''' the checked sender acts, so each switch runs one search. The sender is matched by window
    ''' handle.
    ''' </summary>
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rc.CheckedChanged, rn.CheckedChanged, rd_book_ref.CheckedChanged, rd_any.CheckedChanged, RadioButton1.CheckedChanged
        If sender.checked = True Then

            Select Case sender.handle
                Case rn.Handle
                    Scolumn = SearchColumn._Name
                Case rc.Handle
                    Scolumn = SearchColumn._Code
                Case RadioButton1.Handle
                    Scolumn = SearchColumn._Mobile
                Case rd_any.Handle
                    Scolumn = SearchColumn._any
                Case rd_book_ref.Handle
                    Scolumn = SearchColumn._Book_Ref
            End Select
            find()
        End If
    End Sub

    ''' <summary>
    ''' Set only when a row is confirmed; otherwise it stays Nothing, and the caller reads the
    ''' chosen customer's cells from it.
    ''' </summary>
    Public Property Selected_Customer As DataGridViewRow

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click

        On Error Resume Next
        ' With no selected row nothing happens and the dialog stays open.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.Selected_Customer = DataGridView1.SelectedRows.Item(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        ' Closing a modal form without setting DialogResult returns Cancel to the caller.
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Const sProcName As String = "Button3_Click"

        Try
            Using lconn As SqlClient.SqlConnection = Code.GetConnection(60)
                If lconn Is Nothing Then Exit Sub

                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("update_all_customer_balance", lconn)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' The procedure updates every customer's balance, so it gets a longer timeout;
                    ' the form waits until it finishes.
                    cmd.CommandTimeout = 300
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            Code.MsgBox("Customer Balance Updated", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(sProcName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
