Imports MaxBootstrapWinFormsControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_business_incubator_deactivate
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

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnDeactivate As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents reasonCard As usrBsCard
    Friend WithEvents reasonFieldsGrid As usrBsFormGrid
    Friend WithEvents _cmbReason As usrBsComboField
    Friend WithEvents _txtNote As usrBsTextField
    Friend WithEvents ToolTip1 As ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDeactivate = New System.Windows.Forms.Button()
        Me.reasonCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.reasonFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me._cmbReason = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._txtNote = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.reasonCard.BodyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.reasonCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(600, 360)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Deactivate incubator contract actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(326, 46)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(500, 64)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 9, 12, 9)
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnCancel)
        Me.actionBar.RightPanel.Controls.Add(Me.btnDeactivate)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(326, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(226, 46)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(576, 64)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.AutoSize = False
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Dock = System.Windows.Forms.DockStyle.None
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.MinimumSize = New System.Drawing.Size(250, 46)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(326, 46)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 27)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(326, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Reason is required and audited"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(326, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Deactivate Contract / ايقاف العقد"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel contract deactivation"
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(126, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 38)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnDeactivate
        '
        Me.btnDeactivate.AccessibleName = "Deactivate incubator contract"
        Me.btnDeactivate.BackColor = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.btnDeactivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeactivate.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnDeactivate.ForeColor = System.Drawing.Color.White
        Me.btnDeactivate.Location = New System.Drawing.Point(8, 4)
        Me.btnDeactivate.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnDeactivate.Name = "btnDeactivate"
        Me.btnDeactivate.Size = New System.Drawing.Size(110, 38)
        Me.btnDeactivate.TabIndex = 1
        Me.btnDeactivate.Text = "Deactivate"
        Me.btnDeactivate.UseVisualStyleBackColor = False
        '
        'reasonCard
        '
        Me.reasonCard.AccessibleName = "Deactivate reason fields"
        Me.reasonCard.BackColor = System.Drawing.Color.White
        Me.reasonCard.BodyBackColor = System.Drawing.Color.White
        Me.reasonCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.reasonCard.BodyPanel.Controls.Add(Me.reasonFieldsGrid)
        Me.reasonCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.reasonCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonCard.BodyPanel.Name = "contentPanel"
        Me.reasonCard.BodyPanel.Size = New System.Drawing.Size(562, 218)
        Me.reasonCard.BodyPanel.TabIndex = 1
        Me.reasonCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.reasonCard.CardBackColor = System.Drawing.Color.White
        Me.reasonCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.reasonCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.reasonCard.Location = New System.Drawing.Point(12, 86)
        Me.reasonCard.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonCard.MinimumSize = New System.Drawing.Size(500, 230)
        Me.reasonCard.Name = "reasonCard"
        Me.reasonCard.Size = New System.Drawing.Size(576, 262)
        Me.reasonCard.TabIndex = 1
        Me.reasonCard.Title = "Reason"
        Me.reasonCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'reasonFieldsGrid
        '
        Me.reasonFieldsGrid.AutoSize = True
        Me.reasonFieldsGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.reasonFieldsGrid.BackColor = System.Drawing.Color.White
        Me.reasonFieldsGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.reasonFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.reasonFieldsGrid.Location = New System.Drawing.Point(0, 0)
        Me.reasonFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.reasonFieldsGrid.MinimumSize = New System.Drawing.Size(500, 204)
        Me.reasonFieldsGrid.Name = "reasonFieldsGrid"
        Me.reasonFieldsGrid.Size = New System.Drawing.Size(562, 204)
        Me.reasonFieldsGrid.TabIndex = 0
        Me.reasonFieldsGrid.GridPanel.AutoSize = True
        Me.reasonFieldsGrid.GridPanel.BackColor = System.Drawing.Color.White
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Clear()
        Me.reasonFieldsGrid.GridPanel.ColumnCount = 12
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.reasonFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.reasonFieldsGrid.GridPanel.RowStyles.Clear()
        Me.reasonFieldsGrid.GridPanel.RowCount = 2
        Me.reasonFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.reasonFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.reasonFieldsGrid.GridPanel.Controls.Add(Me._cmbReason, 0, 0)
        Me.reasonFieldsGrid.GridPanel.Controls.Add(Me._txtNote, 0, 1)
        Me.reasonFieldsGrid.GridPanel.SetColumnSpan(Me._cmbReason, 12)
        Me.reasonFieldsGrid.GridPanel.SetColumnSpan(Me._txtNote, 12)
        '
        '_cmbReason
        '
        Me._cmbReason.AccessibleName = "Deactivate reason"
        Me._cmbReason.BackColor = System.Drawing.Color.White
        Me._cmbReason.Caption = "Reason"
        Me._cmbReason.DataSource = Nothing
        Me._cmbReason.DisplayMember = ""
        Me._cmbReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbReason.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbReason.FormattingEnabled = True
        Me._cmbReason.Location = New System.Drawing.Point(4, 4)
        Me._cmbReason.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbReason.Name = "_cmbReason"
        Me._cmbReason.SelectedIndex = -1
        Me._cmbReason.SelectedItem = Nothing
        Me._cmbReason.SelectedValue = Nothing
        Me._cmbReason.Size = New System.Drawing.Size(554, 50)
        Me._cmbReason.TabIndex = 0
        Me._cmbReason.ValueMember = ""
        '
        '_txtNote
        '
        Me._txtNote.AccessibleName = "Deactivate note"
        Me._txtNote.BackColor = System.Drawing.Color.White
        Me._txtNote.Caption = "Note"
        Me._txtNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtNote.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtNote.Location = New System.Drawing.Point(4, 62)
        Me._txtNote.Margin = New System.Windows.Forms.Padding(4)
        Me._txtNote.Multiline = True
        Me._txtNote.Name = "_txtNote"
        Me._txtNote.ReadOnly = False
        Me._txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me._txtNote.Size = New System.Drawing.Size(554, 128)
        Me._txtNote.TabIndex = 1
        Me._txtNote.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtNote.UseSystemPasswordChar = False
        '
        'frm_business_incubator_deactivate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(600, 360)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(520, 320)
        Me.Name = "frm_business_incubator_deactivate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Deactivate Incubator Contract"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.reasonCard.BodyPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
