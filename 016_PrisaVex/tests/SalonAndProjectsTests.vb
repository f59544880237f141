Imports System.Data.SqlClient

''' <summary>
''' The concert hall's party date check and the clinic's appointment check-in.
''' </summary>
Public Class SalonAndProjectsTests

    <Fact>
    Public Sub PartyDateCheckHoldsTheHallWhenItCannotAsk()
        Dim messages As New List(Of String)()
        Using New ModalBoxCloser(messages)
            ' With no server answering, the check fails; the invoice screen must then refuse the
            ' date rather than book the hall twice.
            Assert.True(Wedding_concert.check_invoice_party_date_is_used("IN-1", New Date(2024, 5, 1).ToString(), "H1"))
        End Using
        Assert.NotEmpty(messages)
    End Sub

    <Fact>
    Public Sub CheckInTargetsTheAppointmentsOwnBranch()
        Using New ModalBoxCloser()
            Using cmd As New SqlCommand()
                cl_Appointment.Re_CheckIn(cmd, "APP-7", "B2")
                Assert.Equal("B2", cmd.Parameters("@Branch_Code").Value)
            End Using
        End Using
    End Sub

End Class
