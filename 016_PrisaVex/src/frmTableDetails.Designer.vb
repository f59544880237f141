<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTableDetails
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        GroupBox1 = New GroupBox()
        CheckBox1 = New CheckBox()
        chkrequestGuest = New CheckBox()
        cmbTableImage = New ComboBox()
        NumericUpDown1 = New NumericUpDown()
        Label5 = New Label()
        Label4 = New Label()
        txtTableCode = New TextBox()
        txtTableArName = New TextBox()
        txtChargeAmt = New TextBox()
        txtChargePerc = New TextBox()
        txtOpenCharge = New TextBox()
        Label8 = New Label()
        txtTableEnName = New TextBox()
        Label7 = New Label()
        Label3 = New Label()
        Label6 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        Panel1 = New Panel()
        Button1 = New Button()
        btnCancel = New Button()
        btnSave = New Button()
        GroupBox1.SuspendLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(CheckBox1)
        GroupBox1.Controls.Add(chkrequestGuest)
        GroupBox1.Controls.Add(cmbTableImage)
        GroupBox1.Controls.Add(NumericUpDown1)
        GroupBox1.Controls.Add(Label5)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(txtTableCode)
        GroupBox1.Controls.Add(txtTableArName)
        GroupBox1.Controls.Add(txtChargeAmt)
        GroupBox1.Controls.Add(txtChargePerc)
        GroupBox1.Controls.Add(txtOpenCharge)
        GroupBox1.Controls.Add(Label8)
        GroupBox1.Controls.Add(txtTableEnName)
        GroupBox1.Controls.Add(Label7)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label6)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Location = New Point(12, 10)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(672, 337)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        GroupBox1.Text = "Table Information"
        ' 
        ' CheckBox1
        ' 
        CheckBox1.AutoSize = True
        CheckBox1.Enabled = False
        CheckBox1.Location = New Point(303, 173)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New Size(18, 17)
        CheckBox1.TabIndex = 28
        CheckBox1.UseVisualStyleBackColor = True
        ' 
        ' chkrequestGuest
        ' 
        chkrequestGuest.Appearance = Appearance.Button
        chkrequestGuest.FlatAppearance.CheckedBackColor = Color.Lime
        chkrequestGuest.FlatStyle = FlatStyle.Flat
        chkrequestGuest.Location = New Point(140, 162)
        chkrequestGuest.Name = "chkrequestGuest"
        chkrequestGuest.Size = New Size(159, 39)
        chkrequestGuest.TabIndex = 27
        chkrequestGuest.Text = "Request Guest"
        chkrequestGuest.TextAlign = ContentAlignment.MiddleCenter
        chkrequestGuest.UseVisualStyleBackColor = True
        AddHandler chkrequestGuest.CheckedChanged, AddressOf chkrequestGuest_CheckedChanged
        ' 
        ' cmbTableImage
        ' 
        cmbTableImage.DrawMode = DrawMode.OwnerDrawFixed
        cmbTableImage.DropDownStyle = ComboBoxStyle.DropDownList
        cmbTableImage.FormattingEnabled = True
        cmbTableImage.ItemHeight = 35
        cmbTableImage.Location = New Point(476, 108)
        cmbTableImage.Name = "cmbTableImage"
        cmbTableImage.Size = New Size(159, 41)
        cmbTableImage.TabIndex = 15
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        NumericUpDown1.Location = New Point(140, 113)
        NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(159, 30)
        NumericUpDown1.TabIndex = 3
        NumericUpDown1.TextAlign = HorizontalAlignment.Center
        NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(27, 120)
        Label5.Name = "Label5"
        Label5.Size = New Size(85, 17)
        Label5.TabIndex = 14
        Label5.Text = "Seats Count"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(354, 120)
        Label4.Name = "Label4"
        Label4.Size = New Size(74, 17)
        Label4.TabIndex = 13
        Label4.Text = "Table Icon"
        ' 
        ' txtTableCode
        ' 
        txtTableCode.Font = New Font("Microsoft Sans Serif", 10F)
        txtTableCode.Location = New Point(140, 34)
        txtTableCode.Name = "txtTableCode"
        txtTableCode.Size = New Size(159, 26)
        txtTableCode.TabIndex = 0
        ' 
        ' txtTableArName
        ' 
        txtTableArName.Font = New Font("Microsoft Sans Serif", 10F)
        txtTableArName.Location = New Point(476, 66)
        txtTableArName.Name = "txtTableArName"
        txtTableArName.Size = New Size(159, 26)
        txtTableArName.TabIndex = 2
        ' 
        ' txtChargeAmt
        ' 
        txtChargeAmt.Font = New Font("Microsoft Sans Serif", 10F)
        txtChargeAmt.Location = New Point(140, 285)
        txtChargeAmt.Name = "txtChargeAmt"
        txtChargeAmt.Size = New Size(159, 26)
        txtChargeAmt.TabIndex = 7
        ' 
        ' txtChargePerc
        ' 
        txtChargePerc.Font = New Font("Microsoft Sans Serif", 10F)
        txtChargePerc.Location = New Point(140, 253)
        txtChargePerc.Name = "txtChargePerc"
        txtChargePerc.Size = New Size(159, 26)
        txtChargePerc.TabIndex = 6
        ' 
        ' txtOpenCharge
        ' 
        txtOpenCharge.Font = New Font("Microsoft Sans Serif", 10F)
        txtOpenCharge.Location = New Point(140, 221)
        txtOpenCharge.Name = "txtOpenCharge"
        txtOpenCharge.Size = New Size(159, 26)
        txtOpenCharge.TabIndex = 5
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(27, 290)
        Label8.Name = "Label8"
        Label8.Size = New Size(83, 17)
        Label8.TabIndex = 8
        Label8.Text = "Service Amt"
        ' 
        ' txtTableEnName
        ' 
        txtTableEnName.Font = New Font("Microsoft Sans Serif", 10F)
        txtTableEnName.Location = New Point(140, 66)
        txtTableEnName.Name = "txtTableEnName"
        txtTableEnName.Size = New Size(159, 26)
        txtTableEnName.TabIndex = 1
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(27, 258)
        Label7.Name = "Label7"
        Label7.Size = New Size(71, 17)
        Label7.TabIndex = 8
        Label7.Text = "Service %"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(354, 71)
        Label3.Name = "Label3"
        Label3.Size = New Size(103, 17)
        Label3.TabIndex = 6
        Label3.Text = "Table Ar Name"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(27, 226)
        Label6.Name = "Label6"
        Label6.Size = New Size(93, 17)
        Label6.TabIndex = 8
        Label6.Text = "Open Charge"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(27, 34)
        Label2.Name = "Label2"
        Label2.Size = New Size(81, 17)
        Label2.TabIndex = 7
        Label2.Text = "Table Code"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(27, 71)
        Label1.Name = "Label1"
        Label1.Size = New Size(106, 17)
        Label1.TabIndex = 8
        Label1.Text = "Table En Name"
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(Button1)
        Panel1.Controls.Add(btnCancel)
        Panel1.Controls.Add(btnSave)
        Panel1.Dock = DockStyle.Bottom
        Panel1.Location = New Point(0, 364)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(696, 52)
        Panel1.TabIndex = 1
        ' 
        ' Button1
        ' 
        Button1.Anchor = AnchorStyles.None
        Button1.Image = My.Resources.Resources.Keyboard24
        Button1.ImageAlign = ContentAlignment.MiddleLeft
        Button1.Location = New Point(286, 8)
        Button1.Name = "Button1"
        Button1.Size = New Size(113, 41)
        Button1.TabIndex = 1
        Button1.Text = "KeyBoard"
        Button1.TextAlign = ContentAlignment.MiddleRight
        Button1.UseVisualStyleBackColor = True
        AddHandler Button1.Click, AddressOf Button1_Click
        ' 
        ' btnCancel
        ' 
        btnCancel.Location = New Point(7, 8)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(113, 41)
        btnCancel.TabIndex = 2
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnSave
        ' 
        btnSave.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnSave.Location = New Point(571, 8)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(113, 41)
        btnSave.TabIndex = 0
        btnSave.Text = "Save"
        btnSave.UseVisualStyleBackColor = True
        ' 
        ' frmTableDetails
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(696, 416)
        Controls.Add(Panel1)
        Controls.Add(GroupBox1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmTableDetails"
        Text = "Table Information"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtTableCode As TextBox
    Friend WithEvents txtTableArName As TextBox
    Friend WithEvents txtTableEnName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtChargeAmt As TextBox
    Friend WithEvents txtChargePerc As TextBox
    Friend WithEvents txtOpenCharge As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents cmbTableImage As ComboBox
    Friend WithEvents chkrequestGuest As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
End Class
