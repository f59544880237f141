<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_dental_add_appointment
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doctor_id = New System.Windows.Forms.TextBox()
        Me.txt_doctor_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dt_app_time = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_patient_code = New System.Windows.Forms.TextBox()
        Me.txt_patient_name = New System.Windows.Forms.TextBox()
        Me.btn_find_patient = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_notes = New System.Windows.Forms.TextBox()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Doctor"
        Me.txt_doctor_id.Location = New System.Drawing.Point(108, 12)
        Me.txt_doctor_id.Size = New System.Drawing.Size(80, 20)
        Me.txt_doctor_id.ReadOnly = True
        Me.txt_doctor_name.Location = New System.Drawing.Point(194, 12)
        Me.txt_doctor_name.Size = New System.Drawing.Size(234, 20)
        Me.txt_doctor_name.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Appointment"
        Me.txt_doc_ref.Location = New System.Drawing.Point(108, 40)
        Me.txt_doc_ref.Size = New System.Drawing.Size(120, 20)
        Me.txt_doc_ref.ReadOnly = True
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Time"
        Me.dt_app_time.Location = New System.Drawing.Point(108, 68)
        Me.dt_app_time.Size = New System.Drawing.Size(220, 20)
        Me.dt_app_time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_app_time.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(90, 20)
        Me.Label4.Text = "Patient"
        Me.txt_patient_code.Location = New System.Drawing.Point(108, 96)
        Me.txt_patient_code.Size = New System.Drawing.Size(80, 20)
        Me.txt_patient_name.Location = New System.Drawing.Point(194, 96)
        Me.txt_patient_name.Size = New System.Drawing.Size(200, 20)
        Me.txt_patient_name.ReadOnly = True
        Me.btn_find_patient.Location = New System.Drawing.Point(398, 94)
        Me.btn_find_patient.Size = New System.Drawing.Size(30, 24)
        Me.btn_find_patient.Text = "..."
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(90, 20)
        Me.Label5.Text = "Note"
        Me.txt_notes.Location = New System.Drawing.Point(108, 124)
        Me.txt_notes.Size = New System.Drawing.Size(320, 90)
        Me.txt_notes.Multiline = True
        Me.btn_save.Location = New System.Drawing.Point(222, 236)
        Me.btn_save.Size = New System.Drawing.Size(100, 30)
        Me.btn_save.Text = "Save"
        Me.btn_cancel.Location = New System.Drawing.Point(328, 236)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(440, 280)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_doctor_id, Me.txt_doctor_name, Me.Label2, Me.txt_doc_ref, Me.Label3, Me.dt_app_time, Me.Label4, Me.txt_patient_code, Me.txt_patient_name, Me.btn_find_patient, Me.Label5, Me.txt_notes, Me.btn_save, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Appointment"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doctor_id As System.Windows.Forms.TextBox
    Friend WithEvents txt_doctor_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dt_app_time As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_patient_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_patient_name As System.Windows.Forms.TextBox
    Friend WithEvents btn_find_patient As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_notes As System.Windows.Forms.TextBox
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
