<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSectionMaster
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
        Panel1 = New Panel()
        btnKeyBoard = New Button()
        btnCancel = New Button()
        btnSave = New Button()
        GroupBox1 = New GroupBox()
        btnRemoveImage = New Button()
        btnAddImage = New Button()
        PictureBox1 = New PictureBox()
        txtTableArName = New TextBox()
        txtTableEnName = New TextBox()
        Label3 = New Label()
        Label1 = New Label()
        Panel1.SuspendLayout()
        GroupBox1.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(btnKeyBoard)
        Panel1.Controls.Add(btnCancel)
        Panel1.Controls.Add(btnSave)
        Panel1.Dock = DockStyle.Bottom
        Panel1.Location = New Point(0, 290)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(816, 61)
        Panel1.TabIndex = 1
        ' 
        ' btnKeyBoard
        ' 
        btnKeyBoard.Anchor = AnchorStyles.None
        btnKeyBoard.Image = My.Resources.Resources.Keyboard24
        btnKeyBoard.ImageAlign = ContentAlignment.MiddleLeft
        btnKeyBoard.Location = New Point(134, 14)
        btnKeyBoard.Name = "btnKeyBoard"
        btnKeyBoard.Size = New Size(145, 41)
        btnKeyBoard.TabIndex = 1
        btnKeyBoard.Text = "KeyBoard"
        btnKeyBoard.TextAlign = ContentAlignment.MiddleRight
        btnKeyBoard.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Location = New Point(7, 14)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(113, 41)
        btnCancel.TabIndex = 2
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnSave
        ' 
        btnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnSave.Location = New Point(697, 14)
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(113, 41)
        btnSave.TabIndex = 0
        btnSave.Text = "Save"
        btnSave.UseVisualStyleBackColor = True
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(btnRemoveImage)
        GroupBox1.Controls.Add(btnAddImage)
        GroupBox1.Controls.Add(PictureBox1)
        GroupBox1.Controls.Add(txtTableArName)
        GroupBox1.Controls.Add(txtTableEnName)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Dock = DockStyle.Fill
        GroupBox1.Location = New Point(0, 0)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(816, 351)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        GroupBox1.Text = "Section information"
        ' 
        ' btnRemoveImage
        ' 
        btnRemoveImage.Location = New Point(440, 219)
        btnRemoveImage.Name = "btnRemoveImage"
        btnRemoveImage.Size = New Size(123, 30)
        btnRemoveImage.TabIndex = 3
        btnRemoveImage.Text = "Remove Image"
        btnRemoveImage.UseVisualStyleBackColor = True
        ' 
        ' btnAddImage
        ' 
        btnAddImage.Location = New Point(440, 24)
        btnAddImage.Name = "btnAddImage"
        btnAddImage.Size = New Size(123, 30)
        btnAddImage.TabIndex = 2
        btnAddImage.Text = "Upload Image"
        btnAddImage.UseVisualStyleBackColor = True
        ' 
        ' PictureBox1
        ' 
        PictureBox1.BorderStyle = BorderStyle.FixedSingle
        PictureBox1.Location = New Point(569, 21)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(219, 228)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.TabIndex = 11
        PictureBox1.TabStop = False
        ' 
        ' txtTableArName
        ' 
        txtTableArName.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtTableArName.Location = New Point(44, 156)
        txtTableArName.Name = "txtTableArName"
        txtTableArName.Size = New Size(227, 30)
        txtTableArName.TabIndex = 1
        ' 
        ' txtTableEnName
        ' 
        txtTableEnName.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtTableEnName.Location = New Point(44, 64)
        txtTableEnName.Name = "txtTableEnName"
        txtTableEnName.Size = New Size(227, 30)
        txtTableEnName.TabIndex = 0
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(44, 129)
        Label3.Name = "Label3"
        Label3.Size = New Size(114, 17)
        Label3.TabIndex = 6
        Label3.Text = "Section Ar Name"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(44, 37)
        Label1.Name = "Label1"
        Label1.Size = New Size(117, 17)
        Label1.TabIndex = 8
        Label1.Text = "Section En Name"
        ' 
        ' frmSectionMaster
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(816, 351)
        Controls.Add(Panel1)
        Controls.Add(GroupBox1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Name = "frmSectionMaster"
        Text = "Section Master"
        Panel1.ResumeLayout(False)
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnKeyBoard As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtTableArName As TextBox
    Friend WithEvents txtTableEnName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnRemoveImage As Button
    Friend WithEvents btnAddImage As Button
End Class
