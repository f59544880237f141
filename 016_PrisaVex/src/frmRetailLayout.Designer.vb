<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRetailLayout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        pnlHeader = New Panel()
        btnRestaurantMode = New Button()
        btnRetailMode = New Button()
        lblModeValue = New Label()
        lblModeCaption = New Label()
        lblScreenTitle = New Label()
        btnOrderMode = New Button()
        pnlOrderLines = New Panel()
        pnlOrderHeader = New Panel()
        Usr_pos_shortcut1 = New usr_pos_shortcut()
        SplitContainer1 = New SplitContainer()
        PosFunctionKeys1 = New POSFunctionKeys()
        SplitContainer2 = New SplitContainer()
        SplitContainer3 = New SplitContainer()
        pnlHeader.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        CType(SplitContainer2, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer2.Panel1.SuspendLayout()
        SplitContainer2.Panel2.SuspendLayout()
        SplitContainer2.SuspendLayout()
        CType(SplitContainer3, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer3.Panel1.SuspendLayout()
        SplitContainer3.Panel2.SuspendLayout()
        SplitContainer3.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlHeader
        ' 
        pnlHeader.BackColor = Color.FromArgb(CByte(34), CByte(45), CByte(62))
        pnlHeader.Controls.Add(btnOrderMode)
        pnlHeader.Controls.Add(btnRestaurantMode)
        pnlHeader.Controls.Add(btnRetailMode)
        pnlHeader.Controls.Add(lblModeValue)
        pnlHeader.Controls.Add(lblModeCaption)
        pnlHeader.Controls.Add(lblScreenTitle)
        pnlHeader.Dock = DockStyle.Top
        pnlHeader.Location = New Point(0, 0)
        pnlHeader.Name = "pnlHeader"
        pnlHeader.Padding = New Padding(12)
        pnlHeader.Size = New Size(1253, 82)
        pnlHeader.TabIndex = 1
        ' 
        ' btnRestaurantMode
        ' 
        btnRestaurantMode.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnRestaurantMode.FlatStyle = FlatStyle.Flat
        btnRestaurantMode.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnRestaurantMode.ForeColor = Color.White
        btnRestaurantMode.Location = New Point(996, 33)
        btnRestaurantMode.Name = "btnRestaurantMode"
        btnRestaurantMode.Size = New Size(118, 36)
        btnRestaurantMode.TabIndex = 4
        btnRestaurantMode.Text = "Restaurant"
        btnRestaurantMode.UseVisualStyleBackColor = True
        ' 
        ' btnRetailMode
        ' 
        btnRetailMode.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnRetailMode.FlatStyle = FlatStyle.Flat
        btnRetailMode.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnRetailMode.ForeColor = Color.White
        btnRetailMode.Location = New Point(872, 33)
        btnRetailMode.Name = "btnRetailMode"
        btnRetailMode.Size = New Size(118, 36)
        btnRetailMode.TabIndex = 3
        btnRetailMode.Text = "Retail"
        btnRetailMode.UseVisualStyleBackColor = True
        ' 
        ' lblModeValue
        ' 
        lblModeValue.AutoSize = True
        lblModeValue.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        lblModeValue.ForeColor = Color.FromArgb(CByte(120), CByte(212), CByte(255))
        lblModeValue.Location = New Point(120, 48)
        lblModeValue.Name = "lblModeValue"
        lblModeValue.Size = New Size(56, 23)
        lblModeValue.TabIndex = 2
        lblModeValue.Text = "Retail"
        ' 
        ' lblModeCaption
        ' 
        lblModeCaption.AutoSize = True
        lblModeCaption.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        lblModeCaption.ForeColor = Color.Gainsboro
        lblModeCaption.Location = New Point(17, 50)
        lblModeCaption.Name = "lblModeCaption"
        lblModeCaption.Size = New Size(122, 20)
        lblModeCaption.TabIndex = 1
        lblModeCaption.Text = "Current Layout :"
        ' 
        ' lblScreenTitle
        ' 
        lblScreenTitle.AutoSize = True
        lblScreenTitle.Font = New Font("Segoe UI", 16F, FontStyle.Bold)
        lblScreenTitle.ForeColor = Color.White
        lblScreenTitle.Location = New Point(14, 15)
        lblScreenTitle.Name = "lblScreenTitle"
        lblScreenTitle.Size = New Size(261, 37)
        lblScreenTitle.TabIndex = 0
        lblScreenTitle.Text = "New POS Template"
        ' 
        ' btnOrderMode
        ' 
        btnOrderMode.Location = New Point(1120, 8)
        btnOrderMode.Name = "btnOrderMode"
        btnOrderMode.Size = New Size(128, 64)
        btnOrderMode.TabIndex = 5
        btnOrderMode.Text = "Button1"
        btnOrderMode.UseVisualStyleBackColor = True
        ' 
        ' pnlOrderLines
        ' 
        pnlOrderLines.BackColor = Color.White
        pnlOrderLines.Dock = DockStyle.Fill
        pnlOrderLines.Location = New Point(0, 0)
        pnlOrderLines.Name = "pnlOrderLines"
        pnlOrderLines.Size = New Size(991, 263)
        pnlOrderLines.TabIndex = 2
        ' 
        ' pnlOrderHeader
        ' 
        pnlOrderHeader.BackColor = Color.FromArgb(CByte(224), CByte(224), CByte(224))
        pnlOrderHeader.Dock = DockStyle.Fill
        pnlOrderHeader.Location = New Point(0, 0)
        pnlOrderHeader.Name = "pnlOrderHeader"
        pnlOrderHeader.Size = New Size(247, 263)
        pnlOrderHeader.TabIndex = 3
        ' 
        ' Usr_pos_shortcut1
        ' 
        Usr_pos_shortcut1.Dock = DockStyle.Fill
        Usr_pos_shortcut1.IsEditMode = False
        Usr_pos_shortcut1.Location = New Point(0, 0)
        Usr_pos_shortcut1.Margin = New Padding(4)
        Usr_pos_shortcut1.Name = "Usr_pos_shortcut1"
        Usr_pos_shortcut1.price_list = ""
        Usr_pos_shortcut1.Size = New Size(845, 249)
        Usr_pos_shortcut1.TabIndex = 4
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Location = New Point(0, 0)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(Usr_pos_shortcut1)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(PosFunctionKeys1)
        SplitContainer1.Size = New Size(1253, 249)
        SplitContainer1.SplitterDistance = 845
        SplitContainer1.SplitterWidth = 15
        SplitContainer1.TabIndex = 5
        ' 
        ' PosFunctionKeys1
        ' 
        PosFunctionKeys1.BackColor = Color.FromArgb(CByte(240), CByte(244), CByte(248))
        PosFunctionKeys1.Dock = DockStyle.Fill
        PosFunctionKeys1.Location = New Point(0, 0)
        PosFunctionKeys1.Name = "PosFunctionKeys1"
        PosFunctionKeys1.Size = New Size(393, 249)
        PosFunctionKeys1.TabIndex = 0
        ' 
        ' SplitContainer2
        ' 
        SplitContainer2.Dock = DockStyle.Fill
        SplitContainer2.Location = New Point(0, 0)
        SplitContainer2.Name = "SplitContainer2"
        ' 
        ' SplitContainer2.Panel1
        ' 
        SplitContainer2.Panel1.Controls.Add(pnlOrderLines)
        ' 
        ' SplitContainer2.Panel2
        ' 
        SplitContainer2.Panel2.Controls.Add(pnlOrderHeader)
        SplitContainer2.Size = New Size(1253, 263)
        SplitContainer2.SplitterDistance = 991
        SplitContainer2.SplitterWidth = 15
        SplitContainer2.TabIndex = 6
        ' 
        ' SplitContainer3
        ' 
        SplitContainer3.Dock = DockStyle.Fill
        SplitContainer3.Location = New Point(0, 82)
        SplitContainer3.Name = "SplitContainer3"
        SplitContainer3.Orientation = Orientation.Horizontal
        ' 
        ' SplitContainer3.Panel1
        ' 
        SplitContainer3.Panel1.Controls.Add(SplitContainer2)
        ' 
        ' SplitContainer3.Panel2
        ' 
        SplitContainer3.Panel2.Controls.Add(SplitContainer1)
        SplitContainer3.Size = New Size(1253, 527)
        SplitContainer3.SplitterDistance = 263
        SplitContainer3.SplitterWidth = 15
        SplitContainer3.TabIndex = 7
        ' 
        ' frmRetailLayout
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1253, 609)
        Controls.Add(SplitContainer3)
        Controls.Add(pnlHeader)
        Name = "frmRetailLayout"
        StartPosition = FormStartPosition.CenterScreen
        Text = "POS Retail"
        pnlHeader.ResumeLayout(False)
        pnlHeader.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        SplitContainer2.Panel1.ResumeLayout(False)
        SplitContainer2.Panel2.ResumeLayout(False)
        CType(SplitContainer2, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer2.ResumeLayout(False)
        SplitContainer3.Panel1.ResumeLayout(False)
        SplitContainer3.Panel2.ResumeLayout(False)
        CType(SplitContainer3, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer3.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents btnRestaurantMode As Button
    Friend WithEvents btnRetailMode As Button
    Friend WithEvents lblModeValue As Label
    Friend WithEvents lblModeCaption As Label
    Friend WithEvents lblScreenTitle As Label
    Friend WithEvents btnOrderMode As Button
    Friend WithEvents pnlOrderLines As Panel
    Friend WithEvents pnlOrderHeader As Panel
    Friend WithEvents Usr_pos_shortcut1 As usr_pos_shortcut
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents PosFunctionKeys1 As POSFunctionKeys
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
End Class
