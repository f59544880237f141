<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Pic_brows
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        PicBoxToZoom = New PictureBox()
        CType(PicBoxToZoom, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' PicBoxToZoom
        ' 
        PicBoxToZoom.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        PicBoxToZoom.BorderStyle = BorderStyle.Fixed3D
        PicBoxToZoom.Location = New Point(21, 12)
        PicBoxToZoom.Name = "PicBoxToZoom"
        PicBoxToZoom.Size = New Size(668, 572)
        PicBoxToZoom.SizeMode = PictureBoxSizeMode.StretchImage
        PicBoxToZoom.TabIndex = 0
        PicBoxToZoom.TabStop = False
        ' 
        ' Pic_brows
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(701, 607)
        Controls.Add(PicBoxToZoom)
        Name = "Pic_brows"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Pic_brows"
        CType(PicBoxToZoom, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents PicBoxToZoom As PictureBox
End Class
