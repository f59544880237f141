<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSplitBillCard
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
        Me.pnlSummary = New System.Windows.Forms.Panel()
        Me.txtBillName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTotalAmount = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlTransactionsCard = New System.Windows.Forms.Panel()
        Me.pnlSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSummary
        '
        Me.pnlSummary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSummary.Controls.Add(Me.txtBillName)
        Me.pnlSummary.Controls.Add(Me.Label3)
        Me.pnlSummary.Controls.Add(Me.lblTotalAmount)
        Me.pnlSummary.Controls.Add(Me.Label1)
        Me.pnlSummary.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSummary.Location = New System.Drawing.Point(0, 348)
        Me.pnlSummary.Name = "pnlSummary"
        Me.pnlSummary.Size = New System.Drawing.Size(584, 53)
        Me.pnlSummary.TabIndex = 0
        '
        'txtBillName
        '
        Me.txtBillName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBillName.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBillName.Location = New System.Drawing.Point(428, 13)
        Me.txtBillName.Name = "txtBillName"
        Me.txtBillName.Size = New System.Drawing.Size(149, 32)
        Me.txtBillName.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(326, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Person Name"
        '
        'lblTotalAmount
        '
        Me.lblTotalAmount.AutoSize = True
        Me.lblTotalAmount.Location = New System.Drawing.Point(114, 21)
        Me.lblTotalAmount.Name = "lblTotalAmount"
        Me.lblTotalAmount.Size = New System.Drawing.Size(28, 17)
        Me.lblTotalAmount.TabIndex = 1
        Me.lblTotalAmount.Text = "0.0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Total Amount"
        '
        'pnlTransactionsCard
        '
        Me.pnlTransactionsCard.BackColor = System.Drawing.Color.White
        Me.pnlTransactionsCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTransactionsCard.Location = New System.Drawing.Point(0, 0)
        Me.pnlTransactionsCard.Name = "pnlTransactionsCard"
        Me.pnlTransactionsCard.Size = New System.Drawing.Size(584, 348)
        Me.pnlTransactionsCard.TabIndex = 1
        '
        'ucSplitBillCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlTransactionsCard)
        Me.Controls.Add(Me.pnlSummary)
        Me.Name = "ucSplitBillCard"
        Me.Size = New System.Drawing.Size(584, 401)
        Me.pnlSummary.ResumeLayout(False)
        Me.pnlSummary.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSummary As Panel
    Friend WithEvents txtBillName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblTotalAmount As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlTransactionsCard As Panel
End Class
