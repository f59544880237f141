' Copies line items from an existing sales, purchase or job-order document into this control's
' transaction list. Copy_From picks a header table name from the document type, loads a
' multi-result DataSet through GetFillQuery and names its tables by position. It then filters the
' item rows by an optional trn list, turns each row into a BillTransaction with FillTranFromRow
' and adds it with AddNewRow. Finally it refreshes totals and raises Copy_Finished with a copy of
' the header and the rows actually inserted. FillTranFromRow uses CopyIfExists so that absent
' columns and DBNull values leave a field at its default.
Imports LanriDex
Imports GreenTechConnections
Imports System.Data.SqlClient
Imports GreenTechTaxManager

Partial Public Class UsrDocumentTransactions
    Inherits UserControl

    ''' <summary>
    ''' Returns the created transactions. It returns an empty list in design mode, for an unknown
    ''' doctype, when there is no connection or query, after a load error, or when no item rows are
    ''' selected.
    ''' </summary>
    Public Function Copy_From(docref As String, doctype As String, Optional Selected As String = Nothing, Optional Tran_type As String = "S") As List(Of BillTransaction)
        If Me.DesignMode Then Return New List(Of BillTransaction)()
        Dim lineTable As String = ""
        Dim serialTable As String = ""
        Dim sql_header As String = ""

        ' Of the three names chosen here, only sql_header is passed on to GetFillQuery, so "SR"
        ' leads to so_in_header and "PI" to po_po_header. Any doctype not listed returns before
        ' the database is touched.
        Select Case doctype
            Case "CAR_M"
                lineTable = "vehicle_job_order_detail"
                serialTable = "so_in_serials"
                sql_header = "vehicle_job_order_master"
            Case "IN", "SR", "CN", "DN"
                lineTable = "SO_in_DETAIL"
                serialTable = "so_in_serials"
                sql_header = "so_in_header"
            Case "DT"
                lineTable = "SO_DT_DETAIL"
                serialTable = "so_in_serials"
                sql_header = "SO_SO_HEADER"
            Case "SO", "QU", "SQ"
                lineTable = "SO_SO_DETAIL"
                serialTable = "so_in_serials"
                sql_header = "so_so_header"
            Case "GRN"
                lineTable = "po_grn_detail"
                serialTable = "po_grn_serials"
                sql_header = "po_grn_header"
            Case "PR"
                lineTable = "pO_pr_detail"
                serialTable = "po_grn_serials"
                sql_header = "pO_pr_HEADER"
            Case "PINV", "PO", "PSR", "PI"
                lineTable = "PO_PO_DETAIL"
                serialTable = "po_grn_serials"
                sql_header = "po_po_header"
            Case Else
                Return New List(Of BillTransaction)()
        End Select

        Dim dt As New DataSet
        Dim newList As New List(Of BillTransaction)
        Dim insertedRows As New List(Of DataRow)
        Dim q As String
        Try
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then
                    Return New List(Of BillTransaction)()
                End If
                q = GetFillQuery(docref, doctype, sql_header)
                If String.IsNullOrWhiteSpace(q) Then Return New List(Of BillTransaction)()
                Using scm As New SqlCommand(q, cn)
                    scm.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command run with no time limit.
                    scm.CommandTimeout = 0
                    Using sda As New SqlDataAdapter(scm)
                        dt.EnforceConstraints = False
                        sda.Fill(dt)
                    End Using
                End Using
            End Using
            If dt Is Nothing OrElse dt.Tables.Count = 0 Then Return New List(Of BillTransaction)()
            ' Tables are named purely by order, so the query's result sets must come as header,
            ' items, serial, package, optical. A query returning a single set yields only
            ' "header", and the items check below then rejects it.
            dt.Tables(0).TableName = "header"
            If dt.Tables.Count > 1 Then dt.Tables(1).TableName = "items"
            If dt.Tables.Count > 2 Then dt.Tables(2).TableName = "serial"
            If dt.Tables.Count > 3 Then dt.Tables(3).TableName = "package"
            If dt.Tables.Count > 4 Then dt.Tables(4).TableName = "optical"
        Catch ex As Exception
            Code.MsgBox("Copy_From failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
            Return New List(Of BillTransaction)()
        End Try

        If Not dt.Tables.Contains("items") Then
            Code.MsgBox("There is no items to import ! ...", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Return New List(Of BillTransaction)()
        End If

        ' For the Optical business type an empty items table passes this check. Select("") then
        ' returns no rows, and the method returns an empty list with no message.
        If Business_type <> LanriDex.LanriDex.BusinessType.Optical Then
            If dt.Tables("items").Rows.Count = 0 Then
                Code.MsgBox("There is no items to import ! ...", Nothing, Nothing, MsgBoxStyle.Exclamation)
                Return New List(Of BillTransaction)()
            End If
        End If

        Dim selectedItems() As DataRow = Nothing
        Try

            ' Selected is used as a filter only when it holds nothing but digits, commas and
            ' whitespace. For example, "3, 7," becomes "trn in (3, 7)". Any other character
            ' selects every row. A list that makes Select throw, such as "3,,7", falls to the
            ' Catch below, which also selects every row.
            If Not String.IsNullOrWhiteSpace(Selected) Then
                Dim isNumericList As Boolean = True
                For Each ch As Char In Selected
                    If Not (Char.IsDigit(ch) OrElse ch = ","c OrElse Char.IsWhiteSpace(ch)) Then
                        isNumericList = False
                        Exit For
                    End If
                Next

                If isNumericList Then
                    Dim sels As String = Selected.Trim()
                    If sels.EndsWith(",") Then sels = sels.TrimEnd(","c)
                    selectedItems = dt.Tables("items").Select("trn in (" & sels & ")")
                Else
                    selectedItems = dt.Tables("items").Select("")
                End If
            Else
                selectedItems = dt.Tables("items").Select("")
            End If
        Catch
            selectedItems = dt.Tables("items").Select("")
        End Try

        If selectedItems Is Nothing OrElse selectedItems.Length = 0 Then
            Return New List(Of BillTransaction)()
        End If

        ' Each selected row is changed in place before mapping: Line_Type is overwritten with
        ' Tran_type and isnew is set to True. Copy_Finished handlers therefore see these values in
        ' insertedRows.
        For Each iDr As DataRow In selectedItems
            Try
                If Not String.IsNullOrWhiteSpace(Tran_type) Then
                    If iDr.Table.Columns.Contains("Line_Type") Then
                        iDr("Line_Type") = Tran_type
                    End If
                End If

                If iDr.Table.Columns.Contains("isnew") Then iDr("isnew") = True
                ' Only in Wholesale mode with Tran_type "R", a row whose AvailableQty is 1 is
                ' reported and skipped. It ends up in neither newList nor insertedRows, although
                ' its Line_Type and isnew were already changed.
                If Business_type = LanriDex.LanriDex.BusinessType.Wholesale Then
                    If iDr.Table.Columns.Contains("AvailableQty") Then
                        If Tran_type = "R" Then
                            If Val(IsNull(iDr("AvailableQty"), 0)) = 1 Then
                                Code.MsgBox("can not return item already in the stock barcode :" & IsNull(iDr("Barcode"), "") & "  Name Is  " & IsNull(iDr("Name"), ""), Nothing, Nothing, MsgBoxStyle.Critical)
                                Continue For
                            End If

                        End If
                    End If
                End If
                Dim t As New BillTransaction()
                ' If the mapping throws, for example when a value cannot convert to its property
                ' type, the row is logged below and skipped before anything is added.
                FillTranFromRow(iDr, t)
                newList.Add(t)
                ' The same object is both returned in newList and added to the control. If
                ' AddNewRow throws, t stays in newList but its row is not recorded in
                ' insertedRows.
                AddNewRow(t)

                insertedRows.Add(iDr)

            Catch ex As Exception

                GreenTechEventViewer.GreenTechEvent.Message("Copy_From(Row) failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            End Try
        Next

        ' Totals are recalculated once after the loop, even when every row was skipped.
        RefreshTotal()

        Try
            If dt.Tables.Contains("header") Then
                ' The header table is copied so that handlers keep usable data after dt is
                ' disposed below. insertedRows still point at rows of dt's items table.
                RaiseEvent Copy_Finished(dt.Tables("header").Copy(), insertedRows)
            Else
                RaiseEvent Copy_Finished(New DataTable(), insertedRows)
            End If
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("Copy_From(Copy_Finished) failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try

        Try
            dt.Dispose()
        Catch
        End Try

        Return newList
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing row, table or column, or for DBNull. Values such as 0 or an
    ''' empty string still count as present, so the caller only skips truly absent data.
    ''' </summary>
    Private Shared Function CopyIfExists(dr As DataRow, col As String) As Object
        If dr Is Nothing OrElse dr.Table Is Nothing OrElse Not dr.Table.Columns.Contains(col) Then Return Nothing
        Dim v = dr(col)
        If v Is DBNull.Value Then Return Nothing
        Return v
    End Function

    ''' <summary>
    ''' Fields are assigned only when their column yields a value, so a missing column keeps the
    ''' BillTransaction's default. The exceptions are TaxHeaderId and userID, which are always set.
    ''' </summary>
    Private Sub FillTranFromRow(dr As DataRow, ByRef t As LanriDex.BillTransaction)
        If dr Is Nothing OrElse t Is Nothing Then Exit Sub

        Dim v = CopyIfExists(dr, "TRN")
        If v IsNot Nothing Then t.fromTranID = v

        v = CopyIfExists(dr, "DOC_REF")
        If v IsNot Nothing Then t.fromDocRef = v

        v = CopyIfExists(dr, "LINE_TYPE")
        If v IsNot Nothing Then t.TranType = v

        v = CopyIfExists(dr, "ITEM_CODE")
        If v IsNot Nothing Then t.ItemCode = v

        v = CopyIfExists(dr, "Barcode")
        If v IsNot Nothing Then t.Barcode = v

        v = CopyIfExists(dr, "Name")
        If v IsNot Nothing Then t.ItemEnName = v

        v = CopyIfExists(dr, "comment")
        If v IsNot Nothing Then t.itemNote = v

        v = CopyIfExists(dr, "QTY")
        If v IsNot Nothing Then t.Qty = v

        v = CopyIfExists(dr, "Unit")
        If v IsNot Nothing Then t.Unit = v

        v = CopyIfExists(dr, "Factor")
        If v IsNot Nothing Then t.Factor = v

        v = CopyIfExists(dr, "Price")
        If v IsNot Nothing Then t.UnitPrice = v

        ' NetPrice is fed by FOR_TOT_AMT, then Net_Price, then Total, and the last present value
        ' wins. For example, a row with Net_Price 90 and Total 100 gives NetPrice 100.
        v = CopyIfExists(dr, "FOR_TOT_AMT")
        If v IsNot Nothing Then t.NetPrice = v

        v = CopyIfExists(dr, "Net_Price")
        If v IsNot Nothing Then t.NetPrice = v

        v = CopyIfExists(dr, "vat_amt")
        If v IsNot Nothing Then t.VatAmt = v

        v = CopyIfExists(dr, "Discount")
        If v IsNot Nothing Then t.Discount = v

        v = CopyIfExists(dr, "Total")
        If v IsNot Nothing Then t.NetPrice = v

        ' The column's value, or Nothing when it is absent, is always passed through
        ' NormalizeTaxHeaderIdValue, so TaxHeaderId is overwritten even without a taxHeaderID
        ' column.
        v = CopyIfExists(dr, "taxHeaderID")
        t.TaxHeaderId = NormalizeTaxHeaderIdValue(v)

        v = CopyIfExists(dr, "taxPercentage")
        If v IsNot Nothing Then t.TaxPercentage = v

        v = CopyIfExists(dr, "taxList")
        If v IsNot Nothing Then t.TaxList = v

        v = CopyIfExists(dr, "taxValues")
        If v IsNot Nothing Then t.TaxValues = v

        v = CopyIfExists(dr, "vatCategory")
        If v IsNot Nothing Then t.vatCategory = v

        v = CopyIfExists(dr, "batch_ref")
        If v IsNot Nothing Then t.BatchRef = v

        ' CDate throws on a value that is not a date, which makes Copy_From skip the whole row.
        v = CopyIfExists(dr, "expire_date")
        If v IsNot Nothing Then t.expDate = CDate(v)

        v = CopyIfExists(dr, "production_date")
        If v IsNot Nothing Then t.proDate = CDate(v)

        v = CopyIfExists(dr, "Stock_type")
        If v IsNot Nothing Then t.ItemType = v

        v = CopyIfExists(dr, "item_cost")
        If v IsNot Nothing Then t.Cost = v

        ' total_cost replaces item_cost when both columns hold values.
        v = CopyIfExists(dr, "total_cost")
        If v IsNot Nothing Then t.Cost = v

        v = CopyIfExists(dr, "SalesMan")
        If v IsNot Nothing Then t.SalesMan = v

        ' The current user is stamped on every copied line, whatever the source row held.
        t.userID = usr_id
    End Sub

End Class
