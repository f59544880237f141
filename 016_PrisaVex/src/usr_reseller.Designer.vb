Partial Class usr_reseller
	Inherits ListBox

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
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		SuspendLayout()
		' 
		' usr_reseller
		' 
		ColumnWidth = 100
		HorizontalScrollbar = True
		ItemHeight = 40
		MultiColumn = True
		ResumeLayout(False)
	End Sub
End Class
