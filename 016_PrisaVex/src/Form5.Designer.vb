<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5
    Inherits PrisaVex.MyFrmStyle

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
        Button1 = New Button()
        Label5 = New Label()
        GroupBox2 = New GroupBox()
        dt_nahra_date = New DateTimePicker()
        txt_note = New TextBox()
        Label7 = New Label()
        txt_nahra_comment = New TextBox()
        Label6 = New Label()
        txt_action_taken = New TextBox()
        Label4 = New Label()
        txt_level_of_recall = New TextBox()
        Label3 = New Label()
        txt_recall_reason = New TextBox()
        Label2 = New Label()
        btn_find = New Button()
        lblDeptCodeTo = New Label()
        txt_item_name = New TextBox()
        txt_item_code = New TextBox()
        item_country = New TextBox()
        Label12 = New Label()
        item_descr = New TextBox()
        Label1 = New Label()
        item_manfactory = New TextBox()
        Label11 = New Label()
        batch_no = New TextBox()
        Label10 = New Label()
        TextBox1 = New TextBox()
        Label8 = New Label()
        Label9 = New Label()
        TextBox2 = New TextBox()
        DateTimePicker1 = New DateTimePicker()
        Label13 = New Label()
        TextBox3 = New TextBox()
        Label14 = New Label()
        GroupBox2.SuspendLayout()
        SuspendLayout()
        ' 
        ' Button1
        ' 
        Button1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Button1.Location = New Point(765, 424)
        Button1.Name = "Button1"
        Button1.Size = New Size(89, 29)
        Button1.TabIndex = 98
        Button1.Text = "Save"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(22, 313)
        Label5.Name = "Label5"
        Label5.Size = New Size(103, 13)
        Label5.TabIndex = 5
        Label5.Text = "Inform NAHRA Date"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox2.Controls.Add(TextBox3)
        GroupBox2.Controls.Add(Label14)
        GroupBox2.Controls.Add(TextBox2)
        GroupBox2.Controls.Add(Label9)
        GroupBox2.Controls.Add(TextBox1)
        GroupBox2.Controls.Add(Label8)
        GroupBox2.Controls.Add(btn_find)
        GroupBox2.Controls.Add(lblDeptCodeTo)
        GroupBox2.Controls.Add(txt_item_name)
        GroupBox2.Controls.Add(txt_item_code)
        GroupBox2.Controls.Add(item_country)
        GroupBox2.Controls.Add(Label12)
        GroupBox2.Controls.Add(item_descr)
        GroupBox2.Controls.Add(Label1)
        GroupBox2.Controls.Add(item_manfactory)
        GroupBox2.Controls.Add(Label11)
        GroupBox2.Controls.Add(batch_no)
        GroupBox2.Controls.Add(Label10)
        GroupBox2.Controls.Add(Label13)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Controls.Add(DateTimePicker1)
        GroupBox2.Controls.Add(dt_nahra_date)
        GroupBox2.Controls.Add(txt_note)
        GroupBox2.Controls.Add(Label7)
        GroupBox2.Controls.Add(txt_nahra_comment)
        GroupBox2.Controls.Add(Label6)
        GroupBox2.Controls.Add(txt_action_taken)
        GroupBox2.Controls.Add(Label4)
        GroupBox2.Controls.Add(txt_level_of_recall)
        GroupBox2.Controls.Add(Label3)
        GroupBox2.Controls.Add(txt_recall_reason)
        GroupBox2.Controls.Add(Label2)
        GroupBox2.Location = New Point(12, 12)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(842, 406)
        GroupBox2.TabIndex = 97
        GroupBox2.TabStop = False
        GroupBox2.Text = "Other Information"
        ' 
        ' dt_nahra_date
        ' 
        dt_nahra_date.Location = New Point(144, 309)
        dt_nahra_date.Name = "dt_nahra_date"
        dt_nahra_date.Size = New Size(214, 20)
        dt_nahra_date.TabIndex = 4
        ' 
        ' txt_note
        ' 
        txt_note.Location = New Point(144, 361)
        txt_note.Name = "txt_note"
        txt_note.Size = New Size(683, 20)
        txt_note.TabIndex = 3
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(22, 365)
        Label7.Name = "Label7"
        Label7.Size = New Size(30, 13)
        Label7.TabIndex = 2
        Label7.Text = "Note"
        ' 
        ' txt_nahra_comment
        ' 
        txt_nahra_comment.Location = New Point(144, 335)
        txt_nahra_comment.Name = "txt_nahra_comment"
        txt_nahra_comment.Size = New Size(683, 20)
        txt_nahra_comment.TabIndex = 3
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(22, 339)
        Label6.Name = "Label6"
        Label6.Size = New Size(90, 13)
        Label6.TabIndex = 2
        Label6.Text = "NAHRA Comment"
        ' 
        ' txt_action_taken
        ' 
        txt_action_taken.Location = New Point(144, 283)
        txt_action_taken.Name = "txt_action_taken"
        txt_action_taken.Size = New Size(683, 20)
        txt_action_taken.TabIndex = 3
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(22, 287)
        Label4.Name = "Label4"
        Label4.Size = New Size(69, 13)
        Label4.TabIndex = 2
        Label4.Text = "Action Taken"
        ' 
        ' txt_level_of_recall
        ' 
        txt_level_of_recall.Location = New Point(144, 257)
        txt_level_of_recall.Name = "txt_level_of_recall"
        txt_level_of_recall.Size = New Size(683, 20)
        txt_level_of_recall.TabIndex = 3
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(22, 261)
        Label3.Name = "Label3"
        Label3.Size = New Size(78, 13)
        Label3.TabIndex = 2
        Label3.Text = "Levle Of Recall"
        ' 
        ' txt_recall_reason
        ' 
        txt_recall_reason.Location = New Point(144, 231)
        txt_recall_reason.Name = "txt_recall_reason"
        txt_recall_reason.Size = New Size(683, 20)
        txt_recall_reason.TabIndex = 1
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(22, 235)
        Label2.Name = "Label2"
        Label2.Size = New Size(63, 13)
        Label2.TabIndex = 0
        Label2.Text = "Call Reason"
        ' 
        ' btn_find
        ' 
        btn_find.BackgroundImageLayout = ImageLayout.Stretch
        btn_find.Image = My.Resources.Resources.icons8_search_16
        btn_find.Location = New Point(521, 147)
        btn_find.Name = "btn_find"
        btn_find.Size = New Size(36, 24)
        btn_find.TabIndex = 134
        btn_find.UseVisualStyleBackColor = True
        ' 
        ' lblDeptCodeTo
        ' 
        lblDeptCodeTo.AutoSize = True
        lblDeptCodeTo.Location = New Point(22, 153)
        lblDeptCodeTo.Name = "lblDeptCodeTo"
        lblDeptCodeTo.Size = New Size(58, 13)
        lblDeptCodeTo.TabIndex = 132
        lblDeptCodeTo.Text = "Item Serial"
        ' 
        ' txt_item_name
        ' 
        txt_item_name.Location = New Point(260, 149)
        txt_item_name.Name = "txt_item_name"
        txt_item_name.ReadOnly = True
        txt_item_name.Size = New Size(260, 20)
        txt_item_name.TabIndex = 133
        txt_item_name.Text = " "
        ' 
        ' txt_item_code
        ' 
        txt_item_code.Location = New Point(144, 149)
        txt_item_code.Name = "txt_item_code"
        txt_item_code.ReadOnly = True
        txt_item_code.Size = New Size(114, 20)
        txt_item_code.TabIndex = 131
        ' 
        ' item_country
        ' 
        item_country.Location = New Point(521, 201)
        item_country.Name = "item_country"
        item_country.ReadOnly = True
        item_country.Size = New Size(214, 20)
        item_country.TabIndex = 127
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(399, 204)
        Label12.Name = "Label12"
        Label12.Size = New Size(71, 13)
        Label12.TabIndex = 123
        Label12.Text = "Item Country"
        ' 
        ' item_descr
        ' 
        item_descr.Location = New Point(144, 123)
        item_descr.Name = "item_descr"
        item_descr.ReadOnly = True
        item_descr.Size = New Size(683, 20)
        item_descr.TabIndex = 128
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(22, 127)
        Label1.Name = "Label1"
        Label1.Size = New Size(85, 13)
        Label1.TabIndex = 124
        Label1.Text = "Item Description"
        ' 
        ' item_manfactory
        ' 
        item_manfactory.Location = New Point(144, 201)
        item_manfactory.Name = "item_manfactory"
        item_manfactory.ReadOnly = True
        item_manfactory.Size = New Size(214, 20)
        item_manfactory.TabIndex = 129
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(22, 205)
        Label11.Name = "Label11"
        Label11.Size = New Size(93, 13)
        Label11.TabIndex = 125
        Label11.Text = "Item Manufactory"
        ' 
        ' batch_no
        ' 
        batch_no.Location = New Point(144, 97)
        batch_no.Name = "batch_no"
        batch_no.ReadOnly = True
        batch_no.Size = New Size(214, 20)
        batch_no.TabIndex = 130
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(22, 101)
        Label10.Name = "Label10"
        Label10.Size = New Size(54, 13)
        Label10.TabIndex = 126
        Label10.Text = "Batch No."
        ' 
        ' TextBox1
        ' 
        TextBox1.Location = New Point(144, 19)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(214, 20)
        TextBox1.TabIndex = 136
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(22, 23)
        Label8.Name = "Label8"
        Label8.Size = New Size(55, 13)
        Label8.TabIndex = 135
        Label8.Text = "Recall No."
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(22, 49)
        Label9.Name = "Label9"
        Label9.Size = New Size(77, 13)
        Label9.TabIndex = 135
        Label9.Text = "Medical Device"
        ' 
        ' TextBox2
        ' 
        TextBox2.Location = New Point(144, 45)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(214, 20)
        TextBox2.TabIndex = 136
        ' 
        ' DateTimePicker1
        ' 
        DateTimePicker1.Location = New Point(144, 71)
        DateTimePicker1.Name = "DateTimePicker1"
        DateTimePicker1.Size = New Size(214, 20)
        DateTimePicker1.TabIndex = 4
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(22, 75)
        Label13.Name = "Label13"
        Label13.Size = New Size(67, 13)
        Label13.TabIndex = 5
        Label13.Text = "Date Of FSN"
        ' 
        ' TextBox3
        ' 
        TextBox3.Location = New Point(144, 175)
        TextBox3.Name = "TextBox3"
        TextBox3.Size = New Size(114, 20)
        TextBox3.TabIndex = 138
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(22, 179)
        Label14.Name = "Label14"
        Label14.Size = New Size(25, 13)
        Label14.TabIndex = 137
        Label14.Text = "Qty"
        ' 
        ' Form5
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(866, 465)
        Controls.Add(Button1)
        Controls.Add(GroupBox2)
        Name = "Form5"
        Text = "Record Of Recall"
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents dt_nahra_date As DateTimePicker
    Friend WithEvents txt_note As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txt_nahra_comment As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_action_taken As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_level_of_recall As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_recall_reason As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btn_find As Button
    Friend WithEvents lblDeptCodeTo As Label
    Friend WithEvents txt_item_name As TextBox
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents item_country As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents item_descr As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents item_manfactory As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents batch_no As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label14 As Label
End Class
