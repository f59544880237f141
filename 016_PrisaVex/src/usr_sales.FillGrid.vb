' Loads one sales document into the grid with a single query, then names the extra result tables
' according to the document type. Fill_Grid resets state through Init_Information, stores the
' reference, binds the "items" table to DataGridView1 and passes the UpdateGrid flag to
' Update_Grid. It returns the filled DataSet, or Nothing in design mode, when doc_type is empty,
' when no connection is available, or after an error has been shown. The column helpers look
' columns up by name and do nothing when a column is absent.
Imports System.Data.SqlClient
Imports System.Drawing
Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    Public Function Fill_Grid(ByVal docref As String,
                              Optional cn As SqlConnection = Nothing,
                              Optional UpdateGrid As Boolean = True) As DataSet
        Try
            If Me.DesignMode OrElse String.IsNullOrEmpty(doc_type) Then Return Nothing

            Init_Information()
            Doc_ref = docref

            Dim sql As String = GetFillQuery(Doc_ref, doc_type, Nothing)

            ' A connection passed in by the caller is still disposed by this Using block, so it
            ' cannot be reused after the call.
            Using con = If(cn, GetConnection(60))
                If con Is Nothing Then Return Nothing

                Using cmd = New SqlCommand(sql, con)
                    Using da = New SqlDataAdapter(cmd)
                        dst_doc = New DataSet()
                        ' Fill names the first result set "items" and any further ones "items1",
                        ' "items2" and so on, so indexes 1 to 3 below address the second to fourth
                        ' result sets.
                        da.Fill(dst_doc, "items")
                    End Using
                End Using
            End Using

            ' For example, "GRN" in a Jewellery business names tables 1 to 3 as serial, optical
            ' and sc_jewelery_specifications, while an unlisted type names only table 1 as serial.
            Select Case doc_type
                Case "IN", "SR", "CAR_M", "CN", "DN"
                    SafeSetTableName(1, "serial")
                    SafeSetTableName(2, "package")
                    SafeSetTableName(3, "optical")

                Case "PO", "PINV", "PSR", "PI"
                    SafeSetTableName(1, "serial")
                    If Business_type = LanriDex.LanriDex.BusinessType.Jewellery Then
                        SafeSetTableName(2, "sc_jewelery_specifications")
                    End If

                Case "GRN"
                    SafeSetTableName(1, "serial")
                    SafeSetTableName(2, "optical")
                    If Business_type = LanriDex.LanriDex.BusinessType.Jewellery Then
                        SafeSetTableName(3, "sc_jewelery_specifications")
                    End If
                Case Else
                    SafeSetTableName(1, "serial")
            End Select

            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"

            Update_Grid(UpdateGrid)
            Return dst_doc
        Catch ex As Exception
            MsgBox("Fill_Grid: " & ex.Message, vbCritical, "Fill_Grid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Private Sub SafeSetTableName(index As Integer, name As String)
        ' The Count check skips result sets the query did not return; with two tables, indexes 2
        ' and 3 are ignored.
        If dst_doc IsNot Nothing AndAlso dst_doc.Tables.Count > index Then
            dst_doc.Tables(index).TableName = name
        End If
    End Sub

    Public Sub Refresh_Net_Price()
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Only rows whose qty value is numeric are recalculated through Update_Row_QTY.
            If IsNumeric(row.Cells("qty").Value) Then
                Update_Row_QTY(row.Index)
            End If
        Next
        ' Commits any cell edit still in progress after the recalculation.
        DataGridView1.EndEdit()
    End Sub

    Private Function GetCol(dgv As DataGridView, name As String) As DataGridViewColumn
        If dgv Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Nothing
        ' Returns Nothing for a missing grid, an empty name or an unknown column, and each setter
        ' below treats that as a no-op.
        Return If(dgv.Columns.Contains(name), dgv.Columns(name), Nothing)
    End Function
#Region "Множество операций над колонками таблицы"
    Private Sub SetColVisible(dgv As DataGridView, name As String, visible As Boolean)
        Dim c = GetCol(dgv, name) : If c IsNot Nothing Then c.Visible = visible
    End Sub

    Private Sub SetColReadonly(dgv As DataGridView, name As String, isRO As Boolean, Optional backColor As Color? = Nothing)
        Dim c = GetCol(dgv, name)
        If c Is Nothing Then Return
        c.ReadOnly = isRO
        ' Without a color, the column keeps its current background.
        If backColor.HasValue Then c.DefaultCellStyle.BackColor = backColor.Value
    End Sub

    Private Sub SetColFormat(dgv As DataGridView, name As String, fmt As String)
        Dim c = GetCol(dgv, name) : If c IsNot Nothing Then c.DefaultCellStyle.Format = fmt
    End Sub

    Private Sub SetColWidth(dgv As DataGridView, name As String, w As Integer)
        Dim c = GetCol(dgv, name) : If c IsNot Nothing Then c.Width = w
    End Sub

    Private Sub SetColDisplayIndex(dgv As DataGridView, name As String, idx As Integer)
        ' The index is clamped to 0 through Count-1, so with 6 columns an idx of 10 becomes 5 and
        ' -2 becomes 0.
        Dim c = GetCol(dgv, name) : If c IsNot Nothing Then c.DisplayIndex = Math.Max(0, Math.Min(idx, dgv.Columns.Count - 1))
    End Sub

#End Region

    End Class
