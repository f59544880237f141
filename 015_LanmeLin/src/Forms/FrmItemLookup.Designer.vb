Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class FrmItemLookup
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
            Me.lblSearch = New System.Windows.Forms.Label()
            Me.lblLimit = New System.Windows.Forms.Label()
            Me.lblPriceCode = New System.Windows.Forms.Label()
            Me._txtSearch = New System.Windows.Forms.TextBox()
            Me._btnSearch = New System.Windows.Forms.Button()
            Me._gridItems = New System.Windows.Forms.DataGridView()
            Me._btnSelect = New System.Windows.Forms.Button()
            Me._btnClose = New System.Windows.Forms.Button()
            Me._nudLimit = New System.Windows.Forms.NumericUpDown()
            Me._txtPriceCode = New System.Windows.Forms.TextBox()
            Me._lblStatus = New System.Windows.Forms.Label()
            CType(Me._gridItems, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me._nudLimit, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblSearch
            '
            Me.lblSearch.AutoSize = True
            Me.lblSearch.Location = New System.Drawing.Point(12, 16)
            Me.lblSearch.Name = "lblSearch"
            Me.lblSearch.Size = New System.Drawing.Size(41, 13)
            Me.lblSearch.TabIndex = 0
            Me.lblSearch.Text = "Search"
            '
            'lblLimit
            '
            Me.lblLimit.AutoSize = True
            Me.lblLimit.Location = New System.Drawing.Point(505, 16)
            Me.lblLimit.Name = "lblLimit"
            Me.lblLimit.Size = New System.Drawing.Size(28, 13)
            Me.lblLimit.TabIndex = 3
            Me.lblLimit.Text = "Limit"
            '
            'lblPriceCode
            '
            Me.lblPriceCode.AutoSize = True
            Me.lblPriceCode.Location = New System.Drawing.Point(616, 16)
            Me.lblPriceCode.Name = "lblPriceCode"
            Me.lblPriceCode.Size = New System.Drawing.Size(58, 13)
            Me.lblPriceCode.TabIndex = 5
            Me.lblPriceCode.Text = "Price code"
            '
            '_txtSearch
            '
            Me._txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._txtSearch.Location = New System.Drawing.Point(76, 12)
            Me._txtSearch.Name = "_txtSearch"
            Me._txtSearch.Size = New System.Drawing.Size(290, 20)
            Me._txtSearch.TabIndex = 1
            '
            '_btnSearch
            '
            Me._btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._btnSearch.Location = New System.Drawing.Point(372, 10)
            Me._btnSearch.Name = "_btnSearch"
            Me._btnSearch.Size = New System.Drawing.Size(112, 24)
            Me._btnSearch.TabIndex = 2
            Me._btnSearch.Text = "Search"
            Me._btnSearch.UseVisualStyleBackColor = True
            '
            '_gridItems
            '
            Me._gridItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._gridItems.BackgroundColor = System.Drawing.SystemColors.Window
            Me._gridItems.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me._gridItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me._gridItems.Location = New System.Drawing.Point(12, 44)
            Me._gridItems.Name = "_gridItems"
            Me._gridItems.Size = New System.Drawing.Size(860, 422)
            Me._gridItems.TabIndex = 7
            '
            '_btnSelect
            '
            Me._btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._btnSelect.Location = New System.Drawing.Point(772, 472)
            Me._btnSelect.Name = "_btnSelect"
            Me._btnSelect.Size = New System.Drawing.Size(100, 27)
            Me._btnSelect.TabIndex = 8
            Me._btnSelect.Text = "Select"
            Me._btnSelect.UseVisualStyleBackColor = True
            '
            '_btnClose
            '
            Me._btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me._btnClose.Location = New System.Drawing.Point(666, 472)
            Me._btnClose.Name = "_btnClose"
            Me._btnClose.Size = New System.Drawing.Size(100, 27)
            Me._btnClose.TabIndex = 9
            Me._btnClose.Text = "Close"
            Me._btnClose.UseVisualStyleBackColor = True
            '
            '_nudLimit
            '
            Me._nudLimit.Location = New System.Drawing.Point(539, 12)
            Me._nudLimit.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
            Me._nudLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
            Me._nudLimit.Name = "_nudLimit"
            Me._nudLimit.Size = New System.Drawing.Size(62, 20)
            Me._nudLimit.TabIndex = 4
            Me._nudLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
            '
            '_txtPriceCode
            '
            Me._txtPriceCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._txtPriceCode.Location = New System.Drawing.Point(681, 12)
            Me._txtPriceCode.Name = "_txtPriceCode"
            Me._txtPriceCode.Size = New System.Drawing.Size(191, 20)
            Me._txtPriceCode.TabIndex = 6
            '
            '_lblStatus
            '
            Me._lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me._lblStatus.Location = New System.Drawing.Point(12, 481)
            Me._lblStatus.Name = "_lblStatus"
            Me._lblStatus.Size = New System.Drawing.Size(640, 18)
            Me._lblStatus.TabIndex = 10
            Me._lblStatus.Text = "Ready"
            '
            'FrmItemLookup
            '
            Me.AcceptButton = Me._btnSearch
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me._btnClose
            Me.ClientSize = New System.Drawing.Size(884, 511)
            Me.Controls.Add(Me._lblStatus)
            Me.Controls.Add(Me._txtPriceCode)
            Me.Controls.Add(Me.lblPriceCode)
            Me.Controls.Add(Me._nudLimit)
            Me.Controls.Add(Me.lblLimit)
            Me.Controls.Add(Me._btnClose)
            Me.Controls.Add(Me._btnSelect)
            Me.Controls.Add(Me._gridItems)
            Me.Controls.Add(Me._btnSearch)
            Me.Controls.Add(Me._txtSearch)
            Me.Controls.Add(Me.lblSearch)
            Me.MinimizeBox = False
            Me.Name = "FrmItemLookup"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Max item lookup"
            CType(Me._gridItems, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me._nudLimit, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents _txtSearch As TextBox
        Friend WithEvents _btnSearch As Button
        Friend WithEvents _gridItems As DataGridView
        Friend WithEvents _btnSelect As Button
        Friend WithEvents _btnClose As Button
        Friend WithEvents _nudLimit As NumericUpDown
        Friend WithEvents _txtPriceCode As TextBox
        Friend WithEvents _lblStatus As Label
        Friend WithEvents lblSearch As Label
        Friend WithEvents lblLimit As Label
        Friend WithEvents lblPriceCode As Label
    End Class

End Namespace
