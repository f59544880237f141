' Part of a form that holds two source-document reference strings and closes when its close
' toolbar button is clicked.
Partial Public Class frm_credit_note_deleted
    Inherits PrisaVex.MyFrmStyle

    Public Property From_Healthy_Doc_Ref As String
    Public Property From_Dental_Appointment_Doc_Ref As String

    ''' <summary>
    ''' Wired to closebutton through Handles, regardless of the method's name.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
