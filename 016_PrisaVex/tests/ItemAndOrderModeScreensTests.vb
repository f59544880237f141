Imports System.Threading
Imports System.Windows.Forms
Imports LanriDex.Inventory

''' <summary>
''' The item search picker as a user types, presses Enter and checks rows, the invoice lines'
''' total row, the modifier group editor on a group the import left without auto_popup, and the
''' HR masters' save check on a loaded row.
''' </summary>
Public Class ItemAndOrderModeScreensTests

    ''' <summary>Lets the search box's 500 ms pause timer fire.</summary>
    Private Shared Sub Pause()
        For i = 1 To 8
            Application.DoEvents()
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>Cola under two price lists, and water under the first.</summary>
    Private Shared Function Items() As List(Of ItemMasterModel)
        Return New List(Of ItemMasterModel) From {
            New ItemMasterModel With {.Code = "C1", .Name = "Cola", .PriceCode = "P1", .SellPrice = 1D},
            New ItemMasterModel With {.Code = "C1", .Name = "Cola", .PriceCode = "P2", .SellPrice = 2D},
            New ItemMasterModel With {.Code = "W1", .Name = "Water", .PriceCode = "P1", .SellPrice = 1D}}
    End Function

    <Fact>
    Public Sub ItemSearchClearedShowsOnlyTheChosenPriceList()
        Using closer As New ModalBoxCloser(), f As New frmItemSearch(Items(), "P1")
            f.Show()
            f.txtSearch.Text = "cola"
            Pause()
            f.txtSearch.Text = ""
            Pause()
            Dim shown = f.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, ItemMasterModel).PriceCode)
            Assert.Equal({"P1", "P1"}, shown.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ItemSearchEnterRightAfterTypingPicksFromTheNewTerm()
        Using closer As New ModalBoxCloser(), f As New frmItemSearch(Items(), "P1")
            f.Show()
            f.txtSearch.Focus()
            f.txtSearch.Text = "water"
            Pause()
            ' A scanner types the next term and presses Enter within the pause.
            f.txtSearch.Text = "cola"
            Run(f, "frmItemSearch_KeyDown", f, New KeyEventArgs(Keys.Enter))
            Assert.Equal("Cola", f.SelectedItem.Name)
        End Using
    End Sub

    <Fact>
    Public Sub ItemSearchTriageDoubleClickAndRowHeaderClickEachCheckTheRowOnce()
        Using closer As New ModalBoxCloser(), f As New frmItemSearch(Items(), "P1", True, True)
            f.Show()
            f.txtSearch.Text = "a"
            Pause()
            Dim nameColumn = f.DGV.Columns("Name").Index
            ' A double-click on a row raises a cell click, then the double-click.
            Raise(f.DGV, "OnCellClick", New DataGridViewCellEventArgs(nameColumn, 0))
            Raise(f.DGV, "OnCellDoubleClick", New DataGridViewCellEventArgs(nameColumn, 0))
            ' A click on a row header raises a cell click in column -1, then the header click (Mono's
            ' grid raises no such cell click, so the screen's handlers take them as Windows does).
            Run(f, "DGV_CellClick_Select", f.DGV, New DataGridViewCellEventArgs(-1, 1))
            Run(f, "DGV_RowHeaderMouseClick_Select", f.DGV, New DataGridViewCellMouseEventArgs(-1, 1, 2, 2, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)))
            Assert.Equal({"C1", "W1"}, f.GetSelectedItems().Select(Function(i) i.Code).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ItemSalesSummaryHeaderClickKeepsTheTotalRowLast()
        ' The columns of the screen's invoice lines query.
        Dim lines As New DataTable
        For Each name In {"DOC_REF", "DOC_TYPE", "DOC_DATE", "CUST_CODE", "CUST_NAME", "LOCN_CODE", "ITEM_CODE", "ITEM_DESCR", "ITEM_QTY", "ITEM_UNIT", "DISC_AMT", "LOC_TOT_AMT", "ITEM_COST", "vat_amt", "barcode"}
            lines.Columns.Add(name)
        Next
        lines.Rows.Add("INV-1", "SI", "", "C", "Cust", "L1", "Z1", "Zebra cake", "1", "PC", "0", "5", "3", "0", "")
        lines.Rows.Add("INV-1", "SI", "", "C", "Cust", "L1", "A1", "Apple pie", "2", "PC", "0", "8", "4", "0", "")
        Using closer As New ModalBoxCloser(), f As New frmItemSalesSummary
            f.Show()
            Run(f, "AddSummaryRow", lines)
            f.DataGridView1.DataSource = lines
            Run(f, "ConfigureBoundColumns")
            Dim descr = f.DataGridView1.Columns("ITEM_DESCR").Index
            Raise(f.DataGridView1, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(descr, -1, 2, 2, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)))
            Assert.Equal("TOTAL", f.DataGridView1.Rows(2).Cells("ITEM_DESCR").Value)
        End Using
    End Sub

    <Fact>
    Public Sub ModifierGroupWithoutAutoPopupOpensForEditing()
        Dim groups As New DataTable
        For Each name In {"modifire_group_id", "modifire_group_en_name", "modifire_group_ar_name", "auto_popup"}
            groups.Columns.Add(name)
        Next
        groups.Rows.Add(7, "Sauces", "Sauces", DBNull.Value)
        Dim shown As New List(Of String)
        Using closer As New ModalBoxCloser(shown), f As New frmModifiers
            f.Show()
            f.dgvModifierGroups.DataSource = groups
            f.dgvModifierGroups.Rows(0).Selected = True
            shown.Clear()
            f.btnUpdate.PerformClick()
            Assert.Equal({"Modifier Group"}, shown.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub HrMastersLetALoadedRowBeSavedUnderItsOwnCode()
        ' A double-click on the grid leaves the row's trn behind, smode and Lock stay False.
        Using closer As New ModalBoxCloser(), religion As New frmReligionMstr, qualification As New frmQualificationMstr
            religion.txtRelCode.Text = "ISL"
            Field(religion, "trn").SetValue(religion, 4)
            Assert.True(CBool(Run(religion, "ValidateData")))
            qualification.txtCode.Text = "BSC"
            Field(qualification, "trn").SetValue(qualification, 9)
            Assert.True(CBool(Run(qualification, "ValidateData")))
        End Using
    End Sub

End Class
