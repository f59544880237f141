Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The customer dialogs' save and new-code paths, the caption stock statement's Print, the
''' re-send screen's supplier filter and the find dialog's double-click, as a user's clicks reach
''' them. With no server every query fails, as a lost connection does.
''' </summary>
Public Class ReservationCustomerAndGiftCardTests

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
    Public Sub StockStatementPrintAfterAFailedCaptionRunShowsNoCrash()
        Using New ModalBoxCloser()
            Using f As New frm_stockstatement_barcode_wise
                Run(f, "Button1_Click", f.Button1, EventArgs.Empty)
                Run(f, "Button2_Click_1", f.Button2, EventArgs.Empty)
                Assert.Null(f.DataGridView1.DataSource)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ResendFilterWithoutADefaultSupplierKeepsTheItems()
        Dim items As New DataSet
        Dim table = items.Tables.Add("items")
        For Each name In {"Publisher_Code", "Publisher_Name", "Item_code", "name", "Qty"}
            table.Columns.Add(name)
        Next
        table.Columns.Add("Select", GetType(Boolean))
        table.Rows.Add(Nothing, Nothing, "I1", "Pen", "2", False)
        Using New ModalBoxCloser()
            Using f As New frm_resend_to_supplier
                f.Show()
                ' What LoadItems leaves behind for an order whose item has no supplier.
                Dim bs As New BindingSource(items, "items")
                f.dst_items = items
                GetType(frm_resend_to_supplier).GetField("BS", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, bs)
                f.DataGridView1.DataSource = bs.List
                Run(f, "Button6_Click", f.Button6, EventArgs.Empty)
                Assert.Equal(1, f.DataGridView1.Rows.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FindDoubleClickOnTheHeaderSelectsNoRow()
        Dim rows As New DataTable
        rows.Columns.Add("code")
        rows.Rows.Add("A1")
        rows.Rows.Add("B2")
        Using f As New pop_find
            f.Show()
            f.DataGridView1.DataSource = rows
            Run(f, "DataGridView1_CellDoubleClick", f.DataGridView1, New DataGridViewCellEventArgs(0, -1))
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

End Class
