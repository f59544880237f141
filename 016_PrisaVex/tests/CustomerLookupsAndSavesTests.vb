Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The kids' customer popup's lookup of a code, as a user's typing reaches it. With no server
''' every query fails, as a lost connection does.
''' </summary>
Public Class CustomerLookupsAndSavesTests

    <Fact>
    Public Sub KidsUnknownCustomerCodeClearsTheShownCustomersDetails()
        Using New ModalBoxCloser()
            Using f As New pop_pos_kids_info
                ' What a customer loaded before left on the screen.
                f.txt_mail.Text = "old@example.com"
                f.txt_remark.Text = "old remark"
                f.Gender = "Female"
                f.DateTimePicker1.Value = New Date(2015, 3, 1)
                f.txt_id.Text = "99999"
                Run(f, "txt_id_Validating", Nothing, New CancelEventArgs)
                Assert.Equal("", f.txt_mail.Text)
                Assert.Equal("", f.txt_remark.Text)
                Assert.Null(f.Gender)
                Assert.Equal(Date.Today, f.DateTimePicker1.Value.Date)
            End Using
        End Using
    End Sub

End Class
