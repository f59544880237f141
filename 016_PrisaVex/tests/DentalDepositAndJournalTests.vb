Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' The dental and doctor summaries, the deposit form, the document adjustments and the journal
''' entry grid, as a user's clicks reach them with no database behind them.
''' </summary>
Public Class DentalDepositAndJournalTests

    <Fact>
    Public Sub ChangingAnAdjustmentTypeTakesTheNewTypesAccounts()
        ' The closer shuts the load's connection message.
        Using New ModalBoxCloser()
            Using f As New frm_document_adjustments
                f.Show()
                ' The types a database would load; Add preselects the first.
                Dim types = CType(Field(f, "adjustmentTypes").GetValue(f), List(Of DocumentAdjustmentType))
                types.Add(New DocumentAdjustmentType With {.AdjustmentTypeCode = "DISC", .PostingAccRef = "4100", .ContraAccRef = "1200"})
                types.Add(New DocumentAdjustmentType With {.AdjustmentTypeCode = "FREIGHT", .PostingAccRef = "5300", .ContraAccRef = "2100"})
                f.btnAdd.PerformClick()
                f.dgvAdjustments.Rows(0).Cells("AdjustmentTypeCode").Value = "FREIGHT"
                Dim adj = CType(f.dgvAdjustments.Rows(0).DataBoundItem, DocumentAdjustment)
                Assert.Equal({"5300", "2100"}, {adj.PostingAccRef, adj.ContraAccRef})
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TypedDebitOutlivesTheGridRefreshOfABulkPaste()
        Using New ModalBoxCloser()
            Using f As New frm_double_entery_tran With {.ScreenMode = Accounts.Transactions.EnteryMode.Edit}
                f.Show()
                ' The columns of the entry query, and a line whose account was just picked.
                Dim lines As New DataTable("entery")
                For Each name In {"tran_ref", "acc_ref", "acc_name", "tran_desc", "tran_id"}
                    lines.Columns.Add(name)
                Next
                For Each name In {"amt", "debit", "credit"}
                    lines.Columns.Add(name, GetType(Decimal))
                Next
                lines.Rows.Add(Nothing, "1100", "Cash", "", Nothing, Nothing, 0D, 0D)
                f.dst_entery = New DataSet
                f.dst_entery.Tables.Add(lines)
                f.RefreshGrid()
                f.DataGridView1.Rows(0).Cells("debit").Value = 250D
                ' A bulk paste ends by refreshing the grid.
                f.RefreshGrid()
                Assert.Equal(250D, CDec(f.DataGridView1.Rows(0).Cells("debit").Value))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DentalSalesSummaryThatCannotLoadEndsAtItsMessage()
        Using New ModalBoxCloser()
            Using f As New frm_dental_sales_report
                f.btn_summary_Click(f.btn_summary, EventArgs.Empty)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DoctorSummaryPrintAfterAFailedLoadOpensNoReport()
        Using New ModalBoxCloser()
            Using f As New frm_doctor_report_summary
                f.Show()
                ' A date change reloads; with no database the load fails.
                f.DateTimePicker1.Value = f.DateTimePicker1.Value.AddDays(-1)
                f.Button1.PerformClick()
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) TypeOf x Is frmReports_Viewer)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAfterNewOffersNoEarlierDeposit()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_deposit_document
                f.Show()
                ' What Find leaves of the deposit it loaded.
                f.txt_doc_id.Text = "57"
                f.txtTranRef.Text = "57"
                f.Button16.PerformClick()
                shown.Clear()
                f.Button1.PerformClick()
                Assert.Empty(shown)
            End Using
        End Using
    End Sub

End Class
