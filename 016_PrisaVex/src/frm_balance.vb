' Displays a form that stays above other windows, has no title-bar control box, and is closed by
' its Button2 handler.
Imports System.Windows.Forms

Public Class frm_balance
	Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
		Me.Close()
	End Sub

    Private Sub frm_balance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        Me.TopMost = True
    End Sub
End Class
