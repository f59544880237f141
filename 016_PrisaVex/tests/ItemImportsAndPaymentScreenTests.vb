Imports System.Windows.Forms

''' <summary>
''' The new-items dialog of a pasted sales list, the line discount, the opening inventory's item
''' pick and the optical customer history, as a user's clicks reach them with no database behind
''' them.
''' </summary>
Public Class ItemImportsAndPaymentScreenTests

    <Fact>
    Public Sub CancellingTheNewItemsDialogCreatesNoItems()
        Using f As New frm_fast_new_items
            ' The callers create the listed items only when the dialog answers OK.
            ScreenReflection.Run(f, "Button2_Click", f.Button2, EventArgs.Empty)
            Assert.Equal(DialogResult.Cancel, f.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub LineDiscountAmountIsCappedByThePriceNotByOneHundred()
        Using f As New frm_line_discount
            f.txt_disc_permit_user.Text = "20"
            f.txt_disc_permit_item.Text = "0"
            f.txt_item_price.Text = "1000"
            f.txt_disc_perc.Text = "15"
            f.txt_disc_amt.Text = "150"
            Assert.True(f.check_values())
            Assert.Equal("150", f.txt_disc_amt.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningInventoryTakesAnItemThatHasNoSalesUnit()
        Using New ModalBoxCloser()
            Using f As New frm_open_inventory
                f.Show()
                ' A search result row: the item has no sales detail line, so its unit is NULL.
                Dim items As New DataTable("SC_mast")
                For Each name In {"Stock_type", "code", "NAME", "barcode"}
                    items.Columns.Add(name)
                Next
                For Each name In {"buy_price", "Current_Qty", "New_qty", "AVG_COST"}
                    items.Columns.Add(name, GetType(Decimal))
                Next
                items.Columns.Add("unit")
                items.Rows.Add("Stocking", "T'1", "Tea", "111", 2D, 0D, 0D, 2D, DBNull.Value)
                Dim found = CType(Field(f, "DSET").GetValue(f), DataSet)
                found.Tables.Add(items)
                ' The document's lines start empty, with the search's columns, as the first search leaves them.
                Dim doc As New DataSet
                doc.Tables.Add(items.Clone())
                Field(f, "dst_temp").SetValue(f, doc)
                f.DataGridView1.DataSource = found
                f.DataGridView1.DataMember = "SC_mast"
                f.DataGridView1.Rows(0).Cells("New_qty").Value = 5D
                Assert.Equal(1, doc.Tables(0).Rows.Count)
                Assert.Equal("T'1", doc.Tables(0).Rows(0)("code"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CustomerHistoryPanelsFollowTheSelectedJob()
        Using New ModalBoxCloser()
            Using f As New frm_opt_cust_history
                f.Show()
                Dim names = {"doc_ref", "doc_date", "spher_l", "spher_r", "cyl_l", "cyl_r", "axis_l", "axis_r", "add_l", "add_r", "dia_l", "dia_r",
                    "far_pd_l", "far_pd_r", "near_pd_l", "near_pd_r", "right_item_name", "left_item_name", "lens_type_r_item_code", "lens_type_l_item_code"}
                Dim jobs As New DataTable("jobs")
                For Each name In names
                    jobs.Columns.Add(name)
                Next
                ' A job with no reading addition on record.
                Dim job = jobs.Rows.Add()
                job("doc_ref") = "J1"
                job("axis_l") = "90"
                f.DataGridView1.DataSource = jobs
                Assert.Equal("90", f.left_axis.Text)
                Assert.Equal("", f.left_add.Text)
                ' The next customer has no jobs.
                f.DataGridView1.DataSource = jobs.Clone()
                ScreenReflection.Run(f, "DataGridView1_SelectionChanged", f.DataGridView1, EventArgs.Empty)
                Assert.Equal("", f.left_axis.Text)
            End Using
        End Using
    End Sub

End Class
