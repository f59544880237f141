' Shows the stock session transaction rows recorded for one session ID, which is passed to the
' constructor and kept in a read-only field. On load, LoadItems runs a parameterized query ordered
' by item name and binds the result to the grid. It then writes an item count in Arabic or
' English, depending on Selected_language. Any failure is reported in a message box rather than
' raised.
Imports PrisaVex.Code
Imports LanriDex
Imports ZXing.Client.Result
Imports System.Drawing.Printing
Imports SolviLorPrint.Printing
Imports SolviLorPrint.Printing.PrintDocumentInfo
Imports SolviLorDatabaseManager.SessionManager

Public Class frmStockSessionItemsPreview
    Private ReadOnly _sessionID As Integer
    Public Sub New(sessionID As Integer)
        InitializeComponent()
        _sessionID = sessionID
    End Sub

    Private Sub frmStockSessionItemsPreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadItems()
    End Sub

    Private Sub LoadItems()
        Try
            ' GetConnection may return Nothing, and then the method quietly exits. The grid stays
            ' empty and the count label keeps its designer text.
            Using conn = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Dim sql As String =
"SELECT 
    tranID,
    itemCode,
    itemName,
    qty,
    barcode,
    batchNo,
    proDate,
    expDate
FROM scStockSessionTrans
WHERE sessionID = @sessionID
ORDER BY itemName"

                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@sessionID", _sessionID)

                    Dim dt As New DataTable
                    dt.Load(cmd.ExecuteReader)

                    DataGridView1.DataSource = dt
                End Using
            End Using

            ' The count is read from the grid rows after binding, so it follows the rows the grid
            ' shows rather than the DataTable.
            lblCount.Text = If(Selected_language = LanriDex.LanriDex.Language.Arabic,
            "عدد الأصناف: " & DataGridView1.Rows.Count,
            "Items count: " & DataGridView1.Rows.Count)

        Catch ex As Exception
            MsgBox("LoadItems: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
