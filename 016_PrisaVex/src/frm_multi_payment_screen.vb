' A form for splitting an amount owed across cash accounts, bank accounts, customer credit and an
' insurance share, which closes by setting a DialogResult. On load, Load_payments fills dt_payment
' with one zero-amount row per cash and bank account plus a trailing Credit row, and binds it to
' the grid. Edits to grid amounts, the deduction amount or the deduction percentage all lead to
' Calculate_Total_paid, which rewrites the insurance, total paid and balance text boxes. The save
' button reads those text boxes back instead of recomputing, so its checks rely on
' Calculate_Total_paid having run after the last edit.
Option Strict Off

Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class frm_multi_payment_screen
    ''' <summary>
    ''' Load_payments replaces this with a new DataSet, so a reference taken before the form loads
    ''' points at the discarded empty set.
    ''' </summary>
    Public Property dt_payment As New DataSet
    Public Property Customer_acc_ref As String


    Private Sub Load_payments()
        Try
            dt_payment = New DataSet()

            ' If no connection comes back, dt_payment stays an empty set with no tables;
            ' Calculate_Total_paid checks for that and counts only the insurance share.
            Dim conn = GetConnection(60)
            If conn Is Nothing Then Exit Sub

            Using conn
                ' Cash and bank accounts are merged into one shape with matching column types.
                ' Every row starts at amount 0 with an empty cheque reference and a null date.
                ' Bank rows with a null acc_class become Cheques, and cash rows get an empty
                ' bank_name.
                Dim sql As String = "
SET NOCOUNT ON;
WITH p AS (
    SELECT 
        code      = CAST(cash_ref AS nvarchar(50)),
        name      = CAST(cash_name AS nvarchar(200)),
        acc_ref   = CAST(acc_ref AS nvarchar(50)),
        acc_class = N'Cash',
        bank_name = N''
    FROM dbo.acc_cash_master 
    UNION ALL
    SELECT 
        code      = CAST(bank_ref AS nvarchar(50)),
        name      = CAST(bank_name AS nvarchar(200)),
        acc_ref   = CAST(acc_ref AS nvarchar(50)),
        acc_class = ISNULL(acc_class, N'Cheques'),
        bank_name = CAST(bank_name AS nvarchar(200))
    FROM dbo.acc_bank_master 
)
SELECT 
    code,
    name,
    amount      = CONVERT(decimal(18,3), 0),
    acc_ref,
    acc_class,
    cheque_ref  = CAST(N'' AS nvarchar(50)),
    cheque_date = CAST(NULL AS date),
    bank_name
