' A dialog for scheduling a bill: the user picks a receive day on the calendar, receive and
' kitchen times on time-only pickers, and a note. Values are seeded from selectedSchedual, or from
' the database server clock when the bill has no receive date. The pickers always hold today's
' date with the chosen time, and the calendar supplies the real day when the values are combined.
' On OK, the input is checked against server time and written back into selectedSchedual, which
' the caller reads after a DialogResult of OK.
Imports System.Data.SqlClient
Imports LanriDex

Public Class frmSchedualOrder

    Public Property selectedSchedual As SchedualBill

    Private Sub frmSchedualOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs before LoadSchedualValues so that the values assigned there are normalized with the
        ' pickers already in time-only mode. Shown and Activated run it again.
        EnforceTimeOnlyPickers()
        LoadSchedualValues()
        kitchenTime.Format = DateTimePickerFormat.Custom
        kitchenTime.CustomFormat = "hh:mm tt"
        receiveTime.Format = DateTimePickerFormat.Custom
        receiveTime.CustomFormat = "hh:mm tt"
    End Sub

    Private Sub frmSchedualOrder_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        EnforceTimeOnlyPickers()
    End Sub

    Private Sub frmSchedualOrder_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        EnforceTimeOnlyPickers()
    End Sub

    Private Sub LoadSchedualValues()
        Dim baseReceiveDate As DateTime
        Dim serverNow As DateTime

        If selectedSchedual IsNot Nothing AndAlso selectedSchedual.ReceiveDate.HasValue Then
            baseReceiveDate = selectedSchedual.ReceiveDate.Value
        ElseIf TryGetServerDateTime(serverNow) Then
            baseReceiveDate = serverNow
        Else
            ' This is the last fallback when the server cannot be reached: the calendar's current
            ' selection plus the receive picker's time of day.
            baseReceiveDate = MonthCalendar1.SelectionStart.Date.Add(receiveTime.Value.TimeOfDay)
        End If

        Dim baseKitchenTime As DateTime
        If selectedSchedual IsNot Nothing AndAlso selectedSchedual.KitchenTime.HasValue Then
            baseKitchenTime = selectedSchedual.KitchenTime.Value
        Else
            ' Without a stored kitchen time, the kitchen time starts equal to the receive time,
            ' which passes the kitchen-not-later check.
            baseKitchenTime = baseReceiveDate
        End If

        MonthCalendar1.SetDate(baseReceiveDate.Date)
        receiveTime.Value = baseReceiveDate
        kitchenTime.Value = baseKitchenTime

        NormalizeTimePicker(receiveTime)
        NormalizeTimePicker(kitchenTime)

        If selectedSchedual IsNot Nothing AndAlso selectedSchedual.SchedualNote IsNot Nothing Then
            TextBox1.Text = selectedSchedual.SchedualNote
        Else
            TextBox1.Text = String.Empty
        End If

        ' serverNow is still MinValue if the server was not queried or the query failed, so
        ' TodayDate is changed only after a successful query.
        If serverNow <> DateTime.MinValue Then
            MonthCalendar1.TodayDate = serverNow.Date
        End If

        kitchenTime.Format = DateTimePickerFormat.Custom
        kitchenTime.CustomFormat = "hh:mm tt"
        receiveTime.Format = DateTimePickerFormat.Custom
        receiveTime.CustomFormat = "hh:mm tt"
    End Sub

    Private Function TryGetServerDateTime(ByRef serverDateTime As DateTime) As Boolean
        serverDateTime = DateTime.MinValue
        Try
            Using connection As SqlConnection = GetConnection(60)
                If connection Is Nothing OrElse connection.State <> ConnectionState.Open Then Return False

                Using command As New SqlCommand("SELECT GETDATE();", connection)
                    command.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets the query wait without limit, so only the
                    ' connection step bounds how long this can block.
                    command.CommandTimeout = 0
                    Dim result = command.ExecuteScalar()
                    If result Is Nothing OrElse result Is DBNull.Value Then Return False
                    serverDateTime = Convert.ToDateTime(result)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            ' Every failure, whether an unopened connection, a null or DBNull result, or an
            ' exception, ends in False with serverDateTime at MinValue.
            Return False
        End Try
    End Function

    Private Sub ConfigureTimePicker(picker As DateTimePicker)
        If picker Is Nothing Then Return
        picker.Format = DateTimePickerFormat.Custom
        picker.CustomFormat = "hh:mm tt"
        picker.ShowUpDown = True
        NormalizeTimePicker(picker)
    End Sub

    Private Sub EnforceTimeOnlyPickers()
        ConfigureTimePicker(receiveTime)
        ConfigureTimePicker(kitchenTime)
    End Sub

    Private Sub NormalizeTimePicker(picker As DateTimePicker)
        If picker Is Nothing Then Return
        ' The picker value moves to today's date and keeps its time. For example, 2:30 PM on any
        ' other day becomes today at 2:30 PM. Assigning only when the value differs stops the
        ' ValueChanged handlers from recursing, because the second call finds the value already
        ' normalized.
        Dim normalized As DateTime = DateTime.Today.Add(picker.Value.TimeOfDay)
        If picker.Value <> normalized Then picker.Value = normalized
    End Sub

    Private Function BuildReceiveDateTime() As DateTime
        Return MonthCalendar1.SelectionStart.Date.Add(receiveTime.Value.TimeOfDay)
    End Function

    Private Function BuildKitchenDateTime() As DateTime
        Return MonthCalendar1.SelectionStart.Date.Add(kitchenTime.Value.TimeOfDay)
    End Function

    Private Function ValidateSchedualInput(ByRef receiveDateTime As DateTime, ByRef kitchenDateTime As DateTime) As Boolean
        receiveDateTime = BuildReceiveDateTime()
        kitchenDateTime = BuildKitchenDateTime()

        Dim serverNow As DateTime
        If Not TryGetServerDateTime(serverNow) Then
            Code.MsgBox("Unable to get current date and time from the database server.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End If

        ' The comparison uses server time, not local time. Today at 9:00 AM is rejected when the
        ' server reads 10:15 AM.
        If receiveDateTime < serverNow Then
            Code.MsgBox("Receive date and time cannot be older than the database server date and time.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        ' A kitchen time equal to the receive time is allowed. Only a strictly later kitchen time
        ' is rejected.
        If kitchenDateTime > receiveDateTime Then
            Code.MsgBox("Kitchen print time cannot be later than receive time.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim finalReceiveDate As DateTime
        Dim finalKitchenTime As DateTime
        If Not ValidateSchedualInput(finalReceiveDate, finalKitchenTime) Then Return

        ' When no bill was passed in, a new one is created so that the caller can read the result
        ' from selectedSchedual.
        If selectedSchedual Is Nothing Then selectedSchedual = New SchedualBill
        With selectedSchedual
            .ReceiveDate = finalReceiveDate
            .KitchenTime = finalKitchenTime
            ' A note that is blank or only whitespace is stored as Nothing. Any other note is
            ' stored trimmed.
            .SchedualNote = If(String.IsNullOrWhiteSpace(TextBox1.Text), Nothing, TextBox1.Text.Trim)
        End With
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub receiveTime_ValueChanged(sender As Object, e As EventArgs) Handles receiveTime.ValueChanged
        NormalizeTimePicker(receiveTime)
    End Sub

    Private Sub kitchenTime_ValueChanged(sender As Object, e As EventArgs) Handles kitchenTime.ValueChanged
        NormalizeTimePicker(kitchenTime)
    End Sub

End Class
