' Lists journal headers with their summed debit and credit totals, filtered by a date range and
' optional search text, or switched to a view of entries that do not balance or point at unknown
' accounts. Load_Entery picks one of two SQL builders, both resting on BuildBaseSql, fills
' dst_entery and binds it to the grid. Almost every action ends by calling Load_Entery again to
' refresh the grid. New and edit actions open frm_double_entery_tran as a modal dialog, and
' deletion sends only Manual references to Accounts.Transactions.DeleteManualDoubleEntries.
' Printing runs Get_Tran_Ref, then Load_Report, then Print_Journal, which adds company data and
' shows a Crystal report.
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LanriDex
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms

Public Class frm_double_entery
    ''' <summary>
    ''' Replaced by a new DataSet on every Load_Entery call. It holds the single table "entery" that
    ''' the grid binds to. Load_Report builds its own separate DataSet.
    ''' </summary>
    Public Property dst_entery As DataSet

    ''' <summary>
    ''' An empty or Nothing vl means no text filter. With loadNonEqual the error query is used
    ''' instead: it ignores the search text and the to-date and filters only on the year of the
    ''' from-date. Any exception is shown in a message box and the grid keeps whatever it showed
    ''' before.
    ''' </summary>
    Public Sub Load_Entery(vl As String, Optional loadNonEqual As Boolean = False)
        Try
            dst_entery = New DataSet()

            Using con As SqlConnection = GetConnection(60)
                ' Leaving here skips the binding below, so the grid keeps its previous rows while
                ' dst_entery is already a new empty DataSet.
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                Dim hasSearch As Boolean = (Not String.IsNullOrEmpty(vl))
                Dim sql As String = If(loadNonEqual, BuildNonEqualSql(), BuildNormalSql(hasSearch))

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0 ' لو الداتا كبيرة

                    ' Both date parameters are always added, whichever query runs. The normal
                    ' query compares against DATEADD(DAY, 1, @to_date), so a to-date on day D
                    ' takes in every time up to, but not including, the first moment of the next
                    ' day.
                    DateCultureHelper.AddDateParameter(cmd, "@from_date", DateCultureHelper.StartOfDay(DateTimePicker1.Value))
                    DateCultureHelper.AddDateParameter(cmd, "@to_date", DateCultureHelper.StartOfDay(DateTimePicker2.Value))

                    ' Wildcards on both sides make this a contains match, so a search of "12"
                    ' matches tran_ref 312 and 1205 alike.
                    If hasSearch Then cmd.Parameters.AddWithValue("@search", "%" & vl & "%")

                    Using adp As New SqlDataAdapter(cmd)
                        adp.Fill(dst_entery, "entery")
                    End Using
                End Using
            End Using

            DataGridView1.DataSource = dst_entery
            DataGridView1.DataMember = "entery"
            ' The header columns come from h.*, so amt only exists if acc_tran_header has that
            ' column; the Contains check keeps a missing column from throwing.
            DataGridViewDateFormatHelper.ApplyProjectDateFormats(DataGridView1, Nothing, Nothing, Nothing)
            If DataGridView1.Columns.Contains("amt") Then DataGridView1.Columns("amt").Visible = False

        Catch ex As Exception
            Code.MsgBox("Load_Entery failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' The LEFT JOIN keeps headers that have no lines in acc_trans_master, and ISNULL reports their
    ''' totals as 0 instead of NULL. The text has no WHERE clause, so each caller appends its own.
    ''' </summary>
    Private Function BuildBaseSql() As String
        Return "
SELECT  h.*,
        ISNULL(t.TotalDr,0) AS TotalDr,
        ISNULL(t.TotalCr,0) AS TotalCr
FROM acc_tran_header h
LEFT JOIN (
        SELECT tran_ref,
               SUM(drAmt) AS TotalDr,
               SUM(crAmt) AS TotalCr
        FROM acc_trans_master
        GROUP BY tran_ref
) t ON t.tran_ref = h.tran_ref
"
    End Function
    ''' <summary>
    ''' A header is listed when any of its lines has a NULL or blank acc_ref, or an acc_ref missing
    ''' from acc_master, or when its summed debit differs from its summed credit. For example,
    ''' TotalDr 100 and TotalCr 90 is listed. The result has no ORDER BY.
    ''' </summary>
    Private Function BuildNonEqualSql() As String
        Dim sql As String = BuildBaseSql()

        sql &= "
WHERE YEAR(h.tran_date) = YEAR(@from_date)
  AND (
        EXISTS (
            SELECT 1
            FROM acc_trans_master tm
            WHERE tm.tran_ref = h.tran_ref
              AND (tm.acc_ref NOT IN (SELECT acc_ref FROM acc_master) 
                   OR tm.acc_ref IS NULL 
                   OR tm.acc_ref = '')
        )
        OR ISNULL(t.TotalDr,0) <> ISNULL(t.TotalCr,0)
      )
"
        Return sql
    End Function

    ''' <summary>
    ''' The clauses are appended in a fixed order: the date WHERE, then the optional search AND
    ''' block, then ORDER BY. ORDER BY has to stay last for the SQL to be valid.
    ''' </summary>
    Private Function BuildNormalSql(hasSearch As Boolean) As String
        Dim sql As String = BuildBaseSql()

        sql &= "
WHERE h.tran_date >= @from_date
  AND h.tran_date <  DATEADD(DAY, 1, @to_date)
"

        ' tran_ref is cast to text so the numeric reference can be matched with LIKE alongside the
        ' text columns.
        If hasSearch Then
            sql &= "
  AND (
        CAST(h.tran_ref AS VARCHAR(50)) LIKE @search
        OR h.from_doc_ref  LIKE @search
        OR h.from_doc_type LIKE @search
        OR h.sub_code      LIKE @search
        OR h.sub_name      LIKE @search
        OR h.descr         LIKE @search
      )
"
        End If

        sql &= " ORDER BY h.tran_ref"
        Return sql
    End Function



    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Either picker reloads with no search text, so any text typed in TextBox1 is not reapplied
    ''' until the search is run again.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
        Load_Entery(Nothing)
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Try
            Using f As New frm_double_entery_tran()

                ' وضع الشاشة: جديد
                f.ScreenMode = Accounts.Transactions.EnteryMode.NormalEntery

                ' لا يوجد مرجع حركة لأنه جديد
                f.tran_ref = 0

                ' اعرض الشاشة كـ Modal
                If f.ShowDialog() = DialogResult.OK Then
                    ' لو تم الحفظ بنجاح، نحدث الشبكة
                    Load_Entery(Nothing)
                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("Error while creating manual journal: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Edits the current row only. A NULL or 0 tran_ref does nothing.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            ' 1) تأكد من وجود صف محدد في الشبكة
            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            Dim row As DataGridViewRow = DataGridView1.CurrentRow

            ' 2) استخراج tran_ref و from_doc_type من الصف المحدد
            Dim tran_ref As Integer = CInt(mycon.IsNull(row.Cells("tran_ref").Value, 0))
            If tran_ref = 0 Then Exit Sub

            Dim subcode As String =
            mycon.IsNull(row.Cells("sub_code").Value, String.Empty).ToString()

            Dim subname As String =
            mycon.IsNull(row.Cells("sub_name").Value, String.Empty).ToString()


            Dim docRef As String = mycon.IsNull(row.Cells("from_doc_ref").Value, String.Empty).ToString()
            Dim docType As String = mycon.IsNull(row.Cells("from_doc_type").Value, String.Empty).ToString()

            Using f As New frm_double_entery_tran()
                f.ScreenMode = Accounts.Transactions.EnteryMode.NormalEntery
                f.tran_ref = tran_ref

                ' Without the edit-all right, saving is disabled for any entry whose from_doc_type
                ' is not exactly "Manual". This comparison is case-sensitive, unlike the one used
                ' for deletion.
                If Not GetRights("allow_edit_all_double_entery", True) Then
                    If docType <> "Manual" Then f.btn_save.Enabled = False
                End If


                ' The grid is reloaded only when the dialog returns OK, so cancelling leaves the
                ' current rows and filter as they are.
                If f.ShowDialog() = DialogResult.OK Then
                    Load_Entery(Nothing)
                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("Error while editing journal: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the edit handler, which reads DataGridView1.CurrentRow rather than the clicked cell.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If Not IsNothing(DataGridView1.CurrentRow) Then
            Button10_Click(sender, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' The first load uses the pickers' starting values. The delete button is disabled here, and
    ''' the delete handler checks the same right again.
    ''' </summary>
    Private Sub frm_double_entery_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Entery(Nothing)
        If Not GetRights("delete_double_entery_manual", True) Then btnDeleteEntery.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs only when more than one cell is selected. Each selected cell adds its row's tran_ref,
    ''' so a row with two selected cells appears twice. For example, rows with refs 5 and 7, one
    ''' cell each, give "5,7".
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If DataGridView1.SelectedCells.Count > 1 Then
            Dim trn_ref_list As String

            Dim frm As New frm_double_entery_tran
            frm.ScreenMode = Accounts.Transactions.EnteryMode.NormalEntery
            For Each c As DataGridViewCell In DataGridView1.SelectedCells
                ' trn_ref_list starts as Nothing, so the first value is stored without a leading
                ' comma.
                If Not IsNothing(trn_ref_list) Then
                    trn_ref_list = trn_ref_list & "," & DataGridView1.Rows(c.RowIndex).Cells("tran_ref").Value
                Else
                    trn_ref_list = CStr(DataGridView1.Rows(c.RowIndex).Cells("tran_ref").Value)
                End If
            Next
            frm.Trans_Ref_List = trn_ref_list
            ' The dialog is opened for viewing only: save is disabled, Load_tran is called before
            ' ShowDialog, and the grid is not reloaded afterwards.
            frm.btn_save.Enabled = False
            frm.Load_tran()
            frm.ShowDialog()
        Else
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Load_Entery(Me.TextBox1.Text)
    End Sub

    ''' <summary>
    ''' Enter runs the same search as Button2, passing TextBox1.Text to Load_Entery.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                Button2_Click(sender, New EventArgs)

        End Select
    End Sub

    ''' <summary>
    ''' Returns Nothing when no usable reference is found or when an exception occurs, and shows a
    ''' message in the second case. The INNER JOIN to acc_master leaves out lines whose acc_ref has
    ''' no account.
    ''' </summary>
    Public Function Load_Report(Trans_Ref_List As String) As DataSet
        Try

            Dim dst_entery_report As New DataSet

            Dim report_connection As SqlConnection = mycon.Get_Connection()
            Dim reportCmd As SqlCommand = Nothing
            Dim reportAdp As SqlDataAdapter = Nothing
            Try
            ' tran_amt is the line's debit minus its credit, with NULLs treated as 0. The loop
            ' after the query turns it back into one-sided debit and credit values.
            Dim Sql As String = "SELECT  acc_tran_header.tran_ref, acc_tran_header.tran_date, acc_trans_master.acc_ref, acc_master.acc_name, acc_tran_header.descr, acc_master.acc_code, acc_trans_master.tran_id,   (ISNULL(acc_trans_master.drAmt, 0) - ISNULL(acc_trans_master.crAmt, 0)) AS tran_amt, ISNULL(acc_trans_master.crAmt, 0) AS credit, ISNULL(acc_trans_master.drAmt, 0) AS debit, UserMast.User_Name, acc_tran_header.user_id,   acc_tran_header.from_doc_ref, acc_tran_header.from_doc_type, acc_tran_header.sub_code, acc_tran_header.sub_name, acc_tran_header.stampdatetime, acc_tran_header.amt FROM   acc_tran_header INNER JOIN  acc_trans_master ON acc_tran_header.tran_ref = acc_trans_master.tran_ref INNER JOIN  acc_master ON acc_trans_master.acc_ref = acc_master.acc_ref LEFT OUTER JOIN  UserMast ON acc_tran_header.user_id = UserMast.User_Id "
            Dim safeRefs As New List(Of String)
            ' Only pieces that parse as Long are kept, and each is rewritten from the parsed
            ' number. For example, "5, x ,07" becomes "5,7". A Nothing list is treated as empty.
            For Each refText As String In If(Trans_Ref_List, String.Empty).Split(","c)
                Dim refValue As Long
                If Long.TryParse(refText.Trim(), refValue) Then safeRefs.Add(refValue.ToString())
            Next
            ' Leaving here still runs the Finally block, so the connection is disposed.
            If safeRefs.Count = 0 Then Return Nothing
            Sql = Sql & " WHERE        (acc_tran_header.tran_ref in (" & String.Join(",", safeRefs) & " ))"
            Sql = Sql & " order by acc_trans_master.tran_id "
            reportCmd = New SqlCommand(Sql, report_connection)
            reportCmd.CommandType = CommandType.Text
            reportAdp = New SqlDataAdapter(reportCmd)
            reportAdp.Fill(dst_entery_report, "double_entery_report")
            Finally
            If Not IsNothing(report_connection) Then
                If report_connection.State = ConnectionState.Open Then
                    ' SqlConnection.ClearAllPools empties every connection pool in the process
                    ' before this connection is closed.
                    SqlConnection.ClearAllPools()
                    report_connection.Close()
                End If
                report_connection.Dispose()
            End If

            If reportCmd IsNot Nothing Then reportCmd.Dispose()
            If reportAdp IsNot Nothing Then reportAdp.Dispose()
            End Try

            ' Each line's debit and credit are rebuilt from the sign of tran_amt, so a line with
            ' debit 100 and credit 30 shows debit 70 and credit 0. A zero net shows both as 0.
            ' Table 0 is the "double_entery_report" table filled above.
            For Each r As DataRow In dst_entery_report.Tables(0).Rows
                Dim tranAmt As Object = mycon.IsNull(r("tran_amt"), 0)
                If tranAmt > 0 Then
                    r("debit") = Math.Abs(r("tran_amt"))
                    r("credit") = 0
                ElseIf tranAmt < 0 Then
                    r("credit") = Math.Abs(r("tran_amt"))
                    r("debit") = 0
                Else
                    r("debit") = 0
                    r("credit") = 0
                End If
            Next

            Return dst_entery_report
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try


    End Function

#Region "Print"

    ''' <summary>
    ''' With Selected, it takes the rows of the selected cells; otherwise it takes every grid row.
    ''' References are de-duplicated by their text and kept in first-seen order. Rows whose tran_ref
    ''' is Nothing, such as the new row, are skipped. An empty result makes Load_Report return
    ''' Nothing, and Print_Journal then returns False.
    ''' </summary>
    Public Function Get_Tran_Ref(Selected As Boolean) As String
        Try
            Dim refs As New List(Of String)

            If Selected Then
                For Each c As DataGridViewCell In DataGridView1.SelectedCells
                    Dim row As DataGridViewRow = DataGridView1.Rows(c.RowIndex)

                    Dim value = row.Cells("tran_ref").Value
                    If value IsNot Nothing AndAlso Not refs.Contains(value.ToString()) Then
                        refs.Add(value.ToString())
                    End If
                Next
            Else

                For Each row As DataGridViewRow In DataGridView1.Rows

                    Dim value = row.Cells("tran_ref").Value
                    If value IsNot Nothing AndAlso Not refs.Contains(value.ToString()) Then
                        refs.Add(value.ToString())
                    End If
                Next
            End If


            If refs.Count = 0 Then Return String.Empty
            Return String.Join(",", refs)

        Catch ex As Exception
            Code.MsgBox("Get_Tran_Ref failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Prints every row currently in the grid. A False result covers both an empty grid and a
    ''' failed report.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            If Not Print_Journal(False) Then
                Code.MsgBox("Nothing to print or report failed.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox("Print action failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Selected cells are reduced to distinct row indexes, skipping the new row, so selecting
    ''' several cells in one row deletes it once.
    ''' </summary>
    Private Sub btnDeleteEntery_Click(sender As Object, e As EventArgs) Handles btnDeleteEntery.Click
        Try
            Dim selectedRowIndexes As New HashSet(Of Integer)()

            For Each c As DataGridViewCell In DataGridView1.SelectedCells
                If c Is Nothing Then Continue For
                If c.OwningRow Is Nothing Then Continue For
                If c.OwningRow.IsNewRow Then Continue For

                selectedRowIndexes.Add(c.OwningRow.Index)
            Next

            Dim selectedRows As New List(Of DataGridViewRow)()
            For Each idx As Integer In selectedRowIndexes
                If idx >= 0 AndAlso idx < DataGridView1.Rows.Count Then
                    selectedRows.Add(DataGridView1.Rows(idx))
                End If
            Next

            If selectedRows.Count = 0 Then
                Code.MsgBox("Please select at least one entry to delete.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The right is checked again here even though form load may already have disabled the
            ' button.
            If Not GetRights("delete_double_entery_manual", True) Then Exit Sub

            Dim deleteReason As String = String.Empty
            Using dlg As New frmVoidReason()
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' The reason is trimmed but not checked for emptiness here.
                deleteReason = Convert.ToString(dlg.TextBox1.Text).Trim()
            End Using

            ' A case-insensitive set, so each reference is sent once however many of its cells
            ' were selected.
            Dim tranRefs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each r As DataGridViewRow In selectedRows
                If r Is Nothing Then Continue For
                ' Only rows whose from_doc_type is Manual, in any letter case, are sent for
                ' deletion. Other rows are skipped without notice; a selection of only such rows
                ' is refused below.
                If Not String.Equals(Convert.ToString(r.Cells("from_doc_type").Value), "Manual", StringComparison.OrdinalIgnoreCase) Then Continue For

                Dim tranRef As String = Convert.ToString(r.Cells("tran_ref").Value)
                If String.IsNullOrWhiteSpace(tranRef) Then Continue For

                tranRefs.Add(tranRef)
            Next

            If tranRefs.Count = 0 Then
                Code.MsgBox("No Manual entries were selected. Nothing was deleted.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                ' The selected references are passed together with the current user, POS id and
                ' product version. A False result leaves the grid untouched.
                Dim ok As Boolean = Accounts.Transactions.DeleteManualDoubleEntries(
                con,
                tranRefs,
                deleteReason,
                Code.usr_id,
                Code.user_name,
                Code.pos_id,
                Application.ProductVersion,
                Nothing)
                If Not ok Then
                    Code.MsgBox("Delete double entry failed. No entries were deleted.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End Using

            ' The amount cells are zeroed in the current grid rows, and Load_Entery then rebinds a
            ' fresh DataSet without any search text.
            For Each r As DataGridViewRow In selectedRows
                If r Is Nothing Then Continue For

                If DataGridView1.Columns.Contains("amt") Then r.Cells("amt").Value = 0D
                If DataGridView1.Columns.Contains("debit") Then r.Cells("debit").Value = 0D
                If DataGridView1.Columns.Contains("credit") Then r.Cells("credit").Value = 0D
            Next

            Load_Entery(Nothing)

            Code.MsgBox("Selected entries deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            Code.MsgBox("Delete double entry failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when there are no references, when Load_Report fails, or when the connection
    ''' does not open. It returns True once the viewer is shown.
    ''' </summary>
    Public Function Print_Journal(Selected As Boolean) As Boolean
        Try

            Dim Trans_Ref_List As String = Get_Tran_Ref(Selected)
            Dim dst_report As DataSet = Load_Report(Trans_Ref_List)

            If dst_report Is Nothing Then Return False

            Using connection As SqlConnection = GetConnection(60)
                If connection Is Nothing OrElse connection.State <> ConnectionState.Open Then Return False

                Using cmdCompany As New SqlCommand("SELECT * FROM company_master", connection)
                    cmdCompany.CommandType = CommandType.Text
                    cmdCompany.CommandTimeout = 0

                    Using adpCompany As New SqlDataAdapter(cmdCompany)
                        ' company_master is added to the same DataSet as table "COMPANY_MASTER",
                        ' alongside the report lines, and the single DataSet is passed to the
                        ' report.
                        adpCompany.Fill(dst_report, "COMPANY_MASTER")
                    End Using
                End Using
            End Using

            Dim Rep As ReportDocument

            Dim reportPath_preview As String

            ' Language id 1 selects the English report file; any other id selects the Arabic file.
            If Not Code.default_language_master_id = 1 Then
                reportPath_preview = Path.Combine(mycon.con().Report_Path, "rpt_double_entery_report_ar.rpt")
            Else
                reportPath_preview = Path.Combine(mycon.con().Report_Path, "rpt_double_entery_report_en.rpt")
            End If

            If File.Exists(reportPath_preview) Then
                Rep = New ReportDocument()
                Rep.Load(reportPath_preview, OpenReportMethod.OpenReportByDefault)
            Else
                ' If the chosen file is missing, the compiled English report class is used,
                ' whatever the language.
                Rep = New rpt_double_entery_report_en
            End If

            Rep.SetDataSource(dst_report)
            ' The date parameters come from the pickers even when only selected rows are printed.
            Rep.SetParameterValue("fromdate", Format(DateTimePicker1.Value, Code.GlobalDatedFromat))
            Rep.SetParameterValue("todate", Format(DateTimePicker2.Value, Code.GlobalDatedFromat))
            Rep.SetParameterValue("curr", Code.Default_Currency_Decimal)

            Dim rpt As New frmReports_Viewer
            rpt.CrystalReportViewer1.ReportSource = Rep

            ' The viewer is shown modelessly, so this method returns while the report is still
            ' open.
            rpt.Show()
            Return True
        Catch ex As Exception
            Code.MsgBox("Print_Journal failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the unbalanced or invalid-account entries for the year of the from-date, replacing the
    ''' current grid contents.
    ''' </summary>
    Private Sub btnFindErrors2_Click(sender As Object, e As EventArgs) Handles btnFindErrors.Click
        Load_Entery(Nothing, True)
    End Sub

    ''' <summary>
    ''' Prints only the rows of the selected cells, through the same Print_Journal path as Button15.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            If Not Print_Journal(True) Then
                Code.MsgBox("Nothing to print or report failed.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox("Print action failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click_1()

    End Sub

    Private Sub DateTimePicker1_ValueChanged_1()

    End Sub

    Private Sub Button2_Click_1()

    End Sub

    Private Sub DateTimePicker2_ValueChanged()

    End Sub

    Private Sub btnFindErrors_Click()

    End Sub

    Private Sub Button10_Click_1()

    End Sub
End Class