FROM p
ORDER BY name;"

                Using cmd As New SqlCommand(sql, conn)
                    ' A timeout of 0 lets the command wait indefinitely.
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt_payment)


                        ' The Credit row is added after Fill, so it comes after the rows sorted by
                        ' name. Its code "0", its class Credit and its acc_ref copied from
                        ' Customer_acc_ref set it apart from real accounts.
                        Dim nr As DataRow = dt_payment.Tables(0).NewRow
                        nr("code") = "0"
                        nr("name") = "Credit Sales بيع اجل"
                        nr("amount") = 0D
                        nr("acc_ref") = Customer_acc_ref
                        nr("acc_class") = "Credit"
                        nr("cheque_ref") = ""
                        nr("cheque_date") = DBNull.Value
                        nr("bank_name") = ""

                        dt_payment.Tables(0).Rows.Add(nr)

                        dg_payment.AutoGenerateColumns = True
                        dg_payment.DataSource = dt_payment
                        dg_payment.DataMember = dt_payment.Tables(0).TableName


                        ' Only the account name is locked here. The amount column stays editable
                        ' and is the only value users enter.
                        If dg_payment.Columns.Contains("name") Then
                            dg_payment.Columns("name").ReadOnly = True
                            dg_payment.Columns("name").DefaultCellStyle.BackColor = Color.LightGray
                        End If


                        ' These columns are hidden from view but stay in dt_payment.
                        Dim hideCols() As String = {"code", "acc_ref", "acc_class", "cheque_ref", "cheque_date", "bank_name"}
                        For Each c In hideCols
                            If dg_payment.Columns.Contains(c) Then
                                dg_payment.Columns(c).Visible = False
                            End If
                        Next


                        If dg_payment.Columns.Contains("amount") Then
                            dg_payment.Columns("amount").DefaultCellStyle.Format = Currency_Format
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_payments: " & ex.Message, vbCritical, "Load_payments")
        End Try

    End Sub


    ''' <summary>
    ''' Payments must be loaded before Calculate_Total_paid runs, or the SUM has no rows to add up.
    ''' </summary>
    Private Sub frm_multi_payment_screen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Load_payments()
        Load_insurance_company(cmb_insurance)
        Calculate_Total_paid()
    End Sub


    ''' <summary>
    ''' A typed amount that is not numeric or is negative is replaced with 0, so "abc" and "-5" both
    ''' store 0. Setting ParsingApplied makes the grid keep this value. Option Strict Off lets
    ''' e.Value be compared with 0 as a late-bound call.
    ''' </summary>
    Private Sub dg_payment_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_payment.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case dg_payment.Columns("amount").Index
                If Not IsNumeric(e.Value) Then
                    Dim dec As Decimal = 0
                    e.Value = dec
                End If
                If IsNumeric(e.Value) Then
                    If e.Value < 0 Then
                        Dim dec As Decimal = 0
                        e.Value = dec
                    End If
                End If
                e.ParsingApplied = True

        End Select
    End Sub

    Public Sub Calculate_Total_paid()
        Try
            ' Grid amounts plus the insurance share make up total paid, and the balance is
            ' must_pay minus that total. For example, must_pay 100, grid amounts of 60 and an
            ' insurance share of 30 give a total of 90 and a balance due of 10.
            Dim must_pay As Decimal = ToDec(txt_must_pay.Text)


            Dim total_paid As Decimal = 0D
            If dt_payment IsNot Nothing AndAlso dt_payment.Tables.Count > 0 Then
                ' Compute over zero rows gives DBNull, which ToDec turns into 0.
                total_paid = ToDec(dt_payment.Tables(0).Compute("SUM(amount)", ""))
            End If

            Dim insurance_amt As Decimal = 0D
            Dim deduct_amt As Decimal = ToDec(txt_deduct_amt.Text)
            Dim deduct_perc As Decimal = num_deduct_perc.Value

            Dim insurance = InsuranceService.CalculateFromInsuranceShare(must_pay, deduct_amt, deduct_perc, Default_Currency_Decimal)
            insurance_amt = insurance.InsuranceShare


            total_paid += insurance_amt


            txt_insurance_amt.Text = Currency(insurance_amt)
            txt_total_paid.Text = Currency(total_paid)


            txt_balance_due.Text = Currency(must_pay - total_paid)

        Catch ex As Exception
            MsgBox("Calculate_Total_paid: " & ex.Message, vbCritical, "Calculate_Total_paid")
        End Try
    End Sub



    ''' <summary>
    ''' Text is parsed with the invariant culture first, then with the current culture, and anything
    ''' unparsable becomes 0. This lets values that Currency has formatted into the text boxes be
    ''' read back. For example, "1,234.50" gives 1234.50 under the invariant rules.
    ''' </summary>
    Private Function ToDec(v As Object) As Decimal
        If v Is Nothing OrElse v Is DBNull.Value Then Return 0D
        Dim s As String = Convert.ToString(v).Trim()


        Dim d As Decimal
        If Decimal.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d) Then Return d
        If Decimal.TryParse(s, d) Then Return d
        Return 0D
    End Function



    ''' <summary>
    ''' CellValueChanged fires only once an edit is committed, so totals update after each finished
    ''' amount entry.
    ''' </summary>
    Private Sub dg_payment_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_payment.CellValueChanged
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case dg_payment.Columns("amount").Index
                Calculate_Total_paid()
        End Select
    End Sub

    Private Sub txt_deduct_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_deduct_amt.TextChanged
        ' Checks run only while the user is typing. Programmatic changes skip them but still
        ' recalculate. An entered amount clears the percentage, so only one kind of deduction
        ' applies at a time. Resetting the text to 0 raises this event again, and that pass finds
        ' "0" valid.
        If txt_deduct_amt.Focused = True Then
            If IsNumeric(txt_deduct_amt.Text) Then
                If mycon.IsNull(txt_deduct_amt.Text, 0) < 0 Then
                    txt_deduct_amt.Text = 0
                End If
                num_deduct_perc.Value = 0
            Else : txt_deduct_amt.Text = 0
            End If
        End If
        Calculate_Total_paid()
    End Sub

    Private Sub num_deduct_perc_ValueChanged(sender As Object, e As EventArgs) Handles num_deduct_perc.ValueChanged
        ' Changing the percentage zeroes the deduction amount. The TextChanged this causes runs
        ' without focus in txt_deduct_amt, so it does not reset the percentage back.
        If num_deduct_perc.ContainsFocus = True Then
            txt_deduct_amt.Text = 0
        End If
        Calculate_Total_paid()
    End Sub


    Private Sub frm_multi_payment_screen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' Totals are taken from the displayed text. If must_pay is 100 and 120 is paid, the balance is
    ''' -20 and the user is asked about a credit note. Answering yes falls through to OK, and
    ''' answering no cancels the save.
    ''' </summary>
    Private Sub btn_save_print_Click(sender As Object, e As EventArgs) Handles btn_save_print.Click

        Try

            Dim must_pay As Decimal = ToDec(txt_must_pay.Text)
            Dim total_paid As Decimal = ToDec(txt_total_paid.Text)
            Dim balance_due As Decimal = ToDec(txt_balance_due.Text)

            If total_paid < must_pay Then
                MsgBox("Please check payments. Total paid is less than must pay.", vbCritical, "btn_save_print_Click")
                Exit Sub
            End If
            If balance_due > 0 Then
                MsgBox("Please check payments. Balance due is not zero.", vbCritical, "btn_save_print_Click")
                Exit Sub
            End If
            If balance_due < 0 Then
                If MsgBox("Generate a credit note for the negative balance?", vbQuestion + vbYesNo, "btn_save_print_Click") = vbYes Then

                Else
                    Exit Sub
                End If
            End If


            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MsgBox("btn_save_print_Click: " & ex.Message, vbCritical, "btn_save_print_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Retry is the draft outcome and is kept distinct from OK for save and Cancel for abandon.
    ''' </summary>
    Private Sub btn_draft_Click(sender As Object, e As EventArgs) Handles btn_draft.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry

    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The insurance combo is reloaded after the company dialog closes, so any changes made there
    ''' appear in the list.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim frm As New frm_dental_insurance_company
        frm.ShowDialog()
        Load_insurance_company(cmb_insurance)
    End Sub



End Class
