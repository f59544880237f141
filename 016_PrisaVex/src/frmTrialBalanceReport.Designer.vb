<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrialBalanceReport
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dtToDate = New System.Windows.Forms.DateTimePicker()
        Me.dtFromdate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnLoadReport = New System.Windows.Forms.Button()
        Me.pnlHTMLViewer = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.dtToDate)
        Me.Panel1.Controls.Add(Me.dtFromdate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnLoadReport)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1049, 72)
        Me.Panel1.TabIndex = 0
        '
        'dtToDate
        '
        Me.dtToDate.Location = New System.Drawing.Point(472, 24)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.Size = New System.Drawing.Size(258, 22)
        Me.dtToDate.TabIndex = 4
        '
        'dtFromdate
        '
        Me.dtFromdate.Location = New System.Drawing.Point(96, 24)
        Me.dtFromdate.Name = "dtFromdate"
        Me.dtFromdate.Size = New System.Drawing.Size(258, 22)
        Me.dtFromdate.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(400, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(16, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From Date"
        '
        'btnLoadReport
        '
        Me.btnLoadReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadReport.Location = New System.Drawing.Point(923, 16)
        Me.btnLoadReport.Name = "btnLoadReport"
        Me.btnLoadReport.Size = New System.Drawing.Size(96, 32)
        Me.btnLoadReport.TabIndex = 0
        Me.btnLoadReport.Text = "Load Report"
        Me.btnLoadReport.UseVisualStyleBackColor = True
        '
        'pnlHTMLViewer
        '
        Me.pnlHTMLViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHTMLViewer.Location = New System.Drawing.Point(0, 72)
        Me.pnlHTMLViewer.Name = "pnlHTMLViewer"
        Me.pnlHTMLViewer.Size = New System.Drawing.Size(1049, 544)
        Me.pnlHTMLViewer.TabIndex = 1
        '
        'frmTrialBalanceReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1049, 616)
        Me.Controls.Add(Me.pnlHTMLViewer)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmTrialBalanceReport"
        Me.Text = "Trial Balance Report"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlHTMLViewer As Panel
    Friend WithEvents btnLoadReport As Button
    Friend WithEvents dtToDate As DateTimePicker
    Friend WithEvents dtFromdate As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
