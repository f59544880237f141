Imports BH.CIO.Smartcard.Data

''' <summary>
''' The card reader's nationality, the credit note report's summary, the customer declaration's
''' print and the customer group's delete check, as a user's card or click reaches them.
''' </summary>
Public Class ConcertAndCreditNoteTests

    <Fact>
    Public Sub CardReaderTakesTheNationalityFromTheIsoCodeWhenTheCardHasNoAlpha3Code()
        Dim nations As New DataTable
        For Each name In {"code", "name", "Alpha2code", "Alpha3code"}
            nations.Columns.Add(name, GetType(String))
        Next
        nations.Rows.Add("17", "Bahrain", "BH", "BHR")
        Dim card As New SmartcardData With {.IdNumber = "900101234", .IsoNationalityCode = "BH"}
        ' The closer shuts the nationality load's connection message.
        Using New ModalBoxCloser()
            Using f As New frm_cpr_reader
                f.Show()
                f.cmb_nationality.DataSource = nations
                f.cmb_nationality.DisplayMember = "name"
                f.cmb_nationality.ValueMember = "code"
                Run(f, "Reader_CardRead", card)
                Assert.Equal("17", f.cmb_nationality.SelectedValue)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreditNoteSummaryStopsAtTheLoadErrorWhenNoDataComes()
        ' The closer shuts the connection message and the summary load's error.
        Using New ModalBoxCloser()
            Using f As New frm_creditNote_reports
                f.btn_summary_Click(f.btn_summary, EventArgs.Empty)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CustomerDeclarationPrintShowsOnlyTheLoadErrorWhenNoDataComes()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_cust_declaration
                f.btnPrint_Click(f.btnPrint, EventArgs.Empty)
            End Using
        End Using
        Assert.Equal(2, shown.Count)
    End Sub

    <Fact>
    Public Sub CustomerGroupCountsAsUsedWhenItsUsageCannotBeRead()
        ' With no server the usage query fails; the group must not be taken as unused.
        Using New ModalBoxCloser()
            Using f As New frm_customer_group
                Assert.True(f.CheckUsed_Accont("CG-1", True, False))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreditNoteLoadedInForeignCurrencyKeepsItsLineTotalInThatCurrency()
        Dim header = Row("cust_code cust_NAME mobile DOC_TYPE DOC_REF DOC_DATE cust_Date DUEDATE branch_code locn_code CURR RATE payment_acc_ref DISC_AMT vat_amt TRAN_AMT status ANAL1 Price_code delivery_method_id")
        Dim line = Row("trn LINE_TYPE ITEM_CODE ItemEnName ItemArName arUnitName enUnitName barcode ITEM_QTY ITEM_UNIT ITEM_FACTOR ITEM_PRICE ITEM_PRICE_FOR DISC_AMT vat_amt LOC_TOT_AMT FOR_TOT_AMT ITEM_COST total_cost vatCategory comment TaxHeaderId TaxList TaxPercentage TaxValues lineRounding ItemType batch_ref expire_date product_date")
        ' One line of 50 USD at a rate of 0.385: 19.25 in local currency.
        header("CURR") = "USD" : header("RATE") = 0.385
        line("trn") = 1 : line("TaxHeaderId") = 0 : line("ITEM_QTY") = 1 : line("ITEM_PRICE_FOR") = 50 : line("FOR_TOT_AMT") = 50 : line("LOC_TOT_AMT") = 19.25
        Using f As New frm_credit_note, closer As New ModalBoxCloser()
            Dim md = Run(f, "MapPOToDocumentMaster", header, line.Table, New DataTable)
            Assert.Equal(50D, md.items(0).UnitPrice)
            Assert.Equal(50D, md.items(0).NetPrice)
        End Using
    End Sub

    ''' <summary>A row whose columns bear these names, each holding "".</summary>
    Private Shared Function Row(names As String) As DataRow
        Dim t As New DataTable
        For Each name In names.Split(" "c)
            t.Columns.Add(name, GetType(Object))
        Next
        Return t.Rows.Add(t.Columns.Cast(Of DataColumn).Select(Function(c) CObj("")).ToArray())
    End Function

End Class
