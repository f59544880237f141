' Windows form hosting a Crystal Reports viewer control, which it disposes and clears once the
' form starts closing.
Imports CrystalDecisions.Shared

Public Class ReportViewer

    Public Property Frm As Form

    Private Sub ReportViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' FormClosing has already set the viewer to Nothing, so this check stops a second dispose.
    ''' </summary>
    Private Sub ReportViewer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If CrystalReportViewer1 IsNot Nothing Then
            CrystalReportViewer1.Dispose()
            CrystalReportViewer1 = Nothing
        End If

    End Sub

    Private Sub ReportViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CrystalReportViewer1.Dispose()
        CrystalReportViewer1 = Nothing

    End Sub
End Class
