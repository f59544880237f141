<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_HeldBills
    Inherits MyFrmStyle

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
        TableLayoutPanel1 = New TableLayoutPanel()
        TableLayoutPanel2 = New TableLayoutPanel()
        btnScrollLeft = New Button()
        pnlFlowContainer = New Panel()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        btnScrollRight = New Button()
        TableLayoutPanel3 = New TableLayoutPanel()
        pnlList = New Panel()
        pnlDetails = New Panel()
        Panel1 = New Panel()
        tblActionBar = New TableLayoutPanel()
        flpSecondaryActions = New FlowLayoutPanel()
        Button2 = New Button()
        btnReprint = New Button()
        btnModifiyBill = New Button()
        btnCollectSelected = New Button()
        btnCollectAll = New Button()
        flpPrimaryActions = New FlowLayoutPanel()
        Button1 = New Button()
        TableLayoutPanel1.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        pnlFlowContainer.SuspendLayout()
        TableLayoutPanel3.SuspendLayout()
        Panel1.SuspendLayout()
        tblActionBar.SuspendLayout()
        flpSecondaryActions.SuspendLayout()
        flpPrimaryActions.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.FromArgb(CByte(244), CByte(247), CByte(251))
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Controls.Add(TableLayoutPanel2, 0, 0)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel3, 0, 1)
        TableLayoutPanel1.Controls.Add(Panel1, 0, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.Padding = New Padding(2)
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 116F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 62F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel1.Size = New Size(1280, 760)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.BackColor = Color.White
        TableLayoutPanel2.ColumnCount = 3
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 35F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 35F))
        TableLayoutPanel2.Controls.Add(btnScrollLeft, 0, 0)
        TableLayoutPanel2.Controls.Add(pnlFlowContainer, 1, 0)
        TableLayoutPanel2.Controls.Add(btnScrollRight, 2, 0)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(2, 2)
        TableLayoutPanel2.Margin = New Padding(0, 0, 0, 10)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.Padding = New Padding(8)
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.Size = New Size(1276, 106)
        TableLayoutPanel2.TabIndex = 1
        ' 
        ' btnScrollLeft
        ' 
        btnScrollLeft.Dock = DockStyle.Fill
        btnScrollLeft.FlatStyle = FlatStyle.Flat
        btnScrollLeft.Image = My.Resources.Resources.collapsin32
        btnScrollLeft.Location = New Point(8, 8)
        btnScrollLeft.Margin = New Padding(0)
        btnScrollLeft.Name = "btnScrollLeft"
        btnScrollLeft.Size = New Size(35, 90)
        btnScrollLeft.TabIndex = 0
        btnScrollLeft.UseVisualStyleBackColor = True
        ' 
        ' pnlFlowContainer
        ' 
        pnlFlowContainer.BackColor = Color.White
        pnlFlowContainer.Controls.Add(FlowLayoutPanel1)
        pnlFlowContainer.Dock = DockStyle.Fill
        pnlFlowContainer.Location = New Point(43, 8)
        pnlFlowContainer.Margin = New Padding(0)
        pnlFlowContainer.Name = "pnlFlowContainer"
        pnlFlowContainer.Size = New Size(1190, 90)
        pnlFlowContainer.TabIndex = 1
        ' 
        ' FlowLayoutPanel1
        ' 
        FlowLayoutPanel1.BackColor = Color.White
        FlowLayoutPanel1.Dock = DockStyle.Fill
        FlowLayoutPanel1.Location = New Point(0, 0)
        FlowLayoutPanel1.Margin = New Padding(0)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Padding = New Padding(4, 6, 4, 4)
        FlowLayoutPanel1.Size = New Size(1190, 90)
        FlowLayoutPanel1.TabIndex = 0
        ' 
        ' btnScrollRight
        ' 
        btnScrollRight.Dock = DockStyle.Fill
        btnScrollRight.FlatStyle = FlatStyle.Flat
        btnScrollRight.Image = My.Resources.Resources.collapseout32
        btnScrollRight.Location = New Point(1233, 8)
        btnScrollRight.Margin = New Padding(0)
        btnScrollRight.Name = "btnScrollRight"
        btnScrollRight.Size = New Size(35, 90)
        btnScrollRight.TabIndex = 2
        btnScrollRight.UseVisualStyleBackColor = True
        ' 
        ' TableLayoutPanel3
        ' 
        TableLayoutPanel3.BackColor = Color.FromArgb(CByte(244), CByte(247), CByte(251))
        TableLayoutPanel3.ColumnCount = 2
        TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 65F))
        TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35F))
        TableLayoutPanel3.Controls.Add(pnlList, 0, 0)
        TableLayoutPanel3.Controls.Add(pnlDetails, 1, 0)
        TableLayoutPanel3.Dock = DockStyle.Fill
        TableLayoutPanel3.Location = New Point(2, 118)
        TableLayoutPanel3.Margin = New Padding(0, 0, 0, 10)
        TableLayoutPanel3.Name = "TableLayoutPanel3"
        TableLayoutPanel3.RowCount = 1
        TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Absolute, 568F))
        TableLayoutPanel3.Size = New Size(1276, 568)
        TableLayoutPanel3.TabIndex = 2
        ' 
        ' pnlList
        ' 
        pnlList.BackColor = Color.White
        pnlList.Dock = DockStyle.Fill
        pnlList.Location = New Point(0, 0)
        pnlList.Margin = New Padding(0, 0, 8, 0)
        pnlList.Name = "pnlList"
        pnlList.Padding = New Padding(1)
        pnlList.Size = New Size(821, 568)
        pnlList.TabIndex = 2
        ' 
        ' pnlDetails
        ' 
        pnlDetails.BackColor = Color.White
        pnlDetails.Dock = DockStyle.Fill
        pnlDetails.Location = New Point(837, 0)
        pnlDetails.Margin = New Padding(8, 0, 0, 0)
        pnlDetails.Name = "pnlDetails"
        pnlDetails.Padding = New Padding(1)
        pnlDetails.Size = New Size(439, 568)
        pnlDetails.TabIndex = 3
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.White
        Panel1.Controls.Add(tblActionBar)
        Panel1.Dock = DockStyle.Fill
        Panel1.Location = New Point(2, 696)
        Panel1.Margin = New Padding(0)
        Panel1.Name = "Panel1"
        Panel1.Padding = New Padding(3)
        Panel1.Size = New Size(1276, 62)
        Panel1.TabIndex = 3
        ' 
        ' tblActionBar
        ' 
        tblActionBar.ColumnCount = 2
        tblActionBar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tblActionBar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 168F))
        tblActionBar.Controls.Add(flpSecondaryActions, 0, 0)
        tblActionBar.Controls.Add(flpPrimaryActions, 1, 0)
        tblActionBar.Dock = DockStyle.Fill
        tblActionBar.Location = New Point(3, 3)
        tblActionBar.Margin = New Padding(0)
        tblActionBar.Name = "tblActionBar"
        tblActionBar.RowCount = 1
        tblActionBar.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblActionBar.Size = New Size(1270, 56)
        tblActionBar.TabIndex = 0
        ' 
        ' flpSecondaryActions
        ' 
        flpSecondaryActions.Controls.Add(Button2)
        flpSecondaryActions.Controls.Add(btnReprint)
        flpSecondaryActions.Controls.Add(btnModifiyBill)
        flpSecondaryActions.Controls.Add(btnCollectSelected)
        flpSecondaryActions.Controls.Add(btnCollectAll)
        flpSecondaryActions.Dock = DockStyle.Fill
        flpSecondaryActions.Location = New Point(0, 0)
        flpSecondaryActions.Margin = New Padding(0)
        flpSecondaryActions.Name = "flpSecondaryActions"
        flpSecondaryActions.Size = New Size(1102, 56)
        flpSecondaryActions.TabIndex = 0
        flpSecondaryActions.WrapContents = False
        ' 
        ' Button2
        ' 
        Button2.Image = My.Resources.Resources.Closeing
        Button2.ImageAlign = ContentAlignment.MiddleLeft
        Button2.Location = New Point(0, 2)
        Button2.Margin = New Padding(0, 2, 8, 2)
        Button2.Name = "Button2"
        Button2.Size = New Size(128, 54)
        Button2.TabIndex = 0
        Button2.Text = "Cancel"
        Button2.TextAlign = ContentAlignment.MiddleRight
        Button2.UseVisualStyleBackColor = True
        ' 
        ' btnReprint
        ' 
        btnReprint.Image = My.Resources.Resources.Printer
        btnReprint.ImageAlign = ContentAlignment.MiddleLeft
        btnReprint.Location = New Point(136, 2)
        btnReprint.Margin = New Padding(0, 2, 8, 2)
        btnReprint.Name = "btnReprint"
        btnReprint.Size = New Size(128, 54)
        btnReprint.TabIndex = 1
        btnReprint.Text = "Print"
        btnReprint.TextAlign = ContentAlignment.MiddleRight
        btnReprint.UseVisualStyleBackColor = True
        ' 
        ' btnModifiyBill
        ' 
        btnModifiyBill.Image = My.Resources.Resources.Delete
        btnModifiyBill.ImageAlign = ContentAlignment.MiddleLeft
        btnModifiyBill.Location = New Point(272, 2)
        btnModifiyBill.Margin = New Padding(0, 2, 8, 2)
        btnModifiyBill.Name = "btnModifiyBill"
        btnModifiyBill.Size = New Size(128, 54)
        btnModifiyBill.TabIndex = 2
        btnModifiyBill.Text = "Void"
        btnModifiyBill.TextAlign = ContentAlignment.MiddleRight
        btnModifiyBill.UseVisualStyleBackColor = True
        ' 
        ' btnCollectSelected
        ' 
        btnCollectSelected.Image = My.Resources.Resources.banknotes32x32
        btnCollectSelected.ImageAlign = ContentAlignment.MiddleLeft
        btnCollectSelected.Location = New Point(408, 2)
        btnCollectSelected.Margin = New Padding(0, 2, 8, 2)
        btnCollectSelected.Name = "btnCollectSelected"
        btnCollectSelected.Size = New Size(158, 54)
        btnCollectSelected.TabIndex = 3
        btnCollectSelected.Text = "Pay Selected"
        btnCollectSelected.TextAlign = ContentAlignment.MiddleRight
        btnCollectSelected.UseVisualStyleBackColor = True
        ' 
        ' btnCollectAll
        ' 
        btnCollectAll.Image = My.Resources.Resources.banknotes32x32
        btnCollectAll.ImageAlign = ContentAlignment.MiddleLeft
        btnCollectAll.Location = New Point(574, 2)
        btnCollectAll.Margin = New Padding(0, 2, 8, 2)
        btnCollectAll.Name = "btnCollectAll"
        btnCollectAll.Size = New Size(128, 54)
        btnCollectAll.TabIndex = 4
        btnCollectAll.Text = "Pay All"
        btnCollectAll.TextAlign = ContentAlignment.MiddleRight
        btnCollectAll.UseVisualStyleBackColor = True
        ' 
        ' flpPrimaryActions
        ' 
        flpPrimaryActions.Controls.Add(Button1)
        flpPrimaryActions.Dock = DockStyle.Fill
        flpPrimaryActions.FlowDirection = FlowDirection.RightToLeft
        flpPrimaryActions.Location = New Point(1102, 0)
        flpPrimaryActions.Margin = New Padding(0)
        flpPrimaryActions.Name = "flpPrimaryActions"
        flpPrimaryActions.Size = New Size(168, 56)
        flpPrimaryActions.TabIndex = 1
        flpPrimaryActions.WrapContents = False
        ' 
        ' Button1
        ' 
        Button1.Image = My.Resources.Resources.checkx32
        Button1.ImageAlign = ContentAlignment.MiddleLeft
        Button1.Location = New Point(28, 2)
        Button1.Margin = New Padding(0, 2, 0, 2)
        Button1.Name = "Button1"
        Button1.Size = New Size(140, 54)
        Button1.TabIndex = 0
        Button1.Text = "Select"
        Button1.TextAlign = ContentAlignment.MiddleRight
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Form_HeldBills
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1280, 760)
        Controls.Add(TableLayoutPanel1)
        Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        MinimumSize = New Size(1024, 650)
        Name = "Form_HeldBills"
        Text = "Hold Orders"
        WindowState = FormWindowState.Maximized
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel2.ResumeLayout(False)
        pnlFlowContainer.ResumeLayout(False)
        TableLayoutPanel3.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        tblActionBar.ResumeLayout(False)
        flpSecondaryActions.ResumeLayout(False)
        flpPrimaryActions.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents btnScrollLeft As Button
    Friend WithEvents pnlFlowContainer As Panel
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnScrollRight As Button
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents pnlList As Panel
    Friend WithEvents pnlDetails As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tblActionBar As TableLayoutPanel
    Friend WithEvents flpSecondaryActions As FlowLayoutPanel
    Friend WithEvents Button2 As Button
    Friend WithEvents btnReprint As Button
    Friend WithEvents btnModifiyBill As Button
    Friend WithEvents btnCollectSelected As Button
    Friend WithEvents btnCollectAll As Button
    Friend WithEvents flpPrimaryActions As FlowLayoutPanel
    Friend WithEvents Button1 As Button
End Class
