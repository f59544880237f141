' Runs a modal dialog that picks an insurance company and the amount the insurer covers toward a
' point-of-sale payment. The caller sets RequiredAmount and the Preferred values before showing
' it. Load fills the company list, shows the required amount, proposes a default amount and then
' selects the preferred company. On OK the entries are checked and the amount is capped at the
' absolute required amount. The result is copied into the Selected properties before DialogResult
' becomes OK, so callers should read them only after an OK result.
Imports System.Globalization

Public Class frm_pos_insurance_payment
    Public Property RequiredAmount As Decimal
    Public Property CustomerCode As String
    Public Property PreferredInsuranceCompanyId As Integer
    Public Property PreferredDeductAmount As Decimal
    Public Property PreferredDeductPercentage As Decimal
    Public Property SelectedInsuranceCompanyId As Integer
    Public Property SelectedInsuranceCompanyName As String
    Public Property SelectedInsuranceCustomerCode As String
    Public Property SelectedAccountRef As String
    Public Property SelectedAmount As Decimal

    ''' <summary>
    ''' Company rows bound to the combo; replaced on every reload so companies added through the
    ''' setup dialog appear.
    ''' </summary>
    Private _companies As DataTable

    Private Sub frm_pos_insurance_payment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadInsuranceCompanies()

        txtRequiredAmount.Text = FormatAmount(RequiredAmount)
        ' The default is computed before ApplyPreferredCompany runs, so it depends only on the
        ' Preferred deduct values and not on the selected company.
        txtAmount.Text = FormatAmount(ResolveDefaultInsuranceAmount())

        ' Runs after LoadInsuranceCompanies so the preferred id can override the first-row default
        ' selection.
        ApplyPreferredCompany()

        txtAmount.SelectAll()
        txtAmount.Focus()
    End Sub

    Private Sub LoadInsuranceCompanies()
        _companies = InsuranceService.LoadCompanies(True, Nothing, Nothing)

        cmbInsurance.DisplayMember = "ins_en_name"
        cmbInsurance.ValueMember = "ins_com_id"
        ' DisplayMember and ValueMember are set before DataSource so binding uses these columns at
        ' once; selection changes refresh txtAccount through cmbInsurance_SelectedIndexChanged.
        cmbInsurance.DataSource = _companies

        If _companies IsNot Nothing AndAlso _companies.Rows.Count > 0 Then
            cmbInsurance.SelectedIndex = 0
        End If
    End Sub

    Private Sub ApplyPreferredCompany()
        If PreferredInsuranceCompanyId <= 0 OrElse cmbInsurance.DataSource Is Nothing Then
            Return
        End If

        ' Any exception from the binding is ignored, so a stale preference leaves the dialog
        ' usable with whatever selection results.
        Try
            cmbInsurance.SelectedValue = PreferredInsuranceCompanyId
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Example: RequiredAmount -150 gives requiredAbs 150; if the service returns an insurance
    ''' share of 200 it is capped to 150. With no preference, or a zero or missing share, the full
    ''' 150 is proposed. Zero required yields 0.
    ''' </summary>
    Private Function ResolveDefaultInsuranceAmount() As Decimal
        Dim requiredAbs As Decimal = Math.Abs(RequiredAmount)
        If requiredAbs <= 0D Then Return 0D

        If PreferredDeductAmount > 0D OrElse PreferredDeductPercentage > 0D Then
            Dim share As InsuranceService.InsuranceShareResult = InsuranceService.CalculateFromPatientShare(requiredAbs, PreferredDeductAmount, PreferredDeductPercentage, Code.Default_Currency_Decimal)
            If share IsNot Nothing AndAlso share.InsuranceShare > 0D Then
                Return Math.Min(share.InsuranceShare, requiredAbs)
            End If
        End If

        Return requiredAbs
    End Function

    Private Sub cmbInsurance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbInsurance.SelectedIndexChanged
        Dim drv As DataRowView = TryCast(cmbInsurance.SelectedItem, DataRowView)
        If drv Is Nothing Then
            txtAccount.Clear()
            Return
        End If

        ' Shows the account name, falling back to its reference when the name is blank.
        Dim accName As String = SafeCell(drv, "acc_name")
        Dim accRef As String = SafeCell(drv, "acc_ref")
        txtAccount.Text = If(String.IsNullOrWhiteSpace(accName), accRef, accName)
    End Sub

    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs) Handles txtAmount.TextChanged
        ' Strips minus signs as typed so the amount stays non-negative, restoring the caret
        ' clamped to the shorter text. Reassigning Text re-enters this handler, which then finds
        ' no '-' and stops.
        If txtAmount.Text.Contains("-") Then
            Dim selectionStart As Integer = txtAmount.SelectionStart
            txtAmount.Text = txtAmount.Text.Replace("-", String.Empty)
            txtAmount.SelectionStart = Math.Min(selectionStart, txtAmount.TextLength)
        End If
    End Sub

    Private Sub btnAddCompany_Click(sender As Object, e As EventArgs) Handles btnAddCompany.Click
        Using frm = New frm_dental_insurance_company()
            frm.ShowDialog(Me)
        End Using

        ' Reloads whatever the setup dialog returned, so new companies and account links appear;
        ' the selection resets to the first row.
        LoadInsuranceCompanies()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim drv As DataRowView = TryCast(cmbInsurance.SelectedItem, DataRowView)
        ' A usable selection needs a company row whose ins_com_id parses to a positive integer.
        If drv Is Nothing OrElse ToInt(SafeCell(drv, "ins_com_id")) <= 0 Then
            Code.MsgBox("Please select insurance company.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmbInsurance.Focus()
            Return
        End If

        ' acc_ref becomes SelectedAccountRef for the caller, so a company without one is rejected
        ' here.
        Dim accRef As String = SafeCell(drv, "acc_ref")
        If String.IsNullOrWhiteSpace(accRef) Then
            Code.MsgBox("Selected insurance company has no linked account. Open insurance company setup and save it again to create/link the account.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmbInsurance.Focus()
            Return
        End If

        Dim amount As Decimal = ParseAmount(txtAmount.Text)
        If amount <= 0D Then
            Code.MsgBox("Please enter insurance amount.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txtAmount.Focus()
            Return
        End If

        ' Amounts above the absolute required amount are capped rather than rejected; when nothing
        ' is required, no cap applies.
        Dim requiredAbs As Decimal = Math.Abs(RequiredAmount)
        If requiredAbs > 0D AndAlso amount > requiredAbs Then
            amount = requiredAbs
        End If

        SelectedInsuranceCompanyId = ToInt(SafeCell(drv, "ins_com_id"))
        SelectedInsuranceCompanyName = SafeCell(drv, "ins_en_name")
        SelectedInsuranceCustomerCode = SafeCell(drv, "cust_code")
        SelectedAccountRef = accRef
        SelectedAmount = amount

        DialogResult = DialogResult.OK
    End Sub

    Private Sub frm_pos_insurance_payment_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter runs the same validation as OK, so a failed check keeps the dialog open.
                btnOk_Click(btnOk, EventArgs.Empty)
            Case Keys.Escape
                btnCancel_Click(btnCancel, EventArgs.Empty)
        End Select
    End Sub

    Private Function SafeCell(row As DataRowView, columnName As String) As String
        ' Missing columns, null and DBNull all come back as an empty string, so callers test with
        ' IsNullOrWhiteSpace or ToInt instead of catching errors.
        If row Is Nothing OrElse row.Row Is Nothing OrElse Not row.Row.Table.Columns.Contains(columnName) Then
            Return String.Empty
        End If

        If row(columnName) Is Nothing OrElse row(columnName) Is DBNull.Value Then
            Return String.Empty
        End If

        Return Convert.ToString(row(columnName)).Trim()
    End Function

    Private Function ParseAmount(value As Object) As Decimal
        Dim text As String = Convert.ToString(value).Trim()
        Dim parsed As Decimal

        ' Current culture is tried first, then invariant. NumberStyles.Any accepts grouping, signs
        ' and currency symbols. Unparseable text yields 0, which btnOk_Click rejects.
        If Decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, parsed) Then
            Return Math.Abs(parsed)
        End If

        If Decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, parsed) Then
            Return Math.Abs(parsed)
        End If

        Return 0D
    End Function

    Private Function ToInt(value As String) As Integer
        Dim parsed As Integer
        ' Non-numeric or empty text maps to 0, which the OK check treats as no company.
        If Integer.TryParse(value, parsed) Then
            Return parsed
        End If

        Return 0
    End Function

    Private Function FormatAmount(value As Decimal) As String
        ' Negative decimal settings are clamped to 0. With 2 decimals, 1234.567 rounds to 1234.57
        ' and shows as "1,234.57" under an en-US style culture.
        Dim decimals As Integer = Math.Max(0, Code.Default_Currency_Decimal)
        Return Math.Round(value, decimals).ToString("N" & decimals.ToString(), CultureInfo.CurrentCulture)
    End Function

End Class
