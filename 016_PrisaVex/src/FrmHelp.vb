' A modal lookup dialog that loads rows from a chosen table into a grid and lets the user filter
' and pick one. A caller runs one of the PosHelp overloads, which records the table, the two
' column names and any fixed filter, then fills the grid. Typing in TXTFIND or switching a radio
' button re-queries with a LIKE filter on the selected column, matched at the start, middle or end
' of the value. Double-clicking a row or pressing Button2 stores the row in DataGridRow and closes
' with OK. Until a PosHelp call sets Table, the search handlers return without querying.
Imports System.Data.SqlClient

Public Class FrmHelp
    Public Enum Search
        Begin
        Midle
        Last
    End Enum
    Public Enum Tables
        Sales_Repr
        Voucher_master
        RES_ADD_ON
        RES_SIZE
        RES_SC_GROUPS
        RES_TRANSACTIONS
        SHIFT_MASTER
        posmaster
        cust_master
        COST_cENTER
        CURR_MASTER
        UserMast
        Sc_Mast
        PRT_MAST
        delivery
        so_so_header
        SC_GROUPS
        SupplierParty
        PO_PO_HEADER
        loyla_mast
        po_grn_detail
        SO_IN_HEADER
        Acc_code
        nl_act_tran
        act_ledger
        nl_act_trhd
        bill_mast
        Append_A
        PO_GRN_HEADER
        Po_PR_HEADER
        Bank_master
        Cost_Interface
        Sales_Man
        vouch_master_header
        Maintainance_details
        SC_TRHD
        acc_payment_voucher_header
        acc_receipt_voucher_header
    End Enum
    Public dst As New DataSet
    Public DataGridRow As New DataGridViewRow
    Public ColumnIndex As Integer = 0
    Public row1 As String
    Public row2 As String
    Public Table As String
    Private TableSource As String
    Private Column_Exp As String = Nothing
    Private ExpValue As String = Nothing
    Private CurrentSql As String
    ''' <summary>
    ''' Only SupplierParty is redirected, to a view; every other member's name is used directly as
    ''' the table name, e.g. Tables.cust_master gives "cust_master".
    ''' </summary>
    Private Function GetTableSourceName(ByVal tableName As Tables) As String
        If tableName = Tables.SupplierParty Then
            Return "dbo.vw_supplier_party"
        Else
            Return System.Enum.GetName(GetType(Tables), tableName)
        End If
    End Function

    Function PosHelp(ByVal sql As String, ByVal TableName As Tables, ByVal ColumnName_Exp As String, ByVal Exp_Value As String, ByVal Column As Integer, ByVal ParamArray Row() As String) As DataSet
        Table = System.Enum.GetName(GetType(Tables), TableName)
        TableSource = GetTableSourceName(TableName)
        ColumnIndex = Column
        row1 = Row(0)
        row2 = Row(1)
        rc.Text = row1
        rn.Text = row2
        rc.Tag = row1
        rn.Tag = row2
        Column_Exp = ColumnName_Exp
        ExpValue = Exp_Value
        Dim acon As SqlConnection = GetConnection(60)
        Dim cmd As New SqlCommand(sql, acon)
        Dim adp = New SqlDataAdapter
        adp.SelectCommand = cmd
        Dim dss As New DataSet
        ' The DataSet table takes the enum member's name, and DataMember below must match it for
        ' the grid to bind.
        adp.Fill(dss, System.Enum.GetName(GetType(Tables), TableName))
        If IsNothing(acon) = False Then
            If acon.State = ConnectionState.Open Then
                SqlConnection.ClearAllPools()
                acon.Close()
            End If
            acon.Dispose()
        End If
        cmd.Dispose()
        dst = dss
        DataGridView1.DataMember = System.Enum.GetName(GetType(Tables), TableName)
        DataGridView1.DataSource = dss
        Return dst
    End Function


    ''' <summary>
    ''' Here sql is only the select list, and " from " plus the source is appended. For example,
    ''' "select code,name" with cust_master becomes "select code,name from cust_master". That result
    ''' is kept in CurrentSql for searches to extend with a where clause. Column_Exp is left as it
    ''' was, and searches use CurrentSql only while it is Nothing.
    ''' </summary>
    Function PosHelp(ByVal sql As String, ByVal TableName As Tables, ByVal Column As Integer, ByVal ParamArray Row() As String) As DataSet
        Table = System.Enum.GetName(GetType(Tables), TableName)
        TableSource = GetTableSourceName(TableName)
        ColumnIndex = Column
        row1 = Row(0)
        row2 = Row(1)
        rc.Tag = row1
        rn.Tag = row2
        sql = sql & " from " & TableSource
        CurrentSql = sql
        Dim acon As SqlConnection = GetConnection(60)
        Dim cmd As New SqlCommand(sql, acon)
        Dim adp = New SqlDataAdapter
        adp.SelectCommand = cmd
        Dim dss As New DataSet
        adp.Fill(dss, System.Enum.GetName(GetType(Tables), TableName))
        If IsNothing(acon) = False Then
            If acon.State = ConnectionState.Open Then
                SqlConnection.ClearAllPools()
                acon.Close()
            End If
            acon.Dispose()
        End If
        cmd.Dispose()
        dst = dss
        DataGridView1.DataMember = System.Enum.GetName(GetType(Tables), TableName)
        DataGridView1.DataSource = dss
        Return dst
    End Function

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A double-click on the last grid row cancels the dialog rather than returning that row.
        ' Setting DialogResult closes the modal form.
        If e.RowIndex = DataGridView1.Rows.Count - 1 Then
            DialogResult = Windows.Forms.DialogResult.Cancel

        Else
            DataGridRow = DataGridView1.CurrentRow
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' If no option is checked, the function returns its default value 0, which is Search.Begin.
    ''' </summary>
    Function GetSearch() As Search
        If rb.Checked Then
            GetSearch = Search.Begin
        ElseIf rm.Checked Then
            GetSearch = Search.Midle
        ElseIf re.Checked Then
            GetSearch = Search.Last
        End If
    End Function
    ''' <summary>
    ''' Returns the column name held in a tag: row1 when rc is checked, otherwise row2.
    ''' </summary>
    Function GetRow() As String
        If rc.Checked Then
            Return rc.Tag
        Else
            Return rn.Tag
        End If
    End Function

    ''' <summary>
    ''' One handler serves all five radio buttons. A switch raises CheckedChanged on both the button
    ''' turned off and the one turned on, so the query can run twice. Errors are ignored here.
    ''' </summary>
    Private Sub rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged, rn.CheckedChanged, rm.CheckedChanged, re.CheckedChanged, rb.CheckedChanged
        On Error Resume Next
        If IsNothing(Table) Then
            Exit Sub
        End If
        TXTFIND_TextChanged(sender, New EventArgs)


        TXTFIND.Focus()
    End Sub

    Private Sub TXTFIND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            If IsNothing(Table) Then
                Exit Sub
            End If
            Dim acon As SqlConnection = GetConnection(60)
            Dim sql As String
            Dim findValue As String = ""
            ' The column name is joined into the SQL, while the typed text goes in only through
            ' @find. For typed text "ab": Begin gives "ab%", Midle gives "%ab%", Last gives "%ab".
            Select Case GetSearch()
                Case Search.Begin
                    If IsNothing(Column_Exp) Then
                        sql = CurrentSql & " where " & GetRow() & " like @find"
                    Else
                        ' With a fixed filter present, the query is rebuilt from row1 and row2
                        ' instead of CurrentSql.
                        sql = "select " & row1 & "," & row2 & " from " & TableSource & " where " & GetRow() & " like @find"
                    End If
                    findValue = TXTFIND.Text & "%"
                Case Search.Midle
                    If IsNothing(Column_Exp) Then
                        sql = CurrentSql & " where " & GetRow() & " like @find"
                    Else
                        sql = "select " & row1 & "," & row2 & " from " & TableSource & " where " & GetRow() & " like @find"
                    End If
                    findValue = "%" & TXTFIND.Text & "%"
                Case Search.Last
                    If IsNothing(Column_Exp) Then
                        sql = CurrentSql & " where " & GetRow() & " like @find"
                    Else
                        sql = "select " & row1 & "," & row2 & " from " & TableSource & " where " & GetRow() & " like @find"
                    End If
                    findValue = "%" & TXTFIND.Text
            End Select
            If IsNothing(Column_Exp) Then
            Else
                sql = sql & " and " & Column_Exp & " =@exp"
            End If

            Dim cmd As New SqlCommand(sql, acon)
            cmd.Parameters.AddWithValue("@find", findValue)
            If Not IsNothing(Column_Exp) Then
                ' A Nothing ExpValue is sent as an empty string.
                cmd.Parameters.AddWithValue("@exp", If(ExpValue, ""))
            End If
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = cmd
            Dim datas As New DataSet
            ' Filled under the name Table, so that it matches the DataMember set below.
            adp.Fill(datas, Table)
            If IsNothing(acon) = False Then
                If acon.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    acon.Close()
                End If
                acon.Dispose()
            End If
            cmd.Dispose()
            DataGridView1.DataMember = Table
            DataGridView1.DataSource = datas
        Catch ex As Exception
            ' Any failure is shown in a message box, and the grid keeps its previous rows.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        ' Reuses the double-click logic on the selected row, passing ColumnIndex as the column. If
        ' no row is selected, SelectedRows(0) throws, and On Error Resume Next turns that into no
        ' action.
        DataGridView1_CellDoubleClick(sender, New DataGridViewCellEventArgs(ColumnIndex, DataGridView1.SelectedRows(0).Index))
    End Sub
End Class
