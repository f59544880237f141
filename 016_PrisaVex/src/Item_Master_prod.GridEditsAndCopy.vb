' Handles editing of the item form's price-list and package grids, stores the item picture,
' deletes an item, and copies package lines from another item. Typed price-list values are first
' normalised in CellParsing: percent markups become prices, negatives become 0, and factor falls
' back to 1. Once a value is committed, CellValueChanged calls Factor_Changed. That method takes
' the row with the largest factor as the reference and rescales buy_price and every "PR/" column
' on the smaller-factor rows. Deleting clears the item from the database in one transaction, then
' stamps a newly generated code onto the in-memory dataset. Copying appends package rows to the
' dataset's "package" table without saving them.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Spreadsheet
Imports GreenTech
Imports LanriDex.LanriDex
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatcaCore.I18n
Imports MaxPlusZatcaCore.OrderStatus
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    ''' <summary>
    ''' Converts typed text for price-list cells. For a "PR/" column, an entry such as "20%" is a
    ''' markup on the row's buy_price: buy_price 50 with "20%" gives 50*20/100 = 10, then 10 + 50 =
    ''' 60, passed through Code.Currency. Non-numeric or negative results become 0 for price columns
    ''' and buy_price. Factor becomes 1 when it is non-numeric, zero or negative, so a factor
    ''' entered here never reaches a later division as zero.
    ''' </summary>
    Private Sub dg_price_list_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_price_list.CellParsing
        ' The header row has no cells to parse against.
        If e.RowIndex = -1 Then Return

        If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then

            Dim Profit_percent As Object
            ' Both the percent sign and a numeric remainder are required; "abc%" falls through and
            ' is zeroed by the next check.
            If mycon.IsNull(e.Value, "0").ToString.Contains("%") AndAlso IsNumeric(Replace(mycon.IsNull(e.Value, "0").ToString, "%", "")) Then
                Profit_percent = CDbl((mycon.IsNull((dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value), 0) * Replace(mycon.IsNull(e.Value, "0"), "%", "")) / 100)
                e.Value = CDbl(Code.Currency(Profit_percent + mycon.IsNull((dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value), 0), False))
            End If

            If Not IsNumeric(e.Value) Then
                e.Value = 0.0

            End If
            If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                e.Value = 0.0
            End If

            ' Tells the grid to store e.Value as given instead of running its own conversion on
            ' the text.
            e.ParsingApplied = True

        End If
        ' A "PR/" column matches neither case, so price columns leave this block untouched.
        Select Case e.ColumnIndex
            Case dg_price_list.Columns("buy_price").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = 0D
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    e.Value = 0D
                End If

                e.ParsingApplied = True
            Case dg_price_list.Columns("Factor").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = 1D
                End If
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                    e.Value = 1D
                End If


                e.ParsingApplied = True
        End Select
        ' These two handlers run after every parsed cell in any column, not only the cases above.
        txt_on_hand_TextChanged(Me, New System.EventArgs)
        TextBox8_Validated(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Once a factor, buy_price or "PR/" value has been committed, accepts the table's pending
    ''' changes and recalculates through Factor_Changed. Any exception is shown in a message box and
    ''' not rethrown.
    ''' </summary>
    Private Sub dg_price_list_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_price_list.CellValueChanged
        Try
            If e.RowIndex = -1 Then Exit Sub
            If IsNothing(dg_price_list.CurrentRow) Then Exit Sub
            If dg_price_list.Rows.Count <= 0 Then Exit Sub
            Select Case e.ColumnIndex
                Case dg_price_list.Columns("factor").Index
                    ' AcceptChanges marks every row unchanged, so the table carries no pending row
                    ' states into the recalculation.
                    dt_price_list.AcceptChanges()
                    Factor_Changed(e)
                    ' Looks for rows whose factor differs from the edited one, sorted ascending,
                    ' so dr(0) has the lowest such factor. The edited row's buy_price is then set
                    ' to that row's unit cost times the new factor. For example, a row with factor
                    ' 1 and buy_price 2 gives an edited factor of 12 a buy_price of 24.
                    Dim dr() As DataRow = dt_price_list.Select("factor<>" & dg_price_list.Rows(e.RowIndex).Cells("factor").Value, "factor")
                    ' A zero or null factor on the reference row skips the rescale so nothing is
                    ' divided by zero.
                    If dr.Length > 0 AndAlso mycon.IsNull(dr(0)("factor"), 0) <> 0 Then
                        dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value = dr(0)("buy_price") / dr(0)("factor") * dg_price_list.Rows(e.RowIndex).Cells("factor").Value
                    End If
                Case dg_price_list.Columns("buy_price").Index
                    dt_price_list.AcceptChanges()
                    Factor_Changed(e)
            End Select
            ' Every price column is recognised by "PR/" in its name, so a change to any of them
            ' triggers the same recalculation.
            If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then
                dt_price_list.AcceptChanges()
                Factor_Changed(e)
            End If
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the names of all dt_price_list columns containing "PR/", in column order. It joins
    ''' them with commas and splits them again, returning an empty array when there are none.
    ''' </summary>
    Public Function Get_All_Price_Columns() As String()
        Dim str_columns As String
        For Each dc As DataColumn In dt_price_list.Columns
            If dc.ColumnName.ToString.Contains("PR/") Then
                If IsNothing(str_columns) Then
                    str_columns = dc.ColumnName
                Else
                    str_columns &= "," & dc.ColumnName
                End If
            End If
        Next
        If IsNothing(str_columns) Then Return New String() {}
        Return str_columns.Split(",")
    End Function

    ''' <summary>
    ''' Uses the row with the largest factor as the reference. txt_stock_price shows the reference
    ''' buy_price divided by its factor, the cost of one unit. Only when the edited row holds that
    ''' maximum factor are the lower-factor rows rewritten, with buy_price and each "PR/" value
    ''' scaled by row factor / max factor. For example, reference factor 12, buy_price 120 and PR/1
    ''' 180 give a factor-6 row buy_price 60 and PR/1 90. Edits to other rows only refresh
    ''' txt_stock_price.
    ''' </summary>
    Sub Factor_Changed(e As DataGridViewCellEventArgs)
        ' An empty filter sorted by factor descending puts the max-factor row at dr(0). The table
        ' must contain at least one row for dr(0) to exist.
        Dim dr() As DataRow = dt_price_list.Select("", "factor DESC")
        Dim max_factor As Double = mycon.IsNull(dr(0)("factor"), 0)
        If mycon.IsNull(dg_price_list.Rows(e.RowIndex).Cells("factor").Value, 0) = max_factor Then
            If max_factor > 0 Then
                txt_stock_price.Text = Code.Currency(mycon.IsNull(dr(0)("buy_price"), 0) / dr(0)("factor"), True)
            Else
                ' A zero or missing maximum factor shows 0 instead of dividing.
                txt_stock_price.Text = 0

            End If
            Dim str_columns() As String = Get_All_Price_Columns()

            ' The strict "<" leaves rows that share the maximum factor unchanged.
            For Each drx As DataRow In dt_price_list.Select("factor <" & dr(0)("factor"))
                If mycon.IsNull(dr(0)("factor"), 0) = 0 Then Continue For
                drx("buy_price") = mycon.IsNull(dr(0)("buy_price"), 0) / dr(0)("factor") * drx("factor")
                For Each str_col As String In str_columns
                    ' Scaled prices go through Val and the same Code.Currency(…, False) call used
                    ' when parsing a percent markup.
                    drx(str_col) = Code.Currency(Val(mycon.IsNull(dr(0)(str_col), 0) / dr(0)("factor") * drx("factor")), False)
                Next
            Next
        Else
            If max_factor > 0 Then
                txt_stock_price.Text = Code.Currency(mycon.IsNull(dr(0)("buy_price"), 0) / dr(0)("factor"), True)
            Else
                txt_stock_price.Text = 0

            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it only forwards to txt_on_hand_TextChanged with fresh event args.
    ''' </summary>
    Private Sub txt_avg_cost_TextChanged(sender As Object, e As EventArgs)
        txt_on_hand_TextChanged(sender, New EventArgs)
    End Sub


    ''' <summary>
    ''' Generates a barcode only when the first selected cell is in the barcode column. "Weighed"
    ''' and "Weighed Assembly" types use Weight_Barcode_Length; every other type uses
    ''' Stock_Barcode_Length. The value is written to CurrentRow.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If dg_price_list.SelectedCells.Count <= 0 OrElse dg_price_list.SelectedCells(0).ColumnIndex <> dg_price_list.Columns("barcode").Index Then Exit Sub

        Select Case cmb_item_type.SelectedValue
            Case "Weighed", "Weighed Assembly"
                dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Code.GetConnection(60), Weight_Barcode_Length, cmb_item_type.SelectedValue)
            Case Else
                dg_price_list.CurrentRow.Cells("barcode").Value = Code.Generate_Barcode(Code.GetConnection(60), Stock_Barcode_Length, cmb_item_type.SelectedValue)
        End Select
        ' Commits the generated value so the bound row receives it.
        dg_price_list.EndEdit()

    End Sub


    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ExportModule.ExportItems()
    End Sub

    ''' <summary>
    ''' When chk_remove is checked, clicking a package row removes its matching row from the
    ''' dataset's "package" table and reloads the items.
    ''' </summary>
    Private Sub dg_package_items_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellClick
        If chk_remove.Checked = False Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub

        Dim dgr As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
        ' Matches on package_id, item_code and price_list together, quoting the raw cell values;
        ' only the first match is removed.
        Dim dr() As DataRow = dst_item.Tables("package").Select("package_id='" & dgr.Cells("package_id").Value & "' and item_code='" & dgr.Cells("item_code").Value & "' and price_list='" & dgr.Cells("price_list").Value & "'")
        If dr.Length > 0 Then
            dst_item.Tables("package").Rows.Remove(dr(0))
            ' Accepting right after Remove leaves no pending deletion in the table or dataset.
            dst_item.Tables("package").AcceptChanges()
            dg_package_items.EndEdit()
            dg_package_items.Refresh()
            dst_item.AcceptChanges()
            Load_items()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the item's existing image row, then inserts the current picture. When pic_logo is
    ''' empty, only the delete runs, so clearing the picture removes the stored image.
    ''' </summary>
    Public Sub update_item_image(ByVal cmd As SqlClient.SqlCommand)
        ' Runs on the caller's command, with its connection and transaction. A SqlException is
        ' shown here and then passed on, so every failure reaches the caller.
        Try


            ' The command is shared with the caller, so parameters left by earlier statements must
            ' be cleared before adding @item_code.
            cmd.Parameters.Clear()
            cmd.CommandText = "DELETE FROM sc_mast_images WHERE item_code=@item_code"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
            cmd.ExecuteNonQuery()

            If IsNothing(pic_logo.Image) = False Then
                cmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                Dim mstream As New System.IO.MemoryStream()

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = txt_item_code.Text.Trim
                ' The picture is stored as text produced by ImageToBase64, passed as an
                ' NVARCHAR(MAX) parameter (size -1).
                cmd.Parameters.Add("@img", SqlDbType.NVarChar, -1).Value = ImageToBase64(pic_logo.Image, 90L, 0, 0, False)
                cmd.ExecuteNonQuery()
                mstream.Close()
                mstream.Dispose()
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub btn_Browse_Click(sender As Object, e As EventArgs) Handles btn_Browse.Click
        Try
            OpenFileDialog3.Filter = "Image files (*.jpg; *.jpeg; *.jpe; *.jfif; *.png)|*.jpg;*.jpeg;*.jpe;*.jfif;*.png"
            If OpenFileDialog3.ShowDialog() <> DialogResult.OK Then Exit Sub
            If String.IsNullOrWhiteSpace(OpenFileDialog3.FileName) Then Exit Sub

            ' Load image and dispose stream immediately
            Dim img As Image = Nothing
            ' Image.FromStream needs its stream for as long as the image lives. Copying into a new
            ' Bitmap lets both Using blocks close the file while pic_logo keeps a usable image.
            Using fs As New FileStream(OpenFileDialog3.FileName, FileMode.Open, FileAccess.Read)
                Using tmp As Image = Image.FromStream(fs)
                    img = New Bitmap(tmp) ' The copy is self-contained in memory
                End Using
            End Using

            pic_logo.Image = img
        Catch ex As Exception
            Code.MsgBox("btn_Browse_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' With the picture cleared, the next update_item_image deletes the stored image and inserts
    ''' nothing.
    ''' </summary>
    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles btn_reset.Click
        pic_logo.Image = Nothing
    End Sub

    ''' <summary>
    ''' Validation runs on every keystroke, not only when the field loses focus.
    ''' </summary>
    Private Sub txt_group_code_TextChanged(sender As Object, e As EventArgs) Handles txt_group_code.TextChanged
        Valid_Group_Code(txt_group_code.Text)
    End Sub

    ''' <summary>
    ''' The on-hand quantity becomes read-only whenever CheckUsed_Accont returns True for the typed
    ''' code, and editable otherwise.
    ''' </summary>
    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        If CheckUsed_Accont(txt_item_code.Text, False, False) Then
            txt_on_hand.ReadOnly = True
        Else
            txt_on_hand.ReadOnly = False

        End If
    End Sub

    ''' <summary>
    ''' Package quantities must be positive; non-numeric, zero or negative entries become 1.
    ''' </summary>
    Private Sub dg_package_items_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_package_items.CellParsing
        Select Case e.ColumnIndex
            Case dg_package_items.Columns("qty").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = 1D
                End If
                If IsNumeric(e.Value) AndAlso e.Value <= 0 Then
                    e.Value = 1D
                End If
                e.ParsingApplied = True
        End Select

    End Sub


    Private Sub cmb_price_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_price_list.SelectedIndexChanged
        Load_items()
    End Sub


    ''' <summary>
    ''' Opens the history dialog for the trimmed item code, passing the English name for display; a
    ''' blank code shows a warning instead.
    ''' </summary>
    Private Sub btn_item_history_Click(sender As Object, e As EventArgs) Handles btn_item_history.Click
        Try
            Try
                If String.IsNullOrWhiteSpace(txt_item_code.Text) Then
                    Code.MsgBox("No item selected to view history.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Using frmHistory As New frm_item_history
                    frmHistory.Item_Code = txt_item_code.Text.Trim()
                    frmHistory.txt_item_name.Text = txt_en_name.Text.Trim()

                    frmHistory.ShowDialog()
                End Using

            Catch ex As Exception
                Code.MsgBox("btn_item_history_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        Finally
            Try

            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs eight DELETE statements as one batch inside a ReadCommitted transaction, all keyed on
    ''' the trimmed code. Either every table is cleared or the whole batch is rolled back. Returns
    ''' True only after a commit; any failure is shown and returns False.
    ''' </summary>
    Private Function Delete_Item(item_code As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(item_code) Then
                Code.MsgBox("Delete_Item: Missing item code.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            Using con As SqlConnection = Code.GetConnection(60)
                ' BeginTransaction needs the connection from Code.GetConnection to be open
                ' already; a Nothing connection ends with False.
                If con Is Nothing Then Return False

                Using tran As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                    Try
                        Dim sqlDelete As String =
                        "DELETE FROM SC_MAST WHERE code=@ITEM_CODE;
 DELETE FROM SC_BAR_CODE WHERE ITEM_CODE=@ITEM_CODE;
 DELETE FROM SO_SALES_DETAIL WHERE ITEM_CODE=@ITEM_CODE;
 DELETE FROM sc_packages_items WHERE ITEM_CODE=@ITEM_CODE;
 DELETE FROM sc_mast_images WHERE ITEM_CODE=@ITEM_CODE;
 DELETE FROM SC_TRAN WHERE ITEM=@ITEM_CODE;
 DELETE FROM SC_STAT WHERE item=@ITEM_CODE;
 DELETE FROM SC_Qty WHERE item_code=@ITEM_CODE;"

                        Using cmd As New SqlCommand(sqlDelete, con, tran)
                            cmd.CommandType = CommandType.Text
                            ' A CommandTimeout of 0 lets the batch run without a time limit.
                            cmd.CommandTimeout = 0
                            cmd.Parameters.AddWithValue("@ITEM_CODE", item_code.Trim())
                            cmd.ExecuteNonQuery()
                        End Using

                        tran.Commit()
                        Return True
                    Catch ex As Exception
                        ' The rollback has its own Try so a failing rollback cannot replace the
                        ' original error message.
                        Try : tran.Rollback() : Catch : End Try
                        Code.MsgBox("Delete_Item SQL: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        Return False
                    End Try
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Delete_Item: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads every sc_packages_items row whose main_item_code is the source code into a table named
    ''' "copy". Each row gets an item_name looked up from sc_mast by the line's item_code. Returns
    ''' Nothing for a blank code, a missing connection or an error, and an empty table when the item
    ''' has no lines.
    ''' </summary>
    Private Function Copy_From(from_item_code As String) As DataSet
        Try
            If String.IsNullOrWhiteSpace(from_item_code) Then
                Return Nothing
            End If

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return Nothing

                Dim str As String =
                "SELECT 
    (SELECT name FROM sc_mast WHERE code = item_code) AS item_name, 
    * 
FROM sc_packages_items 
WHERE main_item_code = @item_code;"

                Using cmd As New SqlClient.SqlCommand(str, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@item_code", from_item_code.Trim())

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim ds As New DataSet()
                        da.Fill(ds, "copy")
                        Return ds
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Copy_From: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Lets the user pick a source item, then appends its package lines to this item's in-memory
    ''' "package" table and reloads the form. Nothing is written to the database here.
    ''' </summary>
    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            Using frm As New Items_HelpBarcode(False, "ExpiryItem,Stocking,Assembly,Weighed,Service,Specific id,Weighed Assembly", False)
                frm.Find_Item_Master = False
                frm.CheckBox1.Checked = False
                frm.BringToFront()
                frm.TXTFIND.Focus()

                If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

                If frm.DataGridView1 Is Nothing OrElse frm.DataGridView1.SelectedRows Is Nothing OrElse frm.DataGridView1.SelectedRows.Count = 0 Then
                    Code.MsgBox("No source item selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Dim oCopyFrom = frm.DataGridView1.SelectedRows(0).Cells("code").Value
                If oCopyFrom Is Nothing OrElse String.IsNullOrWhiteSpace(oCopyFrom.ToString()) Then
                    Code.MsgBox("Source item code is empty.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' Load source package lines (from SQL)
                Dim dst_copy_from As DataSet = Copy_From(oCopyFrom.ToString().Trim())
                ' If dst_copy_from is Nothing, the Not(...) part is True and OrElse skips the
                ' Rows.Count check, so no member of Nothing is accessed.
                If Not (dst_copy_from IsNot Nothing AndAlso dst_copy_from.Tables.Count <> 0 AndAlso dst_copy_from.Tables.Contains("copy")) OrElse dst_copy_from.Tables("copy").Rows.Count = 0 Then
                    Code.MsgBox("No package details to copy from source item.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                If String.IsNullOrWhiteSpace(txt_item_code.Text) Then
                    Code.MsgBox("Target item code is empty.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' Must have a dataset that owns the package table
                If dst_item Is Nothing OrElse Not dst_item.Tables.Contains("package") Then
                    Code.MsgBox("Target dataset/table 'package' not loaded.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Dim targetPackagesTable As DataTable = dst_item.Tables("package")
                Dim copyTable As DataTable = dst_copy_from.Tables("copy")

                For Each drCopy As DataRow In copyTable.Rows
                    ' force target main_item_code
                    drCopy("main_item_code") = txt_item_code.Text.Trim()

                    ' Dedup guard: if package_id already exists in the target table, skip
                    Dim pkgId As Object = Nothing
                    If copyTable.Columns.Contains("package_id") Then pkgId = drCopy("package_id")

                    Dim exists As Boolean = False
                    If pkgId IsNot Nothing Then
                        ' Single quotes are doubled so the value fits inside the quoted filter
                        ' literal.
                        Dim pkgIdSafe As String = pkgId.ToString().Replace("'", "''")
                        ' Duplicates are checked by package_id alone, including rows added earlier
                        ' in this loop. Only the first source row for each package_id is copied,
                        ' and a source line whose package_id already exists in the target is
                        ' skipped.
                        Dim found As DataRow() = targetPackagesTable.Select("package_id='" & pkgIdSafe & "'")
                        exists = (found IsNot Nothing AndAlso found.Length > 0)
                    End If

                    If exists Then Continue For

                    ' Create new row and copy ALL columns that exist in source
                    Dim newR As DataRow = targetPackagesTable.NewRow()

                    ' Copies only columns present in both tables by name; source-only columns such
                    ' as item_name are dropped unless the target also has them.
                    For Each dc As DataColumn In targetPackagesTable.Columns
                        Dim srcName As String = dc.ColumnName
                        If copyTable.Columns.Contains(srcName) Then
                            newR(srcName) = drCopy(srcName)
                        End If
                    Next

                    ' Ensure main item code set
                    If targetPackagesTable.Columns.Contains("main_item_code") Then
                        newR("main_item_code") = txt_item_code.Text.Trim()
                    End If

                    targetPackagesTable.Rows.Add(newR)
                Next
            End Using
            ' Every early Exit Sub inside the Using block skips these reloads.
            Load_All()
            load_groups(False)
            Load_items()
        Catch ex As Exception
            Code.MsgBox("Button8_Click_1: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to delete when CheckUsed_Accont returns True, then asks for confirmation. After
    ''' Delete_Item succeeds, a new code from Code.Auto_Generate("IM") is written into the in-memory
    ''' rows of table 0, "codelist" and "images", so the form now holds the same data under an
    ''' unsaved new code. Only SqlException is caught here.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            If CheckUsed_Accont(txt_item_code.Text, True, True) Then Exit Sub
            If Code.MsgBox("Are You Sure You Want Delete This Record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                If Not Delete_Item(txt_item_code.Text) Then Exit Sub
                txt_item_code.Text = Code.Auto_Generate("IM")
                If Not IsNothing(dst_item) Then
                    For Each dr As DataRow In dst_item.Tables(0).Rows
                        dr("code") = txt_item_code.Text
                    Next
                    For Each dr As DataRow In dst_item.Tables("codelist").Rows
                        dr("item_code") = txt_item_code.Text
                    Next
                    For Each dr As DataRow In dst_item.Tables("images").Rows
                        dr("item_code") = txt_item_code.Text
                    Next
                End If
                ' The new code starts with on-hand editable and Avg_Cost reset to 0.
                txt_on_hand.Enabled = True
                Avg_Cost = 0
                txt_on_hand.ReadOnly = False
                Code.MsgBox("One Record Deleted Successfully, And Copied To New Item", "Delete", Windows.Forms.MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
