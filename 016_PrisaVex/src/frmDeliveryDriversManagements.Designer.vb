<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeliveryDriversManagements
    Inherits MyFrmStyle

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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvDriverOrders = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTotalNonPaid = New System.Windows.Forms.Label()
        Me.btnUnassign = New System.Windows.Forms.Button()
        Me.cmbStatusFilter = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HeldBillCardList1 = New PrisaVex.HeldBillCardList()
        Me.btnCollectAll = New System.Windows.Forms.Button()
        Me.btnPrintNonPaid = New System.Windows.Forms.Button()
        Me.btnPrintPaid = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnClearDriver = New System.Windows.Forms.Button()
        Me.txtDriver = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnFilterAll = New System.Windows.Forms.Button()
        Me.btnfilterAssined = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvDriverOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 60)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvDriverOrders)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.HeldBillCardList1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer1.Size = New System.Drawing.Size(1098, 537)
        Me.SplitContainer1.SplitterDistance = 537
        Me.SplitContainer1.SplitterWidth = 20
        Me.SplitContainer1.TabIndex = 0
        '
        'dgvDriverOrders
        '
        Me.dgvDriverOrders.AllowUserToAddRows = False
        Me.dgvDriverOrders.AllowUserToDeleteRows = False
        Me.dgvDriverOrders.BackgroundColor = System.Drawing.Color.White
        Me.dgvDriverOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDriverOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDriverOrders.Location = New System.Drawing.Point(0, 88)
        Me.dgvDriverOrders.Name = "dgvDriverOrders"
        Me.dgvDriverOrders.ReadOnly = True
        Me.dgvDriverOrders.RowHeadersWidth = 51
        Me.dgvDriverOrders.RowTemplate.Height = 48
        Me.dgvDriverOrders.Size = New System.Drawing.Size(537, 449)
        Me.dgvDriverOrders.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblTotalNonPaid)
        Me.Panel3.Controls.Add(Me.btnUnassign)
        Me.Panel3.Controls.Add(Me.cmbStatusFilter)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(537, 88)
        Me.Panel3.TabIndex = 0
        '
        'lblTotalNonPaid
        '
        Me.lblTotalNonPaid.AutoSize = True
        Me.lblTotalNonPaid.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotalNonPaid.Location = New System.Drawing.Point(12, 56)
        Me.lblTotalNonPaid.Name = "lblTotalNonPaid"
        Me.lblTotalNonPaid.Size = New System.Drawing.Size(155, 20)
        Me.lblTotalNonPaid.TabIndex = 6
        Me.lblTotalNonPaid.Text = "Total Non Paid: 0"
        '
        'btnUnassign
        '
        Me.btnUnassign.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnassign.Location = New System.Drawing.Point(353, 10)
        Me.btnUnassign.Name = "btnUnassign"
        Me.btnUnassign.Size = New System.Drawing.Size(124, 36)
        Me.btnUnassign.TabIndex = 5
        Me.btnUnassign.Text = "Unassign"
        Me.btnUnassign.UseVisualStyleBackColor = True
        '
        'cmbStatusFilter
        '
        Me.cmbStatusFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatusFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.cmbStatusFilter.FormattingEnabled = True
        Me.cmbStatusFilter.Items.AddRange(New Object() {"All", "Paid", "Non Paid"})
        Me.cmbStatusFilter.Location = New System.Drawing.Point(96, 14)
        Me.cmbStatusFilter.Name = "cmbStatusFilter"
        Me.cmbStatusFilter.Size = New System.Drawing.Size(208, 28)
        Me.cmbStatusFilter.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Filter:"
        '
        'HeldBillCardList1
        '
        Me.HeldBillCardList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeldBillCardList1.Location = New System.Drawing.Point(0, 48)
        Me.HeldBillCardList1.Name = "HeldBillCardList1"
        Me.HeldBillCardList1.Size = New System.Drawing.Size(541, 489)
        Me.HeldBillCardList1.TabIndex = 0
        Me.HeldBillCardList1.Text = "HeldBillCardList1"
        '
        'btnCollectAll
        '
        Me.btnCollectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCollectAll.Location = New System.Drawing.Point(232, 8)
        Me.btnCollectAll.Name = "btnCollectAll"
        Me.btnCollectAll.Size = New System.Drawing.Size(104, 48)
        Me.btnCollectAll.TabIndex = 7
        Me.btnCollectAll.Text = "Pay All"
        Me.btnCollectAll.UseVisualStyleBackColor = True
        '
        'btnPrintNonPaid
        '
        Me.btnPrintNonPaid.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintNonPaid.Location = New System.Drawing.Point(120, 8)
        Me.btnPrintNonPaid.Name = "btnPrintNonPaid"
        Me.btnPrintNonPaid.Size = New System.Drawing.Size(104, 48)
        Me.btnPrintNonPaid.TabIndex = 2
        Me.btnPrintNonPaid.Text = "Print Non Paid"
        Me.btnPrintNonPaid.UseVisualStyleBackColor = True
        '
        'btnPrintPaid
        '
        Me.btnPrintPaid.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPaid.Location = New System.Drawing.Point(8, 8)
        Me.btnPrintPaid.Name = "btnPrintPaid"
        Me.btnPrintPaid.Size = New System.Drawing.Size(104, 48)
        Me.btnPrintPaid.TabIndex = 1
        Me.btnPrintPaid.Text = "Print Paid"
        Me.btnPrintPaid.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(344, 8)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(104, 48)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.btnCollectAll)
        Me.Panel1.Controls.Add(Me.btnPrintPaid)
        Me.Panel1.Controls.Add(Me.btnPrintNonPaid)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 597)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1098, 60)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.btnClearDriver)
        Me.Panel2.Controls.Add(Me.txtDriver)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1098, 60)
        Me.Panel2.TabIndex = 2
        '
        'btnClearDriver
        '
        Me.btnClearDriver.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearDriver.Location = New System.Drawing.Point(456, 6)
        Me.btnClearDriver.Name = "btnClearDriver"
        Me.btnClearDriver.Size = New System.Drawing.Size(112, 48)
        Me.btnClearDriver.TabIndex = 2
        Me.btnClearDriver.Text = "Clear"
        Me.btnClearDriver.UseVisualStyleBackColor = True
        '
        'txtDriver
        '
        Me.txtDriver.AutoSize = True
        Me.txtDriver.BackColor = System.Drawing.Color.Transparent
        Me.txtDriver.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDriver.Location = New System.Drawing.Point(184, 22)
        Me.txtDriver.Name = "txtDriver"
        Me.txtDriver.Size = New System.Drawing.Size(62, 16)
        Me.txtDriver.TabIndex = 1
        Me.txtDriver.Text = "No driver"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = My.Resources.Resources.filefind
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(8, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(160, 48)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Choose Driver"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnFilterAll)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.btnfilterAssined)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(541, 48)
        Me.Panel4.TabIndex = 1
        '
        'btnFilterAll
        '
        Me.btnFilterAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFilterAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilterAll.Location = New System.Drawing.Point(16, 8)
        Me.btnFilterAll.Name = "btnFilterAll"
        Me.btnFilterAll.Size = New System.Drawing.Size(84, 36)
        Me.btnFilterAll.TabIndex = 8
        Me.btnFilterAll.Text = "All"
        Me.btnFilterAll.UseVisualStyleBackColor = True
        '
        'btnfilterAssined
        '
        Me.btnfilterAssined.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnfilterAssined.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnfilterAssined.Location = New System.Drawing.Point(280, 8)
        Me.btnfilterAssined.Name = "btnfilterAssined"
        Me.btnfilterAssined.Size = New System.Drawing.Size(140, 36)
        Me.btnfilterAssined.TabIndex = 6
        Me.btnfilterAssined.Text = "Assigned Orders"
        Me.btnfilterAssined.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(112, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(156, 36)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Non Assigned Orders"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmDeliveryDriversManagements
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1098, 657)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmDeliveryDriversManagements"
        Me.Text = "Delivery Management"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvDriverOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtDriver As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents HeldBillCardList1 As HeldBillCardList
    Friend WithEvents dgvDriverOrders As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnPrintNonPaid As System.Windows.Forms.Button
    Friend WithEvents btnPrintPaid As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnClearDriver As System.Windows.Forms.Button
    Friend WithEvents btnUnassign As System.Windows.Forms.Button
    Friend WithEvents btnCollectAll As System.Windows.Forms.Button
    Friend WithEvents cmbStatusFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTotalNonPaid As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnfilterAssined As System.Windows.Forms.Button
    Friend WithEvents btnFilterAll As System.Windows.Forms.Button
End Class
