' A payment dialog where the chosen payment type decides which accounts fill the source list: cash
' accounts for "Cash", bank accounts for cheques, transfers and credit cards. Each list gets an
' extra "None" row, and bank-only fields are shown or hidden to suit the type. Currencies load
' from curr_master, and picking one copies its rate into txt_rate. On load, the type is set,
' currencies are bound, the default currency is selected, and then the type is set again. The add
' button opens the matching master form modally and reloads the sources once it closes.
Imports System.Data.SqlClient
Public Class frm_invoice_payment
    Public Sub Rate_Changed()
    End Sub
    Public Sub Load_Sources()
        Try
            Dim mySql As String, mycon As SqlConnection, mySqlCmd As SqlCommand, myAdapter As SqlDataAdapter, myData As DataSet
            Select Case cmb_type.Text
                Case "Cash"
                    ' The subquery looks up each account's currency rate by its curr_code, so
                    ' every source row carries a rate column.
                    mySql = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer", "Credit Card"
                    mySql = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master;"
                ' Any other type, such as "Non", leaves the current source list and panels as they
                ' are.
                Case Else
                    Exit Sub
            End Select
            mycon = GetConnection(60)
            mySqlCmd = New SqlCommand(mySql, mycon)
            myAdapter = New SqlDataAdapter(mySqlCmd)
            myData = New DataSet

            myAdapter.Fill(myData, "source")
            ' ClearAllPools empties every connection pool in the process, not only the pool this
            ' connection came from.
            SqlConnection.ClearAllPools()
            mycon.Close()
            mycon.Dispose()
            mySqlCmd.Dispose()

            Select Case cmb_type.Text
                Case "Cash"
                    ' The "None" row is added only to the in-memory table after Fill, so it is
                    ' never written back, and its reference column is DBNull.
                    Dim cashRow As DataRow = myData.Tables("source").Rows.Add()
                    cashRow.Item("cash_ref") = DBNull.Value
                    cashRow.Item("cash_name") = "None"
                Case "Cheques", "Transfer", "Credit Card"
                    Dim bankRow As DataRow = myData.Tables("source").Rows.Add()
                    bankRow.Item("bank_ref") = DBNull.Value
                    bankRow.Item("bank_name") = "None"
            End Select
            cmb_source.DataSource = myData.Tables("source")
            Select Case cmb_type.Text
                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = False
                ' Cheques and Transfer show the cheque date, while Credit Card hides it but keeps
                ' the bank panel visible.
                Case "Cheques", "Transfer"
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    Label6.Visible = True
                    dt_cheque_date.Visible = True
                    pnl_bank.Visible = True
                Case "Credit Card"
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    Label6.Visible = False
                    dt_cheque_date.Visible = False
                    pnl_bank.Visible = True

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub cmb_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_type.SelectedIndexChanged
        ' The sources reload before the panel state is decided; "Credit Card" falls into Case
        ' Else, so it gets no add button.
        Load_Sources()
        pnl_payment.Enabled = True
        Select Case cmb_type.Text
            Case "Non" : pnl_payment.Enabled = False : Exit Sub
            Case "Cash" : btn_add.Visible = True : Exit Sub
            Case "Cheques", "Transfer" : btn_add.Visible = True : Exit Sub
            Case Else : btn_add.Visible = False : Exit Sub
        End Select
    End Sub

    Public Sub load_currency()
        Try
            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet()
            Dim mySql As String
            mySql = "select * from curr_master;"
            Dim cmd As New SqlCommand(mySql, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "curr_master")

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()

                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' The DataSet is already filled and disconnected, so it can be bound after the
            ' connection and adapter are disposed.
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' Selecting the first currency when the table has rows lets
            ' cmb_currency_SelectedIndexChanged fill txt_rate; an empty table leaves nothing
            ' selected.
            If ds.Tables(0).Rows.Count > 0 Then cmb_currency.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub frm_invoice_payment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The type is set before the currencies are bound and again afterwards, so the source list
        ' and panels follow the first type once loading is done.
        cmb_type.SelectedIndex = 0
        load_currency()
        ' The default is matched against the "code" column because that is the ValueMember.
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_type.SelectedIndex = 0
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_currency.SelectedIndexChanged
        ' SelectedItem is a row of the bound curr_master table, so curr_master must supply a
        ' "rate" column or this lookup fails.
        If Not IsNothing(cmb_currency.SelectedItem) Then txt_rate.Text = CStr(cmb_currency.SelectedItem("rate"))
    End Sub

    Private Sub cmb_source_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_source.SelectedIndexChanged

    End Sub

    Private Sub frm_invoice_payment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        Select Case cmb_type.Text
            Case "Cash"
                Dim frm_cash As New frm_cash_master
                ' The modal form must close before Load_Sources runs, so accounts added there
                ' appear in the source list.
                frm_cash.ShowDialog() : Load_Sources() : Exit Sub
            Case "Cheques", "Transfer"
                Dim frm_bank As New frm_bank_master
                frm_bank.ShowDialog() : Load_Sources() : Exit Sub
        End Select
    End Sub
End Class
