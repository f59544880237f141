Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Stock documents as their save buttons write them: a failed line write must reach the save,
''' whose transaction then rolls back instead of committing part of the document, and a count
''' line values the recorded quantity apart from the variance. And the units screen, whose grid
''' click loads the unit that a later save or delete acts on.
''' </summary>
Public Class InventoryDocumentsTests

    <Fact>
    Public Sub OpenInventoryLineFailureReachesTheSave()
        Using New ModalBoxCloser()
            ' A command on no connection fails at its first statement, as any database error does.
            Using cmd As New SqlClient.SqlCommand()
                Assert.Throws(Of InvalidOperationException)(
                    Sub() Call New cl_close_inventory().Add_Item(cmd, "P", New Date(2024, 5, 1), "CI1", "CINV", "1001", 3, "PCS", 1, 2.5, "Milk", "", "6291041500213", 1, "01", 2.5))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OpenInventoryLineValuesTheRecordedQuantityAtItsCost()
        Using New ModalBoxCloser()
            ' The line's values stand in the command when its write fails on no connection.
            Using cmd As New SqlClient.SqlCommand()
                Assert.Throws(Of InvalidOperationException)(
                    Sub() Call New cl_close_inventory().Add_Item(cmd, "N", New Date(2024, 5, 1), "CI1", "CINV", "1001", 3, "PCS", 1, 2.5, "Milk", "", "6291041500213", 1, "01", 2.5))
                ' Recorded 1 at 2.5; counted 3, so the variance of 2 costs 5.
                Assert.Equal(2.5, cmd.Parameters("@ACT_TOTOL_COST").Value)
                Assert.Equal(5.0, cmd.Parameters("@COST_VAR").Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OpeningStockLineValuesTheRecordedQuantityAtItsCost()
        ' The item master's opening stock: 4 counted at 2.5, none on record.
        Using cmd As New SqlClient.SqlCommand()
            Assert.Throws(Of ApplicationException)(
                Sub() Call New cl_stock_take().Add_Item(cmd, "P", "01/05/2024", "ST1", "ST", "1001", 4, "PCS", 1, 2.5, "Milk", "", "1001", 0, "01", 2.5, False))
            Assert.Equal(0.0, cmd.Parameters("@ACT_TOTOL_COST").Value)
            Assert.Equal(10.0, cmd.Parameters("@COST_VAR").Value)
        End Using
    End Sub

    <Fact>
    Public Sub StockAdjustmentLineFailureReachesTheSave()
        Using New ModalBoxCloser()
            ' A command on no connection fails at its first statement, as any database error does.
            Using cmd As New SqlClient.SqlCommand()
                Assert.Throws(Of InvalidOperationException)(
                    Sub() Call New cl_stock_adjustment().Add_Item(cmd, "P", "01/May/2024", "SA1", "SA", "1001", 2, "PCS", 1, 1.5, "Milk", "", "6291041500213", 10, "01", 1.5))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnitsSortedGridClickLoadsTheClickedUnit()
        Using New ModalBoxCloser()
            ' The load's grid fill shows the connection message where no server answers.
            Using f As New Units
                f.Show()
                Application.DoEvents()
                Dim units = DirectCast(Field(f, "dset").GetValue(f), DataSet)
                ' The columns of the screen's fill query, in its order.
                Dim t = units.Tables.Add("sc_unit")
                For Each name In {"code", "English Name", "Arabic Name", "factor"}
                    t.Columns.Add(name, GetType(String))
                Next
                t.Columns.Add("trn", GetType(Integer))
                t.Columns.Add("active", GetType(Boolean))
                t.Rows.Add("U1", "Box", "B", "1", 1, True)
                t.Rows.Add("U2", "Carton", "C", "1", 2, True)
                f.DataGridView1.DataSource = units
                f.DataGridView1.DataMember = "sc_unit"
                f.DataGridView1.Sort(f.DataGridView1.Columns("English Name"), ListSortDirection.Descending)
                GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.DataGridView1, {New DataGridViewCellEventArgs(0, 0)})
                Assert.Equal("Carton", f.txtEnName.Text)
                Assert.Equal("U2", f.txt_code.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StockTakeListReloadsWhenAnotherPeriodIsPicked()
        Dim shown As New List(Of String)()
        Using New ModalBoxCloser(shown)
            Using f As New frmStockTake
                ' The branch, location and periods as the load binds them.
                Dim branches As New DataTable() : branches.Columns.Add("code") : branches.Rows.Add("01")
                f.cmb_branch_master.DataSource = branches : f.cmb_branch_master.ValueMember = "code"
                Dim locations As New DataTable() : locations.Columns.Add("code") : locations.Rows.Add("L1")
                f.cmb_inv.DataSource = locations : f.cmb_inv.ValueMember = "code"
                Dim periods As New DataTable() : periods.Columns.Add("id", GetType(Integer)) : periods.Columns.Add("from_date", GetType(Date))
                periods.Rows.Add(1, New Date(2024, 4, 1)) : periods.Rows.Add(2, New Date(2024, 5, 1))
                f.cmb_period.DataSource = periods : f.cmb_period.ValueMember = "id"
                shown.Clear()
                f.cmb_period.SelectedIndex = 1
                ' The list's query for the new period: where no server answers, its connection message.
                Assert.Single(shown)
            End Using
        End Using
    End Sub

End Class
