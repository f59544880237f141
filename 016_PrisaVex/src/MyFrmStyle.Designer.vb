Imports System.Drawing
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MyFrmStyle
	Inherits System.Windows.Forms.Form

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
		SuspendLayout()
		'
		'MyFrmStyle
		'
		AutoScaleDimensions = New Drawing.SizeF(120.0F, 120.0F)
		AutoScaleMode = AutoScaleMode.Dpi
		ClientSize = New Size(665, 274)
		Margin = New Padding(4, 4, 4, 4)
		Name = "MyFrmStyle"
		StartPosition = FormStartPosition.CenterScreen
		Text = "MyFrmStyle"
		ResumeLayout(False)

	End Sub

End Class
