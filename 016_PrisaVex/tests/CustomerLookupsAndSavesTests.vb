Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The customer dialogs' save, their lookup of a typed code and the customer screen's address
''' fields, as a user's clicks and typing reach them. With no server every query fails, as a lost connection does.
''' </summary>
Public Class CustomerLookupsAndSavesTests

    <Fact>
    Public Sub CustomerSaveThatFailsLeavesTheDialogOpen()
        Using New ModalBoxCloser()
            Using pos As New pop_pos_customer, reservation As New frm_reservation_customer
                For Each f As Form In {pos, reservation}
                    f.Controls.Find("txt_id", True)(0).Text = "00042"
                    f.Controls.Find("txt_name", True)(0).Text = "Sara"
                    f.Controls.Find("txt_mobile", True)(0).Text = "0500000001"
                    Run(f, "Button1_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, f.DialogResult)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnknownCustomerCodeClearsTheShownCustomersDetails()
        Using New ModalBoxCloser()
            Using pos As New pop_pos_customer, reservation As New frm_reservation_customer
                For Each f As Form In {pos, reservation}
                    ' What a customer loaded before left on the screen.
                    f.Controls.Find("txt_mail", True)(0).Text = "old@example.com"
                    f.Controls.Find("txt_remark", True)(0).Text = "old remark"
                    f.Controls.Find("txt_vat_ref", True)(0).Text = "300000000000003"
                    f.Controls.Find("txt_credit_limit", True)(0).Text = "500"
                    f.Controls.Find("txt_id", True)(0).Text = "99999"
                    Run(f, "txt_id_Validating", Nothing, New CancelEventArgs)
                    Assert.Equal("", f.Controls.Find("txt_mail", True)(0).Text)
                    Assert.Equal("", f.Controls.Find("txt_remark", True)(0).Text)
                    Assert.Equal("", f.Controls.Find("txt_vat_ref", True)(0).Text)
                    Assert.Equal("0", f.Controls.Find("txt_credit_limit", True)(0).Text)
                Next
            End Using
        End Using
    End Sub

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

    <Fact>
    Public Sub CustomerWithNoAddressesClearsThePreviousCustomersAddress()
        Using New ModalBoxCloser()
            Using f As New Cust
                ' A customer with one stored address, then one with none, as the load binds them.
                f.dst_cust = New DataSet
                Dim addresses = f.dst_cust.Tables.Add("address")
                addresses.Columns.Add("id", GetType(Integer))
                addresses.Columns.Add("block")
                addresses.Rows.Add(7, "12")
                Run(f, "BindAddresses")
                Assert.Equal("12", f.txtBlock.Text)
                f.dst_cust = New DataSet
                Run(f, "BindAddresses")
                Assert.Equal("", f.txtBlock.Text)
            End Using
        End Using
    End Sub

End Class
