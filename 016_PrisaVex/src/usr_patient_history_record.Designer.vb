<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_patient_history_record
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txt_complain = New System.Windows.Forms.TextBox()
        Me.txt_plane = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_procedure = New System.Windows.Forms.Button()
        Me.lbl_doctor_name = New System.Windows.Forms.LinkLabel()
        Me.lbl_time = New System.Windows.Forms.LinkLabel()
        Me.lbl_appointment = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lbl_id = New System.Windows.Forms.Label()
        Me.btn_delete = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_complain
        '
        Me.txt_complain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_complain.Location = New System.Drawing.Point(0, 17)
        Me.txt_complain.Multiline = True
        Me.txt_complain.Name = "txt_complain"
        Me.txt_complain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_complain.Size = New System.Drawing.Size(340, 104)
        Me.txt_complain.TabIndex = 0
        '
        'txt_plane
        '
        Me.txt_plane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_plane.Location = New System.Drawing.Point(0, 17)
        Me.txt_plane.Multiline = True
        Me.txt_plane.Name = "txt_plane"
        Me.txt_plane.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_plane.Size = New System.Drawing.Size(420, 104)
        Me.txt_plane.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Patient Complain"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Doctor Plane"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(814, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Dr. Name"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(814, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Time"
        '
        'btn_procedure
        '
        Me.btn_procedure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_procedure.Image = My.Resources.Resources.teethX65
        Me.btn_procedure.Location = New System.Drawing.Point(1062, 8)
        Me.btn_procedure.Name = "btn_procedure"
        Me.btn_procedure.Size = New System.Drawing.Size(94, 113)
        Me.btn_procedure.TabIndex = 6
        Me.btn_procedure.Text = "Procedure"
        Me.btn_procedure.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_procedure.UseVisualStyleBackColor = True
        '
        'lbl_doctor_name
        '
        Me.lbl_doctor_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_doctor_name.AutoSize = True
        Me.lbl_doctor_name.Location = New System.Drawing.Point(911, 44)
        Me.lbl_doctor_name.Name = "lbl_doctor_name"
        Me.lbl_doctor_name.Size = New System.Drawing.Size(20, 17)
        Me.lbl_doctor_name.TabIndex = 7
        Me.lbl_doctor_name.TabStop = True
        Me.lbl_doctor_name.Text = "..."
        '
        'lbl_time
        '
        Me.lbl_time.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_time.AutoSize = True
        Me.lbl_time.Location = New System.Drawing.Point(911, 69)
        Me.lbl_time.Name = "lbl_time"
        Me.lbl_time.Size = New System.Drawing.Size(20, 17)
        Me.lbl_time.TabIndex = 7
        Me.lbl_time.TabStop = True
        Me.lbl_time.Text = "..."
        '
        'lbl_appointment
        '
        Me.lbl_appointment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_appointment.AutoSize = True
        Me.lbl_appointment.Location = New System.Drawing.Point(911, 95)
        Me.lbl_appointment.Name = "lbl_appointment"
        Me.lbl_appointment.Size = New System.Drawing.Size(20, 17)
        Me.lbl_appointment.TabIndex = 9
        Me.lbl_appointment.TabStop = True
        Me.lbl_appointment.Text = "..."
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(814, 95)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 17)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Appointment"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(35, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txt_complain)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txt_plane)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(770, 121)
        Me.SplitContainer1.SplitterDistance = 340
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 10
        '
        'lbl_id
        '
        Me.lbl_id.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_id.AutoSize = True
        Me.lbl_id.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_id.ForeColor = System.Drawing.Color.Blue
        Me.lbl_id.Location = New System.Drawing.Point(826, 10)
        Me.lbl_id.Name = "lbl_id"
        Me.lbl_id.Size = New System.Drawing.Size(24, 25)
        Me.lbl_id.TabIndex = 11
        Me.lbl_id.Text = "0"
        '
        'btn_delete
        '
        Me.btn_delete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_delete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_delete.Image = My.Resources.Resources.delete16
        Me.btn_delete.Location = New System.Drawing.Point(0, 0)
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(26, 130)
        Me.btn_delete.TabIndex = 12
        Me.btn_delete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_delete.UseVisualStyleBackColor = True
        '
        'usr_patient_history_record
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btn_delete)
        Me.Controls.Add(Me.lbl_id)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lbl_appointment)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbl_time)
        Me.Controls.Add(Me.lbl_doctor_name)
        Me.Controls.Add(Me.btn_procedure)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Name = "usr_patient_history_record"
        Me.Size = New System.Drawing.Size(1162, 130)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_complain As TextBox
    Friend WithEvents txt_plane As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btn_procedure As Button
    Friend WithEvents lbl_doctor_name As LinkLabel
    Friend WithEvents lbl_time As LinkLabel
    Friend WithEvents lbl_appointment As LinkLabel
    Friend WithEvents Label5 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents lbl_id As Label
    Friend WithEvents btn_delete As Button
End Class
