' Lets the user change a document's payment method and customer in a modal dialog. Load_doc_info
' reads the document's current customer, payment account and receipt voucher into properties and
' Payment. The Load handler then fills the payment combo from the cash and bank masters plus a
' Credit entry, and preselects Payment. The customer picker fills the customer text boxes, and OK
' checks the choice against the credit rules before closing the dialog. All queries share one
' connection held in cn_, which Connect replaces when needed and the Disposed handler releases.
Imports System.Data.SqlClient
Public Class frm_change_payment_method
    ''' <summary>
    ''' The old_ values keep the document's state as Load_doc_info read it; nothing else in this
    ''' class changes them.
    ''' </summary>
    Public Property old_cust_code As String = Nothing
    Public Property old_payment_method As String = Nothing
    Public Property old_receipt_voucher As String = Nothing
    Public Property cust_acc_ref As String = Nothing
    ''' <summary>
    ''' Runs the caller's query and keeps only the first row, which needs the columns cust_code,
    ''' payment_acc_ref, receipt_voucher and cust_acc_ref; doc_ref is the query's @doc_ref. Call it
    ''' before the form is shown, because Load reads Payment only once.
    ''' </summary>
    Function Load_doc_info(doc_ref As String, sql As String)
        Try
            Dim Cmd As New SqlCommand(sql, Connect)
            Cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dt As New DataTable
            dt.Load(Cmd.ExecuteReader())
            If dt.Rows.Count > 0 Then
                Me.old_cust_code = dt.Rows(0).Item("cust_code")
                Me.old_payment_method = dt.Rows(0).Item("payment_acc_ref")
                Me.old_receipt_voucher = dt.Rows(0).Item("receipt_voucher")
                Me.cust_acc_ref = dt.Rows(0).Item("cust_acc_ref")
                Me.txt_acc_ref.Text = cust_acc_ref
                Me.Payment = Me.old_payment_method
            Else
                MsgBox("not find document!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Hands out the shared connection. It is created with GetConnection(60) on first use, and the
    ''' old one is disposed and replaced whenever its state is not Open.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_.Dispose()
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property

    Private cn_ As SqlConnection
    ''' <summary>
    ''' Releases the shared connection when the form is disposed.
    ''' </summary>
    Private Sub frm_change_payment_method_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        If Not IsNothing(cn_) Then cn_.Dispose()
    End Sub
    Public Property Payment As String
    Sub Load_payments()
        Try
            ' The batch sends two statements whose columns share the aliases code, name, acc_ref
            ' and acc_class, so the results can be merged. Cash rows get class Cash, and bank rows
            ' default to Cheques when acc_class is null.
            Dim sql As String = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class  from  acc_cash_master ;"
            sql += "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class  from  acc_bank_master;"
            Dim cmd As New SqlCommand(sql, Connect)
            Dim dt As New DataSet()
            Dim da As New SqlDataAdapter(cmd)
            ' Fill names the first result table payment and the second payment1, so Tables(0)
            ' holds cash and Tables(1) holds bank rows.
            da.Fill(dt, "payment")
            ' Appends the bank rows to the cash table, because the combo binds only to Tables(0).
            dt.Tables(0).Merge(dt.Tables(1))
            ' Adds the Credit Sales choice with acc_ref "0". Button1_Click treats a selected value
            ' of "0" as a credit sale.
            Dim r = dt.Tables(0).Rows.Add()
            r("code") = "0"
            r("name") = "Credit Sales بيع اجل"
            r("acc_ref") = "0"
            r("acc_class") = "Credit"
            dt.AcceptChanges()
            Me.cmb_payment.DataSource = dt.Tables(0)
            Me.cmb_payment.DisplayMember = "name"
            Me.cmb_payment.ValueMember = "acc_ref"
            ' Starts with no selection; the Load handler sets the real one afterwards.
            Me.cmb_payment.SelectedValue = DBNull.Value
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_change_payment_method_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_payments()
        ' Selects the row whose acc_ref matches Payment; for example, "0" selects Credit Sales.
        Me.cmb_payment.SelectedValue = IsNull(Payment, DBNull.Value)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim f As New Cus_List_Help With {.Backoffice_mode = True}
        f.BringToFront()
        If f.ShowDialog() = DialogResult.OK Then
            ' Clears the ref first so the previous customer's ref is not left beside a newly
            ' picked customer.
            Me.txt_acc_ref.Text = ""
            Me.txt_cust_code.Text = IsNull(f.Selected_Customer.Cells("code").Value, "")
            Me.txt_cust_name.Text = IsNull(f.Selected_Customer.Cells("name").Value, "")
            Me.txt_acc_ref.Text = IsNull(f.Selected_Customer.Cells("acc_ref").Value, "")
        End If
        f.Dispose()
    End Sub
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        ' Double-clicking the code box opens the same customer picker.
        Button3_Click(sender, New EventArgs)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If IsNothing(Me.cmb_payment.SelectedValue) Then
            MsgBox("Please,select payment method !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        ' A value of "0" is the Credit Sales row. It is refused for the cash customer named by the
        ' CASH_CUS parameter, and by the next check for a customer with an empty acc_ref.
        If IsNull(Me.cmb_payment.SelectedValue, "0") = "0" AndAlso Me.txt_cust_code.Text = Code.get_system_parameter_value("CASH_CUS") Then
            MsgBox("can not continue credit invoice with cash customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        If IsNull(Me.cmb_payment.SelectedValue, "0") = "0" AndAlso Me.txt_acc_ref.Text = "" Then
            MsgBox("Please select customer with account REF. !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        ' The combo starts at DBNull rather than Nothing, so the earlier Nothing check misses an
        ' untouched combo and this one catches it.
        If IsDBNull(Me.cmb_payment.SelectedValue) Then
            MsgBox("Please,select payment method !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        ' Setting DialogResult ends ShowDialog with OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
