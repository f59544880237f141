<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchedualBillSummary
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCompleted = New System.Windows.Forms.Button()
        Me.btnNotReady = New System.Windows.Forms.Button()
        Me.btnNonDelivered = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.CardList1 = New PrisaVex.SchedualBillSummaryCardList()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCompleted)
        Me.GroupBox1.Controls.Add(Me.btnNotReady)
        Me.GroupBox1.Controls.Add(Me.btnNonDelivered)
        Me.GroupBox1.Controls.Add(Me.btnAll)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(909, 103)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'btnCompleted
        '
        Me.btnCompleted.Location = New System.Drawing.Point(382, 58)
        Me.btnCompleted.Name = "btnCompleted"
        Me.btnCompleted.Size = New System.Drawing.Size(116, 28)
        Me.btnCompleted.TabIndex = 6
        Me.btnCompleted.Text = "Completed"
        Me.btnCompleted.UseVisualStyleBackColor = True
        '
        'btnNotReady
        '
        Me.btnNotReady.Location = New System.Drawing.Point(255, 58)
        Me.btnNotReady.Name = "btnNotReady"
        Me.btnNotReady.Size = New System.Drawing.Size(121, 28)
        Me.btnNotReady.TabIndex = 5
        Me.btnNotReady.Text = "Not Ready"
        Me.btnNotReady.UseVisualStyleBackColor = True
        '
        'btnNonDelivered
        '
        Me.btnNonDelivered.Location = New System.Drawing.Point(122, 58)
        Me.btnNonDelivered.Name = "btnNonDelivered"
        Me.btnNonDelivered.Size = New System.Drawing.Size(127, 28)
        Me.btnNonDelivered.TabIndex = 4
        Me.btnNonDelivered.Text = "Non Delivered"
        Me.btnNonDelivered.UseVisualStyleBackColor = True
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(16, 58)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(100, 28)
        Me.btnAll.TabIndex = 3
        Me.btnAll.Text = "All"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Printer
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(688, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(157, 32)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Print Summary"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Received Date تاريخ الاستلام", "Order Date تاريخ الطلب"})
        Me.ComboBox1.Location = New System.Drawing.Point(16, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(360, 33)
        Me.ComboBox1.TabIndex = 1
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(384, 21)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(272, 22)
        Me.DateTimePicker1.TabIndex = 0
        '
        'CardList1
        '
        Me.CardList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CardList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CardList1.Location = New System.Drawing.Point(0, 103)
        Me.CardList1.Name = "CardList1"
        Me.CardList1.SelectedIndex = -1
        Me.CardList1.Size = New System.Drawing.Size(909, 475)
        Me.CardList1.TabIndex = 1
        '
        'frmSchedualBillSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(909, 578)
        Me.Controls.Add(Me.CardList1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmSchedualBillSummary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedual Bill Summary"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents CardList1 As SchedualBillSummaryCardList
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents btnCompleted As Button
    Friend WithEvents btnNotReady As Button
    Friend WithEvents btnNonDelivered As Button
    Friend WithEvents btnAll As Button
End Class
