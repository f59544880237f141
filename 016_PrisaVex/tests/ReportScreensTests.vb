Imports System.Windows.Forms

''' <summary>
''' The bill report's lookups, the sales invoice, return and debit note reports' layouts, and the
''' kitchen printer's group picker and modifier editor, as a user's clicks reach them.
''' </summary>
Public Class ReportScreensTests

    <Fact>
    Public Sub BillReportKeepsTheTypedBillNumberWhenItsLookupIsCancelled()
        ' A code an earlier lookup elsewhere left behind.
        Code.supp_code = "SUPP-7"
        ' The closer shuts the lookup's connection message, then the lookup itself: a cancel.
        Using New ModalBoxCloser()
            Using f As New frmBil_Report
                f.Show()
                f.txtBillNo.Text = "1024"
                Raise(f.txtBillNo, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("1024", f.txtBillNo.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ModifierRemoveTakesOutTheSelectedItemThatHasNoBarcode()
        ' The columns of the editor's details query; an item with no barcode is added with "".
        Dim details As New DataTable
        For Each name In {"caption_en_name", "caption_ar_name", "min_qty", "max_qty", "price", "itemCode", "qty", "barcode", "factor"}
            details.Columns.Add(name)
        Next
        details.Rows.Add("Ketchup", "Ketchup", 1, 99, 0.5, "I-1", 1, "", 1)
        details.Rows.Add("Mayo", "Mayo", 1, 99, 0.5, "I-2", 1, "6291041500213", 1)
        ' The closer shuts the load's connection message.
        Using New ModalBoxCloser()
            Using f As New frmGroupHeader
                f.Show()
                Field(f, "_dtDetails").SetValue(f, details)
                f.dg_pos_modifier_details.DataSource = details
                f.dg_pos_modifier_details.CurrentCell = f.dg_pos_modifier_details.Rows(0).Cells("caption_en_name")
                f.btnRemove.PerformClick()
                Assert.Equal({"Mayo"}, details.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("caption_en_name"))).ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GroupPickerRightClickLeavesAGroupOff()
        Using New ModalBoxCloser()
            Using f As New frmGroupSelector
                f.Show()
                Dim drinks As New TreeNode("Drinks") With {.Tag = "D", .ImageKey = "off", .SelectedImageKey = "off"}
                f.TreeView1.Nodes.Add(drinks)
                Raise(f.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(drinks, MouseButtons.Right, 1, drinks.Bounds.X + 2, drinks.Bounds.Y + 2))
                f.btnOK.PerformClick()
                Assert.Empty(f.SelectedGroupCodes)
            End Using
        End Using
    End Sub

    ''' <summary>What the screen's Get_RPT gives the business type when the report folder holds no report files.</summary>
    Private Shared Function BuiltInLayout(type As LanriDex.LanriDex.BusinessType, screen As Func(Of Form)) As Object
        Dim oldType = Code.Business_type
        Dim oldConnection = mycon.selectedConnectionDetails
        Code.Business_type = type
        mycon.selectedConnectionDetails = New GreenTechConnections.GreenTechConnection With {.Report_Path = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())}
        Try
            Using closer As New ModalBoxCloser(), f As Form = screen()
                Return CObj(f).Get_RPT()
            End Using
        Finally
            Code.Business_type = oldType
            mycon.selectedConnectionDetails = oldConnection
        End Try
    End Function

    <Fact>
    Public Sub InvoiceReturnAndDebitNoteReportsGiveEveryBusinessTypeALayout()
        Assert.IsType(Of SalesInvoice_Report_en)(BuiltInLayout(LanriDex.LanriDex.BusinessType.Wedding_Hall, Function() New frmSalesReturn_Report))
        Assert.IsType(Of SalesInvoice_Report_en)(BuiltInLayout(LanriDex.LanriDex.BusinessType.Concert, Function() New frmSalesInvoice_Report))
        Assert.IsType(Of SalesInvoice_Report_en)(BuiltInLayout(LanriDex.LanriDex.BusinessType.Concert, Function() New frm_debitNote_reports))
    End Sub

End Class
