' Edits one modifier group header and its list of component items, loading both from SQL Server
' when the form opens and writing them back in one transaction on save. The caller sets GroupID
' and HeaderID before showing the form. A HeaderID of 0 or less makes the save insert a new
' header, and any other value updates that header. The items live in _dtDetails, which is bound to
' dg_pos_modifier_details: item search adds rows to it, the remove button deletes rows from it,
' and save reads the grid rows back, deletes the stored details and reinserts them. The dialog
' result is OK only after a commit.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class frmGroupHeader
    ''' <summary>
    ''' Working copy of the detail rows shown in the grid. The load, add, remove and refresh steps
    ''' all share it, and any of them may adopt the grid's DataTable when it is still Nothing.
    ''' </summary>
    Private _dtDetails As DataTable

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        Call ShowKeyboard()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        ' Setting DialogResult on a form shown with ShowDialog hides it and hands Cancel to the
        ' caller, without saving anything.
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Written into modifire_group_id on both insert and update, so saving can move an existing
    ''' header to this group.
    ''' </summary>
    Public Property GroupID() As Integer
    ''' <summary>
    ''' Selects the insert or update path in SaveOrUpdateModifierHeader, and after a save it holds
    ''' the id that was written.
    ''' </summary>
    Public Property HeaderID() As Integer

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Try
            ' The header and detail statements run in one transaction on this connection.
            ' BeginTransaction needs GetConnection to return an already open connection.
            Using con As SqlConnection = GetConnection(60)
                Using tr As SqlTransaction = con.BeginTransaction()
                    Try
                        Dim enName As String = txtEnName.Text.Trim()
                        Dim arName As String = txtArName.Text.Trim()
                        Dim printEn As String = txtPrintEn.Text.Trim()
                        Dim printAr As String = txtprintAr.Text.Trim()

                        ' Leaving here disposes the transaction without a commit, but no statement
                        ' has run yet, so nothing is written.
                        If String.IsNullOrWhiteSpace(enName) Then
                            MsgBox("English Name is required.", MsgBoxStyle.Exclamation, "btnSave_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If

                        ' A blank Arabic name or Arabic print name falls back to its English
                        ' value. For example, an empty txtArName with "Cheese" in txtEnName stores
                        ' "Cheese" in both.
                        If String.IsNullOrWhiteSpace(arName) Then arName = enName
                        If String.IsNullOrWhiteSpace(printAr) Then printAr = printEn

                        ' The method repeats the same blank-name fallbacks on the raw text box
                        ' values. Its failure result of -1 is turned into an exception just below.
                        Me.HeaderID = SaveOrUpdateModifierHeader(Me.HeaderID, GroupID, txtEnName.Text.Trim, txtArName.Text.Trim, txtPrintEn.Text.Trim, txtprintAr.Text.Trim, con, tr)
                        ' A failed header save is turned into an exception so that the catch below
                        ' rolls back and no details are written against a missing id.
                        If HeaderID <= 0 Then
                            Throw New Exception("Failed to save modifier header.")
                        End If

                        ' Details go in after the header so they can reference its id, whether
                        ' that id came from the update or from the insert's OUTPUT.
                        SaveModifierDetails(HeaderID, dg_pos_modifier_details, con, tr)

                        ' A commit is reached only if the header and every detail insert
                        ' succeeded. After it the form closes with OK.
                        tr.Commit()
                        MsgBox("Modifier group saved successfully.", MsgBoxStyle.Information, "btnSave_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Me.DialogResult = DialogResult.OK
                        Me.Close()

                    Catch ex As Exception
                        ' Any failure after BeginTransaction undoes both the header and the
                        ' details. A detail failure shows its own message first and then this one.
                        tr.Rollback()
                        MsgBox("btnSave_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            ' Catches failures outside the transaction, such as the connection or BeginTransaction
            ' itself failing.
            MsgBox("btnSave_Click: " & ex.Message, MsgBoxStyle.Critical, "btnSave_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the header id that was written, or -1 when any step throws. It never rethrows, so
    ''' the caller must check for a value of 0 or less.
    ''' </summary>
    Private Function SaveOrUpdateModifierHeader(headerId As Integer?, groupId As Integer, enName As String, arName As String, printEn As String, printAr As String, con As SqlConnection, tr As SqlTransaction) As Integer
        Try
            If String.IsNullOrWhiteSpace(arName) Then arName = enName
            If String.IsNullOrWhiteSpace(printAr) Then printAr = printEn

            Dim sql As String
            ' The form always passes a value, so the branch depends only on whether the id is
            ' greater than zero.
            If headerId.HasValue AndAlso headerId.Value > 0 Then
                sql = "
                UPDATE pos_modifier_header
                SET modifire_group_id = @groupId,
                    pos_modifier_en_name = @en,
                    pos_modifier_ar_name = @ar,
                    pos_modifier_print_en_name = @printEn,
                    pos_modifier_print_ar_name = @printAr
                WHERE pos_modifier_id = @headerId
            "
                Using cmd As New SqlCommand(sql, con, tr)
                    cmd.Parameters.AddWithValue("@groupId", groupId)
                    cmd.Parameters.AddWithValue("@en", enName)
                    cmd.Parameters.AddWithValue("@ar", arName)
                    cmd.Parameters.AddWithValue("@printEn", printEn)
                    cmd.Parameters.AddWithValue("@printAr", printAr)
                    cmd.Parameters.AddWithValue("@headerId", headerId.Value)
                    cmd.ExecuteNonQuery()
                    ' The update returns the id it was given, even if no row matched it.
                    Return headerId.Value
                End Using
            Else
                ' OUTPUT INSERTED.pos_modifier_id makes the insert return the new row's generated
                ' key, which ExecuteScalar then reads as the first column of the first row.
                sql = "
                INSERT INTO pos_modifier_header (
                    modifire_group_id, pos_modifier_en_name, pos_modifier_ar_name,
                    pos_modifier_print_en_name, pos_modifier_print_ar_name
                )
                OUTPUT INSERTED.pos_modifier_id
                VALUES (@groupId, @en, @ar, @printEn, @printAr)
            "
                Using cmd As New SqlCommand(sql, con, tr)
                    cmd.Parameters.AddWithValue("@groupId", groupId)
                    cmd.Parameters.AddWithValue("@en", enName)
                    cmd.Parameters.AddWithValue("@ar", arName)
                    cmd.Parameters.AddWithValue("@printEn", printEn)
                    cmd.Parameters.AddWithValue("@printAr", printAr)
                    Return Convert.ToInt32(cmd.ExecuteScalar())
                End Using
            End If

        Catch ex As Exception
            MsgBox("SaveOrUpdateModifierHeader: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Replaces all stored details for the header with the grid's current rows. Unlike the header
    ''' save, it shows a message and rethrows, so the caller's transaction rolls back.
    ''' </summary>
    Private Sub SaveModifierDetails(modifierId As Integer, grid As DataGridView, con As SqlConnection, tr As SqlTransaction)
        Try
            ' Clear old details
            Using delCmd As New SqlCommand("DELETE FROM pos_modifier_details WHERE pos_modifier_id = @id", con, tr)
                ' Deleting first and reinserting every row means edited and removed rows need no
                ' separate tracking, because the grid alone decides the final set.
                delCmd.Parameters.AddWithValue("@id", modifierId)
                delCmd.ExecuteNonQuery()
            End Using

            For Each row As DataGridViewRow In grid.Rows
                ' The blank placeholder row at the bottom of an editable grid is skipped, so no
                ' empty detail record is saved.
                If row.IsNewRow Then Continue For

                Dim itemCode As String = row.Cells("itemCode")?.Value?.ToString()?.Trim()
                ' Val reads only the leading number of the cell's text, so "2.5x" gives 2.5 and
                ' empty text gives 0, and the Double is then converted to Decimal. The numeric
                ' fields below are read the same way.
                Dim qty As Decimal = CDec(Val(row.Cells("qty")?.Value))
                Dim barcode As String = row.Cells("barcode")?.Value?.ToString()?.Trim()
                Dim factor As Decimal = CDec(Val(row.Cells("factor")?.Value))
                Dim minQty As Decimal = CDec(Val(row.Cells("min_qty")?.Value))
                Dim maxQty As Decimal = CDec(Val(row.Cells("max_qty")?.Value))
                Dim price As Decimal = CDec(Val(row.Cells("price")?.Value))
                Dim captionEnName As String = row.Cells("caption_en_name")?.Value?.ToString()?.Trim()

                Dim captionArName As String = row.Cells("caption_ar_name")?.Value?.ToString()?.Trim()
                ' As with the header, a blank Arabic caption takes the English caption.
                If String.IsNullOrWhiteSpace(captionArName) Then captionArName = captionEnName


                Dim sql As String = "
                INSERT INTO pos_modifier_details (
                    pos_modifier_id, itemCode, qty, barcode, factor,
                    min_qty, max_qty, price, caption_en_name, caption_ar_name
                )
                VALUES (
                    @headerId, @itemCode, @qty, @barcode, @factor,
                    @minQty, @maxQty, @price, @captionEn, @captionAr
                )"

                Using cmd As New SqlCommand(sql, con, tr)
                    cmd.Parameters.AddWithValue("@headerId", modifierId)
                    cmd.Parameters.AddWithValue("@itemCode", itemCode)
                    cmd.Parameters.AddWithValue("@qty", qty)
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    cmd.Parameters.AddWithValue("@factor", factor)
                    cmd.Parameters.AddWithValue("@minQty", minQty)
                    cmd.Parameters.AddWithValue("@maxQty", maxQty)
                    cmd.Parameters.AddWithValue("@price", price)
                    cmd.Parameters.AddWithValue("@captionEn", captionEnName)
                    cmd.Parameters.AddWithValue("@captionAr", captionArName)
                    cmd.ExecuteNonQuery()
                End Using

            Next
        Catch ex As Exception
            MsgBox("SaveModifierDetails: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fills the four name boxes from the header row, if one is found, and binds a fresh details
    ''' table to the grid. It runs on its own connection with no transaction.
    ''' </summary>
    Private Sub LoadModifierHeaderAndDetails()
        Try
            Using con = GetConnection(60)
                ' تحميل الهيدر
                Dim sqlHeader As String = "
                SELECT pos_modifier_en_name, pos_modifier_ar_name,
                       pos_modifier_print_en_name, pos_modifier_print_ar_name
                FROM pos_modifier_header
                WHERE pos_modifier_id = @id
            "
                Using cmd As New SqlCommand(sqlHeader, con)
                    ' The same id parameter is used for both the header query and the details
                    ' query below.
                    cmd.Parameters.AddWithValue("@id", mycon.IsNull(HeaderID, 0))
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            txtEnName.Text = dr("pos_modifier_en_name").ToString()
                            txtArName.Text = dr("pos_modifier_ar_name").ToString()
                            txtPrintEn.Text = dr("pos_modifier_print_en_name").ToString()
                            txtprintAr.Text = dr("pos_modifier_print_ar_name").ToString()
                        End If
                    End Using
                End Using

                ' تحميل التفاصيل
                Dim sqlDetails As String = "
                SELECT caption_en_name, caption_ar_name,min_qty, max_qty, price,itemCode, qty, barcode, factor FROM pos_modifier_details
                WHERE pos_modifier_id = @id
            "
                Using cmd As New SqlCommand(sqlDetails, con)
                    cmd.Parameters.AddWithValue("@id", mycon.IsNull(HeaderID, 0))
                    Using da As New SqlDataAdapter(cmd)
                        ' The adapter builds the table's columns from the query even when no rows
                        ' match. A new group therefore still gets itemCode, qty and the other
                        ' columns that btnAddItems_Click writes to.
                        _dtDetails = New DataTable()
                        da.Fill(_dtDetails)
                        InitModifierDetailsGrid(_dtDetails)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadModifierHeaderAndDetails: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loading runs once when the form opens, so HeaderID must be set before the form is shown.
    ''' </summary>
    Private Sub frmGroupHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadModifierHeaderAndDetails()
        Catch ex As Exception
            MsgBox("frmGroupHeader_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddItems_Click(sender As Object, e As EventArgs) Handles btnAddItems.Click
        Try
            ' The search form opens with the item master list and default price list from Code.
            ' Only an OK result continues.
            Using frm As New frmItemSearch(Code.ItemMasterList, Code.Default_Price_List_code, True, True)
                If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

                Dim items As List(Of LanriDex.Inventory.ItemMasterModel) = frm.GetSelectedItems()
                If items Is Nothing OrElse items.Count = 0 Then Exit Sub

                ' نضمن أن _dtDetails موجود ومربوط
                If _dtDetails Is Nothing Then
                    ' If no table was loaded, the one already bound to the grid is adopted, and
                    ' without either one the add is skipped.
                    Dim dt = TryCast(dg_pos_modifier_details.DataSource, DataTable)
                    If dt Is Nothing Then Exit Sub
                    _dtDetails = dt
                End If
                ' Existing codes are compared trimmed and without regard to case. So if the table
                ' already has "A1", a selected "a1" is skipped, as is a second copy within the
                ' same selection.
                Dim existingCodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                For Each r As System.Data.DataRow In _dtDetails.Rows
                    existingCodes.Add((If(r("itemCode"), "")).ToString().Trim())
                Next

                For Each it In items
                    Dim itemCode = If(it.Code, "").Trim()
                    ' Items with a blank code are never added.
                    If itemCode = "" OrElse existingCodes.Contains(itemCode) Then Continue For

                    Dim nr As DataRow = _dtDetails.NewRow()
                    nr("itemCode") = itemCode
                    nr("barcode") = If(it.Barcode, "").Trim()
                    ' New rows start with quantity and factor 1, a minimum of 1, a maximum of 99
                    ' and the item's selling price. The user can edit these in the grid before
                    ' saving.
                    nr("qty") = 1
                    nr("factor") = 1
                    nr("min_qty") = 1
                    nr("max_qty") = 99
                    nr("price") = it.SellPrice
                    nr("caption_en_name") = If(it.Name, "").Trim()
                    ' Falls back to the English name when the item has no Arabic name, then to an
                    ' empty string when it has neither.
                    nr("caption_ar_name") = If(it.ArName, If(it.Name, "")).Trim()
                    _dtDetails.Rows.Add(nr)
                    existingCodes.Add(itemCode)
                Next

                ' ✅ نعمل Bind للجريد
                _dtDetails.AcceptChanges()
                ' The rows are already in the bound table, so a light refresh is enough to show
                ' them without rebuilding the columns.
                RefreshModifierDetailsGrid(False)
            End Using

        Catch ex As Exception
            MsgBox("btnAddItems_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Try
            ' Nothing to remove when no table is bound or it has no rows.
            If _dtDetails Is Nothing OrElse _dtDetails.Rows.Count = 0 Then Exit Sub

            Dim grid = dg_pos_modifier_details
            If grid Is Nothing Then Exit Sub

            ' اجمع الصفوف المحددة (RowSelect)
            Dim toRemove As New HashSet(Of DataRow)()
            ' Row selection is tried first. It collects the DataRow behind each selected grid row
            ' through its DataRowView.
            For Each row As DataGridViewRow In grid.SelectedRows
                If row Is Nothing OrElse row.IsNewRow Then Continue For
                Dim drv = TryCast(row.DataBoundItem, DataRowView)
                If drv IsNot Nothing Then toRemove.Add(drv.Row)
            Next

            ' في حال استخدمت كليك داخل خلايا (CellSelect)
            If toRemove.Count = 0 Then
                ' The grid is set to CellSelect, so this path usually runs. Several selected cells
                ' in one row add that row only once, because the set keeps each row a single time.
                For Each cell As DataGridViewCell In grid.SelectedCells
                    If cell.RowIndex < 0 Then Continue For
                    Dim row = grid.Rows(cell.RowIndex)
                    If row Is Nothing OrElse row.IsNewRow Then Continue For
                    Dim drv = TryCast(row.DataBoundItem, DataRowView)
                    If drv IsNot Nothing Then toRemove.Add(drv.Row)
                Next
            End If

            If toRemove.Count = 0 Then Exit Sub

            ' Only the table rows behind the selected grid rows are removed, whatever their barcode.
            ' Removing a row that is no longer in the table throws; the set holds each row once.
            For Each dr In toRemove
                _dtDetails.Rows.Remove(dr)
            Next

            RefreshModifierDetailsGrid(fullRebind:=False)


        Catch ex As Exception
            MsgBox("Remove rows failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the given table, or else whatever DataTable the grid already holds, and sets up the
    ''' grid's selection, sizing and visible columns. It exits without changes when neither exists.
    ''' </summary>
    Private Sub InitModifierDetailsGrid(Optional dt As DataTable = Nothing)
        Try
            ' مصدر البيانات
            If dt IsNot Nothing Then _dtDetails = dt
            If _dtDetails Is Nothing Then
                Dim dtLocal = TryCast(dg_pos_modifier_details.DataSource, DataTable)
                If dtLocal Is Nothing Then Exit Sub
                _dtDetails = dtLocal
            End If

            With dg_pos_modifier_details
                .SuspendLayout()

                ' ✅ الصح: نسمح بتوليد الأعمدة تلقائيًا
                .AutoGenerateColumns = True

                ' اربط الـ DataSource مباشرة بالـ DataTable
                .DataSource = Nothing
                ' Clearing DataSource first forces the grid to rebind and regenerate its columns
                ' from the table, even when the same table is assigned again.
                .DataSource = _dtDetails

                ' رسم شبكة عادي
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                ' Multi-cell selection with CellSelect is what btnRemove_Click's cell-based
                ' fallback relies on.
                .MultiSelect = True
                .ReadOnly = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .AllowUserToResizeRows = False
                ' RowTemplate sets the height of rows created later, and the loop below applies it
                ' to rows that already exist.
                .RowTemplate.Height = 35

                ' زيادة ارتفاع الصفوف مباشرة
                For Each row As DataGridViewRow In .Rows
                    If Not row.IsNewRow Then row.Height = 35
                Next

                ' خفي أعمدة المكوّن/الباركود/المعامل من الشاشة
                If .Columns.Contains("itemCode") Then .Columns("itemCode").Visible = False
                If .Columns.Contains("barcode") Then .Columns("barcode").Visible = False
                If .Columns.Contains("factor") Then .Columns("factor").Visible = False

                .ResumeLayout()
            End With

        Catch ex As Exception
            MsgBox("InitModifierDetailsGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after every bind or list reset, so the header style, font, alternating colour and
    ''' 35-pixel row height are reapplied to the rows the grid rebuilds.
    ''' </summary>
    Private Sub dg_pos_modifier_details_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dg_pos_modifier_details.DataBindingComplete
        With dg_pos_modifier_details
            .RowHeadersVisible = False
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 42
            .DefaultCellStyle.Font = New Font(.Font.FontFamily, 10.5F, FontStyle.Regular)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(252, 252, 252)

            ' ثبّت ارتفاع الصفوف
            For Each row As DataGridViewRow In .Rows
                If Not row.IsNewRow Then row.Height = 35
            Next
        End With
    End Sub

    ''' <summary>
    ''' fullRebind rebuilds the grid through InitModifierDetailsGrid. Otherwise it only makes the
    ''' existing binding re-read the table and repaints the grid.
    ''' </summary>
    Private Sub RefreshModifierDetailsGrid(Optional fullRebind As Boolean = False)
        Try
            If _dtDetails Is Nothing Then
                _dtDetails = TryCast(dg_pos_modifier_details.DataSource, DataTable)
                If _dtDetails Is Nothing Then Exit Sub
            End If

            ' A full rebind regenerates the columns, which also re-triggers the
            ' DataBindingComplete styling.
            If fullRebind Then
                InitModifierDetailsGrid(_dtDetails)
                Exit Sub
            End If

            ' 1) إن كنت تربط بـ BindingSource:
            Dim bsMaybe = TryCast(dg_pos_modifier_details.DataSource, BindingSource)
            If bsMaybe IsNot Nothing Then
                bsMaybe.ResetBindings(False)
            Else
                ' 2) وإلا نعمل Refresh للـ CurrencyManager (اطلب المدير الحالي)
                Dim cm = TryCast(Me.BindingContext(dg_pos_modifier_details.DataSource), CurrencyManager)
                If cm IsNot Nothing Then cm.Refresh()
            End If

            ' 3) خطوة أمان أخيرة: Repaint الشبكة
            dg_pos_modifier_details.Invalidate()
            ' Invalidate marks the grid for repainting and Refresh paints it at once.
            dg_pos_modifier_details.Refresh()

        Catch ex As Exception
            MsgBox("RefreshModifierDetailsGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' This method also handles btnAddItems.Click but has no statements, so the click's effect
    ''' comes from btnAddItems_Click alone.
    ''' </summary>
    Private Sub btnAddItems_Click_1(sender As Object, e As EventArgs) Handles btnAddItems.Click

    End Sub
End Class
