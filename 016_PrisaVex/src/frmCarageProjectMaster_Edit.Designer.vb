<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarageProjectMaster_Edit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        txtProjectCode = New TextBox()
        txtProjectName = New TextBox()
        cmbProjectType = New ComboBox()
        cmbStatus = New ComboBox()
        dtStartDate = New DateTimePicker()
        dtEndDate = New DateTimePicker()
        cmbBranch = New ComboBox()
        btnSave = New Button()
        btnCancel = New Button()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label6 = New Label()
        Label7 = New Label()
        Label8 = New Label()
        GroupBox1 = New GroupBox()
        txtPlateNo = New TextBox()
        GroupBox2 = New GroupBox()
        Label14 = New Label()
        Label13 = New Label()
        Label12 = New Label()
        Label11 = New Label()
        Label10 = New Label()
        lblVehicleStatus = New Label()
        btnFindVehicle = New Button()
        Button3 = New Button()
        txtVehicleCustomerRef = New TextBox()
        Label9 = New Label()
        txt_cust_name = New TextBox()
        txtColor = New ComboBox()
        txtBrand = New ComboBox()
        txtModel = New TextBox()
        GroupBox3 = New GroupBox()
        txtYear = New TextBox()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        SuspendLayout()
        ' 
        ' txtProjectCode
        ' 
        txtProjectCode.Location = New Point(128, 32)
        txtProjectCode.Name = "txtProjectCode"
        txtProjectCode.ReadOnly = True
        txtProjectCode.Size = New Size(224, 22)
        txtProjectCode.TabIndex = 0
        ' 
        ' txtProjectName
        ' 
        txtProjectName.Location = New Point(128, 64)
        txtProjectName.Name = "txtProjectName"
        txtProjectName.Size = New Size(224, 22)
        txtProjectName.TabIndex = 0
        ' 
        ' cmbProjectType
        ' 
        cmbProjectType.FormattingEnabled = True
        cmbProjectType.Location = New Point(128, 96)
        cmbProjectType.Name = "cmbProjectType"
        cmbProjectType.Size = New Size(224, 24)
        cmbProjectType.TabIndex = 1
        ' 
        ' cmbStatus
        ' 
        cmbStatus.FormattingEnabled = True
        cmbStatus.Location = New Point(128, 128)
        cmbStatus.Name = "cmbStatus"
        cmbStatus.Size = New Size(224, 24)
        cmbStatus.TabIndex = 1
        ' 
        ' dtStartDate
        ' 
        dtStartDate.Location = New Point(472, 32)
        dtStartDate.Name = "dtStartDate"
        dtStartDate.Size = New Size(272, 22)
        dtStartDate.TabIndex = 2
        ' 
        ' dtEndDate
        ' 
        dtEndDate.Location = New Point(472, 64)
        dtEndDate.Name = "dtEndDate"
        dtEndDate.Size = New Size(272, 22)
        dtEndDate.TabIndex = 2
        ' 
        ' cmbBranch
        ' 
        cmbBranch.DropDownStyle = ComboBoxStyle.DropDownList
        cmbBranch.FormattingEnabled = True
        cmbBranch.Location = New Point(472, 96)
        cmbBranch.Name = "cmbBranch"
        cmbBranch.Size = New Size(272, 24)
        cmbBranch.TabIndex = 3
        ' 
        ' btnSave
        ' 
        btnSave.Location = New Point(672, 16)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(112, 32)
        btnSave.TabIndex = 4
        btnSave.Text = "Save"
        btnSave.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Location = New Point(16, 16)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(112, 32)
        btnCancel.TabIndex = 4
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(16, 35)
        Label1.Name = "Label1"
        Label1.Size = New Size(85, 16)
        Label1.TabIndex = 5
        Label1.Text = "Project Code"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(16, 67)
        Label2.Name = "Label2"
        Label2.Size = New Size(89, 16)
        Label2.TabIndex = 5
        Label2.Text = "Project Name"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(16, 100)
        Label3.Name = "Label3"
        Label3.Size = New Size(84, 16)
        Label3.TabIndex = 5
        Label3.Text = "Project Type"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(16, 132)
        Label4.Name = "Label4"
        Label4.Size = New Size(89, 16)
        Label4.TabIndex = 5
        Label4.Text = "Project Status"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(400, 100)
        Label6.Name = "Label6"
        Label6.Size = New Size(49, 16)
        Label6.TabIndex = 5
        Label6.Text = "Branch"
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(400, 35)
        Label7.Name = "Label7"
        Label7.Size = New Size(66, 16)
        Label7.TabIndex = 6
        Label7.Text = "Start Date"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(400, 67)
        Label8.Name = "Label8"
        Label8.Size = New Size(63, 16)
        Label8.TabIndex = 6
        Label8.Text = "End Date"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label8)
        GroupBox1.Controls.Add(Label7)
        GroupBox1.Controls.Add(Label6)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(cmbBranch)
        GroupBox1.Controls.Add(dtEndDate)
        GroupBox1.Controls.Add(dtStartDate)
        GroupBox1.Controls.Add(cmbStatus)
        GroupBox1.Controls.Add(cmbProjectType)
        GroupBox1.Controls.Add(txtProjectName)
        GroupBox1.Controls.Add(txtProjectCode)
        GroupBox1.Location = New Point(16, 16)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(768, 176)
        GroupBox1.TabIndex = 7
        GroupBox1.TabStop = False
        ' 
        ' txtPlateNo
        ' 
        txtPlateNo.Location = New Point(132, 24)
        txtPlateNo.Name = "txtPlateNo"
        txtPlateNo.Size = New Size(216, 22)
        txtPlateNo.TabIndex = 8
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(txtYear)
        GroupBox2.Controls.Add(Label14)
        GroupBox2.Controls.Add(Label13)
        GroupBox2.Controls.Add(Label12)
        GroupBox2.Controls.Add(Label11)
        GroupBox2.Controls.Add(Label10)
        GroupBox2.Controls.Add(lblVehicleStatus)
        GroupBox2.Controls.Add(btnFindVehicle)
        GroupBox2.Controls.Add(Button3)
        GroupBox2.Controls.Add(txtVehicleCustomerRef)
        GroupBox2.Controls.Add(Label9)
        GroupBox2.Controls.Add(txt_cust_name)
        GroupBox2.Controls.Add(txtColor)
        GroupBox2.Controls.Add(txtBrand)
        GroupBox2.Controls.Add(txtModel)
        GroupBox2.Controls.Add(txtPlateNo)
        GroupBox2.Location = New Point(16, 208)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(768, 232)
        GroupBox2.TabIndex = 9
        GroupBox2.TabStop = False
        GroupBox2.Text = "Vehicle info."
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(16, 160)
        Label14.Margin = New Padding(4, 0, 4, 0)
        Label14.Name = "Label14"
        Label14.Size = New Size(36, 16)
        Label14.TabIndex = 131
        Label14.Text = "Year"
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(16, 128)
        Label13.Margin = New Padding(4, 0, 4, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(39, 16)
        Label13.TabIndex = 130
        Label13.Text = "Color"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(16, 96)
        Label12.Margin = New Padding(4, 0, 4, 0)
        Label12.Name = "Label12"
        Label12.Size = New Size(45, 16)
        Label12.TabIndex = 129
        Label12.Text = "Model"
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(16, 64)
        Label11.Margin = New Padding(4, 0, 4, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(43, 16)
        Label11.TabIndex = 128
        Label11.Text = "Brand"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(16, 32)
        Label10.Margin = New Padding(4, 0, 4, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(62, 16)
        Label10.TabIndex = 127
        Label10.Text = "Plate No."
        ' 
        ' lblVehicleStatus
        ' 
        lblVehicleStatus.AutoSize = True
        lblVehicleStatus.Location = New Point(528, 32)
        lblVehicleStatus.Name = "lblVehicleStatus"
        lblVehicleStatus.Size = New Size(55, 16)
        lblVehicleStatus.TabIndex = 126
        lblVehicleStatus.Text = "Label10"
        ' 
        ' btnFindVehicle
        ' 
        btnFindVehicle.Location = New Point(368, 24)
        btnFindVehicle.Name = "btnFindVehicle"
        btnFindVehicle.Size = New Size(75, 23)
        btnFindVehicle.TabIndex = 125
        btnFindVehicle.Text = "Find"
        btnFindVehicle.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Image = My.Resources.Resources.icons8_search_16
        Button3.Location = New Point(495, 190)
        Button3.Margin = New Padding(4)
        Button3.Name = "Button3"
        Button3.Size = New Size(48, 30)
        Button3.TabIndex = 123
        Button3.UseVisualStyleBackColor = True
        ' 
        ' txtVehicleCustomerRef
        ' 
        txtVehicleCustomerRef.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        txtVehicleCustomerRef.ForeColor = Color.Black
        txtVehicleCustomerRef.Location = New Point(132, 192)
        txtVehicleCustomerRef.Margin = New Padding(4)
        txtVehicleCustomerRef.Name = "txtVehicleCustomerRef"
        txtVehicleCustomerRef.Size = New Size(151, 22)
        txtVehicleCustomerRef.TabIndex = 121
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(16, 197)
        Label9.Margin = New Padding(4, 0, 4, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(64, 16)
        Label9.TabIndex = 124
        Label9.Text = "Customer"
        ' 
        ' txt_cust_name
        ' 
        txt_cust_name.BackColor = Color.LightGray
        txt_cust_name.Location = New Point(283, 192)
        txt_cust_name.Margin = New Padding(4)
        txt_cust_name.Name = "txt_cust_name"
        txt_cust_name.ReadOnly = True
        txt_cust_name.Size = New Size(208, 22)
        txt_cust_name.TabIndex = 122
        txt_cust_name.TabStop = False
        ' 
        ' txtColor
        ' 
        txtColor.FormattingEnabled = True
        txtColor.Location = New Point(132, 120)
        txtColor.Name = "txtColor"
        txtColor.Size = New Size(216, 24)
        txtColor.TabIndex = 9
        ' 
        ' txtBrand
        ' 
        txtBrand.FormattingEnabled = True
        txtBrand.Location = New Point(132, 56)
        txtBrand.Name = "txtBrand"
        txtBrand.Size = New Size(216, 24)
        txtBrand.TabIndex = 9
        ' 
        ' txtModel
        ' 
        txtModel.Location = New Point(132, 88)
        txtModel.Name = "txtModel"
        txtModel.Size = New Size(216, 22)
        txtModel.TabIndex = 8
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(btnCancel)
        GroupBox3.Controls.Add(btnSave)
        GroupBox3.Dock = DockStyle.Bottom
        GroupBox3.Location = New Point(0, 482)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(799, 56)
        GroupBox3.TabIndex = 10
        GroupBox3.TabStop = False
        ' 
        ' txtYear
        ' 
        txtYear.Location = New Point(132, 160)
        txtYear.Name = "txtYear"
        txtYear.Size = New Size(216, 22)
        txtYear.TabIndex = 132
        ' 
        ' frmCarageProjectMaster_Edit
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(799, 538)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Name = "frmCarageProjectMaster_Edit"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Vehicle Project"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents txtProjectCode As TextBox
    Friend WithEvents txtProjectName As TextBox
    Friend WithEvents cmbProjectType As ComboBox
    Friend WithEvents cmbStatus As ComboBox
    Friend WithEvents dtStartDate As DateTimePicker
    Friend WithEvents dtEndDate As DateTimePicker
    Friend WithEvents cmbBranch As ComboBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtPlateNo As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txtColor As ComboBox
    Friend WithEvents txtBrand As ComboBox
    Friend WithEvents txtModel As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblVehicleStatus As Label
    Friend WithEvents btnFindVehicle As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents txtVehicleCustomerRef As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents txtYear As TextBox
End Class
