Imports System.ComponentModel
Imports System.Text
Imports LanriDex.Inventory
Imports LanriDex.UserManagement

''' <summary>
''' This is an item picker over a caller-supplied list. Filtering happens in memory, and only the
''' category tree is read from the database. The result is SelectedItem in single mode or
''' SelectedItems in multiSelect mode, with DialogResult OK.
''' </summary>
Public Class frmItemSearch

    Public Property SelectedItem As ItemMasterModel

    Private isSelectMode As Boolean = False

    Private ReadOnly _src As List(Of ItemMasterModel)
    Public Property InitialSearchText As String = ""
    ''' <summary>
    ''' This timer has Tick, so it is the WinForms timer; DoSearch therefore runs on the UI thread
    ''' and may touch controls.
    ''' </summary>
    Private ReadOnly _searchTimer As New Timer With {.Interval = 500}
    Private SelectedPriceCode As String
    Dim initiated As Boolean = False



    '&&&&&&&&&&&&&&&&&&________________________________________&&&&&&&&&&&&&&&&&&&&&&&&&
    '============================ GRID CHECKBOX MODE (BUYER TRIAGE) =====================
    ' Uses a virtual checkbox column (no need to change Designer).
    Private _multiSelect As Boolean = False
    Private Const SEL_COL As String = "col_sel"
    ''' <summary>
    ''' Checks are keyed by Code, ignoring case, not by row. They survive rebinding and filtering,
    ''' and every row sharing a Code is checked or unchecked together.
    ''' </summary>
    Private ReadOnly _checkedCodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Property SelectedItems As List(Of ItemMasterModel)


    ''' <summary>
    ''' If _SelectedPriceCode is Nothing, the default price list is used. multiSelect adds the
    ''' checkbox column and returns the checked items.
    ''' </summary>
    Public Sub New(src As List(Of ItemMasterModel), Optional _SelectedPriceCode As String = Nothing, Optional _isSelectMode As Boolean = False, Optional multiSelect As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _src = src
        _multiSelect = multiSelect
        If _multiSelect Then
            ' isSelectMode and btnSelect visibility are set again below from _isSelectMode; only
            ' the button text set here survives.
            isSelectMode = True
            btnSelect.Visible = True
            btnSelect.Text = "Select Items"
        End If

        PriceListManager.LoadComboBox(cmbPriceList.ComboBox, True, False)
        ' This is set after LoadComboBox, so a SelectedIndexChanged raised while the list fills
        ' cannot leave a different price code behind.
        If IsNothing(_SelectedPriceCode) Then
            SelectedPriceCode = Code.Default_Price_List_code
        Else
            SelectedPriceCode = _SelectedPriceCode
        End If
        If _isSelectMode Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

        isSelectMode = _isSelectMode
        btnSelect.Visible = isSelectMode

        cmbPriceList.ComboBox.SelectedValue = SelectedPriceCode
        ' This is set last. Until now TextChanged starts no timer and DoSearch returns at once.
        initiated = True
    End Sub
    '_____________________________________________________________________________________



    '_______________________&&&&&&&&&&&&&&&&&&______________________&&&&&&&&&&&&&&&&&&&&
    Private Sub frmItemSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' ---------- Grid UX ----------
        With DGV
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .StandardTab = True      ' allow cell-tabbing inside the grid
            .TabStop = True      ' allow the grid to take focus
            .ReadOnly = True        ' click won’t enter cell edit

            ' Row height you can control
            .RowTemplate.Height = 32             ' or any number you want
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End With

        BuildColumns() ' defined below (creates Code/Name/Barcode/SellPrice/OnHand/Group)

        ' Checkbox overlay (BUYER TRIAGE)
        If _multiSelect Then
            EnsureSelectColumn()
            AddHandler DGV.CellPainting, AddressOf DGV_CellPainting_Select
            AddHandler DGV.CellClick, AddressOf DGV_CellClick_Select
            AddHandler DGV.RowHeaderMouseClick, AddressOf DGV_RowHeaderMouseClick_Select
            AddHandler DGV.DataBindingComplete, AddressOf DGV_DataBindingComplete_Select
        End If


        ' place cursor in search box immediately when form opens
        ' Set initial text (do NOT trigger search; just set the text)
        txtSearch.Text = InitialSearchText
        ' Put the caret at the end without selecting the text
        Me.BeginInvoke(Sub()
                           txtSearch.Focus()
                           SetCursorToEndSafe(txtSearch)
                       End Sub)

        LoadCategoriesTree()

        AddHandler _searchTimer.Tick, AddressOf SearchTimer_Tick
    End Sub

    Private Sub SetCursorToEndSafe(tb As TextBox)
        If tb Is Nothing Then Return
        Dim end_ As Integer = tb.TextLength
        ' Guard: if something resets TextLength, cap it
        If end_ < 0 Then end_ = 0
        tb.SelectionStart = end_
        tb.SelectionLength = 0
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        If initiated Then
            ' The countdown restarts on every keystroke, so the search runs 500 ms after the last
            ' key rather than once per key.
            _searchTimer.Stop()
            _searchTimer.Start()
        End If

    End Sub

    Private Sub SearchTimer_Tick(sender As Object, e As EventArgs)
        If initiated Then
            ' The timer is stopped first so that one pause in typing yields exactly one search.
            _searchTimer.Stop()
            DoSearch()
        End If

    End Sub

    ''' <summary>
    ''' This is False only before the first search and while DoSearch runs; every exit path of
    ''' DoSearch sets it True.
    ''' </summary>
    Private searchDone As Boolean

    Private Sub DoSearch(Optional groupCode As String = Nothing)
        If Not initiated Then Return
        searchDone = False
        Try
            Dim q As String = If(txtSearch.Text, "").Trim()

            ' Empty text with no category binds every item of the selected price list: no group
            ' filter applies and an empty search matches every item.
            Dim priceCode = Me.SelectedPriceCode
            Dim hasGroupFilter As Boolean = Not String.IsNullOrWhiteSpace(groupCode)

            Dim lst As List(Of ItemMasterModel) = _src.
            Where(Function(x)
                      If x Is Nothing Then Return False

                      ' Always filter by price list (Option B)
                      If Not String.Equals(If(x.PriceCode, ""), priceCode,
                                       StringComparison.OrdinalIgnoreCase) Then
                          Return False
                      End If

                      ' Filter only by category tree (left side), NOT by search text
                      If hasGroupFilter AndAlso
                     Not String.Equals(If(x.GroupCode, ""), groupCode,
                                       StringComparison.OrdinalIgnoreCase) Then
                          Return False
                      End If

                      ' Then apply the multi-term search (this applies both with and without category filter)
                      Return ItemMatchesSearch(x, q)
                  End Function).
            ToList()

            Bind(lst)
            searchDone = True
        Catch ex As Exception
            searchDone = True
            MsgBox("DoSearch failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try


    End Sub

    ''' <summary>
    ''' Every term must match (AND), but each term may match any field (OR). For example, "cola 330"
    ''' matches an item with Name "Cola can" and Caption "330 ml", but not one that only contains
    ''' "Cola".
    ''' </summary>
    Private Function ItemMatchesSearch(item As ItemMasterModel, searchText As String) As Boolean
        Dim terms As String() = SplitSearchTerms(searchText)
        If terms.Length = 0 Then Return True

        For Each term As String In terms
            If Not ItemContainsTerm(item, term) Then Return False
        Next

        Return True
    End Function

    Private Function SplitSearchTerms(searchText As String) As String()
        If String.IsNullOrWhiteSpace(searchText) Then Return New String() {}
        ' RemoveEmptyEntries drops runs of whitespace, so "a  b" gives two terms, not three.
        Return searchText.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function ItemContainsTerm(item As ItemMasterModel, term As String) As Boolean
        If item Is Nothing Then Return False

        If TextContains(item.Code, term) OrElse
           TextContains(item.Name, term) OrElse
           TextContains(item.Descr, term) OrElse
           TextContains(item.ArName, term) OrElse
           TextContains(item.ArDescr, term) OrElse
           TextContains(item.Caption, term) OrElse
           TextContains(item.Barcode, term) OrElse
           TextContains(item.nahraCode, term) Then Return True

        Return False
    End Function

    Private Function TextContains(value As String, term As String) As Boolean
        If String.IsNullOrWhiteSpace(term) Then Return True
        If value Is Nothing Then Return False

        ' Both sides go through the same folding, so a diacritic or variant letter on either side
        ' does not block a match. A term made only of marks or tatweel folds to empty and then
        ' matches any non-null field.
        Dim normalizedValue As String = NormalizeSearchText(value)
        Dim normalizedTerm As String = NormalizeSearchText(term)

        Return normalizedValue.IndexOf(normalizedTerm, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Function NormalizeSearchText(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty

        ' FormD splits accented letters into a base letter plus combining marks, and the loop
        ' skips every NonSpacingMark, so "é" becomes "e" and Arabic vowel signs are dropped.
        Dim formD As String = value.Trim().Normalize(NormalizationForm.FormD)
        Dim sb As New StringBuilder(formD.Length)

        For Each ch As Char In formD
            If System.Globalization.CharUnicodeInfo.GetUnicodeCategory(ch) = System.Globalization.UnicodeCategory.NonSpacingMark Then Continue For

            ' This folds letter forms that are typed interchangeably: hamza and madda alif forms
            ' become bare alif, taa marbuta becomes haa, and alif maqsura becomes yaa. Tatweel is
            ' dropped.
            Select Case AscW(ch)
                Case AscW("آ"c), AscW("أ"c), AscW("إ"c)
                    sb.Append("ا"c)
                Case AscW("ة"c)
                    sb.Append("ه"c)
                Case AscW("ى"c)
                    sb.Append("ي"c)
                Case AscW("ـ"c)
                    ' tatweel
                Case Else
                    sb.Append(ch)
            End Select
        Next

        Return sb.ToString()
    End Function

    Private Sub Bind(lst As List(Of ItemMasterModel))

        ' Clearing first makes the grid rebind even when the same list instance, such as _src, is
        ' passed again.
        DGV.DataSource = Nothing
        DGV.DataSource = lst
        ' Focus returns to the search box after every bind, so typing can continue after a
        ' category is picked.
        txtSearch.Focus()
        ' Re-apply checkbox state after data refresh (BUYER TRIAGE)
        If _multiSelect Then ApplyCheckedStateToGrid()


    End Sub

    '&&&&&&&&&&&&&&&&&&_____________________________________________&&&&&&&&&&&&&&&&&&&

    Private ReadOnly ColumnPercents As New Dictionary(Of String, Integer) From {
        {"Code", 12},     ' 12%
        {"Name", 30},      ' 30%
        {"Barcode", 18},
        {"SellPrice", 10},      ' 10%
        {"buyPrice", 10},
        {"OnHand", 10},      ' 10%
        {"GroupName", 20}}


    Private Sub BuildColumns()
        With DGV
            .Columns.Clear()
            .AutoGenerateColumns = False          ' we define columns explicitly
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            ' Code
            .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "Code",
            .HeaderText = "Code",
            .DataPropertyName = "Code"        ' binds to ItemMasterModel.Code
        })


            .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "Name",
            .HeaderText = "Name",
            .DataPropertyName = "Name"
        })

            .Columns.Add(New DataGridViewTextBoxColumn() With {
             .Name = "Barcode",
             .HeaderText = "Barcode",
             .DataPropertyName = "Barcode"
         })

            ' Price
            .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "SellPrice",
            .HeaderText = "Price",
            .DataPropertyName = "SellPrice",     ' <-- matches your model
            .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "N3"}
        })

            '          control column visibility
            If Code.Get_New_User_Right_System(508, Code.usr_id, False, Nothing) Then
                ' The purchase-price column exists only when the user-right check passes, so code
                ' that looks up buyPrice must allow for it being absent.
                .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "buyPrice",
            .HeaderText = "buyPrice",
            .DataPropertyName = "buyPrice",     ' <-- matches your model
            .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "N3"}
        })
            End If

            .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "OnHand",
            .HeaderText = "OnHand",
            .DataPropertyName = "OnHand",      ' StoreStock ?? Qty
            .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "N3"}
        })

            ' Group name
            .Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "GroupName",
            .HeaderText = "GroupName",
            .DataPropertyName = "GroupName"
        })
        End With

        ResizeColumnsByPercent()
    End Sub


    ' Apply percentage sizing on resize
    Private Sub ResizeColumnsByPercent()
        If DGV.Columns.Count = 0 Then Exit Sub

        ' Use the grid’s inner client width (minus row header & scrollbar fudge)
        Dim total = DGV.ClientSize.Width - If(DGV.RowHeadersVisible, DGV.RowHeadersWidth, 0) - 2
        If total <= 0 Then Exit Sub

        For Each col As DataGridViewColumn In DGV.Columns
            If ColumnPercents.ContainsKey(col.Name) Then
                col.Width = CInt(total * ColumnPercents(col.Name) / 100D)
                ' col.FillWeight remains default; we set Width directly
            End If
        Next
    End Sub

    Private Sub DGV_SizeChanged(sender As Object, e As EventArgs) Handles DGV.SizeChanged
        ResizeColumnsByPercent()
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If _multiSelect Then
            ' In triage mode, the first click of a double-click has already toggled the check,
            ' so the double-click neither toggles again nor selects a single item
            Exit Sub
        Else
            Pick()
        End If
    End Sub
    Private Sub Pick()

        If _multiSelect Then
            ' Only checked items among the rows currently shown are returned.
            SelectedItems = GetSelectedItems()
            Me.DialogResult = DialogResult.OK
        Else
            If DGV.CurrentRow Is Nothing Then Exit Sub
            SelectedItem = CType(DGV.CurrentRow.DataBoundItem, ItemMasterModel)
            Me.DialogResult = DialogResult.OK
        End If


    End Sub

    Private Sub frmItemSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview is on, so this runs before the focused control, and keys marked handled here
        ' do not reach the textbox or grid.
        Select Case e.KeyCode

            Case Keys.Up
                ' If DGV or the search box has focus, move one row up in the grid
                If DGV.Focused OrElse txtSearch.Focused Then
                    If DGV.Rows.Count > 0 Then
                        Dim newIndex As Integer = Math.Max(0, DGV.CurrentCell.RowIndex - 1)
                        DGV.CurrentCell = DGV.Rows(newIndex).Cells(0)
                        DGV.Focus()
                    End If
                End If
                e.Handled = True

            Case Keys.Down
                ' Allow moving into the grid with Down arrow from the textbox
                If DGV.Focused OrElse txtSearch.Focused Then
                    If DGV.Rows.Count > 0 Then
                        Dim newIndex As Integer = Math.Min(DGV.Rows.Count - 1, DGV.CurrentCell.RowIndex + 1)
                        DGV.CurrentCell = DGV.Rows(newIndex).Cells(0)
                        DGV.Focus()
                    End If
                End If
                e.Handled = True

            Case Keys.Enter


                e.SuppressKeyPress = True   ' swallow ding
                e.Handled = True            ' don’t let focus-cycle move it

                ' Enter searches immediately if no search has completed yet or one is still
                ' pending; otherwise it picks from the rows already shown.
                If txtSearch.Focused And (Not searchDone OrElse _searchTimer.Enabled) Then
                    _searchTimer.Stop()
                    DoSearch()
                End If
                If DGV.Rows.Count = 0 Then Exit Sub

                ' When there are rows but no current row, Enter picks the first row.
                If DGV.CurrentRow Is Nothing Then DGV.CurrentCell = DGV.Rows(0).Cells(0)
                Pick()

            Case Keys.Escape
                e.SuppressKeyPress = True
                Me.DialogResult = DialogResult.Cancel
                e.Handled = True

            Case Else

                If txtSearch.Focused = False Then
                    txtSearch.Focus()
                    txtSearch.SelectionStart = txtSearch.TextLength
                End If
        End Select
    End Sub
    Private Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' This stops the grid from acting on Enter itself, such as moving to the next row, before
        ' Pick reads CurrentRow.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
        End If
    End Sub

    Private Sub btnAddNewItem_Click(sender As Object, e As EventArgs) Handles btnAddNewItem.Click
        Using addNewItem As New frmItemMaster
            ' Nothing here adds the new item to _src or rebinds the grid.
            addNewItem.ShowDialog()
        End Using

    End Sub

    Private Sub cmbPriceList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPriceList.SelectedIndexChanged
        Try
            If cmbPriceList.ComboBox.SelectedValue Is Nothing Then Exit Sub

            Dim priceCode As String = cmbPriceList.ComboBox.SelectedValue.ToString()
            If String.IsNullOrWhiteSpace(priceCode) Then Exit Sub

            SelectedPriceCode = priceCode

            ' Option B:
            ' If the user explicitly changes Price List, search again with the new Price List.
            ' If there is no search text, show all items of that Price List.
            Dim q As String = If(txtSearch.Text, "").Trim()

            ' Empty text shows every item of the chosen price list; the category selected in the
            ' tree is not applied here.
            If q = "" Then
                ' Show all items in this price list
                Bind(_src.
                    Where(Function(x) x.PriceCode = SelectedPriceCode).
                    ToList())
            Else
                DoSearch()
            End If

        Catch ex As Exception
            MsgBox("cmbPriceList_SelectedIndexChanged: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Pick()
    End Sub

    Private Sub LoadCategoriesTree()
        Try
            TreeView1.Nodes.Clear()

            Using conn = GetConnection(60)
                ' Without a connection the tree stays empty and the grid is unaffected.
                If conn Is Nothing Then Exit Sub

                Dim dt As New DataTable()
                Using da As New SqlClient.SqlDataAdapter("SELECT code, name, parent
 FROM sc_groups WITH (NOLOCK)
 ORDER BY parent, code;", conn)
                    da.Fill(dt)
                End Using

                ' Build index: parent -> child rows
                Dim byParent = dt.AsEnumerable().ToLookup(Function(r) r.Field(Of String)("parent"))

                ' Create roots (parent is NULL)
                For Each r In byParent(Nothing)
                    TreeView1.Nodes.Add(CreateGroupNode(r, byParent))
                Next
            End Using

            TreeView1.ExpandAll()

        Catch ex As Exception
            MsgBox("LoadCategoriesTree: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    Private Function CreateGroupNode(r As DataRow, lookup As ILookup(Of String, DataRow)) As TreeNode
        Dim n As New TreeNode(r.Field(Of String)("name"))
        ' Tag: the val you want to search by in Sc_Item.GroupCode
        n.Tag = r.Field(Of String)("code")

        ' Recurse into children where parent = this code
        For Each c In lookup(r.Field(Of String)("code"))
            ' Only groups whose parent chain ends at a NULL parent are reached from the roots.
            ' Groups that point to a missing code, or to each other in a loop, never appear in the
            ' tree.
            n.Nodes.Add(CreateGroupNode(c, lookup))
        Next

        Return n
    End Function


    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) _
    Handles TreeView1.AfterSelect

        Dim groupCode = TryCast(e.Node.Tag, String)
        If String.IsNullOrWhiteSpace(groupCode) Then Exit Sub

        ' When you select a category:
        ' 1) Clear any search text
        ' 2) Load ALL items in that category
        txtSearch.Clear()
        ' Clearing the text must not start a delayed search that drops the category filter
        _searchTimer.Stop()

        ' GroupCode is matched exactly, so choosing a parent group shows only items filed directly
        ' under it, not those in its subgroups.
        DoSearch(groupCode:=groupCode)

    End Sub


    ' ===================== GRID CHECKBOX MODE (BUYER TRIAGE) =======================

    Private Sub EnsureSelectColumn()
        If DGV.Columns.Contains(SEL_COL) Then Exit Sub

        Dim chk As New DataGridViewCheckBoxColumn() With {
            .Name = SEL_COL,
            .HeaderText = "",      ' clean: no label
            .Width = 34            ' small; will be scaled by ResizeColumnsByPercent
        }
        ' The column is inserted at index 0, so arrow-key navigation, which sets Cells(0), lands
        ' on the checkbox column in this mode.
        DGV.Columns.Insert(0, chk)

        ' Ensure the column participates in the percent-based sizing map
        If Not ColumnPercents.ContainsKey(SEL_COL) Then
            ' ColumnPercents is per instance, so this entry affects only this form.
            ColumnPercents(SEL_COL) = 5 ' ~5% of grid width as default
        End If
    End Sub

    Private Sub DGV_CellPainting_Select(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If DGV.Columns(e.ColumnIndex).Name <> SEL_COL Then Exit Sub

        ' Draw our own checkbox glyph from the checked codes
        e.PaintBackground(e.CellBounds, True)

        Dim isChecked As Boolean = False
        Dim row = DGV.Rows(e.RowIndex)
        Dim binding = TryCast(row.DataBoundItem, ItemMasterModel)
        If binding IsNot Nothing Then
            isChecked = _checkedCodes.Contains(binding.Code)
        End If

        Dim st As Windows.Forms.VisualStyles.CheckBoxState =
            If(isChecked, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal,
               Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal)

        Dim sz = CheckBoxRenderer.GetGlyphSize(e.Graphics, st)
        ' Integer division centers the glyph; for a 34-pixel cell and a 13-pixel glyph, the X
        ' offset is (34 - 13) \ 2 = 10.
        Dim glyphX = e.CellBounds.X + (e.CellBounds.Width - sz.Width) \ 2
        Dim glyphY = e.CellBounds.Y + (e.CellBounds.Height - sz.Height) \ 2

        CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(glyphX, glyphY), st)
        ' Marking the cell handled stops the grid painting the unbound cell's own value. The state
        ' shown always comes from _checkedCodes.
        e.Handled = True
    End Sub

    Private Sub DGV_CellClick_Select(sender As Object, e As DataGridViewCellEventArgs)
        ' Row-header clicks are toggled by DGV_RowHeaderMouseClick_Select
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ' The checkbox column is toggled by DGV_CellClick
        If DGV.Columns(e.ColumnIndex).Name = SEL_COL Then Exit Sub
        ToggleRowChecked(e.RowIndex)
    End Sub

    Private Sub DGV_RowHeaderMouseClick_Select(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        ToggleRowChecked(e.RowIndex)
    End Sub

    Private Sub ToggleRowChecked(rowIndex As Integer)
        Dim row = DGV.Rows(rowIndex)
        If row Is Nothing OrElse row.IsNewRow Then Exit Sub
        Dim m = TryCast(row.DataBoundItem, ItemMasterModel)
        If m Is Nothing Then Exit Sub

        If _checkedCodes.Contains(m.Code) Then
            _checkedCodes.Remove(m.Code)
        Else
            _checkedCodes.Add(m.Code)
        End If

        ' Redraw the checkbox cell
        DGV.InvalidateCell(row.Cells(SEL_COL))
    End Sub

    Private Sub DGV_DataBindingComplete_Select(sender As Object, e As DataGridViewBindingCompleteEventArgs)
        ApplyCheckedStateToGrid()
    End Sub

    Private Sub ApplyCheckedStateToGrid()
        If Not DGV.Columns.Contains(SEL_COL) Then Exit Sub
        For Each row As DataGridViewRow In DGV.Rows
            If row.IsNewRow Then Continue For
            DGV.InvalidateCell(row.Cells(SEL_COL))
        Next
    End Sub

    ' Public helper so parent form can fetch checked rows if needed (outside read)
    Public Function GetSelectedItems() As List(Of ItemMasterModel)
        ' Only rows in the current grid are returned. A checked code that is hidden by the active
        ' filter or price list is left out of the result.
        Dim buff As New List(Of ItemMasterModel)()
        For Each r As DataGridViewRow In DGV.Rows
            If r.IsNewRow Then Continue For
            Dim m = TryCast(r.DataBoundItem, ItemMasterModel)
            If m IsNot Nothing AndAlso _checkedCodes.Contains(m.Code) Then
                buff.Add(m)
            End If
        Next
        Return buff
    End Function


    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        If Not _multiSelect Then Exit Sub
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If DGV.Columns(e.ColumnIndex).Name = SEL_COL Then
            ToggleRowChecked(e.RowIndex)
        End If
    End Sub


    Private Sub btnClearSearch_Click(sender As Object, e As EventArgs) Handles btnClearSearch.Click
        txtSearch.Clear()

    End Sub

End Class
