' Lets the user attach modifier items and a note to one bill transaction. On load it shows the
' item's base price, queries the modifier groups for Selected_modifire_group_id into radio buttons
' and checks the first one; that button's handler queries the group's items into a
' ModifierItemsView. Clicking an item appends a new PackageItem to SelectedTransaction.Modifires
' and rebinds the card grid, which holds a copy of that list, so every change is followed by a
' rebind. Saving copies the modifiers and note onto the matching entry of CurrentBill.TranList and
' sets its UnitPrice to the base price plus the modifier prices. Layout follows the client size
' through three breakpoints, and a flag blocks re-entrant resizing.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' Modifier editor for one transaction. The caller fills the public properties before showing the
''' form, and reads DialogResult afterwards: OK after a save, Cancel from the close button.
''' </summary>
Public Class frmTransModifires
    ''' <summary>
    ''' Filters SQL_HEADERS, so it decides which modifier groups appear as buttons; it must be set
    ''' before Load runs.
    ''' </summary>
    Public Property Selected_modifire_group_id As Integer
    ''' <summary>
    ''' Line being edited. Its Modifires list is changed directly by item clicks and removals, and
    ''' its itemNote on every keystroke, even if the dialog is later cancelled.
    ''' </summary>
    Public Property SelectedTransaction As BillTransaction
    ''' <summary>
    ''' Bill that owns the transaction. The save handler looks up the entry to update in its
    ''' TranList by TranId, and most handlers exit early while it is Nothing.
    ''' </summary>
    Public Property CurrentBill As BillMasterModel
    ''' <summary>
    ''' Group whose radio button was last checked. ItemClicked reads its print names as prefixes,
    ''' and BuildDetailButtons reads its names for the view caption, so it must be set before
    ''' LoadDetails runs.
    ''' </summary>
    Public Property selectedHeader As PosModifierHeaderModel
    ''' <summary>
    ''' Below this width the layout is compact. StackedWidthBreakpoint is smaller, so a stacked
    ''' layout is always compact too; for example, 1000 px wide gives compact but not stacked.
    ''' </summary>
    Private Const CompactWidthBreakpoint As Integer = 1060
    Private Const StackedWidthBreakpoint As Integer = 920
    Private Const CompactHeightBreakpoint As Integer = 640

    ''' <summary>
    ''' One shared tooltip provider for the remove button, the note box and every group button, so
    ''' rebuilding the buttons reuses it instead of creating more providers.
    ''' </summary>
    Private ReadOnly _modifierToolTip As New ToolTip()

    Private _dtSub As DataTable
    ''' <summary>
    ''' Result of the most recent details query. It is replaced and disposed on each group change
    ''' and disposed again when the form closes.
    ''' </summary>
    Private _details As DataTable

    ''' <summary>
    ''' Re-entrancy flag. Resizing panels inside ApplyResponsiveLayoutState can raise SizeChanged,
    ''' which would call it again while it is still running.
    ''' </summary>
    Private _isApplyingResponsiveLayout As Boolean

    ''' <summary>
    ''' Grid fonts created once and kept for the form's lifetime, unlike the per-paint fonts in
    ''' dgSubTrans_CellPainting.
    ''' </summary>
    Private ReadOnly _subTransFont As New Font("Segoe UI", 9.5!, FontStyle.Regular)
    Private ReadOnly _subTransHeaderFont As New Font("Segoe UI Semibold", 9.25!, FontStyle.Bold)

    ''' <summary>
    ''' Rebuilds the grid as one fill-width read-only column whose cells are painted as cards. It
    ''' runs on every rebind, so it must stay idempotent.
    ''' </summary>
    Private Sub SetupSubTranGridSingleColumn()
        ' Detaching first means repeated calls never stack duplicate handlers; a duplicate would
        ' paint each card twice.
        RemoveHandler dgSubTrans.CellPainting, AddressOf dgSubTrans_CellPainting
        RemoveHandler dgSubTrans.CellFormatting, AddressOf dgSubTrans_CellFormatting

        ' With auto-generation off, binding a PackageItem list creates only the colCard column.
        ' The painting and formatting handlers draw its content from the bound item, not from a
        ' bound property.
        dgSubTrans.AutoGenerateColumns = False
        dgSubTrans.Columns.Clear()

        ' single column via data binding
        Dim transColumn = New DataGridViewTextBoxColumn() With {
            .Name = "colCard",
            .HeaderText = "Items",
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .ReadOnly = True
        }
        dgSubTrans.Columns.Add(transColumn)

        dgSubTrans.RowHeadersVisible = False
        dgSubTrans.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgSubTrans.MultiSelect = True
        dgSubTrans.ReadOnly = True
        dgSubTrans.AllowUserToAddRows = False
        dgSubTrans.AllowUserToDeleteRows = False
        dgSubTrans.AllowUserToResizeRows = False
        dgSubTrans.AllowUserToResizeColumns = False
        dgSubTrans.BorderStyle = BorderStyle.None
        dgSubTrans.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgSubTrans.GridColor = Color.FromArgb(230, 236, 244)
        dgSubTrans.BackgroundColor = SurfaceBackColor
        dgSubTrans.Font = _subTransFont
        dgSubTrans.EnableHeadersVisualStyles = False
        dgSubTrans.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgSubTrans.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        dgSubTrans.ColumnHeadersDefaultCellStyle.ForeColor = MutedTextColor
        dgSubTrans.ColumnHeadersDefaultCellStyle.Font = _subTransHeaderFont
        dgSubTrans.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgSubTrans.DefaultCellStyle.BackColor = SurfaceBackColor
        dgSubTrans.DefaultCellStyle.ForeColor = TextColor
        dgSubTrans.DefaultCellStyle.SelectionBackColor = Color.FromArgb(226, 240, 255)
        dgSubTrans.DefaultCellStyle.SelectionForeColor = TextColor

        ' Fixed header height plus wrapped, auto-sized rows. Row heights are also forced
        ' afterwards to GetSelectedModifierRowHeight by the binder and by
        ' ApplySelectedModifierRowHeight.
        dgSubTrans.ColumnHeadersHeight = 42
        dgSubTrans.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgSubTrans.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgSubTrans.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgSubTrans.RowTemplate.Height = GetSelectedModifierRowHeight()

        AddHandler dgSubTrans.CellPainting, AddressOf dgSubTrans_CellPainting
        AddHandler dgSubTrans.CellFormatting, AddressOf dgSubTrans_CellFormatting
    End Sub

    ''' <summary>
    ''' Draws each colCard cell as a card. The top line holds the name on the left and the net price
    ''' on the right; the line below holds quantity and unit price in muted text; a divider is drawn
    ''' at the bottom.
    ''' </summary>
    Private Sub dgSubTrans_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
        ' Header cells (row -1) and row headers (column -1) keep their default painting.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If dgSubTrans.Columns(e.ColumnIndex).Name <> "colCard" Then Return

        ' Handled suppresses the grid's own painting, so everything the card shows must be drawn
        ' below.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        ' Rows whose bound object is not a PackageItem fall back to the grid's default content
        ' painting after the background is drawn.
        Dim it = TryCast(dgSubTrans.Rows(e.RowIndex).DataBoundItem, PackageItem)
        If it Is Nothing Then
            e.PaintContent(e.CellBounds)
            Return
        End If

        Dim g = e.Graphics

        ' The selected fill repeats DefaultCellStyle.SelectionBackColor, so painted cards and
        ' default cells look the same when selected.
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim backColor = If((e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected,
                           Color.FromArgb(226, 240, 255),
                           SurfaceBackColor)
        Using b As New SolidBrush(backColor)
            g.FillRectangle(b, e.CellBounds)
        End Using

        ' Inner box 10 px in from the sides and 8 px from top and bottom. For a 300x58 cell this
        ' gives 280x42: a 22 px title row and a 20 px meta row.
        Dim pad = Rectangle.Inflate(e.CellBounds, -10, -8)
        Using titleFont As New Font(dgSubTrans.Font.FontFamily, 11.0!, FontStyle.Bold)
            Using bodyFont As New Font(dgSubTrans.Font.FontFamily, 9.5!, FontStyle.Regular)
                Dim nm = GetModifierDisplayName(it)
                Dim qtyLine = "Qty: " & it.Qty.ToString()
                Dim priceLine = "Price: " & it.UnitPrice.ToString("0.000")
                Dim total = it.NetPrice.ToString("0.000")

                Dim titleHeight = 22
                Dim headerRow As New Rectangle(pad.X, pad.Y, pad.Width, titleHeight)
                ' The name gets the title row minus 120 px and is ellipsized, so in the 280 px
                ' example it has 160 px and never reaches the 110 px right-aligned total.
                TextRenderer.DrawText(g, nm, titleFont,
                        New Rectangle(headerRow.X, headerRow.Y, headerRow.Width - 120, headerRow.Height),
                        TextColor,
                        TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
                TextRenderer.DrawText(g, total, titleFont,
                        New Rectangle(headerRow.Right - 110, headerRow.Y, 110, headerRow.Height),
                        TextColor,
                        TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)

                ' The meta row takes whatever height is left after the title, so a taller row just
                ' centers the quantity and price text lower.
                Dim metaRow As New Rectangle(pad.X, pad.Y + titleHeight, pad.Width, pad.Height - titleHeight)
                TextRenderer.DrawText(g, qtyLine & "   " & priceLine, bodyFont,
                                      metaRow,
                                      MutedTextColor,
                                      TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)

                Using pen As New Pen(Color.FromArgb(230, 236, 244))
                    g.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Gives the cell a two-line text value (name, then quantity and unit price) for anything that
    ''' reads the formatted value. The painter above draws the card itself.
    ''' </summary>
    Private Sub dgSubTrans_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If dgSubTrans.Columns(e.ColumnIndex).Name <> "colCard" Then Return

        Dim it = TryCast(dgSubTrans.Rows(e.RowIndex).DataBoundItem, PackageItem)
        If it Is Nothing Then Return
        ' Unit price uses three decimals, as on the painted card; for example, Qty 2 and price 1.5
        ' give "Qty: 2   Price: 1.500".
        e.Value = String.Format("{0}{1}Qty: {2}   Price: {3:0.000}", GetModifierDisplayName(it), vbCrLf, it.Qty, it.UnitPrice)
        e.FormattingApplied = True
    End Sub

    ''' <summary>
    ''' English shows the English name. Any other language shows the Arabic name, falling back to
    ''' English when it is blank; null names become empty strings.
    ''' </summary>
    Private Function GetModifierDisplayName(item As PackageItem) As String
        If item Is Nothing Then Return String.Empty

        If Selected_language = LanriDex.LanriDex.Language.English Then
            Return If(item.ItemEnName, String.Empty)
        End If

        Dim arName As String = If(item.ItemArName, String.Empty)
        If String.IsNullOrWhiteSpace(arName) Then
            Return If(item.ItemEnName, String.Empty)
        End If

        Return arName
    End Function

    ''' <summary>
    ''' Refreshes the note box and grid from SelectedTransaction. Every add and remove calls it,
    ''' because the grid holds a copy of Modifires and does not see later list changes.
    ''' </summary>
    Private Sub BindCurrentSubTranToGrid()
        Try
            If SelectedTransaction Is Nothing Then Return
            If CurrentBill Is Nothing Then Return
            Dim subTranId As Integer = SelectedTransaction.TranId

            ' Bind && configure grid for one column
            If SelectedTransaction.Modifires Is Nothing Then SelectedTransaction.Modifires = New List(Of PackageItem)
            ' ToList makes a new list holding the same PackageItem objects, so DataBoundItem
            ' references can still be matched against Modifires when removing rows.
            Dim lstTrans = SelectedTransaction.Modifires.ToList()

            ' Setting Text raises TextBox1_TextChanged, which writes the same note back to the
            ' transaction and its bill entry.
            Me.TextBox1.Text = If(SelectedTransaction.itemNote, "")
            SetupSubTranGridSingleColumn()
            ' Clearing the source first makes the grid rebuild its rows even when the new list has
            ' the same contents.
            dgSubTrans.DataSource = Nothing
            dgSubTrans.DataSource = lstTrans
            ' The button is enabled by row count here; dgSubTrans_SelectionChanged then follows
            ' the actual selection.
            btnRemoveSubTran.Enabled = lstTrans.Count > 0

            ' Adjust the height for existing rows
            For Each row As DataGridViewRow In dgSubTrans.Rows
                ' Forces the breakpoint-dependent card height on rows that auto-sizing may have
                ' given another height.
                If Not row.IsNewRow Then
                    row.Height = GetSelectedModifierRowHeight()
                End If
            Next

            ' Automatically select the last row if there are any
            If dgSubTrans.Rows.Count > 0 Then
                ' The last row is the most recently added modifier, so after an add the new card
                ' is selected and scrolled to through CurrentCell.
                Dim lastRow As Integer = dgSubTrans.Rows.Count - 1
                dgSubTrans.ClearSelection()
                dgSubTrans.Rows(lastRow).Selected = True

                dgSubTrans.CurrentCell = dgSubTrans.Rows(lastRow).Cells(0)
            End If

        Catch ex As Exception
            ' Errors are reported and swallowed, so callers such as ItemClicked continue even if
            ' the grid could not be refreshed.
            MsgBox("BindCurrentSubTranToGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Created in Load rather than declared with the designer controls. WithEvents lets
    ''' ModifierItemsView1_ItemClicked receive ItemClicked once the field is assigned.
    ''' </summary>
    Private WithEvents ModifierItemsView1 As ModifierItemsView
    Const SQL_HEADERS As String = "SELECT pos_modifier_id, pos_modifier_en_name, pos_modifier_ar_name, pos_modifier_print_en_name, pos_modifier_print_ar_name, modifire_group_id  FROM pos_modifier_header WHERE modifire_group_id=@modifire_group_id"

    ' No pos_sales_transaction_id here; parameter @pos_modifier_id
    Const SQL_DETAILS As String = "SELECT pos_modifier_item_id, pos_modifier_id, itemCode, qty, barcode,(select top(1) unit from SO_sALES_DETAIL where SO_sALES_DETAIL.barcode=pos_modifier_details.barcode and SO_sALES_DETAIL.item_code=pos_modifier_details.itemCode and SO_sALES_DETAIL.Price_Code=@priceList) as unit, factor, min_qty, max_qty, price, modifiy_date, caption_en_name, caption_ar_name FROM pos_modifier_details  WHERE pos_modifier_id=@pos_modifier_id"

#Region "Model for header"

    ''' <summary>
    ''' Groups from the last LoadHeaders call. BuildHeaderButtons makes one radio button per entry,
    ''' in query order.
    ''' </summary>
    Private _headerModels As List(Of PosModifierHeaderModel)

    ''' <summary>
    ''' One row of pos_modifier_header. The display names label the group buttons; the print names
    ''' prefix modifier names in ItemClicked.
    ''' </summary>
    Public Class PosModifierHeaderModel
        Public Property PosModifierId As Integer
        Public Property PosModifierEnName As String
        Public Property PosModifierArName As String
        Public Property PosModifierPrintEnName As String
        Public Property PosModifierPrintArName As String
        Public Property ModifierGroupId As Integer
    End Class

#End Region

    ''' <summary>
    ''' Shared palette. Colors repeated inline elsewhere, such as the selection blue and the grid
    ''' line color, are kept separately from these fields.
    ''' </summary>
    Private Shared ReadOnly ShellBackColor As Color = Color.FromArgb(244, 247, 251)
    Private Shared ReadOnly SurfaceBackColor As Color = Color.White
    Private Shared ReadOnly BorderColor As Color = Color.FromArgb(216, 224, 232)
    Private Shared ReadOnly TextColor As Color = Color.FromArgb(31, 41, 55)
    Private Shared ReadOnly MutedTextColor As Color = Color.FromArgb(96, 112, 134)
    Private Shared ReadOnly PrimaryColor As Color = Color.FromArgb(15, 108, 189)
    Private Shared ReadOnly DangerColor As Color = Color.FromArgb(180, 35, 24)
    Private Shared ReadOnly DangerBackColor As Color = Color.FromArgb(255, 241, 242)

    ''' <summary>
    ''' Applies colors, fonts, alignment, accessibility text and the first responsive pass. It runs
    ''' in Load before ModifierItemsView1 exists, so that pass skips the items view; Load runs it
    ''' again afterwards.
    ''' </summary>
    Private Sub ApplyFormVisualStyle()
        Try
            BackColor = ShellBackColor
            If MainLayout IsNot Nothing Then
                MainLayout.BackColor = ShellBackColor
            End If

            If ContentLayout IsNot Nothing Then
                ContentLayout.BackColor = ShellBackColor
            End If

            StyleSurfacePanel(Panel2)
            StyleSurfacePanel(Panel1)
            StyleSurfacePanel(pnlDetailsSection)
            StyleSurfacePanel(pnlDetailsHost)
            StyleSurfacePanel(pnlGroupsSection)
            StyleSurfacePanel(flowpos_modifier_header)

            StyleSectionLabel(lblSelectedModifiersTitle)
            StyleSectionLabel(lblModifierItemsTitle)
            StyleSectionLabel(lblModifierGroupsTitle)

            StyleCaptionLabel(lblitemNameCaption)
            StyleCaptionLabel(captionItemNote)
            StyleCaptionLabel(unitPriceCatption)

            lblItemName.ForeColor = TextColor
            lblUnitPrice.ForeColor = PrimaryColor

            TextBox1.BackColor = Color.FromArgb(248, 250, 252)
            TextBox1.ForeColor = TextColor

            StyleDangerButton(btnRemoveSubTran)

            StyleToolStripActions()
            ' Alignment depends on Selected_language, so a language change after load is not
            ' applied until this runs again.
            ApplyLanguageLayout()
            ConfigureAccessibility()
            ' Runs the size-based configuration once with the initial client size, before any
            ' SizeChanged event arrives.
            ApplyResponsiveLayoutState()
        Catch ex As Exception
            MsgBox("ApplyFormVisualStyle failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub StyleSurfacePanel(target As Control)
        If target Is Nothing Then Return
        target.BackColor = SurfaceBackColor
    End Sub

    ''' <summary>
    ''' Each call creates a new Font; it runs once per label at load.
    ''' </summary>
    Private Sub StyleSectionLabel(target As Label)
        If target Is Nothing Then Return
        target.Font = New Font("Segoe UI Semibold", 10.5!, FontStyle.Bold)
        target.ForeColor = Color.FromArgb(34, 50, 68)
        target.BackColor = SurfaceBackColor
    End Sub

    Private Sub StyleCaptionLabel(target As Label)
        If target Is Nothing Then Return
        target.Font = New Font("Segoe UI Semibold", 9.25!, FontStyle.Bold)
        target.ForeColor = MutedTextColor
        target.BackColor = SurfaceBackColor
    End Sub

    ''' <summary>
    ''' Danger styling for the remove action: light red fill, dark red text and border, with image
    ''' on the left and text on the right.
    ''' </summary>
    Private Sub StyleDangerButton(target As Button)
        If target Is Nothing Then Return
        target.FlatStyle = FlatStyle.Flat
        target.UseVisualStyleBackColor = False
        target.BackColor = DangerBackColor
        target.ForeColor = DangerColor
        target.Font = New Font("Segoe UI Semibold", 9.5!, FontStyle.Bold)
        target.TextImageRelation = TextImageRelation.ImageBeforeText
        target.ImageAlign = ContentAlignment.MiddleLeft
        target.TextAlign = ContentAlignment.MiddleRight
        target.FlatAppearance.BorderSize = 1
        target.FlatAppearance.BorderColor = Color.FromArgb(232, 121, 121)
        target.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 228, 230)
        target.FlatAppearance.MouseDownBackColor = Color.FromArgb(254, 205, 211)
    End Sub

    ''' <summary>
    ''' System rendering plus per-item fonts. Every ToolStrip item, including ones added in the
    ''' designer, is switched to image and text.
    ''' </summary>
    Private Sub StyleToolStripActions()
        If ToolStrip1 Is Nothing Then Return

        ToolStrip1.BackColor = SurfaceBackColor
        ToolStrip1.RenderMode = ToolStripRenderMode.System
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden

        For Each item As ToolStripItem In ToolStrip1.Items
            item.BackColor = SurfaceBackColor
            item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            item.Font = New Font("Segoe UI Semibold", 9.5!, FontStyle.Bold)
            item.TextImageRelation = TextImageRelation.ImageBeforeText
        Next

        closebutton.ForeColor = Color.FromArgb(34, 50, 68)
        btnKeyboard.ForeColor = Color.FromArgb(34, 50, 68)
        btnSave.ForeColor = PrimaryColor
    End Sub

    ''' <summary>
    ''' Any non-English language is treated as right-to-left: captions and values align right and
    ''' the note box types right-to-left. The remove button's text takes the opposite side from the
    ''' captions.
    ''' </summary>
    Private Sub ApplyLanguageLayout()
        Dim isArabic = IsArabicLanguage()
        Dim textAlignment = If(isArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        Dim valueAlignment = If(isArabic, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)

        lblitemNameCaption.TextAlign = textAlignment
        captionItemNote.TextAlign = textAlignment
        unitPriceCatption.TextAlign = textAlignment
        lblItemName.TextAlign = textAlignment
        lblUnitPrice.TextAlign = textAlignment
        lblSelectedModifiersTitle.TextAlign = textAlignment
        lblModifierItemsTitle.TextAlign = textAlignment
        lblModifierGroupsTitle.TextAlign = textAlignment
        TextBox1.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)

        btnRemoveSubTran.TextAlign = valueAlignment
    End Sub

    ''' <summary>
    ''' Names and descriptions for screen readers, plus tooltips; the ToolStrip buttons use their
    ''' own ToolTipText instead of the shared provider.
    ''' </summary>
    Private Sub ConfigureAccessibility()
        If btnRemoveSubTran IsNot Nothing Then
            btnRemoveSubTran.AccessibleName = "Remove selected modifiers"
            btnRemoveSubTran.AccessibleDescription = "Removes the selected modifier rows from the current POS transaction after confirmation."
            _modifierToolTip.SetToolTip(btnRemoveSubTran, "Remove selected modifier rows after confirmation")
        End If

        If TextBox1 IsNot Nothing Then
            TextBox1.AccessibleName = "Item note"
            TextBox1.AccessibleDescription = "Optional note saved with the selected POS item."
            _modifierToolTip.SetToolTip(TextBox1, "Optional note for this item")
        End If

        If dgSubTrans IsNot Nothing Then
            dgSubTrans.AccessibleName = "Selected modifiers list"
            dgSubTrans.AccessibleDescription = "Shows modifiers already added to the selected POS item."
        End If

        If flowpos_modifier_header IsNot Nothing Then
            flowpos_modifier_header.AccessibleName = "Modifier groups"
            flowpos_modifier_header.AccessibleDescription = "Choose a modifier group to show its available modifier items."
        End If

        closebutton.AccessibleName = "Cancel modifier selection"
        closebutton.ToolTipText = "Close without saving modifier changes"
        btnKeyboard.AccessibleName = "Open on-screen keyboard"
        btnKeyboard.ToolTipText = "Open the on-screen keyboard for item notes"
        btnSave.AccessibleName = "Save modifier selection"
        btnSave.ToolTipText = "Save modifiers and note for the selected item"
    End Sub

    ''' <summary>
    ''' Sorts the client size into wide, compact or stacked, then applies each part of the layout in
    ''' turn. Width 1200 x 800 is wide; 1000 x 800 is compact; 800 x 600 is stacked and compact.
    ''' </summary>
    Private Sub ApplyResponsiveLayoutState()
        ' Skips the designer and nested calls raised by its own resizing.
        If IsFormInDesignMode() OrElse _isApplyingResponsiveLayout Then Return
        ' A minimized form reports a zero client size, and the percentage-based widths below would
        ' then clamp to their minimums for no reason.
        If ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then Return

        Try
            _isApplyingResponsiveLayout = True

            Dim w = ClientSize.Width
            Dim h = ClientSize.Height
            Dim isStacked = w < StackedWidthBreakpoint
            ' Height alone can also force compact: 1200 x 600 is compact because 600 is below 640,
            ' yet not stacked.
            Dim isCompact = isStacked OrElse w < CompactWidthBreakpoint OrElse h < CompactHeightBreakpoint

            ' Order matters: the outer shell and content columns are sized first, so
            ' LayoutHeaderButtons and the row height step read the updated sizes.
            ConfigureMainShellLayout(isCompact)
            ConfigureHeaderLayout(isCompact)
            ConfigureContentLayout(isStacked, isCompact, w, h)
            ConfigureActionBarLayout(isCompact)
            ConfigureModifierItemsView(isCompact, isStacked)
            LayoutHeaderButtons()
            ApplySelectedModifierRowHeight()
        Finally
            ' Cleared in Finally so one failed pass does not block all later resizes.
            _isApplyingResponsiveLayout = False
        End Try
    End Sub

    ''' <summary>
    ''' Header band, content and action bar rows are 112/100%/76 in the wide layout and 96/100%/68
    ''' in compact. It only touches rows when at least three styles exist.
    ''' </summary>
    Private Sub ConfigureMainShellLayout(isCompact As Boolean)
        If MainLayout Is Nothing Then Return

        MainLayout.Padding = If(isCompact, New Padding(8), New Padding(12))

        If MainLayout.RowStyles.Count >= 3 Then
            SetRowStyle(MainLayout.RowStyles(0), SizeType.Absolute, If(isCompact, 96F, 112F))
            SetRowStyle(MainLayout.RowStyles(1), SizeType.Percent, 100F)
            SetRowStyle(MainLayout.RowStyles(2), SizeType.Absolute, If(isCompact, 68F, 76F))
        End If

        If Panel2 IsNot Nothing Then
            Panel2.Margin = New Padding(0, 0, 0, If(isCompact, 8, 10))
            Panel2.Padding = If(isCompact, New Padding(10, 7, 10, 8), New Padding(14, 9, 14, 10))
        End If
    End Sub

    ''' <summary>
    ''' Item header table: fixed caption and value columns around one fill column, plus a fixed
    ''' caption row. Fonts shrink in compact mode.
    ''' </summary>
    Private Sub ConfigureHeaderLayout(isCompact As Boolean)
        If tblItemHeader Is Nothing Then Return

        If tblItemHeader.ColumnStyles.Count >= 4 Then
            SetColumnStyle(tblItemHeader.ColumnStyles(0), SizeType.Absolute, If(isCompact, 88F, 106F))
            SetColumnStyle(tblItemHeader.ColumnStyles(1), SizeType.Percent, 100F)
            SetColumnStyle(tblItemHeader.ColumnStyles(2), SizeType.Absolute, If(isCompact, 82F, 98F))
            SetColumnStyle(tblItemHeader.ColumnStyles(3), SizeType.Absolute, If(isCompact, 100F, 126F))
        End If

        If tblItemHeader.RowStyles.Count >= 2 Then
            SetRowStyle(tblItemHeader.RowStyles(0), SizeType.Absolute, If(isCompact, 30F, 34F))
            SetRowStyle(tblItemHeader.RowStyles(1), SizeType.Percent, 100F)
        End If

        ' Caption and value font sizes; SetSegoeFont skips any control that already has them, so
        ' repeated resizes do not keep creating fonts.
        Dim captionFontSize = If(isCompact, 8.75F, 9.25F)
        Dim valueFontSize = If(isCompact, 10.5F, 12.0F)

        SetSegoeFont(lblitemNameCaption, captionFontSize, FontStyle.Bold, "Segoe UI Semibold")
        SetSegoeFont(captionItemNote, captionFontSize, FontStyle.Bold, "Segoe UI Semibold")
        SetSegoeFont(unitPriceCatption, captionFontSize, FontStyle.Bold, "Segoe UI Semibold")
        SetSegoeFont(lblItemName, valueFontSize, FontStyle.Bold, "Segoe UI Semibold")
        SetSegoeFont(lblUnitPrice, valueFontSize, FontStyle.Bold, "Segoe UI Semibold")
        SetSegoeFont(TextBox1, If(isCompact, 10.0F, 11.0F), FontStyle.Regular, "Segoe UI")
        If TextBox1 IsNot Nothing Then TextBox1.Margin = New Padding(0, If(isCompact, 1, 2), 0, 0)
    End Sub

    ''' <summary>
    ''' Moves the three panels between two arrangements. Wide: Panel1, then pnlDetailsSection
    ''' filling the middle, then pnlGroupsSection, all in one row. Stacked: details and groups in
    ''' the first row, and Panel1 spanning both columns in a second row.
    ''' </summary>
    Private Sub ConfigureContentLayout(isStacked As Boolean, isCompact As Boolean, clientW As Integer, clientH As Integer)
        If ContentLayout Is Nothing Then Return

        ' Suspending layout lets the many style, cell and span changes produce one layout pass
        ' instead of one per change.
        ContentLayout.SuspendLayout()

        Try
            ' Fixing the column and row counts before EnsureContentLayoutStyles guarantees the
            ' style indexes used below exist.
            ContentLayout.ColumnCount = 3
            ContentLayout.RowCount = If(isStacked, 2, 1)
            EnsureContentLayoutStyles()

            Dim paneGap = If(isCompact, 6, 10)
            ' Compact at 1000 px: CInt(290) is clamped to 260..318, giving 290. Wide at 1400 px:
            ' CInt(392) is clamped to 318..360, giving 360.
            Dim selectedWidth As Integer = If(isCompact, ClampInt(CInt(clientW * 0.29), 260, 318), ClampInt(CInt(clientW * 0.28), 318, 360))
            Dim detailsWidth As Integer
            ' Width of the group column: stacked at 800 px gives CInt(136), clamped to 118..148 =
            ' 136; compact at 1000 px gives 140 (range 132..154); the wide layout always uses 166.
            If isStacked Then
                detailsWidth = ClampInt(CInt(clientW * 0.17), 118, 148)
            ElseIf isCompact Then
                detailsWidth = ClampInt(CInt(clientW * 0.14), 132, 154)
            Else
                detailsWidth = 166
            End If
            ' Used only in the stacked layout, as the height of Panel1's row: 600 px high gives
            ' CInt(168), raised to the 170 minimum.
            Dim groupNavHeight = ClampInt(CInt(clientH * 0.28), 170, 220)
            ' In the stacked layout the third column is zero-width and no panel is placed in it.
            If isStacked Then
                SetColumnStyle(ContentLayout.ColumnStyles(0), SizeType.Percent, 100F)
                SetColumnStyle(ContentLayout.ColumnStyles(1), SizeType.Absolute, detailsWidth)
                SetColumnStyle(ContentLayout.ColumnStyles(2), SizeType.Absolute, 0F)
                SetRowStyle(ContentLayout.RowStyles(0), SizeType.Percent, 100F)
                SetRowStyle(ContentLayout.RowStyles(1), SizeType.Absolute, groupNavHeight)

                ContentLayout.SetCellPosition(pnlDetailsSection, New TableLayoutPanelCellPosition(0, 0))
                ContentLayout.SetCellPosition(pnlGroupsSection, New TableLayoutPanelCellPosition(1, 0))
                ContentLayout.SetCellPosition(Panel1, New TableLayoutPanelCellPosition(0, 1))
                ContentLayout.SetColumnSpan(Panel1, 2)
                ContentLayout.SetColumnSpan(pnlDetailsSection, 1)
                ContentLayout.SetColumnSpan(pnlGroupsSection, 1)

                pnlDetailsSection.Margin = New Padding(0, 0, paneGap, 0)
                pnlGroupsSection.Margin = New Padding(0)
                Panel1.Margin = New Padding(0, paneGap, 0, 0)
            Else
                ' Wide layout: only the middle column stretches, and the second row collapses to
                ' zero height.
                SetColumnStyle(ContentLayout.ColumnStyles(0), SizeType.Absolute, selectedWidth)
                SetColumnStyle(ContentLayout.ColumnStyles(1), SizeType.Percent, 100F)
                SetColumnStyle(ContentLayout.ColumnStyles(2), SizeType.Absolute, detailsWidth)
                SetRowStyle(ContentLayout.RowStyles(0), SizeType.Percent, 100F)
                ' Checked separately because wide mode sets RowCount to 1, although
                ' EnsureContentLayoutStyles has already added a second style.
                If ContentLayout.RowStyles.Count > 1 Then
                    SetRowStyle(ContentLayout.RowStyles(1), SizeType.Absolute, 0F)
                End If

                ContentLayout.SetCellPosition(Panel1, New TableLayoutPanelCellPosition(0, 0))
                ContentLayout.SetCellPosition(pnlDetailsSection, New TableLayoutPanelCellPosition(1, 0))
                ContentLayout.SetCellPosition(pnlGroupsSection, New TableLayoutPanelCellPosition(2, 0))
                ContentLayout.SetColumnSpan(Panel1, 1)
                ContentLayout.SetColumnSpan(pnlDetailsSection, 1)
                ContentLayout.SetColumnSpan(pnlGroupsSection, 1)

                Panel1.Margin = New Padding(0, 0, paneGap, 0)
                pnlDetailsSection.Margin = New Padding(0, 0, paneGap, 0)
                pnlGroupsSection.Margin = New Padding(0)
            End If

            ' Title labels, remove button and panel paddings shrink together in compact mode so
            ' the content area gains the most height.
            Dim sectionTitleHeight = If(isCompact, 34, 38)
            lblSelectedModifiersTitle.Height = sectionTitleHeight
            lblModifierItemsTitle.Height = sectionTitleHeight
            lblModifierGroupsTitle.Height = sectionTitleHeight

            btnRemoveSubTran.Height = If(isCompact, 44, 48)
            pnlDetailsHost.Padding = If(isCompact, New Padding(2), New Padding(4))
            flowpos_modifier_header.Padding = If(isCompact, New Padding(5, 5, 5, 6), New Padding(8, 6, 8, 8))
        Finally
            ' Resumed in Finally so an exception does not leave the table with layout suspended.
            ContentLayout.ResumeLayout()
        End Try
    End Sub

    Private Sub ConfigureActionBarLayout(isCompact As Boolean)
        If ToolStrip1 Is Nothing Then Return

        ToolStrip1.Padding = If(isCompact, New Padding(8, 0, 8, 0), New Padding(10, 0, 10, 0))
        ToolStrip1.ImageScalingSize = If(isCompact, New Size(22, 22), New Size(24, 24))
        closebutton.Margin = If(isCompact, New Padding(0, 8, 6, 8), New Padding(0, 10, 8, 10))
        btnKeyboard.Margin = If(isCompact, New Padding(0, 8, 6, 8), New Padding(0, 10, 8, 10))
        btnSave.Margin = If(isCompact, New Padding(6, 8, 0, 8), New Padding(8, 10, 0, 10))
        closebutton.Padding = If(isCompact, New Padding(6, 0, 6, 0), New Padding(8, 0, 8, 0))
        btnKeyboard.Padding = If(isCompact, New Padding(6, 0, 6, 0), New Padding(8, 0, 8, 0))
        btnSave.Padding = If(isCompact, New Padding(8, 0, 8, 0), New Padding(10, 0, 10, 0))
    End Sub

    ''' <summary>
    ''' Passes the breakpoint choices to the items view: smaller minimum tile width and scroll bar
    ''' when compact, and up to 5 columns instead of 4 when stacked. ApplyResponsiveLayout then
    ''' re-lays the current items.
    ''' </summary>
    Private Sub ConfigureModifierItemsView(isCompact As Boolean, isStacked As Boolean)
        If ModifierItemsView1 Is Nothing Then Return

        ModifierItemsView1.MinItemWidth = If(isCompact, 142, 160)
        ModifierItemsView1.MaxColumns = If(isStacked, 5, 4)
        ModifierItemsView1.TouchScrollBarWidth = If(isCompact, 38, 44)
        ModifierItemsView1.ApplyResponsiveLayout()
    End Sub

    ''' <summary>
    ''' Pads the style collections up to 3 columns and 2 rows, so indexing them cannot go out of
    ''' range when the designer defined fewer. Existing styles are kept.
    ''' </summary>
    Private Sub EnsureContentLayoutStyles()
        While ContentLayout.ColumnStyles.Count < 3
            ContentLayout.ColumnStyles.Add(New ColumnStyle())
        End While
        While ContentLayout.RowStyles.Count < 2
            ContentLayout.RowStyles.Add(New RowStyle())
        End While
    End Sub

    Private Shared Sub SetColumnStyle(style As ColumnStyle, sizeType As SizeType, width As Single)
        If style Is Nothing Then Return
        style.SizeType = sizeType
        style.Width = width
    End Sub

    Private Shared Sub SetRowStyle(style As RowStyle, sizeType As SizeType, height As Single)
        If style Is Nothing Then Return
        style.SizeType = sizeType
        style.Height = height
    End Sub

    ''' <summary>
    ''' Assigns a new font only when family, size (within 0.01) or style differ, which keeps
    ''' repeated resize passes cheap.
    ''' </summary>
    Private Sub SetSegoeFont(target As Control, size As Single, style As FontStyle, Optional familyName As String = "Segoe UI")
        If target Is Nothing Then Return
        If target.Font IsNot Nothing AndAlso target.Font.Name = familyName AndAlso
           Math.Abs(target.Font.Size - size) < 0.01F AndAlso target.Font.Style = style Then Return
        target.Font = New Font(familyName, size, style)
    End Sub

    ''' <summary>
    ''' Card height: 52 px when compact by width or height, else 58. The stacked case is covered by
    ''' the width test, since 920 is below 1060.
    ''' </summary>
    Private Function GetSelectedModifierRowHeight() As Integer
        Return If(ClientSize.Width < CompactWidthBreakpoint OrElse ClientSize.Height < CompactHeightBreakpoint, 52, 58)
    End Function

    ''' <summary>
    ''' Used after each resize so existing cards and newly created rows share the current breakpoint
    ''' height.
    ''' </summary>
    Private Sub ApplySelectedModifierRowHeight()
        If dgSubTrans Is Nothing Then Return

        Dim rowHeight = GetSelectedModifierRowHeight()
        dgSubTrans.RowTemplate.Height = rowHeight
        For Each row As DataGridViewRow In dgSubTrans.Rows
            If Not row.IsNewRow Then
                row.Height = rowHeight
            End If
        Next
    End Sub

    ''' <summary>
    ''' Limits value to [minValue, maxValue]; 400 with 318..360 gives 360, and 200 gives 318.
    ''' </summary>
    Private Shared Function ClampInt(value As Integer, minValue As Integer, maxValue As Integer) As Integer
        Return Math.Max(minValue, Math.Min(maxValue, value))
    End Function

    ''' <summary>
    ''' Any failure reading Selected_language counts as English, so layout falls back to
    ''' left-to-right.
    ''' </summary>
    Private Function IsArabicLanguage() As Boolean
        Try
            Return Selected_language <> LanriDex.LanriDex.Language.English
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Startup order: styles, then the items view is created and sized, then double buffering, base
    ''' price, groups and bound modifiers, and finally the first group is checked. Checking that
    ''' group loads its items, so it must come after both the view and the buttons exist.
    ''' </summary>
    Private Sub frmTransModifires_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If IsFormInDesignMode() Then Return
            ApplyFormVisualStyle()

            ' Created here so it is docked into pnlDetailsHost at runtime; in the designer it is
            ' skipped by the early return above.
            ModifierItemsView1 = New ModifierItemsView()
            With ModifierItemsView1
                .Dock = DockStyle.Fill
                .BackColor = SurfaceBackColor
            End With
            pnlDetailsHost.Controls.Add(ModifierItemsView1)
            ' Second responsive pass, now including the items view, which was Nothing during
            ' ApplyFormVisualStyle.
            ApplyResponsiveLayoutState()

            ' Apply double buffering to reduce flicker on resize
            Me.DoubleBuffered = True
            EnableDoubleBuffer(dgSubTrans)
            EnableDoubleBuffer(ModifierItemsView1)
            EnableDoubleBuffer(flowpos_modifier_header)

            ' LoadItemHeader must run before any save: the saved UnitPrice is rebuilt from the
            ' price text it writes to lblUnitPrice.
            LoadItemHeader()
            LoadHeaders()

            ' Bind && configure grid for one column
            BindCurrentSubTranToGrid()

            ' Checking the first group raises its CheckedChanged handler, which sets
            ' selectedHeader and loads that group's items.
            CheckFirstHeader()
        Catch ex As Exception
            MsgBox("frmTransModifires_Load: " & ex.Message, MsgBoxStyle.Critical, "frmTransModifires_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' LicenseManager covers the constructor phase before the form is sited. DesignMode and
    ''' Site.DesignMode cover the sited case, and any error is treated as runtime.
    ''' </summary>
    Private Function IsFormInDesignMode() As Boolean
        Try
            Return LicenseManager.UsageMode = LicenseUsageMode.Designtime OrElse Me.DesignMode OrElse (Me.Site IsNot Nothing AndAlso Me.Site.DesignMode)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the first control in the group panel, whichever kind it is, to trigger its
    ''' CheckedChanged handler. If that control is already checked no event fires and the items are
    ''' not reloaded.
    ''' </summary>
    Public Sub CheckFirstHeader()
        Try
            If flowpos_modifier_header Is Nothing OrElse flowpos_modifier_header.Controls.Count = 0 Then Exit Sub

            flowpos_modifier_header.SuspendLayout()

            Dim ctrl = flowpos_modifier_header.Controls(0)
            Dim rb = TryCast(ctrl, RadioButton)

            If rb IsNot Nothing Then
                rb.Checked = True
            Else
                Dim cb = TryCast(ctrl, CheckBox)
                If cb IsNot Nothing Then cb.Checked = True
            End If

        Catch ex As Exception
            MsgBox("CheckFirstHeader failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If flowpos_modifier_header IsNot Nothing Then flowpos_modifier_header.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Unbinds the grid and disposes the tables before the base close logic; the base call is in
    ''' Finally, so it still runs if cleanup throws.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Try
            ' Clean up DataGridView Binding
            If dgSubTrans IsNot Nothing AndAlso dgSubTrans.DataSource IsNot Nothing Then dgSubTrans.DataSource = Nothing
            ' Clean up DataTables
            If _dtSub IsNot Nothing Then _dtSub.Dispose()
            If _details IsNot Nothing Then _details.Dispose()
        Catch ex As Exception
            MsgBox("frmTransModifires_OnFormClosed: " & ex.Message, MsgBoxStyle.Critical, "frmTransModifires_OnFormClosed", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            MyBase.OnFormClosed(e)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the item name with its English unit and a base price: the transaction's UnitPrice
    ''' minus the unit prices of the modifiers it already has.
    ''' </summary>
    Private Sub LoadItemHeader()
        Try

            If SelectedTransaction Is Nothing Then Exit Sub
            If SelectedTransaction.Modifires Is Nothing Then SelectedTransaction.Modifires = New List(Of PackageItem)
            lblItemName.Text = SelectedTransaction.ItemEnName & " " & SelectedTransaction.enUnitName

            ' Only UnitPrice is summed, not NetPrice, so modifier quantity does not change the
            ' amount subtracted; the save handler adds back the same kind of sum.
            Dim sumMod As Double = 0
            If SelectedTransaction.Modifires IsNot Nothing AndAlso SelectedTransaction.Modifires.Count > 0 Then
                sumMod = SelectedTransaction.Modifires.Sum(Function(x) x.UnitPrice)
            End If

            ' Example: UnitPrice 12.000 with modifiers priced 1.500 and 0.500 shows 10.000, which
            ' is formatted to 3 decimals.
            lblUnitPrice.Text = FormatNumber(CDbl(SelectedTransaction.UnitPrice) - sumMod, 3)

        Catch ex As Exception
            MsgBox("LoadItemHeader failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' UI-only mapping (no DB reads here)
    Private Function MapHeaders(dt As DataTable) As List(Of PosModifierHeaderModel)
        ' Converts query rows into models. CInt throws on NULL ids, and Convert.ToString turns
        ' NULL names into empty strings.
        Dim list As New List(Of PosModifierHeaderModel)(dt.Rows.Count)
        For Each r As DataRow In dt.Rows
            list.Add(New PosModifierHeaderModel() With {
            .PosModifierId = CInt(r("pos_modifier_id")),
            .PosModifierEnName = Convert.ToString(r("pos_modifier_en_name")),
            .PosModifierArName = Convert.ToString(r("pos_modifier_ar_name")),
            .PosModifierPrintEnName = Convert.ToString(r("pos_modifier_print_en_name")),
            .PosModifierPrintArName = Convert.ToString(r("pos_modifier_print_ar_name")),
            .ModifierGroupId = CInt(r("modifire_group_id"))
        })
        Next
        Return list
    End Function

    ''' <summary>
    ''' Queries the groups for Selected_modifire_group_id, maps them to _headerModels and rebuilds
    ''' the buttons. If no connection is returned it exits before rebuilding, so any existing
    ''' buttons stay.
    ''' </summary>
    Private Sub LoadHeaders()
        Try

            Dim dtHeaders = New DataTable()
            Using c = GetConnection(60)
                If c Is Nothing Then Exit Sub
                Using cmd As New SqlCommand(SQL_HEADERS, c)
                    ' A CommandTimeout of 0 makes ADO.NET wait without limit for the query.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@modifire_group_id", Selected_modifire_group_id)
                    Using da As New SqlDataAdapter(cmd)
                        If dtHeaders IsNot Nothing Then dtHeaders.Dispose()
                        dtHeaders = New DataTable("headers")
                        da.Fill(dtHeaders)
                        ' Mapping inside the Using means a mapping error leaves _headerModels as
                        ' it was and skips BuildHeaderButtons through the Catch.
                        _headerModels = MapHeaders(dtHeaders)
                    End Using
                End Using
            End Using

            ' Rebuilding from _headerModels replaces every existing group button.
            BuildHeaderButtons()
        Catch ex As Exception
            MsgBox("LoadHeaders: " & ex.Message, MsgBoxStyle.Critical, "LoadHeaders", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the items of one modifier group into _details and passes them to the items view. It
    ''' runs on every group button check.
    ''' </summary>
    Private Sub LoadDetails(headerId As Integer)
        Try
            Using c = GetConnection(60)
                If c Is Nothing Then Exit Sub
                Using cmd As New SqlCommand(SQL_DETAILS, c)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@pos_modifier_id", headerId)
                    ' Price list used only to fill the unit column from SO_sALES_DETAIL.
                    cmd.Parameters.AddWithValue("@priceList", Code.Default_Price_List_code)

                    Using da As New SqlDataAdapter(cmd)
                        ' The previous group's table is disposed before being replaced, so
                        ' _details only ever holds the current group.
                        If _details IsNot Nothing Then _details.Dispose()
                        _details = New DataTable("details")
                        da.Fill(_details)
                    End Using
                End Using
            End Using
            BuildDetailButtons(headerId)
        Catch ex As Exception
            MsgBox("LoadDetails: " & ex.Message, MsgBoxStyle.Critical, "LoadDetails", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates one flat toggle-style radio button per group. Radio buttons in the same panel are
    ''' mutually exclusive, so checking one unchecks the last and only the new one loads details.
    ''' </summary>
    Private Sub BuildHeaderButtons()
        Try
            flowpos_modifier_header.SuspendLayout()
            ' Removing from the end keeps the remaining indexes valid, and disposing releases each
            ' removed button.
            For i = flowpos_modifier_header.Controls.Count - 1 To 0 Step -1
                Dim ctrl = flowpos_modifier_header.Controls(i)
                flowpos_modifier_header.Controls.RemoveAt(i)
                ctrl.Dispose()
            Next

            ' With no groups the panel is left empty; the Finally block still resumes layout.
            If _headerModels Is Nothing OrElse _headerModels.Count = 0 Then Exit Sub

            For Each model In _headerModels
                Dim btn As New RadioButton()
                btn.Text = GetHeaderDisplayName(model)
                btn.Tag = model                     ' store the model (typed)
                ApplyModifierGroupButtonStyle(btn)

                ' The lambda captures this iteration's button and model. It fires on both check
                ' and uncheck, so the Checked test restricts loading to the button being selected.
                AddHandler btn.CheckedChanged,
                        Sub(sender, e)
                            ' selectedHeader is set before LoadDetails because BuildDetailButtons
                            ' and later item clicks read it.
                            If btn.Checked Then
                                selectedHeader = model
                                LoadDetails(model.PosModifierId)
                            End If
                        End Sub

                flowpos_modifier_header.Controls.Add(btn)
            Next

            ' Gives the new buttons the current panel width.
            LayoutHeaderButtons()
        Catch ex As Exception
            MsgBox("BuildHeaderButtons failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            flowpos_modifier_header.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Same language rule as GetModifierDisplayName: English name for English, otherwise the Arabic
    ''' name unless blank.
    ''' </summary>
    Private Function GetHeaderDisplayName(model As PosModifierHeaderModel) As String
        If model Is Nothing Then Return String.Empty

        If Selected_language = LanriDex.LanriDex.Language.English Then
            Return If(model.PosModifierEnName, String.Empty)
        End If

        Dim arName As String = If(model.PosModifierArName, String.Empty)
        If String.IsNullOrWhiteSpace(arName) Then
            Return If(model.PosModifierEnName, String.Empty)
        End If

        Return arName
    End Function

    ''' <summary>
    ''' Group button look: full-width 52 px toggle with a light blue checked fill. Text alignment
    ''' and padding are mirrored for right-to-left languages.
    ''' </summary>
    Private Sub ApplyModifierGroupButtonStyle(btn As RadioButton)
        If btn Is Nothing Then Return

        btn.Appearance = Appearance.Button
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = SurfaceBackColor
        btn.ForeColor = TextColor
        btn.Font = New Font("Segoe UI Semibold", 9.25!, FontStyle.Bold)
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = BorderColor
        btn.FlatAppearance.CheckedBackColor = Color.FromArgb(226, 240, 255)
        btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(238, 246, 255)
        btn.FlatAppearance.MouseDownBackColor = Color.FromArgb(220, 235, 255)
        btn.TextAlign = If(IsArabicLanguage(), ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        btn.Padding = If(IsArabicLanguage(), New Padding(4, 0, 12, 0), New Padding(12, 0, 4, 0))
        btn.AutoSize = False
        ' Set from the panel width at build time; LayoutHeaderButtons refreshes it on resize.
        btn.Width = GetHeaderButtonWidth()
        btn.Height = 52
        btn.Margin = New Padding(0, 0, 0, 8)
        btn.AccessibleName = "Modifier group " & btn.Text
        _modifierToolTip.SetToolTip(btn, btn.Text)
    End Sub

    ''' <summary>
    ''' Inner panel width minus 4, with a 112 px minimum: a 200 px panel with 8 px side padding
    ''' gives 180. A missing panel gives 120.
    ''' </summary>
    Private Function GetHeaderButtonWidth() As Integer
        If flowpos_modifier_header Is Nothing Then Return 120
        Return Math.Max(112, flowpos_modifier_header.ClientSize.Width - flowpos_modifier_header.Padding.Left - flowpos_modifier_header.Padding.Right - 4)
    End Function

    ''' <summary>
    ''' Re-applies width and bottom margin to every control in the group panel after a resize or
    ''' rebuild.
    ''' </summary>
    Private Sub LayoutHeaderButtons()
        If flowpos_modifier_header Is Nothing Then Return

        For Each ctrl As Control In flowpos_modifier_header.Controls
            ctrl.Width = GetHeaderButtonWidth()
            ctrl.Margin = New Padding(0, 0, 0, 8)
        Next
    End Sub

    ''' <summary>
    ''' Turns each _details row into a ModifierItemsView.PackageItem, using 0 or an empty string for
    ''' NULL values. The header id argument is not read; selectedHeader supplies the caption.
    ''' </summary>
    Private Sub BuildDetailButtons(headerId As Integer)
        Try
            If _details Is Nothing OrElse ModifierItemsView1 Is Nothing Then Exit Sub

            Dim list As New List(Of ModifierItemsView.PackageItem)()
            For Each r As DataRow In _details.Rows
                ' NetPrice is copied from price rather than multiplied by qty. The net price of an
                ' added modifier is worked out later in ItemClicked.
                list.Add(New ModifierItemsView.PackageItem() With {
                    .pos_modifier_item_id = If(IsDBNull(r("pos_modifier_item_id")), 0, CInt(r("pos_modifier_item_id"))),
                    .ItemEnName = If(IsDBNull(r("caption_en_name")), "", CStr(r("caption_en_name"))),
                    .ItemArName = If(IsDBNull(r("caption_ar_name")), "", CStr(r("caption_ar_name"))),
                    .UnitPrice = If(IsDBNull(r("price")), 0D, CDec(r("price"))),
                    .Qty = If(IsDBNull(r("qty")), 0D, CDec(r("qty"))),
                    .NetPrice = If(IsDBNull(r("price")), 0D, CDec(r("price"))),
                    .ItemCode = If(IsDBNull(r("itemCode")), "", r("itemCode").ToString()),
                    .Barcode = If(IsDBNull(r("barcode")), "", r("barcode").ToString()),
                    .Unit = If(IsDBNull(r("unit")), "", r("unit").ToString())
                    })
            Next

            Dim isStacked = ClientSize.Width < StackedWidthBreakpoint
            Dim isCompact = isStacked OrElse ClientSize.Width < CompactWidthBreakpoint OrElse ClientSize.Height < CompactHeightBreakpoint
            ' Repeats the breakpoint test so the view is configured for the current size before
            ' new items are placed. The caption uses the English name for English and the Arabic
            ' name otherwise, with no fallback when the Arabic name is blank.
            ConfigureModifierItemsView(isCompact, isStacked)

            ' Pass the items into the control
            ModifierItemsView1.SetItems(list, If(Code.Selected_language = LanriDex.LanriDex.Language.English,
                                                 selectedHeader.PosModifierEnName, selectedHeader.PosModifierArName))
        Catch ex As Exception
            MsgBox("BuildDetailButtons: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a clicked item into a PackageItem on the transaction. The price has VAT removed when
    ''' the tax header includes VAT in prices, and the names are prefixed with the group's print
    ''' names. The grid is then rebound so the new card appears selected at the bottom.
    ''' </summary>
    Private Sub ModifierItemsView1_ItemClicked(item As ModifierItemsView.PackageItem) Handles ModifierItemsView1.ItemClicked
        Try

            ' Needs a checked group for the name prefixes, plus the transaction and the bill.
            If selectedHeader Is Nothing Then Exit Sub
            If SelectedTransaction Is Nothing Then Exit Sub
            If CurrentBill Is Nothing Then Exit Sub
            If item Is Nothing Then Exit Sub

            ' Keep the VAT logic
            Dim taxHd = LanriDex.LanriDex.GetTaxHeader(SelectedTransaction.TaxHeaderId)
            Dim price As Double = item.UnitPrice
            ' VAT is stripped only when the transaction's tax header says prices include VAT and
            ' its rate is positive; otherwise the listed price is used as is.
            If taxHd IsNot Nothing AndAlso taxHd.VatIncludePrice = 1 AndAlso taxHd.TaxPercentage > 0 Then
                ' Example: a 15% rate gives 0.15, so a listed 11.500 becomes 11.500 / 1.15 =
                ' 10.000.
                Dim pecentagTaxAdded As Decimal = taxHd.TaxPercentage / 100
                ' Price unit without tax
                price /= (1 + pecentagTaxAdded)
            End If

            ' Creating a new modifier (PackageItem)
            Dim subTranId As Integer = SelectedTransaction.TranId ' Using transaction ID
            Dim itemCode As String = If(String.IsNullOrEmpty(item.ItemCode), "", item.ItemCode)
            Dim itemBarcode As String = If(String.IsNullOrEmpty(item.Barcode), "", item.Barcode)
            ' A quantity of zero or less from the database becomes 1, so every added modifier has
            ' a positive quantity.
            Dim qty As Decimal = If(item.Qty > 0, item.Qty, 1)
            Dim unitPrice As Decimal = price
            Dim unit As String = If(String.IsNullOrEmpty(item.Unit), "", item.Unit)
            ' Example: qty 2 at 10.000 gives 20.000. The header and save totals use UnitPrice
            ' only, not this value.
            Dim netPrice As Decimal = qty * unitPrice
            Dim modEn As String = If(selectedHeader.PosModifierPrintEnName, "")
            Dim modAr As String = If(selectedHeader.PosModifierPrintArName, "")
            ' Trim removes the joining space when the print name is empty, so the item's own name
            ' is used alone.
            Dim itemEn As String = Trim(modEn & " " & item.ItemEnName)
            Dim itemAr As String = Trim(modAr & " " & item.ItemArName)

            ' Building a model from PackageItem
            Dim newModifier As New PackageItem() With {
            .SubTranId = subTranId,
            .ItemCode = itemCode,
            .Barcode = itemBarcode,
            .Qty = qty,
            .UnitPrice = unitPrice,
            .Unit = unit,
            .NetPrice = netPrice,
            .PackageGroupName = "",
            .ChangeQty = False,
            .ItemEnName = itemEn,
            .ItemArName = itemAr,
            .modifireEn = modEn,
            .modifireAr = modAr
        }

            ' Adding the new modifier to the Modifiers list
            SelectedTransaction.Modifires.Add(newModifier)

            ' Refresh the grid to show the new modifier
            BindCurrentSubTranToGrid()

        Catch ex As Exception
            MsgBox("ModifierItemsView1_ItemClicked: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the selected cards' items from SelectedTransaction.Modifires after confirmation,
    ''' rebinds, then selects the row just above the first removed position.
    ''' </summary>
    Private Sub btnRemoveSubTran_Click(sender As Object, e As EventArgs) Handles btnRemoveSubTran.Click
        Try
            If SelectedTransaction Is Nothing OrElse CurrentBill Is Nothing Then Exit Sub
            ' The button can be clicked while the selection is empty only if its enabled state is
            ' stale, so it is checked again here.
            If dgSubTrans.SelectedRows.Count = 0 Then Exit Sub

            ' Captured before rebinding: for a current row at index 3 this stores 2, and index 0
            ' stays 0.
            Dim selectedIndex As Integer = If(dgSubTrans.CurrentRow IsNot Nothing, Math.Max(0, dgSubTrans.CurrentRow.Index - 1), 0)
            Dim selectedItems As New List(Of PackageItem)()
            ' The grid items are the same objects as in Modifires, because the bound list is a
            ' ToList copy of references, so they can be removed from Modifires directly.
            For Each row As DataGridViewRow In dgSubTrans.SelectedRows
                If row.IsNewRow Then Continue For
                Dim tr = TryCast(row.DataBoundItem, PackageItem)
                If tr IsNot Nothing Then selectedItems.Add(tr)
            Next

            ' Nothing is removed when no selected row has a PackageItem behind it.
            If selectedItems.Count = 0 Then Exit Sub

            Dim confirmMessage As String
            If selectedItems.Count = 1 Then
                confirmMessage = "Remove the selected modifier from this item?"
            Else
                confirmMessage = "Remove " & selectedItems.Count.ToString("0") & " selected modifiers from this item?"
            End If

            ' The list changes only when the prompt returns Yes; any other answer leaves the
            ' modifiers untouched.
            If MsgBox(confirmMessage, Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                ' List.Remove matches items with Equals and removes the first match for each
                ' selected item.
                Dim modifierList As IList(Of PackageItem) = SelectedTransaction.Modifires
                If modifierList IsNot Nothing Then
                    For Each selectedItem In selectedItems
                        modifierList.Remove(selectedItem)
                    Next
                Else
                    ' Fallback path: scans from the end so RemoveAt does not shift indexes that
                    ' have not been visited, and matches strictly by reference.
                    Dim genericList As IList = SelectedTransaction.Modifires
                    If genericList Is Nothing Then Exit Sub
                    For i As Integer = genericList.Count - 1 To 0 Step -1
                        For Each selectedItem In selectedItems
                            If ReferenceEquals(genericList(i), selectedItem) Then
                                genericList.RemoveAt(i)
                                Exit For
                            End If
                        Next
                    Next
                End If

                ' Rebinding selects the last row, so the saved index is applied afterwards to
                ' override that choice.
                BindCurrentSubTranToGrid()

                ' Clamps to the new row count: removing the last of 4 rows (index 3) stores 2,
                ' which still exists. With no rows left nothing is selected.
                If dgSubTrans.Rows.Count > 0 Then
                    selectedIndex = Math.Min(selectedIndex, dgSubTrans.Rows.Count - 1)
                    dgSubTrans.ClearSelection()
                    dgSubTrans.Rows(selectedIndex).Selected = True
                    dgSubTrans.CurrentCell = dgSubTrans.Rows(selectedIndex).Cells(0)
                End If

            End If

        Catch ex As Exception
            MsgBox("btnRemoveSubTran_Click: " & ex.Message, MsgBoxStyle.Critical, "btnRemoveSubTran_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the remove button in step with the selection, which also changes when the grid
    ''' rebinds.
    ''' </summary>
    Private Sub dgSubTrans_SelectionChanged(sender As Object, e As EventArgs) Handles dgSubTrans.SelectionChanged
        If btnRemoveSubTran Is Nothing OrElse dgSubTrans Is Nothing Then Exit Sub
        btnRemoveSubTran.Enabled = dgSubTrans.SelectedRows.Count > 0
    End Sub

    ''' <summary>
    ''' Control.DoubleBuffered is protected, so it is set through reflection on the non-public
    ''' instance property. Any failure leaves the control as it was.
    ''' </summary>
    Private Shared Sub EnableDoubleBuffer(ctrl As Control)
        Try
            Dim prop = ctrl.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            If prop IsNot Nothing Then prop.SetValue(ctrl, True, Nothing)
        Catch
            ' ignore
        End Try
    End Sub
    ''' <summary>
    ''' Save: finds the bill entry with the same TranId and gives it the note, its own copy of the
    ''' modifier list, and a UnitPrice of the displayed base price plus the modifier unit prices. It
    ''' then closes with OK.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Without a bill, a transaction list, a transaction or a matching entry the handler
            ' exits and the dialog stays open.
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Exit Sub
            If SelectedTransaction Is Nothing Then Exit Sub
            Dim mainTr = CurrentBill.TranList.Find(Function(x) x.TranId = SelectedTransaction.TranId)
            If mainTr Is Nothing Then Exit Sub
            mainTr.itemNote = TextBox1.Text
            Dim modifiers As List(Of PackageItem) = Nothing
            If SelectedTransaction.Modifires IsNot Nothing Then
                ' ToList gives the bill entry a separate list, so later edits to
                ' SelectedTransaction.Modifires do not reach the saved entry.
                modifiers = SelectedTransaction.Modifires.ToList()
            End If
            mainTr.Modifires = If(modifiers Is Nothing, New List(Of PackageItem)(), modifiers)
            Dim modifiersTotal As Double = 0
            If modifiers IsNot Nothing AndAlso modifiers.Count > 0 Then
                ' Sums UnitPrice only, matching the subtraction in LoadItemHeader, so opening and
                ' saving without changes keeps the same total.
                modifiersTotal = modifiers.Sum(Function(x) x.UnitPrice)
            End If
            Dim unitPriceWithoutModifiers As Double = 0
            ' If the label text does not parse, TryParse leaves the base price at 0 and the saved
            ' UnitPrice is just the modifiers' total.
            Double.TryParse(CStr(mycon.IsNull(lblUnitPrice.Text, "0")), unitPriceWithoutModifiers)
            ' lblUnitPrice.Text already excludes modifiers when loaded
            mainTr.UnitPrice = CDec(unitPriceWithoutModifiers + modifiersTotal)

            ' Setting DialogResult on a modally shown form closes it and returns OK to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox("Button10_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel does not undo changes already written to SelectedTransaction: modifiers added or
    ''' removed, and the note copied to the bill on every keystroke.
    ''' </summary>
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Writes the note to the transaction and to the bill entry with the same TranId on every
    ''' change, including the change made when the grid binder sets Text.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Try
            If SelectedTransaction Is Nothing Then Exit Sub
            ' The transaction gets the note even when no bill or matching entry is found.
            SelectedTransaction.itemNote = TextBox1.Text
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Exit Sub
            Dim mainTr = CurrentBill.TranList.Find(Function(x) x.TranId = SelectedTransaction.TranId)
            If mainTr Is Nothing Then Exit Sub
            mainTr.itemNote = TextBox1.Text
        Catch ex As Exception
            ' ignore errors from transient bindings
        End Try
    End Sub

    ''' <summary>
    ''' Each size change re-runs the breakpoint layout; the re-entrancy flag drops size changes
    ''' caused by that layout itself.
    ''' </summary>
    Private Sub frmTransModifires_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ApplyResponsiveLayoutState()
    End Sub
End Class
