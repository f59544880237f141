<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStepsGradeMatrixMstr
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvGradeStepsSalDetails = New System.Windows.Forms.DataGridView()
        Me.txtgridItemCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtgridDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtgridItemGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtgridUOM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtgridQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvGradeStepsSalDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvGradeStepsSalDetails)
        Me.GroupBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupBox1.Location = New System.Drawing.Point(32, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(736, 313)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Item Details"
        Me.GroupBox1.UseCompatibleTextRendering = True
        '
        'dgvGradeStepsSalDetails
        '
        Me.dgvGradeStepsSalDetails.AllowDrop = True
        Me.dgvGradeStepsSalDetails.AllowUserToOrderColumns = True
        Me.dgvGradeStepsSalDetails.AllowUserToResizeColumns = False
        Me.dgvGradeStepsSalDetails.AllowUserToResizeRows = False
        Me.dgvGradeStepsSalDetails.BackgroundColor = System.Drawing.Color.Gray
        Me.dgvGradeStepsSalDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvGradeStepsSalDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGradeStepsSalDetails.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtgridItemCode, Me.txtgridDescription, Me.txtgridItemGroup, Me.txtgridUOM, Me.txtgridQty})
        Me.dgvGradeStepsSalDetails.Location = New System.Drawing.Point(12, 19)
        Me.dgvGradeStepsSalDetails.Name = "dgvGradeStepsSalDetails"
        Me.dgvGradeStepsSalDetails.ReadOnly = True
        Me.dgvGradeStepsSalDetails.RowHeadersWidth = 50
        Me.dgvGradeStepsSalDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvGradeStepsSalDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvGradeStepsSalDetails.Size = New System.Drawing.Size(724, 288)
        Me.dgvGradeStepsSalDetails.TabIndex = 7
        '
        'txtgridItemCode
        '
        Me.txtgridItemCode.HeaderText = "Grade/Steps"
        Me.txtgridItemCode.Name = "txtgridItemCode"
        Me.txtgridItemCode.ReadOnly = True
        Me.txtgridItemCode.Width = 120
        '
        'txtgridDescription
        '
        Me.txtgridDescription.HeaderText = "1"
        Me.txtgridDescription.Name = "txtgridDescription"
        Me.txtgridDescription.ReadOnly = True
        '
        'txtgridItemGroup
        '
        Me.txtgridItemGroup.HeaderText = "2"
        Me.txtgridItemGroup.Name = "txtgridItemGroup"
        Me.txtgridItemGroup.ReadOnly = True
        Me.txtgridItemGroup.Width = 120
        '
        'txtgridUOM
        '
        Me.txtgridUOM.HeaderText = "3"
        Me.txtgridUOM.Name = "txtgridUOM"
        Me.txtgridUOM.ReadOnly = True
        Me.txtgridUOM.Width = 60
        '
        'txtgridQty
        '
        Me.txtgridQty.HeaderText = "4"
        Me.txtgridQty.Name = "txtgridQty"
        Me.txtgridQty.ReadOnly = True
        Me.txtgridQty.Width = 60
        '
        'frmStepsGradeMatrixMstr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(825, 686)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStepsGradeMatrixMstr"
        Me.Text = "Grade/Steps Matrix Master"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvGradeStepsSalDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dgvGradeStepsSalDetails As DataGridView
    Friend WithEvents txtgridItemCode As DataGridViewTextBoxColumn
    Friend WithEvents txtgridDescription As DataGridViewTextBoxColumn
    Friend WithEvents txtgridItemGroup As DataGridViewTextBoxColumn
    Friend WithEvents txtgridUOM As DataGridViewTextBoxColumn
    Friend WithEvents txtgridQty As DataGridViewTextBoxColumn
End Class
