<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pop_find_item_batches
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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel
        Me.headerLayout = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtScanBatch = New System.Windows.Forms.TextBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.footerLayout = New System.Windows.Forms.TableLayoutPanel
        Me.cancelPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.btn_cancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.okPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.btn_ok = New System.Windows.Forms.Button
        Me.mainLayout.SuspendLayout()
        Me.headerLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.footerLayout.SuspendLayout()
        Me.cancelPanel.SuspendLayout()
        Me.okPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.headerLayout, 0, 0)
        Me.mainLayout.Controls.Add(Me.DataGridView1, 0, 1)
        Me.mainLayout.Controls.Add(Me.footerLayout, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(16, 15, 16, 15)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 71.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1013, 566)
        Me.mainLayout.TabIndex = 0
        '
        'headerLayout
        '
        Me.headerLayout.ColumnCount = 4
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.0!))
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.headerLayout.Controls.Add(Me.Label1, 0, 0)
        Me.headerLayout.Controls.Add(Me.TextBox1, 1, 0)
        Me.headerLayout.Controls.Add(Me.Label2, 0, 1)
        Me.headerLayout.Controls.Add(Me.TextBox2, 1, 1)
        Me.headerLayout.Controls.Add(Me.Label4, 2, 1)
        Me.headerLayout.Controls.Add(Me.txtScanBatch, 3, 1)
        Me.headerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerLayout.Location = New System.Drawing.Point(16, 15)
        Me.headerLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.headerLayout.Name = "headerLayout"
        Me.headerLayout.RowCount = 2
        Me.headerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.headerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.headerLayout.Size = New System.Drawing.Size(981, 96)
        Me.headerLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 42)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Item Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.headerLayout.SetColumnSpan(Me.TextBox1, 3)
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(132, 7)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 7, 0, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(849, 22)
        Me.TextBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 42)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 54)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "On Hand"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox2.Location = New System.Drawing.Point(132, 49)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 7, 21, 6)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(352, 22)
        Me.TextBox2.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(509, 42)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 54)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Scan / Batch"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtScanBatch
        '
        Me.txtScanBatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScanBatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtScanBatch.Location = New System.Drawing.Point(637, 49)
        Me.txtScanBatch.Margin = New System.Windows.Forms.Padding(4, 7, 0, 6)
        Me.txtScanBatch.Name = "txtScanBatch"
        Me.txtScanBatch.Size = New System.Drawing.Size(344, 22)
        Me.txtScanBatch.TabIndex = 5
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(16, 118)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0, 7, 0, 10)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 28
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(981, 352)
        Me.DataGridView1.TabIndex = 1
        '
        'footerLayout
        '
        Me.footerLayout.ColumnCount = 3
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.footerLayout.Controls.Add(Me.cancelPanel, 0, 0)
        Me.footerLayout.Controls.Add(Me.Label3, 1, 0)
        Me.footerLayout.Controls.Add(Me.okPanel, 2, 0)
        Me.footerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.footerLayout.Location = New System.Drawing.Point(16, 480)
        Me.footerLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.footerLayout.Name = "footerLayout"
        Me.footerLayout.RowCount = 1
        Me.footerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.Size = New System.Drawing.Size(981, 71)
        Me.footerLayout.TabIndex = 2
        '
        'cancelPanel
        '
        Me.cancelPanel.Controls.Add(Me.btn_cancel)
        Me.cancelPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cancelPanel.Location = New System.Drawing.Point(0, 0)
        Me.cancelPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.cancelPanel.Name = "cancelPanel"
        Me.cancelPanel.Padding = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.cancelPanel.Size = New System.Drawing.Size(144, 71)
        Me.cancelPanel.TabIndex = 0
        Me.cancelPanel.WrapContents = False
        '
        'btn_cancel
        '
        Me.btn_cancel.BackColor = System.Drawing.Color.White
        Me.btn_cancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(193, Byte), Integer))
        Me.btn_cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_cancel.Location = New System.Drawing.Point(0, 12)
        Me.btn_cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(123, 44)
        Me.btn_cancel.TabIndex = 0
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.Label3.Image = Global.PrisaVex.My.Resources.Resources.icons8_info_popup_32
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(155, 10)
        Me.Label3.Margin = New System.Windows.Forms.Padding(11, 10, 11, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(53, 0, 11, 0)
        Me.Label3.Size = New System.Drawing.Size(671, 51)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Red rows mean expired items."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'okPanel
        '
        Me.okPanel.Controls.Add(Me.btn_ok)
        Me.okPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.okPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.okPanel.Location = New System.Drawing.Point(837, 0)
        Me.okPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.okPanel.Name = "okPanel"
        Me.okPanel.Padding = New System.Windows.Forms.Padding(0, 12, 11, 0)
        Me.okPanel.Size = New System.Drawing.Size(144, 71)
        Me.okPanel.TabIndex = 2
        Me.okPanel.WrapContents = False
        '
        'btn_ok
        '
        Me.btn_ok.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btn_ok.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.btn_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ok.ForeColor = System.Drawing.Color.White
        Me.btn_ok.Location = New System.Drawing.Point(10, 12)
        Me.btn_ok.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(123, 44)
        Me.btn_ok.TabIndex = 0
        Me.btn_ok.Text = "Ok"
        Me.btn_ok.UseVisualStyleBackColor = False
        '
        'pop_find_item_batches
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 566)
        Me.Controls.Add(Me.mainLayout)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(847, 506)
        Me.Name = "pop_find_item_batches"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Expiry Item Batch Ref."
        Me.mainLayout.ResumeLayout(False)
        Me.headerLayout.ResumeLayout(False)
        Me.headerLayout.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.footerLayout.ResumeLayout(False)
        Me.cancelPanel.ResumeLayout(False)
        Me.okPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents headerLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtScanBatch As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents footerLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cancelPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents okPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
