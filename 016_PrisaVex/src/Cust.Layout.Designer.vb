Partial Class Cust

    'Creates, names and places the controls the class declares: tool strip items in their strip,
    'tab pages in the tab control, grid columns in the grid, and every other control in one
    'scrolling flow panel in declaration order.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.Label10 = New Label()
        Me.txt_desgnation = New TextBox()
        Me.Label13 = New Label()
        Me.txt_remark = New TextBox()
        Me.Label9 = New Label()
        Me.txt_email = New TextBox()
        Me.Label7 = New Label()
        Me.txt_fax = New TextBox()
        Me.Label6 = New Label()
        Me.txt_mobile1 = New TextBox()
        Me.Label5 = New Label()
        Me.txt_phone1 = New TextBox()
        Me.Label4 = New Label()
        Me.Label3 = New Label()
        Me.txt_contact = New TextBox()
        Me.txt_name = New TextBox()
        Me.Label2 = New Label()
        Me.lbl_cust_id = New Label()
        Me.gp_main_address = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.PictureBox1 = New PictureBox()
        Me.lblAddress = New Label()
        Me.cmbAddress = New ComboBox()
        Me.cmbCity = New ComboBox()
        Me.cmbCountry = New ComboBox()
        Me.Label25 = New Label()
        Me.Label26 = New Label()
        Me.Road = New Label()
        Me.txtRoad = New TextBox()
        Me.txtBlock = New TextBox()
        Me.Label27 = New Label()
        Me.txtBuilding = New TextBox()
        Me.Label28 = New Label()
        Me.txtFlat = New TextBox()
        Me.Label29 = New Label()
        Me.txtaddressNote = New TextBox()
        Me.Label30 = New Label()
        Me.txtAddressName = New TextBox()
        Me.lblGoogle = New Label()
        Me.txtGoogle = New TextBox()
        Me.lblAddressPostalCode = New Label()
        Me.txtAddressPostalCode = New TextBox()
        Me.cmbPartyType = New ComboBox()
        Me.lblPartyType = New Label()
        Me.lblCrHint = New Label()
        Me.lblVatHint = New Label()
        Me.btnimportcustomeraddress = New ToolStripMenuItem()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.btnDeleteAddress = New Button()
        Me.btnCityMaster = New Button()
        Me.txt_code = New TextBox()
        Me.GroupBox2 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.ComboBox1 = New ComboBox()
        Me.Label12 = New Label()
        Me.Label11 = New Label()
        Me.Label14 = New Label()
        Me.txt_pobox = New TextBox()
        Me.Label31 = New Label()
        Me.Button16 = New ToolStripButton()
        Me.Button10 = New ToolStripButton()
        Me.Button1 = New ToolStripButton()
        Me.Button9 = New ToolStripButton()
        Me.Button15 = New ToolStripButton()
        Me.closebutton = New ToolStripButton()
        Me.txt_phone2 = New TextBox()
        Me.Label36 = New Label()
        Me.txt_mobile2 = New TextBox()
        Me.Label35 = New Label()
        Me.GroupBox3 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.Button3 = New Button()
        Me.Button2 = New Button()
        Me.PictureBox3 = New PictureBox()
        Me.txtCrno = New TextBox()
        Me.lbl_cust_id2 = New Label()
        Me.OpenFileDialog1 = New OpenFileDialog()
        Me.txt_credit_limit = New TextBox()
        Me.Label38 = New Label()
        Me.cmb_price_list = New ComboBox()
        Me.Label17 = New Label()
        Me.cmb_payertms = New ComboBox()
        Me.chk_limit = New CheckBox()
        Me.cmb_currency = New ComboBox()
        Me.lbl_account = New Label()
        Me.Label15 = New Label()
        Me.cmb_loyalty = New ComboBox()
        Me.txt_points = New TextBox()
        Me.Label16 = New Label()
        Me.txtVatRef = New TextBox()
        Me.Label18 = New Label()
        Me.ToolStripButton2 = New ToolStripButton()
        Me.Label19 = New Label()
        Me.cmb_group = New ComboBox()
        Me.btn_add_group = New Button()
        Me.TabControl1 = New TabControl()
        Me.TabPage1 = New TabPage()
        Me.TabPage2 = New TabPage()
        Me.dt_date_of_birth = New DateTimePicker()
        Me.Label1 = New Label()
        Me.Label20 = New Label()
        Me.cmb_gender = New ComboBox()
        Me.Label22 = New Label()
        Me.cmb_physical_activity = New ComboBox()
        Me.Label21 = New Label()
        Me.txt_weight = New TextBox()
        Me.txt_chronic_dis = New TextBox()
        Me.Label23 = New Label()
        Me.gp_sub_tab = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.dg_address = New DataGridView()
        Me.Label24 = New Label()
        Me.txt_body_length = New TextBox()
        Me.btn_import = New ToolStripDropDownButton()
        Me.RetailToolStripMenuItem = New ToolStripMenuItem()
        Me.SubscriptionDataToolStripMenuItem = New ToolStripMenuItem()
        Me.txt_acc_name = New TextBox()
        Me.btn_account = New Button()
        Me.txt_acc_ref = New TextBox()
        Me.Button6 = New Button()
        Me.ToolStrip1 = New ToolStrip()
        Me.ToolStripButton1 = New ToolStripButton()
        Dim layoutPanel As New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        layoutPanel.AutoScroll = True
        layoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        layoutPanel.Name = "layoutPanel"
        Me.Controls.Add(layoutPanel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox1)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Label10"
        Me.Label10.AutoSize = True
        layoutPanel.Controls.Add(Me.Label10)
        Me.txt_desgnation.Name = "txt_desgnation"
        layoutPanel.Controls.Add(Me.txt_desgnation)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Label13"
        Me.Label13.AutoSize = True
        layoutPanel.Controls.Add(Me.Label13)
        Me.txt_remark.Name = "txt_remark"
        layoutPanel.Controls.Add(Me.txt_remark)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Label9"
        Me.Label9.AutoSize = True
        layoutPanel.Controls.Add(Me.Label9)
        Me.txt_email.Name = "txt_email"
        layoutPanel.Controls.Add(Me.txt_email)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Label7"
        Me.Label7.AutoSize = True
        layoutPanel.Controls.Add(Me.Label7)
        Me.txt_fax.Name = "txt_fax"
        layoutPanel.Controls.Add(Me.txt_fax)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label6.AutoSize = True
        layoutPanel.Controls.Add(Me.Label6)
        Me.txt_mobile1.Name = "txt_mobile1"
        layoutPanel.Controls.Add(Me.txt_mobile1)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Label5"
        Me.Label5.AutoSize = True
        layoutPanel.Controls.Add(Me.Label5)
        Me.txt_phone1.Name = "txt_phone1"
        layoutPanel.Controls.Add(Me.txt_phone1)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Label4"
        Me.Label4.AutoSize = True
        layoutPanel.Controls.Add(Me.Label4)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label3.AutoSize = True
        layoutPanel.Controls.Add(Me.Label3)
        Me.txt_contact.Name = "txt_contact"
        layoutPanel.Controls.Add(Me.txt_contact)
        Me.txt_name.Name = "txt_name"
        layoutPanel.Controls.Add(Me.txt_name)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Label2"
        Me.Label2.AutoSize = True
        layoutPanel.Controls.Add(Me.Label2)
        Me.lbl_cust_id.Name = "lbl_cust_id"
        Me.lbl_cust_id.Text = "lbl_cust_id"
        Me.lbl_cust_id.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_cust_id)
        Me.gp_main_address.Name = "gp_main_address"
        Me.gp_main_address.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.gp_main_address)
        Me.PictureBox1.Name = "PictureBox1"
        layoutPanel.Controls.Add(Me.PictureBox1)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Text = "lblAddress"
        Me.lblAddress.AutoSize = True
        layoutPanel.Controls.Add(Me.lblAddress)
        Me.cmbAddress.Name = "cmbAddress"
        layoutPanel.Controls.Add(Me.cmbAddress)
        Me.cmbCity.Name = "cmbCity"
        layoutPanel.Controls.Add(Me.cmbCity)
        Me.cmbCountry.Name = "cmbCountry"
        layoutPanel.Controls.Add(Me.cmbCountry)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Label25"
        Me.Label25.AutoSize = True
        layoutPanel.Controls.Add(Me.Label25)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Label26"
        Me.Label26.AutoSize = True
        layoutPanel.Controls.Add(Me.Label26)
        Me.Road.Name = "Road"
        Me.Road.Text = "Road"
        Me.Road.AutoSize = True
        layoutPanel.Controls.Add(Me.Road)
        Me.txtRoad.Name = "txtRoad"
        layoutPanel.Controls.Add(Me.txtRoad)
        Me.txtBlock.Name = "txtBlock"
        layoutPanel.Controls.Add(Me.txtBlock)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Label27"
        Me.Label27.AutoSize = True
        layoutPanel.Controls.Add(Me.Label27)
        Me.txtBuilding.Name = "txtBuilding"
        layoutPanel.Controls.Add(Me.txtBuilding)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Label28"
        Me.Label28.AutoSize = True
        layoutPanel.Controls.Add(Me.Label28)
        Me.txtFlat.Name = "txtFlat"
        layoutPanel.Controls.Add(Me.txtFlat)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Label29"
        Me.Label29.AutoSize = True
        layoutPanel.Controls.Add(Me.Label29)
        Me.txtaddressNote.Name = "txtaddressNote"
        layoutPanel.Controls.Add(Me.txtaddressNote)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Label30"
        Me.Label30.AutoSize = True
        layoutPanel.Controls.Add(Me.Label30)
        Me.txtAddressName.Name = "txtAddressName"
        layoutPanel.Controls.Add(Me.txtAddressName)
        Me.lblGoogle.Name = "lblGoogle"
        Me.lblGoogle.Text = "lblGoogle"
        Me.lblGoogle.AutoSize = True
        layoutPanel.Controls.Add(Me.lblGoogle)
        Me.txtGoogle.Name = "txtGoogle"
        layoutPanel.Controls.Add(Me.txtGoogle)
        Me.lblAddressPostalCode.Name = "lblAddressPostalCode"
        Me.lblAddressPostalCode.Text = "lblAddressPostalCode"
        Me.lblAddressPostalCode.AutoSize = True
        layoutPanel.Controls.Add(Me.lblAddressPostalCode)
        Me.txtAddressPostalCode.Name = "txtAddressPostalCode"
        layoutPanel.Controls.Add(Me.txtAddressPostalCode)
        Me.cmbPartyType.Name = "cmbPartyType"
        layoutPanel.Controls.Add(Me.cmbPartyType)
        Me.lblPartyType.Name = "lblPartyType"
        Me.lblPartyType.Text = "lblPartyType"
        Me.lblPartyType.AutoSize = True
        layoutPanel.Controls.Add(Me.lblPartyType)
        Me.lblCrHint.Name = "lblCrHint"
        Me.lblCrHint.Text = "lblCrHint"
        Me.lblCrHint.AutoSize = True
        layoutPanel.Controls.Add(Me.lblCrHint)
        Me.lblVatHint.Name = "lblVatHint"
        Me.lblVatHint.Text = "lblVatHint"
        Me.lblVatHint.AutoSize = True
        layoutPanel.Controls.Add(Me.lblVatHint)
        Me.btnimportcustomeraddress.Name = "btnimportcustomeraddress"
        Me.btnimportcustomeraddress.Text = "btnimportcustomeraddress"
        Me.ToolStrip1.Items.Add(Me.btnimportcustomeraddress)
        Me.btnDeleteAddress.Name = "btnDeleteAddress"
        Me.btnDeleteAddress.Text = "btnDeleteAddress"
        layoutPanel.Controls.Add(Me.btnDeleteAddress)
        Me.btnCityMaster.Name = "btnCityMaster"
        Me.btnCityMaster.Text = "btnCityMaster"
        layoutPanel.Controls.Add(Me.btnCityMaster)
        Me.txt_code.Name = "txt_code"
        layoutPanel.Controls.Add(Me.txt_code)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox2)
        Me.ComboBox1.Name = "ComboBox1"
        layoutPanel.Controls.Add(Me.ComboBox1)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Label12"
        Me.Label12.AutoSize = True
        layoutPanel.Controls.Add(Me.Label12)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Label11"
        Me.Label11.AutoSize = True
        layoutPanel.Controls.Add(Me.Label11)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Label14"
        Me.Label14.AutoSize = True
        layoutPanel.Controls.Add(Me.Label14)
        Me.txt_pobox.Name = "txt_pobox"
        layoutPanel.Controls.Add(Me.txt_pobox)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Label31"
        Me.Label31.AutoSize = True
        layoutPanel.Controls.Add(Me.Label31)
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "Button16"
        Me.ToolStrip1.Items.Add(Me.Button16)
        Me.Button10.Name = "Button10"
        Me.Button10.Text = "Button10"
        Me.ToolStrip1.Items.Add(Me.Button10)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        Me.ToolStrip1.Items.Add(Me.Button1)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "Button9"
        Me.ToolStrip1.Items.Add(Me.Button9)
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "Button15"
        Me.ToolStrip1.Items.Add(Me.Button15)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Text = "closebutton"
        Me.ToolStrip1.Items.Add(Me.closebutton)
        Me.txt_phone2.Name = "txt_phone2"
        layoutPanel.Controls.Add(Me.txt_phone2)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Label36"
        Me.Label36.AutoSize = True
        layoutPanel.Controls.Add(Me.Label36)
        Me.txt_mobile2.Name = "txt_mobile2"
        layoutPanel.Controls.Add(Me.txt_mobile2)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Label35"
        Me.Label35.AutoSize = True
        layoutPanel.Controls.Add(Me.Label35)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox3)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Button3"
        layoutPanel.Controls.Add(Me.Button3)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Button2"
        layoutPanel.Controls.Add(Me.Button2)
        Me.PictureBox3.Name = "PictureBox3"
        layoutPanel.Controls.Add(Me.PictureBox3)
        Me.txtCrno.Name = "txtCrno"
        layoutPanel.Controls.Add(Me.txtCrno)
        Me.lbl_cust_id2.Name = "lbl_cust_id2"
        Me.lbl_cust_id2.Text = "lbl_cust_id2"
        Me.lbl_cust_id2.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_cust_id2)
        Me.txt_credit_limit.Name = "txt_credit_limit"
        layoutPanel.Controls.Add(Me.txt_credit_limit)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Label38"
        Me.Label38.AutoSize = True
        layoutPanel.Controls.Add(Me.Label38)
        Me.cmb_price_list.Name = "cmb_price_list"
        layoutPanel.Controls.Add(Me.cmb_price_list)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Label17"
        Me.Label17.AutoSize = True
        layoutPanel.Controls.Add(Me.Label17)
        Me.cmb_payertms.Name = "cmb_payertms"
        layoutPanel.Controls.Add(Me.cmb_payertms)
        Me.chk_limit.Name = "chk_limit"
        Me.chk_limit.Text = "chk_limit"
        Me.chk_limit.AutoSize = True
        layoutPanel.Controls.Add(Me.chk_limit)
        Me.cmb_currency.Name = "cmb_currency"
        layoutPanel.Controls.Add(Me.cmb_currency)
        Me.lbl_account.Name = "lbl_account"
        Me.lbl_account.Text = "lbl_account"
        Me.lbl_account.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_account)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Label15"
        Me.Label15.AutoSize = True
        layoutPanel.Controls.Add(Me.Label15)
        Me.cmb_loyalty.Name = "cmb_loyalty"
        layoutPanel.Controls.Add(Me.cmb_loyalty)
        Me.txt_points.Name = "txt_points"
        layoutPanel.Controls.Add(Me.txt_points)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Label16"
        Me.Label16.AutoSize = True
        layoutPanel.Controls.Add(Me.Label16)
        Me.txtVatRef.Name = "txtVatRef"
        layoutPanel.Controls.Add(Me.txtVatRef)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Label18"
        Me.Label18.AutoSize = True
        layoutPanel.Controls.Add(Me.Label18)
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStrip1.Items.Add(Me.ToolStripButton2)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Label19"
        Me.Label19.AutoSize = True
        layoutPanel.Controls.Add(Me.Label19)
        Me.cmb_group.Name = "cmb_group"
        layoutPanel.Controls.Add(Me.cmb_group)
        Me.btn_add_group.Name = "btn_add_group"
        Me.btn_add_group.Text = "btn_add_group"
        layoutPanel.Controls.Add(Me.btn_add_group)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.TabControl1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "TabPage1"
        Me.TabControl1.TabPages.Add(Me.TabPage1)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "TabPage2"
        Me.TabControl1.TabPages.Add(Me.TabPage2)
        Me.dt_date_of_birth.Name = "dt_date_of_birth"
        layoutPanel.Controls.Add(Me.dt_date_of_birth)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.AutoSize = True
        layoutPanel.Controls.Add(Me.Label1)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Label20"
        Me.Label20.AutoSize = True
        layoutPanel.Controls.Add(Me.Label20)
        Me.cmb_gender.Name = "cmb_gender"
        layoutPanel.Controls.Add(Me.cmb_gender)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Label22"
        Me.Label22.AutoSize = True
        layoutPanel.Controls.Add(Me.Label22)
        Me.cmb_physical_activity.Name = "cmb_physical_activity"
        layoutPanel.Controls.Add(Me.cmb_physical_activity)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Label21"
        Me.Label21.AutoSize = True
        layoutPanel.Controls.Add(Me.Label21)
        Me.txt_weight.Name = "txt_weight"
        layoutPanel.Controls.Add(Me.txt_weight)
        Me.txt_chronic_dis.Name = "txt_chronic_dis"
        layoutPanel.Controls.Add(Me.txt_chronic_dis)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Label23"
        Me.Label23.AutoSize = True
        layoutPanel.Controls.Add(Me.Label23)
        Me.gp_sub_tab.Name = "gp_sub_tab"
        Me.gp_sub_tab.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.gp_sub_tab)
        Me.dg_address.Name = "dg_address"
        Me.dg_address.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.dg_address)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Label24"
        Me.Label24.AutoSize = True
        layoutPanel.Controls.Add(Me.Label24)
        Me.txt_body_length.Name = "txt_body_length"
        layoutPanel.Controls.Add(Me.txt_body_length)
        Me.btn_import.Name = "btn_import"
        Me.btn_import.Text = "btn_import"
        Me.ToolStrip1.Items.Add(Me.btn_import)
        Me.RetailToolStripMenuItem.Name = "RetailToolStripMenuItem"
        Me.RetailToolStripMenuItem.Text = "RetailToolStripMenuItem"
        Me.btn_import.DropDownItems.Add(Me.RetailToolStripMenuItem)
        Me.SubscriptionDataToolStripMenuItem.Name = "SubscriptionDataToolStripMenuItem"
        Me.SubscriptionDataToolStripMenuItem.Text = "SubscriptionDataToolStripMenuItem"
        Me.btn_import.DropDownItems.Add(Me.SubscriptionDataToolStripMenuItem)
        Me.txt_acc_name.Name = "txt_acc_name"
        layoutPanel.Controls.Add(Me.txt_acc_name)
        Me.btn_account.Name = "btn_account"
        Me.btn_account.Text = "btn_account"
        layoutPanel.Controls.Add(Me.btn_account)
        Me.txt_acc_ref.Name = "txt_acc_ref"
        layoutPanel.Controls.Add(Me.txt_acc_ref)
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "Button6"
        layoutPanel.Controls.Add(Me.Button6)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ToolStrip1)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStrip1.Items.Add(Me.ToolStripButton1)
        Me.ClientSize = New System.Drawing.Size(1000, 650)
        Me.Name = "Cust"
        Me.Text = "Customer"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
