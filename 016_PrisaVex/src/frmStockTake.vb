' Lists stock take documents for the branch, inventory and period chosen in three combo boxes, and
' opens each one in frmStockTakeEdit. On load, the period and branch combos are filled and the
' branch is set to the current one. Inventories are then loaded for that branch and the list is
' queried. Each combo change reloads the inventories or the list, and every editor window reloads
' the list when it closes. Documents with status "P" must be reopened through StockTakeRepository
' before the editor is shown.
Imports System.Security.Cryptography
Imports PrisaVex.Code
Imports LanriDex
Imports ZXing.Client.Result
Imports System.Drawing.Printing
Imports SolviLorPrint.Printing
Imports SolviLorPrint.Printing.PrintDocumentInfo
Imports PrisaVex.Inventory
Imports LanriDex.Inventory
Public Class frmStockTake
    Private Sub LoadStockTakeList()

        ' Or evaluates all three tests. The guard skips the query while any combo has no
        ' selection, which happens as the combos are filled one by one during load.
        If IsNothing(cmb_period.SelectedItem) Or
    IsNothing(cmb_branch_master.SelectedValue) Or
    IsNothing(cmb_inv.SelectedValue) Then Exit Sub

        Try
            Using conn = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' The LEFT JOIN keeps documents that have no lines. COUNT(t.docRef) counts only
                ' matched lines, so an empty document shows 0. Grouping on every master column
                ' gives one row per document, newest first.
                Dim sql As String =
"
SELECT
    m.docRef,
    m.docDate,
    m.userID,
    m.branchCode,
    m.InvCode,
    m.status,
    m.invYear,
    m.invMonth,
    m.totalCost,
    m.createdTime,
    COUNT(t.docRef) AS transCount
FROM scStockTakeMaster m
LEFT JOIN scStockTakeTrans t
    ON t.docRef = m.docRef
WHERE m.branchCode = @branchCode
  AND m.InvCode    = @InvCode
  AND m.invYear    = @invYear
  AND m.invMonth   = @invMonth
GROUP BY
    m.docRef,
    m.docDate,
    m.userID,
    m.branchCode,
    m.InvCode,
    m.status,
    m.invYear,
    m.invMonth,
    m.totalCost,
    m.createdTime
