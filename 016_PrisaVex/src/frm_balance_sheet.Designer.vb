<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_balance_sheet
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.chkMergeCurrentEarnings = New System.Windows.Forms.CheckBox()
        Me.chkIncludePriorBalances = New System.Windows.Forms.CheckBox()
        Me.pnlHTMLViewer = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Controls.Add(Me.chkMergeCurrentEarnings)
        Me.GroupBox1.Controls.Add(Me.chkIncludePriorBalances)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1050, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(524, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From Date"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 80)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(855, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(624, 32)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(273, 22)
        Me.DateTimePicker2.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(935, 69)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 35)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Load Report"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Checked = False
        Me.DateTimePicker1.Location = New System.Drawing.Point(127, 30)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(273, 22)
        Me.DateTimePicker1.TabIndex = 0
        '
        'chkMergeCurrentEarnings
        '
        Me.chkMergeCurrentEarnings.AutoSize = True
        Me.chkMergeCurrentEarnings.Checked = True
        Me.chkMergeCurrentEarnings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMergeCurrentEarnings.Location = New System.Drawing.Point(127, 57)
        Me.chkMergeCurrentEarnings.Name = "chkMergeCurrentEarnings"
        Me.chkMergeCurrentEarnings.Size = New System.Drawing.Size(304, 21)
        Me.chkMergeCurrentEarnings.TabIndex = 4
        Me.chkMergeCurrentEarnings.Text = "Merge Current Earnings Into Equity (RHS)"
        Me.chkMergeCurrentEarnings.UseVisualStyleBackColor = True
        '
        'chkIncludePriorBalances
        '
        Me.chkIncludePriorBalances.AutoSize = True
        Me.chkIncludePriorBalances.Checked = True
        Me.chkIncludePriorBalances.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludePriorBalances.Location = New System.Drawing.Point(448, 57)
        Me.chkIncludePriorBalances.Name = "chkIncludePriorBalances"
        Me.chkIncludePriorBalances.Size = New System.Drawing.Size(289, 21)
        Me.chkIncludePriorBalances.TabIndex = 5
        Me.chkIncludePriorBalances.Text = "As-Of Mode (Include Prior-Year Balances)"
        Me.chkIncludePriorBalances.UseVisualStyleBackColor = True
        '
        'pnlHTMLViewer
        '
        Me.pnlHTMLViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHTMLViewer.Location = New System.Drawing.Point(12, 144)
        Me.pnlHTMLViewer.Name = "pnlHTMLViewer"
        Me.pnlHTMLViewer.Size = New System.Drawing.Size(1050, 503)
        Me.pnlHTMLViewer.TabIndex = 5
        '
        'frm_balance_sheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1074, 659)
        Me.Controls.Add(Me.pnlHTMLViewer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frm_balance_sheet"
        Me.Text = "Balance Sheet"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlHTMLViewer As System.Windows.Forms.Panel
    Friend WithEvents chkMergeCurrentEarnings As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludePriorBalances As System.Windows.Forms.CheckBox
End Class
