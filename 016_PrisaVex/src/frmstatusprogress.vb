''' <summary>
''' Applies one status to each given order row, updating the order and queueing a notification,
''' while showing progress and a log. Start runs the loop. The cancel button and the closing handler
''' reach it only through the two flags, which the loop sees because Application.DoEvents lets those
''' events run between rows. While rows are processing, Can_close is False, so closing is refused
''' and becomes a stop request.
''' </summary>
Public Class frmstatusprogress
    Inherits PrisaVex.MyFrmStyle
    Dim Can_close As Boolean = True
    Dim StopProcess As Boolean = False

    Public Sub Start(ByVal dd As DataRow(), ByVal st As frm_status_screen.Status, Optional ByVal smsconfig As GreenTechMessaging.SMS_Configurations = Nothing)
        Dim bill_no As Integer
        lbl_status.Text = "Please Wait .."
        Try
            Show()
            Dim postRepo As New Services.PosOrderNotificationRepository()
            Dim notifySvc As New Services.PosOrderNotificationService(postRepo)

            ProgressBar1.Value = 0
            ProgressBar1.Maximum = dd.Length
            Can_close = False

            For Each r As DataRow In dd
                Can_close = False
                ' Checked once per row, so a cancel stops the run only after the current row; rows
                ' already updated stay updated.
                If StopProcess Then
                    lbl_status.Text = "Process Canceled .."
                    Can_close = True
                    Exit Sub
                End If
                bill_no = CInt(r("bill_no"))

                Me.Show()
                Me.BringToFront()
                Application.DoEvents()
                ProgressBar1.Value += 1
                Dim statusStr As String = st.ToString()
                Dim order = notifySvc.CreateOrderFromRow(r, statusStr)
                postRepo.UpdateOrderStatus(order, statusStr, usr_id)
                notifySvc.QueueAfterStatusChange(order, statusStr, usr_id)
                RichTextBox1.AppendText("Bill No :" & bill_no & " status updated; notification queued." & vbCrLf)
            Next

            Can_close = True
            lbl_status.Text = "Process Completed Successfully"
        Catch ex As Exception
            ' Any failure ends the whole run; bill_no holds the last row read, or 0 if no row was
            ' reached.
            RichTextBox1.AppendText("Bill No :" & bill_no & "  " & ex.Message & vbCrLf)
            Can_close = True
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        StopProcess = True
        ' While a run is active, the click only requests a stop, and the form stays open.
        If Can_close Then
            Application.DoEvents()
            Me.Dispose()
        End If
    End Sub

    Private Sub frmstatusprogress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Can_close Then
            StopProcess = True
            e.Cancel = True
        End If
    End Sub
End Class
