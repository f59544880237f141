<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectRestaurantTable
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
        Me.pnlFunctions = New System.Windows.Forms.Panel
        Me.btnCleanTable = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnGuest = New System.Windows.Forms.RadioButton
        Me.btnTransfere = New System.Windows.Forms.RadioButton
        Me.tbnMerge = New System.Windows.Forms.RadioButton
        Me.btnSplit = New System.Windows.Forms.RadioButton
        Me.pnlTables = New System.Windows.Forms.Panel
        Me.pnlSections = New System.Windows.Forms.Panel
        Me.btnPrint = New System.Windows.Forms.RadioButton
        Me.pnlFunctions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFunctions
        '
        Me.pnlFunctions.BackColor = System.Drawing.Color.White
        Me.pnlFunctions.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.pnlFunctions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlFunctions.Controls.Add(Me.btnPrint)
        Me.pnlFunctions.Controls.Add(Me.btnCleanTable)
        Me.pnlFunctions.Controls.Add(Me.btnCancel)
        Me.pnlFunctions.Controls.Add(Me.btnGuest)
        Me.pnlFunctions.Controls.Add(Me.btnTransfere)
        Me.pnlFunctions.Controls.Add(Me.tbnMerge)
        Me.pnlFunctions.Controls.Add(Me.btnSplit)
        Me.pnlFunctions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFunctions.Location = New System.Drawing.Point(0, 633)
        Me.pnlFunctions.Name = "pnlFunctions"
        Me.pnlFunctions.Size = New System.Drawing.Size(1203, 81)
        Me.pnlFunctions.TabIndex = 1
        '
        'btnCleanTable
        '
        Me.btnCleanTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCleanTable.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnCleanTable.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnCleanTable.FlatAppearance.BorderSize = 2
        Me.btnCleanTable.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.btnCleanTable.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.btnCleanTable.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCleanTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCleanTable.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCleanTable.Location = New System.Drawing.Point(600, 8)
        Me.btnCleanTable.Name = "btnCleanTable"
        Me.btnCleanTable.Size = New System.Drawing.Size(109, 67)
        Me.btnCleanTable.TabIndex = 5
        Me.btnCleanTable.Text = "Clean Table"
        Me.btnCleanTable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCleanTable.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.btnCancel.FlatAppearance.BorderSize = 2
        Me.btnCancel.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(3, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(109, 67)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnGuest
        '
        Me.btnGuest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGuest.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnGuest.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnGuest.FlatAppearance.BorderSize = 2
        Me.btnGuest.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.btnGuest.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.btnGuest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnGuest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGuest.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnGuest.Location = New System.Drawing.Point(718, 7)
        Me.btnGuest.Name = "btnGuest"
        Me.btnGuest.Size = New System.Drawing.Size(109, 67)
        Me.btnGuest.TabIndex = 3
        Me.btnGuest.Text = "Guest"
        Me.btnGuest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnGuest.UseVisualStyleBackColor = True
        '
        'btnTransfere
        '
        Me.btnTransfere.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTransfere.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnTransfere.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnTransfere.FlatAppearance.BorderSize = 2
        Me.btnTransfere.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.btnTransfere.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.btnTransfere.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnTransfere.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTransfere.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTransfere.Location = New System.Drawing.Point(833, 7)
        Me.btnTransfere.Name = "btnTransfere"
        Me.btnTransfere.Size = New System.Drawing.Size(109, 67)
        Me.btnTransfere.TabIndex = 2
        Me.btnTransfere.Text = "Transfere"
        Me.btnTransfere.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTransfere.UseVisualStyleBackColor = True
        '
        'tbnMerge
        '
        Me.tbnMerge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbnMerge.Appearance = System.Windows.Forms.Appearance.Button
        Me.tbnMerge.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.tbnMerge.FlatAppearance.BorderSize = 2
        Me.tbnMerge.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.tbnMerge.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.tbnMerge.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbnMerge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tbnMerge.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tbnMerge.Location = New System.Drawing.Point(950, 7)
        Me.tbnMerge.Name = "tbnMerge"
        Me.tbnMerge.Size = New System.Drawing.Size(109, 67)
        Me.tbnMerge.TabIndex = 1
        Me.tbnMerge.Text = "Merge"
        Me.tbnMerge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tbnMerge.UseVisualStyleBackColor = True
        '
        'btnSplit
        '
        Me.btnSplit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSplit.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnSplit.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnSplit.FlatAppearance.BorderSize = 2
        Me.btnSplit.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.btnSplit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.btnSplit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSplit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSplit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSplit.Location = New System.Drawing.Point(1067, 7)
        Me.btnSplit.Name = "btnSplit"
        Me.btnSplit.Size = New System.Drawing.Size(109, 67)
        Me.btnSplit.TabIndex = 0
        Me.btnSplit.Text = "Split"
        Me.btnSplit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSplit.UseVisualStyleBackColor = True
        '
        'pnlTables
        '
        Me.pnlTables.BackColor = System.Drawing.Color.White
        Me.pnlTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTables.Location = New System.Drawing.Point(0, 80)
        Me.pnlTables.Name = "pnlTables"
        Me.pnlTables.Size = New System.Drawing.Size(1203, 553)
        Me.pnlTables.TabIndex = 2
        '
        'pnlSections
        '
        Me.pnlSections.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.pnlSections.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlSections.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSections.Location = New System.Drawing.Point(0, 0)
        Me.pnlSections.Name = "pnlSections"
        Me.pnlSections.Size = New System.Drawing.Size(1203, 80)
        Me.pnlSections.TabIndex = 0
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnPrint.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnPrint.FlatAppearance.BorderSize = 2
        Me.btnPrint.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.btnPrint.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(480, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(109, 67)
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Print"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'frmSelectRestaurantTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1203, 714)
        Me.Controls.Add(Me.pnlTables)
        Me.Controls.Add(Me.pnlFunctions)
        Me.Controls.Add(Me.pnlSections)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmSelectRestaurantTable"
        Me.Text = "Select Dine In"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlFunctions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlFunctions As System.Windows.Forms.Panel
    Friend WithEvents pnlTables As System.Windows.Forms.Panel
    Friend WithEvents pnlSections As System.Windows.Forms.Panel
    Friend WithEvents btnSplit As System.Windows.Forms.RadioButton
    Friend WithEvents tbnMerge As System.Windows.Forms.RadioButton
    Friend WithEvents btnTransfere As System.Windows.Forms.RadioButton
    Friend WithEvents btnGuest As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCleanTable As System.Windows.Forms.RadioButton
    Friend WithEvents btnPrint As System.Windows.Forms.RadioButton
End Class
