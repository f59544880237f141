Public Class frmConnectionPopup
    ''' <summary>
    ''' Counts timer ticks, not wall time. It restarts at 60 after every failed retry.
    ''' </summary>
    Dim counter As Integer = 60

    Private Sub frmConnectionPopup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Start()
        UpdateLabel()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        counter -= 1
        UpdateLabel()

        If counter <= 0 Then
            ' Stopped first because the failure message box pumps messages. A running timer would
            ' keep ticking behind it.
            Timer1.Stop()

            ' On success the timer stays stopped and the popup closes with OK.
            If TryReconnect() Then
                DialogResult = DialogResult.OK
            Else
                ' Connection failed, reset counter and continue
                counter = 60
                Timer1.Start()
            End If
        End If
    End Sub

    Private Function TryReconnect() As Boolean
        Dim conn As SqlClient.SqlConnection
        ' Any failure comes back as Nothing, so a non-null connection means success.
        conn = MyCode.Get_Connection(Me)
        ' Try your connection function again
        Return conn IsNot Nothing
    End Function

    Private Sub UpdateLabel()
        lblCounter.Text = "Reconnecting in " & counter.ToString() & " seconds..."
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        End
    End Sub
End Class
