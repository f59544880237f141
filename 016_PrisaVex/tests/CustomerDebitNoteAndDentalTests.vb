' Tests the dental job assignment's remove button, the debit note report's summary and the debit
' note's mapping of saved documents. The forms are driven through their grids, buttons and
' reflected methods, with no server behind them. ModalBoxCloser shuts the message boxes that the
' failed queries raise. The debit note test changes the shared Code globals and restores them
' afterwards.
Imports System.Windows.Forms

''' <summary>
''' The job assignment's remove step, the debit note report's summary button and the debit note's
''' reading of a saved document, as a user's clicks reach them.
''' </summary>
Public Class CustomerDebitNoteAndDentalTests

    ''' <summary>
    ''' Columns are added untyped, so they hold strings. Each rows entry is one row's values in
    ''' column order.
    ''' </summary>
    Private Shared Function Table(columns As String(), ParamArray rows As Object()()) As DataTable
        Dim t As New DataTable
        For Each name In columns
            t.Columns.Add(name)
        Next
        For Each r In rows
            t.Rows.Add(r)
        Next
        Return t
    End Function

    <Fact>
    Public Sub JobAssignmentEmptiesTheRightGridWhenTheUsersLastServiceIsRemoved()
        ' One user, U1, with a single service, A1, so removing it leaves that user with none.
        Dim jobs = Table({"User_Id", "User_Name", "item_code", "NAME", "ar_descr"}, {"U1", "Ann", "A1", "Scaling", "A1"})
        ' The closer shuts the connection messages of the load and of the delete.
        Using New ModalBoxCloser()
            Using f As New frm_dc_job_assignment
                f.Show()
                f.dst_doc = New DataSet
                f.dst_doc.Tables.Add(jobs)
                ' Distinct User_Id and User_Name pairs fill the left grid with one row per user.
                f.DataGridView1.DataSource = jobs.DefaultView.ToTable(True, {"User_Id", "User_Name"})
                f.DataGridView1.Columns.Add("services", "Services")
                f.DataGridView1.Rows(0).Selected = True
                ' Loads the selected user's services into DataGridView2; a current cell there is
                ' needed before Button2 can remove one.
                f.Load_User_services()
                f.DataGridView2.CurrentCell = f.DataGridView2.Rows(0).Cells("item_code")
                f.Button2.PerformClick()
                Assert.Equal(0, CType(f.DataGridView2.DataSource, DataTable).Rows.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DebitNoteSummaryShowsTheQueryErrorWithoutCrashing()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_debitNote_reports
                f.Show()
                ' Cleared after Show so that only messages raised by the summary click are
                ' counted.
                shown.Clear()
                f.btn_summary.PerformClick()
                Assert.NotEmpty(shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DebitNoteKeepsTheStoreTheForeignNetAndSaveWhenDocumentsAreLoaded()
        ' Two headers for the same customer that differ only in reference and in status, P then O.
        ' Both leave locn_code null so that the store has to come from the default.
        Dim header = Table({"cust_code", "cust_NAME", "mobile", "DOC_TYPE", "DOC_REF", "DOC_DATE", "cust_Date", "DUEDATE", "branch_code", "locn_code",
                            "CURR", "RATE", "payment_acc_ref", "DISC_AMT", "vat_amt", "TRAN_AMT", "status", "ANAL1", "Price_code", "delivery_method_id"},
                           {"C1", "Ann", "", "DN", "DN-1", "2024-01-01", "2024-01-01", "2024-01-01", "B1", Nothing,
                            "USD", "0.4", "0", "0", "0", "20", "P", "", "", "0"},
                           {"C1", "Ann", "", "DN", "DN-2", "2024-01-01", "2024-01-01", "2024-01-01", "B1", Nothing,
                            "USD", "0.4", "0", "0", "0", "20", "O", "", "", "0"})
        ' One service line with a foreign total of 50 and a local total of 20, which is 50 × 0.4
        ' at the header's rate.
        Dim lines = Table({"trn", "LINE_TYPE", "ITEM_CODE", "ItemEnName", "ItemArName", "arUnitName", "enUnitName", "barcode", "ITEM_QTY", "ITEM_UNIT",
                           "ITEM_FACTOR", "ITEM_PRICE", "ITEM_PRICE_FOR", "DISC_AMT", "vat_amt", "FOR_TOT_AMT", "LOC_TOT_AMT", "ITEM_COST", "total_cost",
                           "vatCategory", "comment", "TaxHeaderId", "TaxList", "TaxPercentage", "TaxValues", "lineRounding", "ItemType", "batch_ref",
                           "expire_date", "product_date"},
                          {"1", "S", "I-1", "Filling", "Filling", "", "", "", "1", "PCS", "1", "20", "50", "0", "0", "50", "20", "0", "0",
                           "S", "", "0", "", "0", "", "0", "Service", "", Nothing, Nothing})
        Dim addresses = Table({"cust_code"})
        ' Code holds shared globals; the old values are kept so that the Finally block can put
        ' them back for later tests.
        Dim oldLocation = Code.Default_Location_Code
        Dim oldPages = Code.dst_pages
        Code.Default_Location_Code = "L1"
        Code.dst_pages = New DataSet
        ' A pages table holding page 668, inside a DataSet renamed "pages".
        Code.dst_pages.Tables.Add(Table({"page_id"}, {"668"}))
        Code.dst_pages.Tables(0).TableName = "pages"
        Try
            Using New ModalBoxCloser()
                Using f As New frm_debit_note
                    ' The P document is mapped first, then the O document, so the asserts check
                    ' state after a second load.
                    Run(f, "MapPOToDocumentMaster", header.Rows(0), lines, addresses)
                    Dim open = CType(Run(f, "MapPOToDocumentMaster", header.Rows(1), lines, addresses), LanriDex.DocumentMasterModel)
                    ' With no location on the header, the open document is expected to take the
                    ' default L1.
                    Assert.Equal("L1", open.InvCode)
                    ' The net price stays at the foreign 50, not the local 20.
                    Assert.Equal(50D, open.items(0).NetPrice)
                    Assert.True(f.Button10.Enabled)
                End Using
            End Using
        Finally
            Code.Default_Location_Code = oldLocation
            Code.dst_pages = oldPages
        End Try
    End Sub

End Class
