' Covers POSHotKeyGroupsControl's paging and the Pop_user_comision report. The report is checked
' first through BuildSummaryTableHTML on a hand-built DataSet, using the two table names it reads,
' and then through the SQL batches returned by Get_Sql_UserMode and Get_Sql. A ModalBoxCloser
' collects any message the report raises, so the test can require none.
Imports System.Windows.Forms

''' <summary>
''' The POS shortcut group tiles and the sales commission report.
''' </summary>
Public Class PosShortcutsAndCommissionTests

    <Fact>
    Public Sub GroupTilesWithFewerColumnsSpreadOverMorePages()
        Using groups As New POSHotKeyGroupsControl()
            groups.SetItems(Enumerable.Range(1, 6).Select(Function(i) New POSHotKeyGroupsControl.POSHotKeyGroupItem With {.GroupId = i.ToString(), .GroupName = "Group " & i}))
            ' The default 700 x 240 control fits 3 columns of 2 rows; one column shows 2 tiles a page.
            groups.Column_Count = 1
            ' Six tiles at one column of two rows per page need 6 / 2 = 3 pages.
            Assert.Equal(3, groups.TotalPages)
        End Using
    End Sub

    <Fact>
    Public Sub CommissionReportTakesTheDiscountOffTheNetTaxableAmount()
        Dim messages As New List(Of String)()
        Using New ModalBoxCloser(messages)
            Dim ds As New DataSet()
            Dim lines = ds.Tables.Add("load_sales_comision_report")
            For Each name In {"sales_rep", "Bill_no", "branch_code", "item_code", "Unit_Name"}
                lines.Columns.Add(name, GetType(String))
            Next
            lines.Columns.Add("shift_date", GetType(Date))
            For Each name In {"qty", "Amt", "Disc_amt", "vat_amt", "Net_Amt", "waiter_perc", "comision"}
                lines.Columns.Add(name, GetType(Decimal))
            Next
            ' Amt 100 less Disc_amt 10 gives the 90 the table must show. The VAT and net amounts
            ' play no part in that cell.
            lines.Rows.Add("Sara", "12", "01", "1001", "Milk", #2024-05-01#, 2D, 100D, 10D, 13.5D, 103.5D, 5D, 5D)
            ' A free line with no quantity and no amount, on the same bill.
            lines.Rows.Add("Sara", "12", "01", "1002", "Bag", #2024-05-01#, 0D, DBNull.Value, 0D, 0D, 0D, 0D, 0D)
            Dim payments = ds.Tables.Add("load_sales_comision_report_payments")
            For Each name In {"ModeName", "BILL_NO", "branch_code", "PAYMODE"}
                payments.Columns.Add(name, GetType(String))
            Next
            payments.Columns.Add("PAYamt", GetType(Decimal))
            payments.Columns.Add("sales_date", GetType(Date))
            payments.Rows.Add("Cash", "12", "01", "CASH", 103.5D, #2024-05-01#)

            Using report As New Pop_user_comision()
                Dim html = report.BuildSummaryTableHTML(ds, "N2")
                Assert.Contains("<td>" & 90D.ToString("N2") & "</td>", html)
                Assert.Contains("<td>1002</td>", html)
            End Using
        End Using
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub CommissionReportKeepsToTheChosenBranchAndThisTerminalsRows()
        Using report As New Pop_user_comision()
            For Each batch In {report.Get_Sql_UserMode(), report.Get_Sql()}
                ' Runs of whitespace are collapsed to one space so the text checks do not depend
                ' on layout. The split cuts at semicolons and, through lookaheads, just before
                ' each update or insert into rpt_user_commision, so those keywords stay at the
                ' start of their pieces.
                Dim statements = Text.RegularExpressions.Regex.Split(Text.RegularExpressions.Regex.Replace(batch, "\s+", " "), ";|(?=update rpt_user_commision)|(?=insert into rpt_user_commision)")
                For Each statement In statements.Where(Function(s) s.StartsWith("insert into rpt_user_commision"))
                    Assert.Contains("branch_code=isnull(@branch_code,", statement)
                Next
                For Each statement In statements.Where(Function(s) s.StartsWith("update rpt_user_commision"))
                    Assert.Contains("where rpt_user_commision.pos_id=", statement)
                Next
                ' Each batch must hold exactly four inserts into rpt_user_commision, and the loop
                ' above requires the branch filter in each of them.
                Assert.Equal(4, statements.Where(Function(s) s.StartsWith("insert into rpt_user_commision")).Count())
            Next
        End Using
    End Sub

End Class
