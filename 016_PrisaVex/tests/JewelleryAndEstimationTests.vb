' Exercises the jewellery specification popup, the estimation tab control and the frmmsg message
' box through typed text, in-memory tables or a timer. EstimationDocument builds a two-table
' dataset (doc header and items), and EstimationTab hosts a fresh usr_estimation on a shown form.
' The estimation tests call SetDataSource and then read the grid, call Update_Total or raise a
' cell parse. Code.MsgBox blocks while its box is open, so the last test closes that box from a
' timer.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The jewellery screen's gold price with loss, the estimation tabs' Total row and profit
''' percentage, and the message box's detail layout.
''' </summary>
Public Class JewelleryAndEstimationTests

    <Fact>
    Public Sub JewelleryGoldPriceWithLossReadsTheLossAsAPercentage()
        Using New ModalBoxCloser()
            Using f As New pop_jewelery_specifications_ver2
                f.txt_loss.Text = "2.50"
                f.txt_gold_weight.Text = "4"
                f.txt_gold_price.Text = "250"
                ' Worked example: 4 g at 250 is 1000, and a loss of 2.50 read as 2.5% adds 25,
                ' giving 1025; read as a plain amount it would give a different price.
                Assert.Equal(1025D, CDec(f.txt_price_w_loss.Text))
                ' A mistyped weight leaves the price the user entered.
                f.txt_gold_weight.Text = "4x"
                Assert.Equal("250", f.txt_gold_price.Text)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The items' decimal columns stay null apart from qty, p_net_price, fr_amt and q_net_price;
    ''' the two lines, 100 and 200, add up to the header's supp_amt of 300.
    ''' </summary>
    Private Shared Function EstimationDocument() As DataSet
        Dim dst As New DataSet
        Dim doc = dst.Tables.Add("doc")
        For Each c In {"Status", "curr", "anal1", "doc_date", "doc_ref"}
            doc.Columns.Add(c)
        Next
        For Each c In {"rate", "supp_amt", "disc_amt", "freight_amt", "freight_perc"}
            doc.Columns.Add(c, GetType(Decimal))
        Next
        ' A header with no freight stored.
        doc.Rows.Add("O", "USD", "", "01/Jan/2024", "ES1", 1D, 300D, 0D, DBNull.Value, DBNull.Value)
        Dim items = dst.Tables.Add("items")
        For Each c In {"CURR", "SUPP_ref", "DOC_REF", "item_code", "item_descr", "Publisher_code", "Publisher"}
            items.Columns.Add(c)
        Next
        For Each c In {"TRN", "RATE", "Curr_digit", "item_qty", "item_price", "p_disc_amt", "p_total_price", "p_net_price",
                       "p_unit_cost", "l_item_price", "l_disc_amt", "l_total_price", "l_net_price", "l_unit_cost", "fr_perc",
                       "fr_value", "fr_amt", "fr_unit_cost", "q_perc", "q_unit_price", "q_net_price", "u_profit", "total_profit"}
            items.Columns.Add(c, GetType(Decimal))
        Next
        ' Each pair is an Object array, so r(0) is the item code and r(1) a boxed Decimal, which
        ' is written into three price columns.
        For Each r In {({"A1", 100D}), ({"B2", 200D})}
            Dim row = items.NewRow()
            row("item_code") = r(0) : row("item_descr") = "Book " & r(0) : row("item_qty") = 1D
            row("p_net_price") = r(1) : row("fr_amt") = r(1) : row("q_net_price") = r(1)
            items.Rows.Add(row)
        Next
        Return dst
    End Function

    ''' <summary>
    ''' An estimation tab on a form. The control names the line number column both TRN and trn;
    ''' Mono's grid finds a column by its exact name only, so a column named trn goes first.
    ''' </summary>
    Private Shared Function EstimationTab(host As Form) As usr_estimation
        Dim usr As New usr_estimation With {.DocType = "ES", .Dock = DockStyle.Fill}
        usr.DataGridView1.Columns.Add("trn", "trn")
        host.Controls.Add(usr)
        host.Show()
        Return usr
    End Function

    <Fact>
    Public Sub EstimationTabWithoutFreightKeepsItsTotalRowStyledAndSummed()
        Using closer As New ModalBoxCloser(), host As New Form
            Dim usr = EstimationTab(host)
            Dim dst = EstimationDocument()
            usr.SetDataSource(dst)
            ' The header stores freight as DBNull, and SetDataSource shows it as "0".
            Assert.Equal("0", usr.txt_freight_amt.Text)
            Dim rows = usr.DataGridView1.Rows.Cast(Of DataGridViewRow)().ToList()
            Assert.Equal("Total", CStr(rows.Last().Cells("item_descr").Value))
            ' Only the appended Total row is red; rows(1) is the second item line, which must keep
            ' the default colour.
            Assert.Equal(Color.Red, rows.Last().DefaultCellStyle.BackColor)
            Assert.NotEqual(Color.Red, rows(1).DefaultCellStyle.BackColor)
            ' As the estimation screen does after setting each line's profit margin.
            dst.Tables("items").Rows(0)("q_net_price") = 150D
            ' Changing a DataRow does not update the Total row by itself, so the test calls
            ' Update_Total: 150 + 200 = 350.
            usr.Update_Total()
            Assert.Equal(350D, CDec(dst.Tables("items").Select("item_descr='Total'")(0)("q_net_price")))
        End Using
    End Sub

    <Fact>
    Public Sub EstimationProfitPercentageOfZeroOrAboveAHundredGivesAUsableRatio()
        Using closer As New ModalBoxCloser(), host As New Form
            Dim usr = EstimationTab(host)
            usr.SetDataSource(EstimationDocument())
            Dim column = usr.DataGridView1.Columns("q_perc").Index
            ' Each pair is the typed text and the value the parse must leave in e.Value: "0%"
            ' becomes 1 and "120%" becomes 100.
            For Each typed In {({"0%", 1D}), ({"120%", 100D})}
                Dim e As New DataGridViewCellParsingEventArgs(0, column, typed(0), GetType(Decimal), New DataGridViewCellStyle)
                ' Raise calls the grid's protected OnCellParsing, so the control's handlers run as
                ' they would for a user's edit; their result is read back from the same event
                ' args.
                Raise(usr.DataGridView1, "OnCellParsing", e)
                Assert.Equal(CDec(typed(1)), CDec(e.Value))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub MessageBoxGivesExceptionDetailsTheDetailLayout()
        Dim heights As New List(Of Integer)
        ' A Windows Forms timer ticks on the UI thread, and the modal box's message loop keeps it
        ' ticking. This lets the handler record the box's minimum height and close it while MsgBox
        ' is still blocking.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.OfType(Of frmmsg)().Where(Function(f) f.Modal).ToList()
                                            heights.Add(box.MinimumSize.Height)
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' The exception has an inner exception; this call returns only after the timer has
            ' closed the box.
            Code.MsgBox(New InvalidOperationException("Save failed.", New TimeoutException("The server did not answer.")))
        End Using
        ' The detail layout's minimum; the short-message layout's is 280.
        Assert.Equal({314}, heights)
    End Sub

End Class
