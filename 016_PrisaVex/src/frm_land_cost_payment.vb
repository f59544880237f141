' A payment dialog for a landed cost. Loading the form fills the payment type, the cost list and
' the currency list, then picks the default currency, whose rate goes into txt_rate. Changing the
' payment type reloads the source list from either the cash accounts or the bank accounts. That
' list always gets a rate column looked up from the currency table. Save closes the dialog with OK
' only when the amount is a number above zero.
Imports System.Data.SqlClient
Public Class frm_land_cost_payment
 
    Private Sub frm_land_cost_payment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Setting the type first raises cmb_type_SelectedIndexChanged, so the source list is
        ' loaded before the cost and currency lists.
        cmb_type.SelectedIndex = 0
        load_cost_master()
        load_currency()
        ' Because this changes the selected value, cmb_currency_SelectedValueChanged runs and
        ' copies that currency's rate into txt_rate.
        cmb_currency.SelectedValue = Default_Currency_Code

    End Sub
    Sub load_cost_master()


        Try
            Dim cn As SqlConnection = mycon.Get_Connection
            Dim myslq As String

            Dim da As SqlDataAdapter
            Dim ds1 As New DataSet

            Dim cmd As SqlCommand
            myslq = "select cost_id, cost_en_name, cost_ar_name, acc_ref, active from po_land_cost_master where active = 1   ;"
            cmd = New SqlCommand(myslq, cn)
            cmd.CommandType = CommandType.Text

            da = New SqlDataAdapter(cmd)

            da.Fill(ds1, "po_land_cost_master")

            ' The connection can be closed here because Fill has already copied the rows into ds1,
            ' and the combo binds to that copy.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    System.Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()

            cmb_cost.DataSource = ds1.Tables(0)

            cmb_cost.DisplayMember = "cost_en_name"
            cmb_cost.ValueMember = "cost_id"
            ' On an empty result nothing is selected, and SelectedValue stays empty.
            If ds1.Tables(0).Rows.Count > 0 Then
                cmb_cost.SelectedIndex = 0

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Sub load_currency()


        Try
            Dim cn As SqlConnection = mycon.Get_Connection
            Dim myslq As String

            Dim da As SqlDataAdapter
            Dim ds1 As New DataSet

            Dim cmd As SqlCommand
            ' The batch returns two result sets. Fill names them curr_master and curr_master1, so
            ' Tables(0) below holds the currency rows. The columns "name", "code" and "rate" come
            ' from select *.
            myslq = "select * from curr_master;select cost_id, cost_en_name, cost_ar_name, acc_ref, active from po_land_cost_master where active = 1   ;"
            cmd = New SqlCommand(myslq, cn)
            cmd.CommandType = CommandType.Text

            da = New SqlDataAdapter(cmd)

            da.Fill(ds1, "curr_master")

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    System.Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()

            cmb_currency.DataSource = ds1.Tables(0)

            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If ds1.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedIndex = 0

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    Public Sub Load_Sources()
        Dim cmd As String
        Try

            ' If the text matches none of these cases, cmd stays Nothing, the Fill below fails,
            ' and the error is shown by the Catch.
            Select Case cmb_type.Text
                Case "Cash"
                    ' The subquery adds each account's currency rate as a rate column.
                    cmd = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer", "Credit Card"
                    cmd = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master; "
            End Select
            Dim cn As SqlConnection = Code.GetConnection(60)
            Dim sqlcmd As New SqlCommand(cmd, cn)
            Dim sqladp As New SqlDataAdapter(sqlcmd)
            Dim ds As New DataSet
            sqladp.Fill(ds, "source")
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            sqlcmd.Dispose()

            Select Case cmb_type.Text
                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = False
                Case "Cheques", "Transfer", "Credit Card"
                    ' Bank lists get an extra row shown as "None". Its acc_ref is left null, so
                    ' choosing it gives a DBNull SelectedValue.
                    Dim dr As DataRow = ds.Tables("source").Rows.Add()
                    dr("bank_ref") = DBNull.Value
                    dr("bank_name") = "None"
            End Select

            cmb_source.DataSource = ds.Tables("source")
            ' Display and value members are set again after binding. For Cheques and Transfer the
            ' cheque date is shown, and for Credit Card it is hidden, with the bank panel visible
            ' in both.
            Select Case cmb_type.Text
                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = False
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
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub cmb_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged
        Load_Sources()
        ' The add button opens the bank master, so it is shown only for Cheques and Transfer, and
        ' not for Credit Card, even though that type also lists banks.
        Select Case cmb_type.Text
            Case "Cash"
                btn_add.Visible = False
            Case "Cheques", "Transfer"
                btn_add.Visible = True
            Case Else
                btn_add.Visible = False
        End Select

    End Sub

    Private Sub cmb_method_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged

    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        ' SelectedItem is the bound DataRowView. While the list is being rebound it can be
        ' Nothing, and that case is skipped.
        If Not IsNothing(cmb_currency.SelectedItem) Then
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If

    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' The IsNumeric check comes first so that the comparison below can convert the text. For
        ' example, "12.5" passes, while "0", "-3" or "abc" fall through to the warning.
        If IsNumeric(txt_amt.Text) Then
            If txt_amt.Text > 0 Then
                ' Setting DialogResult closes the form when it was opened with ShowDialog, and
                ' hands OK back to the caller.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If
        End If

        Code.MsgBox("Please,check amount value !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Dim f As New frm_bank_master
        f.ShowDialog()
        ' The sources are reloaded so that a bank added in the dialog appears in the list.
        Load_Sources()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm As New frm_landed_cost_master
        frm.ShowDialog()
        ' The cost list is rebuilt after the cost master dialog closes, so changes made there show
        ' up. The selection goes back to the first active cost.
        load_cost_master()
    End Sub
End Class
