''' <summary>
''' The concert hall's party date check.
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

End Class
