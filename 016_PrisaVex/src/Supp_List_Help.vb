' A supplier lookup dialog that filters the supplier view with a LIKE pattern built from the
' search box, binds the rows to the grid and hands the chosen row back to its caller. Typing in
' the search box or checking one of the search radio buttons reruns find, and Scolumn decides
' which of four SQL texts find uses. The load handler must set the connection first, because find
' returns at once while it is Nothing. Enter, double-click or OK store the first selected row in
' Selected_Supplier, supp_code and supp_name and set DialogResult to OK.
Imports MaxPlusZatcaCore.GeneralData
Imports system.Data.sqlclient
Imports MaxBootstrapWinFormsControls
Public Class Supp_List_Help
    Public Backoffice_mode As Boolean = False
    Public POSMode As Boolean = False
    ''' <summary>
    ''' The same name is used for the Fill target and for the grid's DataMember, so the two always
    ''' point at one table.
    ''' </summary>
    Private Const SupplierPartyTableName As String = "supplier_party"
    ''' <summary>
    ''' The same DataSet is reused for every search and is cleared before each fill.
    ''' </summary>
    Dim dset As New DataSet
    Dim connection As SqlConnection
    Dim sql As String
    Public Enum SearchColumn
        _Name
        _Code
        _Mobile
        _any
    End Enum
    ''' <summary>
    ''' Name is the search column until a radio button handler changes it.
    ''' </summary>
    Dim Scolumn As SearchColumn = SearchColumn._Name
    ''' <summary>
    ''' In POS mode each data row is set to 35 pixels high; the header row, with index -1, is
    ''' skipped.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If POSMode = True Then
            If e.RowIndex > -1 Then
                DataGridView1.Rows(e.RowIndex).Height = 35
            End If
        End If
    End Sub

    Private Sub Supp_List_Help_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_ok_Click(Me, New EventArgs())
        End Select
    End Sub
    Private Sub supp_List_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' find exits while connection is Nothing, so any TextChanged that fires before this line
        ' runs no query.
        connection = GetConnection(60)
        ' With empty text the pattern is "%%", so the first load lists every supplier whose
        ' searched column is not null.
        If txtFind.Text = "" Then find()
        txtFind.Text = ""
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        btn_ok_Click(sender, New EventArgs())

    End Sub
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case True
            Case e.KeyCode = Keys.Enter
                e.Handled() = False
                btn_ok_Click(sender, New EventArgs())
            Case e.KeyCode = Keys.Escape
                btn_close_Click(sender, New EventArgs())


            ' Alt+C cancels the dialog without choosing a row.
            Case e.Alt = True
                Select Case True
                    Case e.KeyCode = Keys.C
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' After the supplier form closes, the search switches to any column and its code is put in the
    ''' box, so the new supplier is found by code; each of these changes runs find again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Dim f As New supp
        f.ShowDialog()
        rd_any.Checked = True

        txtFind.Text = ""
        txtFind.Text = f.txt_code.Text
        f.Dispose()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ShowKeyboard()
    End Sub

    Private Sub Cus_List_Help_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        TXTFIND.Focus()
    End Sub

    Private Sub Cus_List_Help_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub
    Sub find()
        Try


            If IsNothing(connection) Then Exit Sub
            Select Case Scolumn
                Case SearchColumn._Code
                    sql = "select code,name,mobile,acc_ref,(select balance from acc_master where acc_master.acc_ref=vw_supplier_party.acc_ref) as balance from dbo.vw_supplier_party where code like @find"
                Case SearchColumn._Name
                    sql = "select code,name,mobile,acc_ref,(select balance from acc_master where acc_master.acc_ref=vw_supplier_party.acc_ref) as balance from dbo.vw_supplier_party where name like @find"
                Case SearchColumn._Mobile
                    sql = "select code,name,mobile,acc_ref,(select balance from acc_master where acc_master.acc_ref=vw_supplier_party.acc_ref) as balance from dbo.vw_supplier_party where mobile like @find"
                Case SearchColumn._any
                    sql = "select code,name,mobile,acc_ref,(select balance from acc_master where acc_master.acc_ref=vw_supplier_party.acc_ref) as balance from dbo.vw_supplier_party where code like @find or name like @find or mobile like @find"

            End Select
            Dim cmd As New SqlCommand(sql, connection)
            ' The text is wrapped in % for a contains match: typing "ab" gives "%ab%". In
            ' any-column mode the one parameter serves all three LIKE tests.
            cmd.Parameters.AddWithValue("@find", "%" & txtFind.Text & "%")
            ' Without clearing, each fill would add its rows to the old results.
            dset.Clear()
            Dim da As New SqlDataAdapter


            da.SelectCommand = cmd
            da.Fill(dset, SupplierPartyTableName)
            DataGridView1.DataMember = SupplierPartyTableName
            DataGridView1.DataSource = dset

            ' Ensure name column wide and hide balance
            Try
                If DataGridView1.Columns.Contains("name") Then DataGridView1.Columns("name").Width = 180
                If DataGridView1.Columns.Contains("balance") Then DataGridView1.Columns("balance").Visible = False
            Catch ex As Exception
            End Try
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Hides balance again after every rebind, matching the column by name or by data property with
    ''' case ignored.
    ''' </summary>
    Private Sub DataGridView1_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        Try
            For Each col As DataGridViewColumn In DataGridView1.Columns
                If col.Name.ToLowerInvariant() = "balance" OrElse col.DataPropertyName.ToLowerInvariant() = "balance" Then col.Visible = False
            Next
        Catch ex As Exception
            MsgBox("DataGridView1_DataBindingComplete: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        find()
    End Sub


    ''' <summary>
    ''' One handler serves all four buttons and finds the sender by its window handle. Only the
    ''' button that becomes checked runs find, so unchecking the old one does not query twice.
    ''' </summary>
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged, RadioButton1.CheckedChanged, rd_any.CheckedChanged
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
            End Select
            find()
        End If
    End Sub
    Public Property Selected_Supplier As System.Windows.Forms.DataGridViewRow

    ''' <summary>
    ''' Only the first selected row is used; with no selection the dialog stays open.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        On Error Resume Next
        If DataGridView1.SelectedRows.Count > 0 Then
            Selected_Supplier = DataGridView1.SelectedRows.Item(0)
            supp_code = DataGridView1.SelectedRows.Item(0).Cells("code").Value
            supp_name = mycon.IsNull(DataGridView1.SelectedRows.Item(0).Cells("name").Value, "")
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    ''' <summary>
    ''' Closes without setting DialogResult, unlike OK and Alt+C.
    ''' </summary>
    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub
End Class
