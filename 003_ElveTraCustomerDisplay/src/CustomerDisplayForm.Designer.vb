<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CustomerDisplayForm
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.tableRoot = New System.Windows.Forms.TableLayoutPanel()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.lblLine1 = New System.Windows.Forms.Label()
		Me.lblLine2 = New System.Windows.Forms.Label()
		Me.lblFooter = New System.Windows.Forms.Label()
		Me.tableRoot.SuspendLayout()
		Me.SuspendLayout()
		'
		'tableRoot
		'
		Me.tableRoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer))
		Me.tableRoot.ColumnCount = 1
		Me.tableRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tableRoot.Controls.Add(Me.lblTitle, 0, 0)
		Me.tableRoot.Controls.Add(Me.lblLine1, 0, 1)
		Me.tableRoot.Controls.Add(Me.lblLine2, 0, 2)
		Me.tableRoot.Controls.Add(Me.lblFooter, 0, 3)
		Me.tableRoot.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tableRoot.Location = New System.Drawing.Point(0, 0)
		Me.tableRoot.Name = "tableRoot"
		Me.tableRoot.Padding = New System.Windows.Forms.Padding(36, 28, 36, 28)
		Me.tableRoot.RowCount = 4
		Me.tableRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
		Me.tableRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
		Me.tableRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
		Me.tableRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
		Me.tableRoot.Size = New System.Drawing.Size(900, 520)
		Me.tableRoot.TabIndex = 0
		'
		'lblTitle
		'
		Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 28.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.MediumSeaGreen
		Me.lblTitle.Location = New System.Drawing.Point(39, 28)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.Size = New System.Drawing.Size(822, 92)
		Me.lblTitle.TabIndex = 0
		Me.lblTitle.Text = "WELCOME"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblLine1
		'
		Me.lblLine1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblLine1.Font = New System.Drawing.Font("Segoe UI", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLine1.ForeColor = System.Drawing.Color.White
		Me.lblLine1.Location = New System.Drawing.Point(39, 120)
		Me.lblLine1.Name = "lblLine1"
		Me.lblLine1.Size = New System.Drawing.Size(822, 153)
		Me.lblLine1.TabIndex = 1
		Me.lblLine1.Text = "0.000 BD"
		Me.lblLine1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblLine2
		'
		Me.lblLine2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblLine2.Font = New System.Drawing.Font("Segoe UI", 42.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLine2.ForeColor = System.Drawing.Color.White
		Me.lblLine2.Location = New System.Drawing.Point(39, 273)
		Me.lblLine2.Name = "lblLine2"
		Me.lblLine2.Size = New System.Drawing.Size(822, 148)
		Me.lblLine2.TabIndex = 2
		Me.lblLine2.Text = "TOTAL"
		Me.lblLine2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblFooter
		'
		Me.lblFooter.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblFooter.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFooter.ForeColor = System.Drawing.Color.Silver
		Me.lblFooter.Location = New System.Drawing.Point(39, 421)
		Me.lblFooter.Name = "lblFooter"
		Me.lblFooter.Size = New System.Drawing.Size(822, 71)
		Me.lblFooter.TabIndex = 3
		Me.lblFooter.Text = "Thank you for shopping"
		Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'CustomerDisplayForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(900, 520)
		Me.Controls.Add(Me.tableRoot)
		Me.Name = "CustomerDisplayForm"
		Me.Text = "Customer Display"
		Me.tableRoot.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents tableRoot As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents lblTitle As System.Windows.Forms.Label
	Friend WithEvents lblLine1 As System.Windows.Forms.Label
	Friend WithEvents lblLine2 As System.Windows.Forms.Label
	Friend WithEvents lblFooter As System.Windows.Forms.Label

End Class
