Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Screens of the POS path as they are shown: the shift dialog's fields, the salon appointment's
''' services grid, the loader shown while the POS starts, the net price dialog's OK, and the POS
''' master's grid click.
''' </summary>
Public Class PosDialogsTests

    <Fact>
    Public Sub ShiftDialogIsBuiltWithItsFields()
        Using f As New Cash_Deno
            ' The cashier box inside the dialog's layout, which its Load lays out.
            Assert.NotEmpty(f.Controls.Find("cid", True))
        End Using
    End Sub

    <Fact>
    Public Sub AppointmentServicesGridGetsItsSalesmanColumns()
        Using New ModalBoxCloser()
            Using f As New frmSalonNewAppointment
                f.Show()
                Dim names = f.dgServices.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).ToList()
                Assert.Contains("salesManID", names)
                Assert.Contains("SalesManName", names)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoaderClosedRaisesNoLateException()
        Dim errors As New List(Of Exception)()
        Dim handler As ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, handler
        Try
            Dim loader As New frmLoader
            loader.Show()
            Application.DoEvents()
            loader.Close()
            For i = 1 To 20
                Application.DoEvents()
                Thread.Sleep(50)
            Next
        Finally
            RemoveHandler Application.ThreadException, handler
        End Try
        Assert.Empty(errors)
    End Sub

    <Fact>
    Public Sub PriceOverrideOkOnAnEmptyBoxCancels()
        Using f As New Price_Ovr
            f.Show()
            f.txtFind.Text = ""
            f.MyKeys1.btnOK.PerformClick()
            ' OK would hand the till an empty price, which it reads as 0.
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub NetPriceOkWithTextInThePriceBoxTakesAZeroPrice()
        Using f As New frm_pos_edit_net_price
            f.txt_disc_amt.Text = "0"
            f.txt_disc_perc.Text = "0"
            f.txt_net_price.Text = "abc"
            Assert.True(f.check_values())
            Assert.Equal("0", f.txt_net_price.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PosMasterClickOnASortedGridLoadsTheRowShown()
        Using New ModalBoxCloser()
            Using f As New PosMaster
                f.Show()
                ' The rows the load's query would give, in pos_id order; with no server it gives none.
                Dim dset As DataSet = Field(f, "dset").GetValue(f)
                dset.Clear()
                Dim terminals = If(dset.Tables("posmaster"), dset.Tables.Add("posmaster"))
                terminals.Columns.Clear()
                terminals.Columns.Add("POS ID")
                terminals.Columns.Add("Pos Name")
                terminals.Rows.Add("1", "Front till")
                terminals.Rows.Add("2", "Back till")
                f.DataGridView1.DataSource = dset
                f.DataGridView1.DataMember = "posmaster"
                ' The user sorts by id, newest first, and clicks the top row.
                f.DataGridView1.Sort(f.DataGridView1.Columns("POS ID"), System.ComponentModel.ListSortDirection.Descending)
                f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("POS ID")
                Run(f, "DataGridView1_CellClick", f.DataGridView1, New DataGridViewCellEventArgs(0, 0))
                Assert.Equal("2", f.TextBox1.Text)
            End Using
        End Using
    End Sub

End Class
