' Reflows the customer form's designer-placed controls into nested TableLayoutPanels inside white
' card group boxes, and does it at most once per form instance. ApplyDesignerResponsiveLayout
' suspends layout on the form, both tab pages and each card with its BodyPanel. It then builds the
' main tab's two-column grid (identity and address on the left, profile and image on the right),
' calls the payment and subscription builders, and resumes layout in a Finally block. Each
' Configure method gets a fixed-size table from CreateLayoutPanel, sizes its columns and rows with
' the Add helpers, places controls by column and row, then docks the table into a card body or tab
' page. The Prepare helpers give labels, fields and buttons a shared fill-docked look with set
' margins.
Partial Class Cust
    Inherits MyFrmStyle

    Public Overrides Sub ApplyDesignerResponsiveLayout()
        ' The flag is set before any work and outside the Try, so any later call returns at once,
        ' including after a call that threw partway through.
        If _responsiveLayoutApplied Then Return
        _responsiveLayoutApplied = True

        ' Layout is suspended from the form inward, and the Finally block resumes it in reverse
        ' order. That way none of the many Controls.Add and style changes below triggers its own
        ' layout pass.
        SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        GroupBox1.SuspendLayout()
        GroupBox1.BodyPanel.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox2.BodyPanel.SuspendLayout()
        gp_main_address.SuspendLayout()
        gp_main_address.BodyPanel.SuspendLayout()
        GroupBox3.SuspendLayout()
        GroupBox3.BodyPanel.SuspendLayout()
        gp_sub_tab.SuspendLayout()
        gp_sub_tab.BodyPanel.SuspendLayout()

        ' Try/Finally makes sure every suspended control is resumed even if a configuration step
        ' throws.
        Try
            MinimumSize = New Size(1100, 700)
            Font = New Font("Tahoma", 9.0!)

            ToolStrip1.Dock = DockStyle.Top
            ' AutoSize is turned off first; otherwise the tool strip would size itself and ignore
            ' the fixed 62-pixel height.
            ToolStrip1.AutoSize = False
            ToolStrip1.Height = 62
            ToolStrip1.Padding = New Padding(6, 0, 1, 0)

            TabControl1.Dock = DockStyle.Fill
            TabControl1.Padding = New Point(8, 4)
            ' Multiline False keeps both tab headers on one row.
            TabControl1.Multiline = False

            ' The payment card is docked to the bottom at a fixed height, and GroupBox1 fills what
            ' is left. The payment table's three 30-pixel rows use 90 of these 132 pixels.
            GroupBox2.Dock = DockStyle.Bottom
            GroupBox2.Height = 132
            GroupBox2.Padding = New Padding(8)

            GroupBox1.Dock = DockStyle.Fill
            GroupBox1.Padding = New Padding(8)

            TabPage1.AutoScroll = True
            TabPage1.Padding = New Padding(8)
            ' A width of 1040 with height 0 gives a horizontal scroll bar when the tab is narrower
            ' than 1040 pixels, but never forces a vertical minimum.
            TabPage1.AutoScrollMinSize = New Size(1040, 0)

            TabPage2.AutoScroll = True
            TabPage2.Padding = New Padding(8)
            TabPage2.AutoScrollMinSize = New Size(980, 0)

            ' These controls are hidden and not placed in any table below.
            PictureBox1.Visible = False
            Label12.Visible = False
            ComboBox1.Visible = False
            Label13.Visible = False

            PrepareCard(GroupBox1, "Customer Details")
            PrepareCard(gp_main_address, "Address Details")
            PrepareCard(GroupBox2, "Payment Information")
            PrepareCard(GroupBox3, "Customer Image")
            PrepareCard(gp_sub_tab, "Saved Addresses")

            ' With no absolute columns, the two percent columns share the whole width: a
            ' 1000-pixel body gives 680 pixels to the left stack and 320 to the right stack.
            Dim tableAndImageLayout = CreateLayoutPanel("tlpCustomerContact", 2, 1)
            AddPercentColumn(tableAndImageLayout, 68.0!)
            AddPercentColumn(tableAndImageLayout, 32.0!)
            AddPercentRow(tableAndImageLayout, 100.0!)
            GroupBox1.BodyPanel.Controls.Add(tableAndImageLayout)
            ' BringToFront puts the table at the front of the z-order. Docking lays it out last,
            ' so its Fill takes only the space left by any other docked children of the body
            ' panel.
            tableAndImageLayout.BringToFront()

            Dim customerLeft = CreateLayoutPanel("tlpCustomerLeft", 1, 2)
            customerLeft.Margin = New Padding(0, 0, 8, 0)
            AddPercentColumn(customerLeft, 100.0!)
            ' The identity table needs four 30-pixel rows plus a 20-pixel hint row, which is 140
            ' pixels, plus its 8-pixel bottom margin, which is 148. That fits within this
            ' 152-pixel row, and the address card fills the rest.
            AddAbsoluteRow(customerLeft, 152.0!)
            AddPercentRow(customerLeft, 100.0!)

            Dim customerRight = CreateLayoutPanel("tlpCustomerRight", 1, 2)
            customerRight.Margin = New Padding(8, 0, 0, 0)
            AddPercentColumn(customerRight, 100.0!)
            ' The profile table sits in this 252-pixel row. After its 8-pixel bottom margin it is
            ' 244 pixels tall, so its six 30-pixel rows leave 64 pixels for the remarks row.
            ' GroupBox3 takes the remaining height.
            AddAbsoluteRow(customerRight, 252.0!)
            AddPercentRow(customerRight, 100.0!)

            ' The table alternates label and field columns. The two 92-pixel label columns are
            ' taken first, so at a width of 584 each 50% field column gets (584 − 184) / 2 = 200
            ' pixels.
            Dim customerIdentity = CreateLayoutPanel("tlpCustomerIdentity", 4, 5)
            customerIdentity.Margin = New Padding(0, 0, 0, 8)
            AddAbsoluteColumn(customerIdentity, 92.0!)
            AddPercentColumn(customerIdentity, 50.0!)
            AddAbsoluteColumn(customerIdentity, 92.0!)
            AddPercentColumn(customerIdentity, 50.0!)
            AddAbsoluteRow(customerIdentity, 30.0!)
            AddAbsoluteRow(customerIdentity, 30.0!)
            AddAbsoluteRow(customerIdentity, 30.0!)
            AddAbsoluteRow(customerIdentity, 30.0!)
            AddAbsoluteRow(customerIdentity, 20.0!)

            ' The code box stretches while Button6 keeps a fixed 112 pixels. The picker goes into
            ' column 1 of the identity table as a single control.
            Dim customerCodePicker = CreateLayoutPanel("tlpCustomerCodePicker", 2, 1)
            AddPercentColumn(customerCodePicker, 100.0!)
            AddAbsoluteColumn(customerCodePicker, 112.0!)
            AddPercentRow(customerCodePicker, 100.0!)
            PrepareField(txt_code)
            PrepareCompactButton(Button6)
            customerCodePicker.Controls.Add(txt_code, 0, 0)
            customerCodePicker.Controls.Add(Button6, 1, 0)

            PrepareLabel(lbl_cust_id)
            PrepareLabel(lblPartyType)
            customerIdentity.Controls.Add(lbl_cust_id, 0, 0)
            customerIdentity.Controls.Add(customerCodePicker, 1, 0)
            customerIdentity.Controls.Add(lblPartyType, 2, 0)
            ' lblPartyType is placed by hand in column 2, so only the combo box is added here, in
            ' column 3.
            AddFieldOnly(customerIdentity, cmbPartyType, 3, 0)

            ' The field goes into column 1 and, with a span of 3, covers columns 1 to 3, so the
            ' name box reaches the right edge of the table.
            AddLabelAndField(customerIdentity, Label2, txt_name, 0, 1, 3)

            AddLabelAndField(customerIdentity, Label5, txt_mobile1, 0, 2)
            AddLabelAndField(customerIdentity, Label35, txt_mobile2, 2, 2)

            AddLabelAndField(customerIdentity, lbl_cust_id2, txtCrno, 0, 3)
            AddLabelAndField(customerIdentity, Label18, txtVatRef, 2, 3)

            PrepareHintLabel(lblCrHint)
            PrepareHintLabel(lblVatHint)
            ' The hints sit in the 20-pixel row directly under the CR and VAT fields, in columns 1
            ' and 3.
            customerIdentity.Controls.Add(lblCrHint, 1, 4)
            customerIdentity.Controls.Add(lblVatHint, 3, 4)

            Dim customerProfile = CreateLayoutPanel("tlpCustomerProfile", 4, 7)
            customerProfile.Margin = New Padding(0, 0, 0, 8)
            AddAbsoluteColumn(customerProfile, 78.0!)
            AddPercentColumn(customerProfile, 50.0!)
            AddAbsoluteColumn(customerProfile, 78.0!)
            AddPercentColumn(customerProfile, 50.0!)
            ' Rows 0 to 5 inclusive make six fixed rows. The percent row that follows is row 6,
            ' which holds the remarks.
            For profileRowIndex = 0 To 5
                AddAbsoluteRow(customerProfile, 30.0!)
            Next
            AddPercentRow(customerProfile, 100.0!)

            AddLabelAndField(customerProfile, Label7, txt_email, 0, 0, 3)
            AddLabelAndField(customerProfile, Label15, cmb_loyalty, 0, 1)

            PrepareLabel(Label19)
            customerProfile.Controls.Add(Label19, 2, 1)
            ' The group combo stretches and the add button keeps 38 pixels. The picker fills the
            ' field column beside Label19.
            Dim customerGroupPicker = CreateLayoutPanel("tlpCustomerGroupPicker", 2, 1)
            AddPercentColumn(customerGroupPicker, 100.0!)
            AddAbsoluteColumn(customerGroupPicker, 38.0!)
            AddPercentRow(customerGroupPicker, 100.0!)
            PrepareField(cmb_group)
            PrepareCompactButton(btn_add_group)
            customerGroupPicker.Controls.Add(cmb_group, 0, 0)
            customerGroupPicker.Controls.Add(btn_add_group, 1, 0)
            customerProfile.Controls.Add(customerGroupPicker, 3, 1)

            AddLabelAndField(customerProfile, Label16, txt_points, 0, 2)
            AddLabelAndField(customerProfile, Label4, txt_phone1, 2, 2)
            AddLabelAndField(customerProfile, Label36, txt_phone2, 0, 3)
            AddLabelAndField(customerProfile, Label3, txt_contact, 2, 3)
            AddLabelAndField(customerProfile, Label10, txt_desgnation, 0, 4)
            AddLabelAndField(customerProfile, Label31, txt_pobox, 2, 4)
            AddLabelAndField(customerProfile, Label6, txt_fax, 0, 5, 3)

            ' The remarks box is made multiline because it sits in the percent row and can grow
            ' taller than one line.
            txt_remark.Multiline = True
            txt_remark.ScrollBars = ScrollBars.Vertical
            AddLabelAndField(customerProfile, Label9, txt_remark, 0, 6, 3)

            ' These two calls dock gp_main_address and GroupBox3 and fill their bodies. They must
            ' run before the cards are added to the left and right cells below.
            ConfigureAddressLayout()
            ConfigureImageLayout()

            ' Controls.Add moves each control from its designer parent into the new table cell.
            customerLeft.Controls.Add(customerIdentity, 0, 0)
            customerLeft.Controls.Add(gp_main_address, 0, 1)
            customerRight.Controls.Add(customerProfile, 0, 0)
            customerRight.Controls.Add(GroupBox3, 0, 1)
            tableAndImageLayout.Controls.Add(customerLeft, 0, 0)
            tableAndImageLayout.Controls.Add(customerRight, 1, 0)

            ConfigurePaymentLayout()
            ConfigureSubscriptionLayout()

        Finally
            ' Resumed in the reverse order of suspension, innermost first. False means no layout
            ' is forced here, so the next layout pass arranges everything at once.
            gp_sub_tab.BodyPanel.ResumeLayout(False)
            gp_sub_tab.ResumeLayout(False)
            GroupBox3.BodyPanel.ResumeLayout(False)
            GroupBox3.ResumeLayout(False)
            gp_main_address.BodyPanel.ResumeLayout(False)
            gp_main_address.ResumeLayout(False)
            GroupBox2.BodyPanel.ResumeLayout(False)
            GroupBox2.ResumeLayout(False)
            GroupBox1.BodyPanel.ResumeLayout(False)
            GroupBox1.ResumeLayout(False)
            TabPage2.ResumeLayout(False)
            TabPage1.ResumeLayout(False)
            ResumeLayout(False)
        End Try
    End Sub

    Private Sub ConfigureAddressLayout()
        gp_main_address.Dock = DockStyle.Fill
        gp_main_address.Padding = New Padding(8)

        ' There are five columns: label, field, label, field and a 38-pixel button column. The 268
        ' fixed pixels come off first, so a 568-pixel width leaves 300 pixels, split 135/165 by
        ' the 45/55 percentages.
        Dim addressTable = CreateLayoutPanel("tlpCustomerAddress", 5, 7)
        AddAbsoluteColumn(addressTable, 118.0!)
        AddPercentColumn(addressTable, 45.0!)
        AddAbsoluteColumn(addressTable, 112.0!)
        AddPercentColumn(addressTable, 55.0!)
        AddAbsoluteColumn(addressTable, 38.0!)
        For i = 0 To 5
            AddAbsoluteRow(addressTable, 30.0!)
        Next
        AddPercentRow(addressTable, 100.0!)

        PrepareLabel(lblAddress)
        PrepareLabel(Label30)
        PrepareLabel(Label28)
        PrepareLabel(Label25)
        PrepareLabel(Label26)
        PrepareLabel(Label27)
        PrepareLabel(Road)
        PrepareLabel(lblGoogle)
        PrepareLabel(lblAddressPostalCode)
        PrepareLabel(Label29)

        PrepareField(cmbAddress)
        PrepareField(txtAddressName)
        PrepareField(txtFlat)
        PrepareField(cmbCountry)
        PrepareField(cmbCity)
        PrepareCompactButton(btnCityMaster)
        PrepareField(txtBlock)
        PrepareField(txtBuilding)
        PrepareField(txtRoad)
        PrepareField(txtGoogle)
        PrepareField(txtAddressPostalCode)
        ' MaxLength limits the postal code to five typed characters.
        txtAddressPostalCode.MaxLength = 5
        PrepareField(txtaddressNote)
        txtaddressNote.Multiline = True
        txtaddressNote.ScrollBars = ScrollBars.Vertical
        PrepareCompactButton(btnDeleteAddress)

        addressTable.Controls.Add(lblAddress, 0, 0)
        addressTable.Controls.Add(cmbAddress, 1, 0)
        ' The address selector spans columns 1 to 3, leaving column 4 for the delete button.
        addressTable.SetColumnSpan(cmbAddress, 3)
        addressTable.Controls.Add(btnDeleteAddress, 4, 0)

        addressTable.Controls.Add(Label30, 0, 1)
        addressTable.Controls.Add(txtAddressName, 1, 1)
        addressTable.Controls.Add(Label28, 2, 1)
        addressTable.Controls.Add(txtFlat, 3, 1)
        ' There is no button in this row, so the flat field spans into the button column.
        addressTable.SetColumnSpan(txtFlat, 2)

        addressTable.Controls.Add(Label25, 0, 2)
        addressTable.Controls.Add(cmbCountry, 1, 2)
        ' The city combo sits in the second label column and spans columns 2 and 3. It has no
        ' label of its own; Label25 at the start of the row covers both country and city.
        addressTable.Controls.Add(cmbCity, 2, 2)
        addressTable.SetColumnSpan(cmbCity, 2)
        addressTable.Controls.Add(btnCityMaster, 4, 2)

        addressTable.Controls.Add(Label26, 0, 3)
        addressTable.Controls.Add(txtBlock, 1, 3)
        addressTable.Controls.Add(Label27, 2, 3)
        addressTable.Controls.Add(txtBuilding, 3, 3)
        addressTable.SetColumnSpan(txtBuilding, 2)

        addressTable.Controls.Add(Road, 0, 4)
        addressTable.Controls.Add(txtRoad, 1, 4)
        ' The road field spans columns 1 to 4, the whole row after its label.
        addressTable.SetColumnSpan(txtRoad, 4)

        addressTable.Controls.Add(lblAddressPostalCode, 0, 5)
        addressTable.Controls.Add(txtAddressPostalCode, 1, 5)
        addressTable.Controls.Add(lblGoogle, 2, 5)
        addressTable.Controls.Add(txtGoogle, 3, 5)
        ' The Google field spans columns 3 and 4, up to the right edge.
        addressTable.SetColumnSpan(txtGoogle, 2)

        addressTable.Controls.Add(Label29, 0, 6)
        addressTable.Controls.Add(txtaddressNote, 1, 6)
        ' The note spans every column after its label and lives in the percent row, so it takes
        ' all the height left after the six 30-pixel rows.
        addressTable.SetColumnSpan(txtaddressNote, 4)

        gp_main_address.BodyPanel.Controls.Add(addressTable)
        addressTable.BringToFront()
    End Sub

    Private Sub ConfigureImageLayout()
        GroupBox3.Dock = DockStyle.Fill
        GroupBox3.Padding = New Padding(8)
        PictureBox3.Dock = DockStyle.Fill

        PrepareCompactButton(Button2)
        PrepareCompactButton(Button3)

        ' The picture takes the percent row across both columns. The two buttons share a 34-pixel
        ' bottom row half and half.
        Dim imageTable = CreateLayoutPanel("tlpCustomerImage", 2, 2)
        AddPercentColumn(imageTable, 50.0!)
        AddPercentColumn(imageTable, 50.0!)
        AddPercentRow(imageTable, 100.0!)
        AddAbsoluteRow(imageTable, 34.0!)

        imageTable.Controls.Add(PictureBox3, 0, 0)
        imageTable.SetColumnSpan(PictureBox3, 2)
        imageTable.Controls.Add(Button3, 0, 1)
        imageTable.Controls.Add(Button2, 1, 1)

        GroupBox3.BodyPanel.Controls.Add(imageTable)
        imageTable.BringToFront()
    End Sub

    Private Sub ConfigurePaymentLayout()
        ' There are three label/field pairs per row, with fixed label widths of 96, 100 and 110
        ' pixels.
        Dim paymentTable = CreateLayoutPanel("tlpCustomerPayment", 6, 3)
        AddAbsoluteColumn(paymentTable, 96.0!)
        AddPercentColumn(paymentTable, 25.0!)
        AddAbsoluteColumn(paymentTable, 100.0!)
        AddPercentColumn(paymentTable, 35.0!)
        AddAbsoluteColumn(paymentTable, 110.0!)
        AddPercentColumn(paymentTable, 24.0!)
        AddAbsoluteRow(paymentTable, 30.0!)
        AddAbsoluteRow(paymentTable, 30.0!)
        AddAbsoluteRow(paymentTable, 30.0!)

        AddLabelAndField(paymentTable, Label14, cmb_currency, 0, 0)
        AddLabelAndField(paymentTable, Label17, cmb_price_list, 2, 0)
        AddLabelAndField(paymentTable, Label38, txt_credit_limit, 4, 0)
        ' Row 1 holds payment terms, then the account label and picker, then chk_limit spanning
        ' columns 4 and 5.
        AddLabelAndField(paymentTable, Label11, cmb_payertms, 0, 1)

        Dim accountPicker = CreateLayoutPanel("tlpCustomerAccountPicker", 2, 1)
        AddPercentColumn(accountPicker, 100.0!)
        AddAbsoluteColumn(accountPicker, 38.0!)
        AddPercentRow(accountPicker, 100.0!)
        PrepareField(txt_acc_name)
        PrepareCompactButton(btn_account)
        accountPicker.Controls.Add(txt_acc_name, 0, 0)
        accountPicker.Controls.Add(btn_account, 1, 0)
        PrepareLabel(lbl_account)
        paymentTable.Controls.Add(lbl_account, 2, 1)
        paymentTable.Controls.Add(accountPicker, 3, 1)

        ' The account reference has no label. It sits under the account picker and spans columns 3
        ' to 5.
        PrepareField(txt_acc_ref)
        paymentTable.Controls.Add(txt_acc_ref, 3, 2)
        paymentTable.SetColumnSpan(txt_acc_ref, 3)

        ' PrepareField takes any Control, so the check box gets the same fill docking and margins
        ' as the text fields.
        PrepareField(chk_limit)
        chk_limit.TextAlign = ContentAlignment.MiddleLeft
        paymentTable.Controls.Add(chk_limit, 4, 1)
        paymentTable.SetColumnSpan(chk_limit, 2)

        GroupBox2.BodyPanel.Controls.Add(paymentTable)
        paymentTable.BringToFront()
    End Sub

    Private Sub ConfigureSubscriptionLayout()
        ' The health table keeps a fixed 340-pixel left column, and the saved-addresses card takes
        ' the rest of the width.
        Dim subscriptionLayout = CreateLayoutPanel("tlpCustomerSubscription", 2, 1)
        AddAbsoluteColumn(subscriptionLayout, 340.0!)
        AddPercentColumn(subscriptionLayout, 100.0!)
        AddPercentRow(subscriptionLayout, 100.0!)

        Dim healthTable = CreateLayoutPanel("tlpCustomerHealth", 2, 6)
        healthTable.Margin = New Padding(0, 0, 8, 0)
        AddAbsoluteColumn(healthTable, 136.0!)
        AddPercentColumn(healthTable, 100.0!)
        ' Rows 0 to 4 make five fixed rows; the percent row added after them holds the chronic
        ' disease box.
        For i = 0 To 4
            AddAbsoluteRow(healthTable, 30.0!)
        Next
        AddPercentRow(healthTable, 100.0!)

        AddLabelAndField(healthTable, Label1, dt_date_of_birth, 0, 0)
        AddLabelAndField(healthTable, Label20, cmb_gender, 0, 1)
        AddLabelAndField(healthTable, Label21, txt_weight, 0, 2)
        AddLabelAndField(healthTable, Label24, txt_body_length, 0, 3)
        AddLabelAndField(healthTable, Label22, cmb_physical_activity, 0, 4)
        txt_chronic_dis.Multiline = True
        txt_chronic_dis.ScrollBars = ScrollBars.Vertical
        AddLabelAndField(healthTable, Label23, txt_chronic_dis, 0, 5)

        gp_sub_tab.Dock = DockStyle.Fill
        gp_sub_tab.Padding = New Padding(8)
        dg_address.Dock = DockStyle.Fill
        ' The grid is moved into the card body only when it is not already there.
        If dg_address.Parent IsNot gp_sub_tab.BodyPanel Then
            gp_sub_tab.BodyPanel.Controls.Add(dg_address)
        End If

        subscriptionLayout.Controls.Add(healthTable, 0, 0)
        subscriptionLayout.Controls.Add(gp_sub_tab, 1, 0)

        ' The table is added to TabPage2 and brought to the front so its Fill docking is laid out
        ' after any other docked children.
        TabPage2.Controls.Add(subscriptionLayout)
        subscriptionLayout.BringToFront()
    End Sub

    ''' <summary>
    ''' FixedSize makes the table throw an ArgumentException instead of adding cells when it is
    ''' full, so every placement must stay within columnCount × rowCount. Callers add one style per
    ''' column and row to match these counts.
    ''' </summary>
    Private Function CreateLayoutPanel(name As String, columnCount As Integer, rowCount As Integer) As TableLayoutPanel
        Dim panel As New TableLayoutPanel()
        panel.Name = name
        panel.ColumnCount = columnCount
        panel.RowCount = rowCount
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(0)
        panel.Padding = New Padding(0)
        panel.GrowStyle = TableLayoutPanelGrowStyle.FixedSize
        Return panel
    End Function

    ''' <summary>
    ''' A Nothing card is skipped. The card, its body and its title area are all set to white, and
    ''' the body padding is zeroed so the table inside reaches the card's own 8-pixel padding.
    ''' </summary>
    Private Sub PrepareCard(card As MaxBootstrapWinFormsControls.usrBsCard, title As String)
        If card Is Nothing Then Return
        card.BackColor = Color.White
        card.BodyBackColor = Color.White
        card.CardBackColor = Color.White
        card.Padding = New Padding(8)
        card.Title = title
        card.TitleForeColor = Color.FromArgb(15, 23, 42)
        card.BodyPanel.BackColor = Color.White
        card.BodyPanel.Padding = New Padding(0)
    End Sub

    Private Sub AddAbsoluteColumn(layout As TableLayoutPanel, width As Single)
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, width))
    End Sub

    Private Sub AddPercentColumn(layout As TableLayoutPanel, width As Single)
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, width))
    End Sub

    Private Sub AddAbsoluteRow(layout As TableLayoutPanel, height As Single)
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, height))
    End Sub

    Private Sub AddPercentRow(layout As TableLayoutPanel, height As Single)
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, height))
    End Sub

    ''' <summary>
    ''' The label goes in the given column and the field in the next one. A span above 1 stretches
    ''' the field rightward: column 0 with span 3 covers columns 1 to 3.
    ''' </summary>
    Private Sub AddLabelAndField(layout As TableLayoutPanel, label As Label, field As Control, column As Integer, row As Integer, Optional fieldSpan As Integer = 1)
        PrepareLabel(label)
        PrepareField(field)
        layout.Controls.Add(label, column, row)
        layout.Controls.Add(field, column + 1, row)
        If fieldSpan > 1 Then layout.SetColumnSpan(field, fieldSpan)
    End Sub

    Private Sub AddFieldOnly(layout As TableLayoutPanel, field As Control, column As Integer, row As Integer)
        PrepareField(field)
        layout.Controls.Add(field, column, row)
    End Sub

    ''' <summary>
    ''' AutoSize must be off for Dock Fill to take the full cell height, so MiddleLeft centres the
    ''' text vertically in a 30-pixel row. The right margin of 6 matches PrepareField.
    ''' </summary>
    Private Sub PrepareLabel(label As Label)
        If label Is Nothing Then Return
        label.AutoSize = False
        label.Dock = DockStyle.Fill
        label.Margin = New Padding(3, 3, 6, 3)
        label.TextAlign = ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' PrepareLabel already ignores Nothing; the second guard stops the font access below from
    ''' failing.
    ''' </summary>
    Private Sub PrepareHintLabel(label As Label)
        PrepareLabel(label)
        If label Is Nothing Then Return
        ' A 7-point regular font in the label's own family keeps the hint inside the 20-pixel hint
        ' row.
        label.Font = New Font(label.Font.FontFamily, 7.0!, FontStyle.Regular)
        label.ForeColor = Color.DimGray
    End Sub

    Private Sub PrepareField(field As Control)
        If field Is Nothing Then Return
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(3, 3, 6, 3)
    End Sub

    ''' <summary>
    ''' Vertical margins of 2 instead of 3 let the button fill a little more of its row than a field
    ''' does.
    ''' </summary>
    Private Sub PrepareCompactButton(button As Button)
        If button Is Nothing Then Return
        button.Dock = DockStyle.Fill
        button.Margin = New Padding(3, 2, 3, 2)
    End Sub

End Class
