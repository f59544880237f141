' A modal dialog lets the user pick a target status for an insurance claim from a list of options
' the caller supplies, and enter an amount, a reason and a settlement account when the chosen
' option calls for them. Configure must run before the dialog is shown, because it fills the combo
' box and picks the default option. Each change of selection reruns ApplyStatusSelectionState to
' show, hide or reset the inputs. Apply checks the required fields and then calls
' InsuranceService.ValidateClaimStatusChange. Only when both pass does it copy the choices into
' the fields behind the public properties and close with OK.
Imports SolviLor.Function.Code

Public Class frm_insurance_claim_action_dialog

    Private _currentStatus As String = String.Empty
    Private _balanceAmount As Decimal
    Private ReadOnly _options As New List(Of InsuranceClaimActionOption)
    Private _selectedStatus As String = String.Empty
    Private _selectedAmount As Decimal
    Private _selectedReason As String = String.Empty
    Private _selectedSettlementAccountRef As String = String.Empty

    Public ReadOnly Property SelectedStatus As String
        Get
            Return _selectedStatus
        End Get
    End Property

    Public ReadOnly Property ActionAmount As Decimal
        Get
            Return _selectedAmount
        End Get
    End Property

    Public ReadOnly Property ReasonText As String
        Get
            Return _selectedReason
        End Get
    End Property

    Public ReadOnly Property SettlementAccountRef As String
        Get
            Return _selectedSettlementAccountRef
        End Get
    End Property

    Public Sub Configure(ByVal claimCaption As String, ByVal currentStatus As String, ByVal balanceAmount As Decimal,
                         ByVal options As IEnumerable(Of InsuranceClaimActionOption), ByVal defaultStatus As String)
        _currentStatus = If(currentStatus, String.Empty)
        ' Negative balances are clamped to zero. A balance of -50 is shown and validated as 0, and
        ' no amount is prefilled.
        _balanceAmount = Math.Max(0D, balanceAmount)
        _options.Clear()
        ' Null entries are dropped, so each combo item casts back to InsuranceClaimActionOption.
        If options IsNot Nothing Then
            For Each opt In options
                If opt IsNot Nothing Then _options.Add(opt)
            Next
        End If

        lblClaimInfo.Text = claimCaption
        lblCurrentStatusValue.Text = If(String.IsNullOrWhiteSpace(_currentStatus), "(empty)", _currentStatus)
        lblBalanceValue.Text = Currency(_balanceAmount, False)

        cmbTargetStatus.Items.Clear()
        For Each opt In _options
            cmbTargetStatus.Items.Add(opt)
        Next

        ' The default is the first option whose StatusValue matches defaultStatus, ignoring case.
        ' With no match, index 0 is used. Clearing the items leaves SelectedIndex at -1, so
        ' setting it here raises SelectedIndexChanged, which lays out the inputs.
        If cmbTargetStatus.Items.Count > 0 Then
            Dim selectedIndex = 0
            For i As Integer = 0 To cmbTargetStatus.Items.Count - 1
                Dim [option] = TryCast(cmbTargetStatus.Items(i), InsuranceClaimActionOption)
                If [option] IsNot Nothing AndAlso String.Equals([option].StatusValue, defaultStatus, StringComparison.OrdinalIgnoreCase) Then
                    selectedIndex = i
                    Exit For
                End If
            Next
            cmbTargetStatus.SelectedIndex = selectedIndex
        Else
            ' With no options, nothing is selected and Apply stays disabled.
            lblStatusInfo.Text = "No permitted status actions are available for this user."
            btnApply.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no item is selected.
    ''' </summary>
    Private Function CurrentOption() As InsuranceClaimActionOption
        Return TryCast(cmbTargetStatus.SelectedItem, InsuranceClaimActionOption)
    End Function

    Private Sub cmbTargetStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTargetStatus.SelectedIndexChanged
        ApplyStatusSelectionState()
    End Sub

    Private Sub ApplyStatusSelectionState()
        Dim [option] = CurrentOption()
        If [option] Is Nothing Then
            lblStatusInfo.Text = ""
            numActionAmount.Enabled = False
            lblReasonRequired.Visible = False
            lblSettlementAccount.Visible = False
            settlementAccountLayout.Visible = False
            Exit Sub
        End If

        lblStatusInfo.Text = [option].Description
        lblReasonRequired.Visible = [option].RequiresReason
        numActionAmount.Enabled = [option].UsesAmount
        lblSettlementAccount.Visible = [option].RequiresSettlementAccount
        settlementAccountLayout.Visible = [option].RequiresSettlementAccount

        ' The amount is prefilled only while it is zero or less, so a value the user typed is
        ' kept. The prefill is the balance capped at the control's Maximum: a balance of 1200 with
        ' a Maximum of 1000 gives 1000.
        If [option].UsesAmount Then
            If numActionAmount.Value <= 0D AndAlso _balanceAmount > 0D Then
                numActionAmount.Value = Math.Min(numActionAmount.Maximum, _balanceAmount)
            End If
        Else
            ' Options without an amount reset it to zero.
            numActionAmount.Value = 0D
        End If

        ' Dropping the chosen account when the new status needs none stops a stale Tag from
        ' carrying over if the user later picks a status that does need an account.
        If Not [option].RequiresSettlementAccount Then
            txtSettlementAccount.Clear()
            txtSettlementAccount.Tag = Nothing
        End If
    End Sub

    Private Sub btnChooseSettlementAccount_Click(sender As Object, e As EventArgs) Handles btnChooseSettlementAccount.Click
        Using dlg As New frm_choose_acount()
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.TreeView1.SelectedNode IsNot Nothing Then
                ' The selected node's Name serves as the account reference and is written to both
                ' Text and Tag.
                txtSettlementAccount.Text = dlg.TreeView1.SelectedNode.Name
                txtSettlementAccount.Tag = dlg.TreeView1.SelectedNode.Name
            End If
        End Using
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Dim [option] = CurrentOption()
        If [option] Is Nothing Then
            MsgBox("Please select a claim status.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim reasonText = txtReason.Text.Trim()
        If [option].RequiresReason AndAlso String.IsNullOrWhiteSpace(reasonText) Then
            MsgBox("Please enter a reason for this status.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txtReason.Focus()
            Exit Sub
        End If

        Dim selectedSettlementAccountRef = String.Empty
        If [option].RequiresSettlementAccount Then
            ' The Tag set by the chooser wins. Typed text is used only when Tag is Nothing.
            selectedSettlementAccountRef = If(txtSettlementAccount.Tag Is Nothing, txtSettlementAccount.Text.Trim(), txtSettlementAccount.Tag.ToString().Trim())
            If String.IsNullOrWhiteSpace(selectedSettlementAccountRef) Then
                MsgBox("Please choose the settlement cash/bank account.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                btnChooseSettlementAccount.Focus()
                Exit Sub
            End If
        End If

        ' The amount is 0 for options that use none, whatever the control shows.
        Dim amount = If([option].UsesAmount, numActionAmount.Value, 0D)

        ' Any exception from validation is shown as a message, and the dialog stays open with
        ' nothing stored.
        Try
            InsuranceService.ValidateClaimStatusChange(_currentStatus, [option].StatusValue, _balanceAmount, amount)
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        ' The results are stored only after every check has passed. Cancel closes without setting
        ' them.
        _selectedStatus = [option].StatusValue
        _selectedAmount = amount
        _selectedReason = reasonText
        _selectedSettlementAccountRef = selectedSettlementAccountRef

        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
