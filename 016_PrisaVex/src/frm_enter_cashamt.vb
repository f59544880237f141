' Lets the user pick or type a cash amount in a given currency and returns it converted by a rate.
' On load, the shortcut buttons for CurrCode are rebuilt, and every button routes to btn_ok_Click.
' That handler stores the typed amount in for_currency. It then replaces txt_amt with the amount
' divided by lbl_rate and closes with OK.
Imports LanriDex

Public Class frm_enter_cashamt
    ''' <summary>
    ''' Must be set before the form loads, since Load filters shortcuts by it.
    ''' </summary>
    Public CurrCode As String
    Public for_currency As Double = 0

    Private Sub txt_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_amt.TextChanged
        ' Stripping every minus sign keeps the amount from being entered as negative.
        If txt_amt.Text.Contains("-") Then
            txt_amt.Text = txt_amt.Text.Replace("-", "")
        End If
    End Sub

    Private Sub Load_short_Cut(curr_code As String)
        Try
            For Each ctrl As Control In FlowLayoutPanel1.Controls
                ctrl.Dispose()
            Next
            FlowLayoutPanel1.Controls.Clear()

            ' Null shortcuts are skipped, and a null code on either side counts as empty, matched
            ' case-insensitively.
            Dim filteredShortcuts = Code.paymentShortcuts.
    Where(Function(x) x IsNot Nothing).
    Where(Function(x) String.Equals(If(x.CurrCode, ""), If(curr_code, ""), StringComparison.OrdinalIgnoreCase))

            Dim shortcuts As List(Of PaymentShortcutInfo) = filteredShortcuts.OrderBy(Function(x) x.Amt).ToList()

            For Each item In shortcuts
                Dim btn = CreateShortcutButton(item.Name, item.Amt)
                FlowLayoutPanel1.Controls.Add(btn)
            Next

            ' Val yields 0 when the required-amount text isn't numeric.
            Dim reqBtn = CreateShortcutButton(txt_requir_amt.Text, Val(txt_requir_amt.Text))
            reqBtn.Name = "btn_amt"
            FlowLayoutPanel1.Controls.Add(reqBtn)
        Catch ex As Exception
            Code.MsgBox("Load_short_Cut failed: " & ex.Message, "Load_short_Cut", Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Function CreateShortcutButton(buttonText As String, buttonTag As Object) As Button
        Dim btn As New Button()
        btn.Text = buttonText
        btn.Tag = buttonTag
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.Size = New Size(75, 50)
        btn.Margin = New Padding(1)
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.BorderColor = Color.DimGray
        btn.FlatAppearance.MouseDownBackColor = Color.FromArgb(192, 192, 255)
        btn.BackgroundImage = My.Resources.buttoneff75x60
        btn.BackgroundImageLayout = ImageLayout.Stretch
        btn.Font = New Font(Me.Font.FontFamily, 8.25, FontStyle.Regular)
        AddHandler btn.Click, AddressOf btn_ok_Click
        Return btn
    End Function

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Dim clickedButton As Button = CType(sender, Button)
        ' Only panel shortcuts copy their Tag into txt_amt, while btn_ok keeps whatever was typed.
        If clickedButton.Parent Is FlowLayoutPanel1 Then
            txt_amt.Text = clickedButton.Tag
        End If


        ' Non-numeric text leaves the dialog open with no result.
        If IsNumeric(txt_amt.Text) Then
            for_currency = mycon.IsNull(txt_amt.Text, "")
            ' For example, 100 with a rate of 4 becomes 25, formatted by Code.Currency.
            txt_amt.Text = Code.Currency(CDbl(txt_amt.Text) / CDbl(lbl_rate.Text), False)
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub frm_enter_cashamt_Load(sender As Object, e As EventArgs) Handles Me.Load
        Load_short_Cut(CurrCode)
    End Sub

    Private Sub frm_enter_card_amt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Enter and Escape reuse the OK and Cancel handlers, passing the real buttons so the
            ' cast succeeds.
            Case Keys.Enter
                btn_ok_Click(btn_ok, New EventArgs)

            Case Keys.Escape
                btn_cancel_Click(btn_cancel, New EventArgs)
        End Select
    End Sub


End Class