ORDER BY m.createdTime DESC
"

                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    ' A timeout of 0 makes SqlCommand wait without limit, unlike the 60 passed to
                    ' GetConnection.
                    cmd.CommandTimeout = 0

                    cmd.Parameters.AddWithValue("@branchCode", cmb_branch_master.SelectedValue)
                    cmd.Parameters.AddWithValue("@InvCode", cmb_inv.SelectedValue)

                    Dim row As DataRowView = cmb_period.SelectedItem
                    ' The period is matched by the year and month of its from_date, not by a date
                    ' range.
                    Dim d As Date = row("from_date")

                    cmd.Parameters.AddWithValue("@invYear", d.Year.ToString)
                    ' The month is sent as two-digit text, so a from_date in month 3 gives "03",
                    ' and the year is sent as plain text. Both must match how invYear and invMonth
                    ' are stored.
                    cmd.Parameters.Add("@invMonth", SqlDbType.VarChar).Value = d.Month.ToString("00")

                    Dim dt As New DataTable
                    Using r = cmd.ExecuteReader
                        dt.Load(r)
                    End Using

                    ' Columns are cleared on every reload, the Edit button column included.
                    ' BuildColumns and AddEditButtonColumn then rebuild the only columns shown, so
                    ' nothing is duplicated.
                    DataGridView1.AutoGenerateColumns = False
                    DataGridView1.Columns.Clear()
                    DataGridView1.DataSource = dt
                End Using
            End Using

            BuildColumns()
            AddEditButtonColumn()
        Catch ex As Exception
            MsgBox("LoadStockTakeList: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub BuildColumns()
        With DataGridView1
            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "docRef",
            .HeaderText = "Doc Ref",
            .DataPropertyName = "docRef"
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "docDate",
            .HeaderText = "Date",
            .DataPropertyName = "docDate"
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "invMonth",
            .HeaderText = "Month",
            .DataPropertyName = "invMonth"
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "invYear",
            .HeaderText = "Year",
            .DataPropertyName = "invYear"
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "transCount",
            .HeaderText = "Items",
            .DataPropertyName = "transCount"
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "totalCost",
            .HeaderText = "Total Cost",
            .DataPropertyName = "totalCost",
            .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "N3"}
        })

            .Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "status",
            .HeaderText = "Status",
            .DataPropertyName = "status",
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        })
        End With
    End Sub
    Private Sub AddEditButtonColumn()

        ' The check only matters if this is called without the column clear in LoadStockTakeList.
        If DataGridView1.Columns.Contains("btnEdit") Then Exit Sub

        DataGridView1.Columns.Add(New DataGridViewButtonColumn With {
        .Name = "btnEdit",
        .HeaderText = "",
        .Text = "Edit",
        .UseColumnTextForButtonValue = True,
        .Width = 70
    })

    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try

            ' Header clicks give an index of -1. Only clicks on a body cell of the Edit button
            ' column go on.
            If e.RowIndex < 0 Then Exit Sub
            If e.ColumnIndex < 0 Then Exit Sub
            If DataGridView1.Columns(e.ColumnIndex).Name <> "btnEdit" Then Exit Sub

            ' Convert.ToString turns Nothing or DBNull into an empty string, so blank rows are
            ' caught by the next check.
            Dim docRef = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("docRef").Value)
            If String.IsNullOrWhiteSpace(docRef) Then Exit Sub

            Dim status As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("status").Value)
            ' A "P" status is handled as posted. It is reversed with ReOpenDocument before the editor
            ' opens. Declining or a failed reversal stops here.
            If status = "P" Then
                Dim answer = MsgBox(
            "Document is posted." & vbCrLf &
            "Do you want to re-open it for editing?",
            Nothing,
            Nothing,
            MsgBoxStyle.YesNo,
            MsgBoxStyle.OkOnly)

                If answer <> MsgBoxResult.Yes Then Exit Sub

                ' This reverses the posting first. The editor opens only if the repository reports
                ' success, and its message is shown otherwise.
                Dim reverseRes = StockTakeRepository.ReverseStockAndProcessDocument(docRef, StockTakeAction.ReOpenDocument)

                If reverseRes.Result = False Then
                    MsgBox(reverseRes.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            Dim frm As New frmStockTakeEdit(docRef)
            ' Each editor reloads the list when it closes, so edits and status changes show up.
            AddHandler frm.FormClosed, Sub() LoadStockTakeList()
            frm.Show()
        Catch ex As Exception
            MsgBox("Edit Stock Take: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_inv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_inv.SelectedIndexChanged
        If cmb_inv.SelectedValue Is Nothing Then Exit Sub
        ' While a bound combo is still being set up, SelectedValue can be the row object itself
        ' and not a key. Such events are ignored.
        If TypeOf cmb_inv.SelectedValue Is DataRowView Then Exit Sub
        LoadStockTakeList()
    End Sub

    Private Sub cmb_period_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_period.SelectedIndexChanged
        LoadStockTakeList()
    End Sub

    Private Sub frmStockTake_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_inventory_period(cmb_period)
        load_branches(cmb_branch_master, False)

        ' Inventories are loaded only when the current branch code matched an entry. Otherwise the
        ' list stays empty until a branch is chosen.
        cmb_branch_master.SelectedValue = Code.Branch_Code
        If cmb_branch_master.SelectedValue IsNot Nothing Then
            load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
        End If

        LoadStockTakeList()

    End Sub

    Private Sub cmb_branch_master_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch_master.SelectedIndexChanged
        Try
            ' This uses the same row-object guard as the inventory combo. A real branch change
            ' refills the inventories, which then triggers a list reload.
            If cmb_branch_master.SelectedValue Is Nothing OrElse TypeOf cmb_branch_master.SelectedValue Is DataRowView Then Exit Sub
            load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
        Catch ex As Exception
            MsgBox("cmb_branch_master_SelectedIndexChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        ' Nothing as the document reference opens the editor for a new document.
        Dim frm As New frmStockTakeEdit(Nothing)
        AddHandler frm.FormClosed, Sub() LoadStockTakeList()
        frm.Show()

    End Sub
End Class
