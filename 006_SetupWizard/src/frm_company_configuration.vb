''' <summary>
''' Collects company details (name, country, default currency) and an administrator account (user
''' name, id, password) as one step of the setup wizard. On load it fills the country combo with
''' fixed items, binds the currency combo to an in-memory table, then applies the wizard branding.
''' Next, whether clicked or pressed as Enter, runs check and moves on to frmserver only when every
''' required field is filled. Cancel, Escape and closing the form all go back to frmagreement by
''' showing it and hiding this form.
''' </summary>
Public Class frm_company_configuration


    ''' <summary>
    ''' The table is the only one in the DataSet, so dt and Tables(0) are the same table. The
    ''' curr_digit column is not bound to the combo, so it can only be read from the selected row;
    ''' for example, the "BD" row holds 3.
    ''' </summary>
    Private Sub Load_currency_master()
        Dim dataset As New DataSet
        Dim dt As DataTable
        dataset.Tables.Add("curr", "curr")
        dataset.Tables("curr").Columns.Add("code", GetType(String))
        dataset.Tables("curr").Columns.Add("name", GetType(String))
        dataset.Tables("curr").Columns.Add("curr_digit", GetType(Int32))
        dt = dataset.Tables("curr")
        dataset.Tables(0).Rows.Add(New Object() {"BD", "Bahraini Dinar", 3})
        dataset.Tables(0).Rows.Add(New Object() {"AED", "UAE Dirham", 2})
        dataset.Tables(0).Rows.Add(New Object() {"KD", "Kuwaiti Dinar", 2})
        dataset.Tables(0).Rows.Add(New Object() {"OMR", "Omani Rial", 2})
        dataset.Tables(0).Rows.Add(New Object() {"QR", "Qatari Riyal", 2})
        dataset.Tables(0).Rows.Add(New Object() {"SR", "Saudi Riyal", 2})
        dataset.Tables(0).Rows.Add(New Object() {"US$", "US Dollar", 2})
        dataset.Tables(0).Rows.Add(New Object() {"EGY", "Egyptian Pound", 2})
        cmb_currency.DataSource = dt
        cmb_currency.DisplayMember = "name"
        cmb_currency.ValueMember = "code"
    End Sub
    Private Sub frm_welcome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window is routed through the shared wizard handler, which is given the
        ' cancel handler to call.
        HandleWizardFormClosing(e, Sub() btn_cancel_Click(sender, EventArgs.Empty), False)
    End Sub

    Private Function check() As Boolean
        ' The fields are tested in on-screen order, and the first empty one gets a message and the
        ' focus. The currency test reads the combo's displayed Text, not its SelectedValue.
        If txt_company_name.Text = "" Then
            MsgBox("Please, enter company name")
            txt_company_name.Focus()
            Return False
        ElseIf cmb_currency.Text = "" Then
            MsgBox("Please, select default currency")
            cmb_currency.Focus()
            Return False
        ElseIf txt_user_name.Text = "" Then
            MsgBox("Please, enter admin user name")
            txt_user_name.Focus()
            Return False
        ElseIf txt_id.Text = "" Then
            MsgBox("Please, enter admin user id")
            txt_id.Focus()
            Return False
        ElseIf txt_password.Text = "" Then
            MsgBox("Please, enter admin user password")
            txt_password.Focus()
            Return False
        End If
        Return True
    End Function
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        If check() = False Then
            Exit Sub
        End If
        Me.Hide()
        frmserver.Show()
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        frmagreement.Show()
        Me.Hide()
    End Sub

    Private Sub frm_company_configuration_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter and Escape are not acted on while either combo box has focus.
        If cmb_country.Focused OrElse cmb_currency.Focused Then
            e.Handled = False
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                btn_next_Click(sender, New System.EventArgs)
            Case Keys.Escape
                btn_cancel_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub frm_company_configuration_Load(sender As Object, e As EventArgs) Handles Me.Load
        GroupBox1.Text = ("Company information")
        GroupBox2.Text = "Administrator account"
        LoadCountries()
        Load_currency_master()
        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub LoadCountries()
        cmb_country.Items.Clear()
        cmb_country.DisplayMember = "Name"
        cmb_country.ValueMember = "Code"

        ' The items are anonymous objects, so DisplayMember and ValueMember must match their
        ' property names Name and Code.
        cmb_country.Items.AddRange(New Object() {
        New With {.Name = "Bahrain", .Code = "BH"},
        New With {.Name = "Kuwait", .Code = "KW"},
        New With {.Name = "Saudi Arabia", .Code = "SA"},
        New With {.Name = "United Arab Emirates", .Code = "AE"},
        New With {.Name = "Oman", .Code = "OM"},
        New With {.Name = "Qatar", .Code = "QA"},
        New With {.Name = "Egypt", .Code = "EG"},
        New With {.Name = "Sudan", .Code = "SD"},
        New With {.Name = "Iraq", .Code = "IQ"},
        New With {.Name = "Lebanon", .Code = "LB"},
        New With {.Name = "Syria", .Code = "SY"},
        New With {.Name = "Libya", .Code = "LY"}
    })

        ' Bahrain is preselected, which is why check never tests the country.
        cmb_country.SelectedIndex = 0
    End Sub

End Class
