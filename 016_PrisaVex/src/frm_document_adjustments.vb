' Edits the document-level adjustments of one sales or purchase document in a grid, and hands the
' edited list back to the caller only when Apply passes validation. The caller sets the document
' properties, base amounts and Adjustments before showing the form. Load reads the adjustment
' types from the database, builds the grid columns and binds clones of the supplied rows, so edits
' touch the caller's objects only when btnOk_Click replaces Adjustments. Loading, adding, cell
' edits, summary refreshes and validation all run NormalizeAdjustmentCalculation, which keeps each
' row in either AMOUNT or PERCENT mode and fills its base amounts. ApplyTypeDefaults fills the
' hidden technical fields from the chosen type, and the loading and normalizingGridEdit flags stop
' grid events from reacting to changes the form makes itself.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports LanriDex

Public Class frm_document_adjustments
    ''' <summary>
    ''' Working copies bound to the grid. The reference is ReadOnly and is cleared rather than
    ''' replaced, so the grid binding set in ConfigureGrid stays valid.
    ''' </summary>
    Private ReadOnly adjustmentRows As New BindingList(Of DocumentAdjustment)
    ''' <summary>
    ''' Serves as the DataSource of the type combo column and as the lookup for FindType. After
    ''' LoadTypes it is never Nothing, only possibly empty.
    ''' </summary>
    Private adjustmentTypes As List(Of DocumentAdjustmentType)
    ''' <summary>
    ''' True for the whole of Load, so CellValueChanged ignores the changes raised while columns and
    ''' rows are bound.
    ''' </summary>
    Private loading As Boolean
    ''' <summary>
    ''' Set while CellValueChanged is updating a row, so the handler does not act on the changes it
    ''' makes itself.
    ''' </summary>
    Private normalizingGridEdit As Boolean
    ''' <summary>
    ''' Client widths below this many pixels switch to the compact touch layout in
    ''' ApplyResponsiveLayout.
    ''' </summary>
    Private Const CompactWidthThreshold As Integer = 900
    ''' <summary>
    ''' Also used as the button height in both layouts and as the column header height in the
    ''' compact layout.
    ''' </summary>
    Private Const TouchRowHeight As Integer = 44
    Private Const BackOfficeRowHeight As Integer = 38

    ''' <summary>
    ''' Compared case-insensitively. It is read when ConfigureGrid builds the processing-kind list,
    ''' so it must be set before the form loads.
    ''' </summary>
    Public Property DocSide As String = "SALES"
    Public Property DocType As String = ""
    Public Property DocRef As String = ""
    Public Property BranchCode As String = ""
    Public Property CurrencyCode As String = ""
    ''' <summary>
    ''' A value of zero or less is treated as 1 wherever the form creates rows or converts base
    ''' amounts between currencies.
    ''' </summary>
    Public Property CurrencyRate As Decimal = 1D
    ''' <summary>
    ''' Document amount that percent rows are measured against. Its absolute value is used, and a
    ''' positive value overrides any base already saved on a row.
    ''' </summary>
    Public Property AdjustmentBaseAmountLc As Decimal = 0D
    Public Property AdjustmentBaseAmountFc As Decimal = 0D
    Public Property ReadOnlyMode As Boolean = False
    ''' <summary>
    ''' Input and output of the dialog. A Nothing list loads an empty grid, and the list is replaced
    ''' with fresh clones only on a successful Apply.
    ''' </summary>
    Public Property Adjustments As List(Of DocumentAdjustment)

    Private Sub frm_document_adjustments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            loading = True
            ' Types must load before ConfigureGrid because the type combo column takes
            ' adjustmentTypes as its DataSource.
            LoadTypes()
            ConfigureGrid()
            ApplyCaptions()
            ApplyVisualStyle()
            ApplyResponsiveLayout()
            ' Rows are bound only after the columns exist. ApplyReadOnlyMode then needs the
            ' buttons and grid to be configured.
            LoadRows()
            ApplyReadOnlyMode()
            RefreshSummary()
        Catch ex As Exception
            Code.MsgBox(UiText("Open adjustments failed: ", "تعذر فتح تعديلات المستند: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Runs even when a step fails, so later user edits are still handled by
            ' CellValueChanged.
            loading = False
        End Try
    End Sub

    Private Sub LoadTypes()
        ' The connection is disposed as soon as the types are read. The form keeps no open
        ' connection.
        Using conn As SqlClient.SqlConnection = Code.GetConnection(60)
            adjustmentTypes = DocumentAdjustmentService.LoadAdjustmentTypes(conn)
        End Using
        ' An empty list keeps the combo column and FindType working when no types come back.
        If adjustmentTypes Is Nothing Then adjustmentTypes = New List(Of DocumentAdjustmentType)
    End Sub

    Private Sub ConfigureGrid()
        ' Only the columns below are shown. Each DataPropertyName maps to a DocumentAdjustment
        ' property of the same name.
        dgvAdjustments.AutoGenerateColumns = False
        dgvAdjustments.Columns.Clear()

        ' Stores the type code and shows DisplayNameEnAr. The column is frozen so the type stays
        ' in view while the other columns scroll.
        Dim typeCol As New DataGridViewComboBoxColumn With {
            .Name = "AdjustmentTypeCode",
            .HeaderText = UiText("Type", "النوع"),
            .DataPropertyName = "AdjustmentTypeCode",
            .DataSource = adjustmentTypes,
            .ValueMember = "AdjustmentTypeCode",
            .DisplayMember = "DisplayNameEnAr",
            .FlatStyle = FlatStyle.Flat,
            .Width = 220,
            .MinimumWidth = 180,
            .Frozen = True
        }
        dgvAdjustments.Columns.Add(typeCol)

        ' The item list is built once here from DocSide and DocType. Changing those properties
        ' later does not update the choices.
        dgvAdjustments.Columns.Add(New DataGridViewComboBoxColumn With {
            .Name = "ProcessingKind",
            .HeaderText = UiText("Processing", "المعالجة"),
            .DataPropertyName = "ProcessingKind",
            .DataSource = BuildProcessingKindList(),
            .FlatStyle = FlatStyle.Flat,
            .Width = 150,
            .MinimumWidth = 120
        })

        ' Only -1 and 1 are offered. ApplyTypeDefaults treats 0 as an unset sign.
        dgvAdjustments.Columns.Add(New DataGridViewComboBoxColumn With {
            .Name = "EffectSign",
            .HeaderText = UiText("Sign", "الإشارة"),
            .DataPropertyName = "EffectSign",
            .DataSource = New Integer() {-1, 1},
            .Width = 66,
            .MinimumWidth = 58,
            .FlatStyle = FlatStyle.Flat
        })

        dgvAdjustments.Columns.Add(New DataGridViewComboBoxColumn With {
            .Name = "CalcMode",
            .HeaderText = UiText("Mode", "الوضع"),
            .DataPropertyName = "CalcMode",
            .DataSource = New String() {"AMOUNT", "PERCENT"},
            .Width = 92,
            .MinimumWidth = 84,
            .FlatStyle = FlatStyle.Flat
        })

        dgvAdjustments.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "PercentValue",
            .HeaderText = "%",
            .DataPropertyName = "PercentValue",
            .ValueType = GetType(Decimal),
            .DefaultCellStyle = New DataGridViewCellStyle With {
                .Format = "N3",
                .Alignment = DataGridViewContentAlignment.MiddleRight
            },
            .Width = 78,
            .MinimumWidth = 70
        })

        dgvAdjustments.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "AmountLc",
            .HeaderText = UiText("Amount", "المبلغ"),
            .DataPropertyName = "AmountLc",
            .ValueType = GetType(Decimal),
            .DefaultCellStyle = New DataGridViewCellStyle With {
                .Format = "N3",
                .Alignment = DataGridViewContentAlignment.MiddleRight
            },
            .Width = 108,
            .MinimumWidth = 92
        })

        dgvAdjustments.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "TaxAmountLc",
            .HeaderText = UiText("Tax", "الضريبة"),
            .DataPropertyName = "TaxAmountLc",
            .ValueType = GetType(Decimal),
            .DefaultCellStyle = New DataGridViewCellStyle With {
                .Format = "N3",
                .Alignment = DataGridViewContentAlignment.MiddleRight
            },
            .Width = 96,
            .MinimumWidth = 82
        })

        ' The empty item gives rows that have no allocation method a matching combo value.
        dgvAdjustments.Columns.Add(New DataGridViewComboBoxColumn With {
            .Name = "AllocationMethod",
            .HeaderText = UiText("Allocation", "التوزيع"),
            .DataPropertyName = "AllocationMethod",
            .DataSource = New String() {"", "VALUE", "QTY", "MANUAL"},
            .Width = 108,
            .MinimumWidth = 96,
            .FlatStyle = FlatStyle.Flat
        })

        dgvAdjustments.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "Narration",
            .HeaderText = UiText("Narration", "البيان"),
            .DataPropertyName = "Narration",
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .MinimumWidth = 220
        })

        ' Sorting is turned off so grid row order always matches adjustmentRows order, which
        ' SelectAdjustmentRow relies on when it selects the last added row.
        For Each col As DataGridViewColumn In dgvAdjustments.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ApplyHiddenColumnPolicy()
        ApplyColumnAlignment()

        dgvAdjustments.RightToLeft = If(IsArabicUi(), RightToLeft.Yes, RightToLeft.No)
        ' The DataSource is assigned only after all columns are configured. Binding can raise
        ' DataBindingComplete, which re-runs the layout.
        dgvAdjustments.DataSource = adjustmentRows
        ApplyResponsiveLayout()
    End Sub

    Private Sub ApplyCaptions()
        Me.Text = UiText("Document Adjustments", "تعديلات المستند")
        lblTitle.Text = Me.Text
        lblSubtitle.Text = UiText("Document-level discounts, charges, settlements, and landed costs", "خصومات ورسوم وتسويات وتكاليف على مستوى المستند")
        btnAdd.Text = UiText("Add", "إضافة")
        btnRemove.Text = UiText("Remove", "حذف")
        btnOk.Text = UiText("Apply", "تطبيق")
        btnCancel.Text = UiText("Cancel", "إلغاء")
        btnAdd.AccessibleName = UiText("Add adjustment", "إضافة تعديل")
        btnRemove.AccessibleName = UiText("Remove selected adjustment", "حذف التعديل المحدد")
        btnOk.AccessibleName = UiText("Apply document adjustments", "تطبيق تعديلات المستند")
        btnCancel.AccessibleName = UiText("Cancel document adjustments", "إلغاء تعديلات المستند")
        ' The button panel flows from the side opposite the title text: buttons start at the right
        ' in English and at the left in Arabic.
        actionPanel.FlowDirection = If(IsArabicUi(), FlowDirection.LeftToRight, FlowDirection.RightToLeft)
        lblTitle.TextAlign = If(IsArabicUi(), ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        lblSubtitle.TextAlign = lblTitle.TextAlign
        lblStatus.TextAlign = If(IsArabicUi(), ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        lblTitle.RightToLeft = If(IsArabicUi(), RightToLeft.Yes, RightToLeft.No)
        lblSubtitle.RightToLeft = lblTitle.RightToLeft
        lblStatus.RightToLeft = lblTitle.RightToLeft
        lblDocumentImpact.TextAlign = lblTitle.TextAlign
        lblSettlementImpact.TextAlign = lblTitle.TextAlign
        lblLandedCostImpact.TextAlign = lblTitle.TextAlign
        lblDocumentImpact.RightToLeft = lblTitle.RightToLeft
        lblSettlementImpact.RightToLeft = lblTitle.RightToLeft
        lblLandedCostImpact.RightToLeft = lblTitle.RightToLeft
    End Sub

    Private Sub ApplyVisualStyle()
        ' Add and Apply are filled buttons, while Remove and Cancel are white outlined buttons
        ' with a coloured border.
        StyleActionButton(btnAdd, Color.FromArgb(37, 99, 235), Color.White)
        StyleActionButton(btnOk, Color.FromArgb(22, 163, 74), Color.White)
        StyleActionButton(btnRemove, Color.White, Color.FromArgb(185, 28, 28), Color.FromArgb(252, 165, 165))
        StyleActionButton(btnCancel, Color.White, Color.FromArgb(51, 65, 85), Color.FromArgb(203, 213, 225))
    End Sub

    ''' <summary>
    ''' When borderColor is omitted, the border takes the background colour, so filled buttons show
    ''' no separate outline.
    ''' </summary>
    Private Sub StyleActionButton(btn As Button, backColor As Color, foreColor As Color, Optional borderColor As Color? = Nothing)
        If btn Is Nothing Then Return
        btn.BackColor = backColor
        btn.ForeColor = foreColor
        btn.FlatAppearance.BorderColor = If(borderColor, backColor)
        btn.FlatAppearance.BorderSize = 1
        ' Lightening pure white would give no visible hover change, so white buttons use fixed
        ' light tints for hover and press instead.
        btn.FlatAppearance.MouseOverBackColor = If(backColor = Color.White, Color.FromArgb(248, 250, 252), ControlPaint.Light(backColor, 0.15F))
        btn.FlatAppearance.MouseDownBackColor = If(backColor = Color.White, Color.FromArgb(226, 232, 240), ControlPaint.Dark(backColor, 0.05F))
        btn.UseVisualStyleBackColor = False
    End Sub

    Private Sub ApplyResponsiveLayout()
        ' Resize can run this before the controls exist, so it returns early in that case.
        If tableMain Is Nothing OrElse dgvAdjustments Is Nothing Then Return
        Try
            Dim compact As Boolean = Me.ClientSize.Width < CompactWidthThreshold
            tableMain.Padding = If(compact, New Padding(8), New Padding(12))
            ' Assumes tableMain has at least four row styles and footerLayout has at least two
            ' column styles. Any exception in this block is discarded and the previous layout
            ' stays.
            tableMain.RowStyles(0).Height = If(compact, 70, 78)
            tableMain.RowStyles(1).Height = If(compact, 54, 60)
            tableMain.RowStyles(3).Height = If(compact, 72, 68)
            footerLayout.ColumnStyles(1).Width = If(compact, 500, 540)

            Dim rowHeight As Integer = If(compact, TouchRowHeight, BackOfficeRowHeight)
            dgvAdjustments.RowTemplate.Height = rowHeight
            dgvAdjustments.ColumnHeadersHeight = If(compact, TouchRowHeight, 40)
            ' Rows that already exist do not take RowTemplate changes, so each row's height is set
            ' one by one.
            For Each row As DataGridViewRow In dgvAdjustments.Rows
                row.Height = rowHeight
            Next

            ' Re-applied on every resize and rebind so the hidden columns and alignments hold
            ' whatever layout pass ran last.
            ApplyHiddenColumnPolicy()
            SetColumnWidth("AdjustmentTypeCode", If(compact, 260, 310))
            SetColumnWidth("PercentValue", If(compact, 84, 92))
            SetColumnWidth("AmountLc", If(compact, 118, 132))
            SetColumnWidth("TaxAmountLc", If(compact, 104, 112))
            SetColumnWidth("AllocationMethod", If(compact, 118, 132))
            ApplyColumnAlignment()

            ' Buttons keep the touch height in both layouts. Only their width changes, 104 compact
            ' versus 116 wide.
            Dim buttonSize As Size = If(compact, New Size(104, TouchRowHeight), New Size(116, TouchRowHeight))
            SetButtonSize(btnAdd, buttonSize)
            SetButtonSize(btnRemove, buttonSize)
            SetButtonSize(btnCancel, buttonSize)
            SetButtonSize(btnOk, buttonSize)
        Catch
        End Try
    End Sub

    Private Sub ApplyHiddenColumnPolicy()
        ' The user should choose the business type only. These technical columns
        ' are filled automatically from the selected adjustment type.
        SetColumnVisible("ProcessingKind", False)
        SetColumnVisible("EffectSign", False)
        SetColumnVisible("CalcMode", False)
    End Sub

    Private Sub ApplyColumnAlignment()
        ' Header and cell use the same alignment in each column. The numeric columns are
        ' right-aligned so their digits line up.
        SetColumnAlignment("AdjustmentTypeCode", DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft)
        SetColumnAlignment("ProcessingKind", DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft)
        SetColumnAlignment("EffectSign", DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter)
        SetColumnAlignment("CalcMode", DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft)
        SetColumnAlignment("PercentValue", DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleRight)
        SetColumnAlignment("AmountLc", DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleRight)
        SetColumnAlignment("TaxAmountLc", DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleRight)
        SetColumnAlignment("AllocationMethod", DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft)
        SetColumnAlignment("Narration", DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft)
    End Sub

    Private Sub SetColumnAlignment(columnName As String, headerAlignment As DataGridViewContentAlignment, cellAlignment As DataGridViewContentAlignment)
        ' An unknown column name is ignored here and in the other column helpers, so layout code
        ' can name columns without checking that they exist.
        If dgvAdjustments Is Nothing OrElse Not dgvAdjustments.Columns.Contains(columnName) Then Return
        Dim col As DataGridViewColumn = dgvAdjustments.Columns(columnName)
        col.HeaderCell.Style.Alignment = headerAlignment
        col.DefaultCellStyle.Alignment = cellAlignment
    End Sub

    Private Sub SetColumnVisible(columnName As String, visible As Boolean)
        If dgvAdjustments Is Nothing OrElse Not dgvAdjustments.Columns.Contains(columnName) Then Return
        dgvAdjustments.Columns(columnName).Visible = visible
    End Sub

    Private Sub SetColumnWidth(columnName As String, width As Integer)
        If dgvAdjustments Is Nothing OrElse Not dgvAdjustments.Columns.Contains(columnName) Then Return
        dgvAdjustments.Columns(columnName).Width = width
    End Sub

    Private Sub SetButtonSize(btn As Button, size As Size)
        If btn Is Nothing Then Return
        btn.MinimumSize = size
        btn.Size = size
    End Sub

    ''' <summary>
    ''' DOCUMENT_ADJUSTMENT and SETTLEMENT_ADJUSTMENT are always offered. LANDED_COST is added only
    ''' when DocSide is PURCHASE, ignoring case.
    ''' </summary>
    Private Function BuildProcessingKindList() As List(Of String)
        Dim items As New List(Of String)
        items.Add("DOCUMENT_ADJUSTMENT")
        items.Add("SETTLEMENT_ADJUSTMENT")

        If String.Equals(DocSide, "PURCHASE", StringComparison.OrdinalIgnoreCase) _
            AndAlso Not IsSalesCreditOrDebitNote() Then
            items.Add("LANDED_COST")
        End If

        Return items
    End Function

    Private Sub LoadRows()
        ' Clear keeps the same bound list instance, so the grid's DataSource does not need to be
        ' reset.
        adjustmentRows.Clear()
        If Adjustments IsNot Nothing Then
            For Each adj In Adjustments
                If adj Is Nothing Then Continue For
                ' Each clone is normalized before it is shown, so loaded rows already follow the
                ' AMOUNT/PERCENT rules. Nothing entries are skipped.
                Dim copy As DocumentAdjustment = CloneAdjustment(adj)
                NormalizeAdjustmentCalculation(copy)
                adjustmentRows.Add(copy)
            Next
        End If
    End Sub

    Private Function CloneAdjustment(source As DocumentAdjustment) As DocumentAdjustment
        ' Copies every listed property, filling a blank side, type, reference or currency from the
        ' form's properties and a rate of zero or less from CurrencyRate. Both LoadRows and
        ' btnOk_Click use it, so returned rows get the same fallbacks.
        Return New DocumentAdjustment With {
            .AdjustmentId = source.AdjustmentId,
            .DocSide = If(String.IsNullOrWhiteSpace(source.DocSide), DocSide, source.DocSide),
            .DocType = If(String.IsNullOrWhiteSpace(source.DocType), DocType, source.DocType),
            .DocRef = If(String.IsNullOrWhiteSpace(source.DocRef), DocRef, source.DocRef),
            .AdjustmentTypeCode = source.AdjustmentTypeCode,
            .ProcessingKind = source.ProcessingKind,
            .EffectSign = source.EffectSign,
            .CalcMode = source.CalcMode,
            .PercentValue = source.PercentValue,
            .AmountFc = source.AmountFc,
            .AmountLc = source.AmountLc,
            .TaxAmountFc = source.TaxAmountFc,
            .TaxAmountLc = source.TaxAmountLc,
            .BaseAmountFc = source.BaseAmountFc,
            .BaseAmountLc = source.BaseAmountLc,
            .CurrencyCode = If(String.IsNullOrWhiteSpace(source.CurrencyCode), CurrencyCode, source.CurrencyCode),
            .CurrencyRate = If(source.CurrencyRate <= 0D, CurrencyRate, source.CurrencyRate),
            .AllocationMethod = source.AllocationMethod,
            .PostingAccRef = source.PostingAccRef,
            .ContraAccRef = source.ContraAccRef,
            .Narration = source.Narration,
            .Status = source.Status
        }
    End Function

    Private Sub ApplyReadOnlyMode()
        ' btnCancel is left enabled, so a read-only form can still be dismissed.
        dgvAdjustments.ReadOnly = ReadOnlyMode
        btnAdd.Enabled = Not ReadOnlyMode
        btnRemove.Enabled = Not ReadOnlyMode
        btnOk.Enabled = Not ReadOnlyMode
        RefreshSummary()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            ' New rows start as DRAFT and take the document side, type, reference and currency
            ' from the form. The side is upper-cased here.
            Dim adj As New DocumentAdjustment With {
                .DocSide = DocSide.ToUpperInvariant(),
                .DocType = DocType,
                .DocRef = DocRef,
                .CurrencyCode = CurrencyCode,
                .CurrencyRate = If(CurrencyRate <= 0D, 1D, CurrencyRate),
                .Status = "DRAFT"
            }
            ' Defaults to the first loaded type. With no types the code stays blank, and
            ' ValidateRows will block Apply until a type is chosen.
            If adjustmentTypes IsNot Nothing AndAlso adjustmentTypes.Count > 0 Then
                adj.AdjustmentTypeCode = adjustmentTypes(0).AdjustmentTypeCode
                ApplyTypeDefaults(adj)
            End If
            NormalizeAdjustmentCalculation(adj)
            adjustmentRows.Add(adj)
            ' The new row is the last one in the bound list, and sorting is off, so it is also the
            ' last grid row.
            SelectAdjustmentRow(adjustmentRows.Count - 1)
            RefreshSummary()
        Catch ex As Exception
            Code.MsgBox(UiText("Add adjustment failed: ", "تعذرت إضافة التعديل: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Try
            ' Items are collected first because removing from the bound list while walking
            ' SelectedRows would change that collection mid-loop. The Contains check skips
            ' duplicates.
            Dim toRemove As New List(Of DocumentAdjustment)
            If dgvAdjustments.SelectedRows IsNot Nothing AndAlso dgvAdjustments.SelectedRows.Count > 0 Then
                For Each row As DataGridViewRow In dgvAdjustments.SelectedRows
                    Dim item As DocumentAdjustment = TryCast(row.DataBoundItem, DocumentAdjustment)
                    If item IsNot Nothing AndAlso Not toRemove.Contains(item) Then toRemove.Add(item)
                Next
            ElseIf dgvAdjustments.CurrentRow IsNot Nothing Then
                Dim item As DocumentAdjustment = TryCast(dgvAdjustments.CurrentRow.DataBoundItem, DocumentAdjustment)
                If item IsNot Nothing Then toRemove.Add(item)
            End If

            If toRemove.Count = 0 Then Return
            For Each item In toRemove
                adjustmentRows.Remove(item)
            Next
            RefreshSummary()
        Catch ex As Exception
            Code.MsgBox(UiText("Remove adjustment failed: ", "تعذر حذف التعديل: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            ' Commits any in-progress cell edit so validation and the returned list see the typed
            ' value.
            dgvAdjustments.EndEdit()
            If Not ValidateRows() Then Return
            ' Returns clones, so the caller's list shares no objects with the grid. ValidateRows
            ' has already filled defaults and normalized each row.
            Adjustments = adjustmentRows.Select(Function(a) CloneAdjustment(a)).ToList()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Code.MsgBox(UiText("Apply adjustments failed: ", "تعذر تطبيق التعديلات: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first failing row and shows one message. It also changes rows along the way by
    ''' applying type defaults and normalizing them.
    ''' </summary>
    Private Function ValidateRows() As Boolean
        For Each adj In adjustmentRows
            If adj Is Nothing Then Continue For
            NormalizeAdjustmentCalculation(adj)
            If String.IsNullOrWhiteSpace(adj.AdjustmentTypeCode) Then
                Code.MsgBox(UiText("Adjustment type is required.", "نوع التعديل مطلوب."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If
            ' Defaults can set CalcMode on a row that had none, so the row is normalized again
            ' before its values are checked.
            ApplyTypeDefaults(adj)
            NormalizeAdjustmentCalculation(adj)
            ' Normalization has already made the active amount or percent non-negative.
            ' TaxAmountLc is not touched by it, so a negative tax still reaches this check.
            If adj.AmountLc < 0D OrElse adj.TaxAmountLc < 0D OrElse adj.PercentValue < 0D Then
                Code.MsgBox(UiText("Adjustment amount, tax, and percent must be zero or positive. Use Sign for negative effects.", "يجب أن يكون مبلغ التعديل والضريبة والنسبة صفرًا أو قيمة موجبة. استخدم الإشارة للتأثيرات السالبة."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If
            If adj.CalcMode = "PERCENT" AndAlso adj.PercentValue > 100D Then
                Code.MsgBox(UiText("Percent adjustment cannot be more than 100.", "لا يمكن أن تزيد نسبة التعديل عن 100."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If
            ' EnsurePercentBaseAmount leaves the base at zero when no document amount was passed
            ' in, no base was saved, and no amount is left to back-calculate from. Such a percent
            ' row cannot be priced.
            If adj.CalcMode = "PERCENT" AndAlso adj.PercentValue > 0D AndAlso adj.BaseAmountLc <= 0D Then
                Code.MsgBox(UiText("Percent adjustment requires a document amount greater than zero.", "يتطلب تعديل النسبة أن يكون مبلغ المستند أكبر من صفر."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If
            If IsSalesCreditOrDebitNote() AndAlso IsSettlementOnlyAdjustmentType(adj.AdjustmentTypeCode) AndAlso adj.ProcessingKind <> "SETTLEMENT_ADJUSTMENT" Then
                Code.MsgBox(UiText("Retention, withholding tax, advance payment, and security deposit must use settlement processing on credit/debit notes.", "يجب معالجة الاحتجاز والضريبة المستقطعة والدفعة المقدمة والتأمين كتسوية فقط في الإشعارات الدائنة أو المدينة."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If
            If adj.ProcessingKind = "LANDED_COST" Then
                If Not String.Equals(DocSide, "PURCHASE", StringComparison.OrdinalIgnoreCase) OrElse IsSalesCreditOrDebitNote() Then
                    Code.MsgBox(UiText("Landed cost is allowed for purchase documents only and cannot be used on credit/debit notes.", "تكلفة الوصول مسموحة لمستندات الشراء فقط ولا يمكن استخدامها في الإشعارات الدائنة أو المدينة."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If
                ' A type code missing from the loaded list skips this check.
                Dim type As DocumentAdjustmentType = FindType(adj.AdjustmentTypeCode)
                If type IsNot Nothing AndAlso Not type.AllowLandedCost Then
                    Code.MsgBox(adj.AdjustmentTypeCode & UiText(" cannot be used as landed cost.", " لا يمكن استخدامه كتكلفة وصول."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Private Sub ApplyTypeDefaults(adj As DocumentAdjustment)
        ' Fills only blank fields, with EffectSign 0 counting as blank, so values already on the
        ' row survive. CellValueChanged clears these fields first when the type changes.
        Dim type As DocumentAdjustmentType = FindType(adj.AdjustmentTypeCode)
        If type Is Nothing Then Return
        If String.IsNullOrWhiteSpace(adj.ProcessingKind) Then adj.ProcessingKind = type.DefaultProcessingKind
        If adj.EffectSign = 0 Then adj.EffectSign = type.DefaultEffectSign
        If String.IsNullOrWhiteSpace(adj.CalcMode) Then adj.CalcMode = type.DefaultCalcMode
        If String.IsNullOrWhiteSpace(adj.AllocationMethod) Then adj.AllocationMethod = type.DefaultAllocationMethod
        If String.IsNullOrWhiteSpace(adj.PostingAccRef) Then adj.PostingAccRef = type.PostingAccRef
        If String.IsNullOrWhiteSpace(adj.ContraAccRef) Then adj.ContraAccRef = type.ContraAccRef
        If String.IsNullOrWhiteSpace(adj.CurrencyCode) Then adj.CurrencyCode = CurrencyCode
        ' Uses CurrencyRate, or 1 when that is zero or less.
        If adj.CurrencyRate <= 0D Then adj.CurrencyRate = If(CurrencyRate <= 0D, 1D, CurrencyRate)
    End Sub

    ''' <summary>
    ''' Decides whether a row is AMOUNT or PERCENT, then clears the other side. A percent edit wins
    ''' first, then an amount edit, then the stored mode, and otherwise the mode is inferred. For
    ''' example, typing 250 into AmountLc on a PERCENT row makes it AMOUNT and zeroes its percent
    ''' and bases.
    ''' </summary>
    Private Sub NormalizeAdjustmentCalculation(adj As DocumentAdjustment, Optional changedColumnName As String = Nothing)
        If adj Is Nothing Then Return

        Dim column As String = If(changedColumnName, String.Empty)
        Dim amountChanged As Boolean = String.Equals(column, "AmountLc", StringComparison.OrdinalIgnoreCase) _
                                       OrElse String.Equals(column, "AmountFc", StringComparison.OrdinalIgnoreCase)
        Dim percentChanged As Boolean = String.Equals(column, "PercentValue", StringComparison.OrdinalIgnoreCase)
        Dim modeChanged As Boolean = String.Equals(column, "CalcMode", StringComparison.OrdinalIgnoreCase)
        ' Trimmed and upper-cased, so "percent " is read as PERCENT. A blank or unknown mode falls
        ' through to inference.
        Dim mode As String = If(adj.CalcMode, String.Empty).Trim().ToUpperInvariant()

        ' If the user types a fixed amount, store it as an amount adjustment.
        ' This avoids leaving stale hidden percentage values in the record.
        If percentChanged AndAlso adj.PercentValue > 0D Then mode = "PERCENT"
        If amountChanged AndAlso (adj.AmountLc > 0D OrElse adj.AmountFc > 0D) Then mode = "AMOUNT"
        If mode <> "PERCENT" AndAlso mode <> "AMOUNT" Then
            ' Example: no column changed, CalcMode blank, PercentValue 2, so the row becomes
            ' PERCENT. Had AmountLc just been edited to 0, it would become AMOUNT instead.
            mode = If(adj.PercentValue > 0D AndAlso Not amountChanged, "PERCENT", "AMOUNT")
        End If

        If mode = "PERCENT" Then
            adj.CalcMode = "PERCENT"
            adj.PercentValue = Math.Abs(adj.PercentValue)
            ' The base is worked out before the amounts are zeroed, because
            ' EnsurePercentBaseAmount may back-calculate it from those amounts.
            If adj.PercentValue > 0D Then EnsurePercentBaseAmount(adj)
            adj.AmountLc = 0D
            adj.AmountFc = 0D
        Else
            adj.CalcMode = "AMOUNT"
            adj.AmountLc = Math.Abs(adj.AmountLc)
            adj.AmountFc = Math.Abs(adj.AmountFc)
            ' Percent and base values are kept only when nothing relevant was edited and both
            ' amounts are zero. Example: switching CalcMode to AMOUNT with AmountLc 0 still clears
            ' PercentValue.
            If amountChanged OrElse modeChanged OrElse adj.AmountLc > 0D OrElse adj.AmountFc > 0D Then
                adj.PercentValue = 0D
                adj.BaseAmountLc = 0D
                adj.BaseAmountFc = 0D
            End If
        End If
    End Sub

    Private Sub EnsurePercentBaseAmount(adj As DocumentAdjustment)
        If adj Is Nothing Then Return

        ' Order of sources: the document amount passed in, then the base saved on the row, then a
        ' value back-calculated from the row's amount and percent. Once a row has been normalized
        ' into PERCENT mode its amounts are zero, so later calls depend on the first two sources.
        Dim baseLc As Decimal = Math.Abs(AdjustmentBaseAmountLc)
        Dim baseFc As Decimal = Math.Abs(AdjustmentBaseAmountFc)
        Dim rate As Decimal = If(CurrencyRate <= 0D, 1D, CurrencyRate)

        ' A percent adjustment is calculated against the document amount
        ' passed in by the calling screen. If it was not passed, fall back
        ' to an existing saved base and finally back-calculate from the saved
        ' amount and percentage.
        If baseLc <= 0D Then baseLc = Math.Abs(adj.BaseAmountLc)
        If baseFc <= 0D Then baseFc = Math.Abs(adj.BaseAmountFc)

        If baseLc <= 0D AndAlso adj.AmountLc > 0D AndAlso adj.PercentValue > 0D Then
            ' Example: AmountLc 50 at PercentValue 5 gives a base of 50 × 100 / 5 = 1000.000,
            ' rounded to three places.
            baseLc = Math.Round(Math.Abs(adj.AmountLc) * 100D / adj.PercentValue, 3, MidpointRounding.AwayFromZero)
        End If
        If baseFc <= 0D AndAlso adj.AmountFc > 0D AndAlso adj.PercentValue > 0D Then
            baseFc = Math.Round(Math.Abs(adj.AmountFc) * 100D / adj.PercentValue, 3, MidpointRounding.AwayFromZero)
        End If

        ' Converts whichever base is still missing from the other. The rate is local per foreign
        ' unit: a local base of 1000 at rate 3.75 gives a foreign base of 266.667.
        If baseFc <= 0D AndAlso baseLc > 0D Then baseFc = Math.Round(baseLc / rate, 3, MidpointRounding.AwayFromZero)
        If baseLc <= 0D AndAlso baseFc > 0D Then baseLc = Math.Round(baseFc * rate, 3, MidpointRounding.AwayFromZero)

        adj.BaseAmountLc = baseLc
        adj.BaseAmountFc = baseFc
    End Sub

    Private Function FindType(typeCode As String) As DocumentAdjustmentType
        If adjustmentTypes Is Nothing Then Return Nothing
        ' Case-insensitive match on the code. Returns Nothing for an unknown or blank code, and
        ' ApplyTypeDefaults then leaves the row unchanged.
        Return adjustmentTypes.FirstOrDefault(Function(t) String.Equals(t.AdjustmentTypeCode, typeCode, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Sub dgvAdjustments_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAdjustments.CellValueChanged
        ' Header cells give a negative row index and are ignored, as are changes raised during
        ' Load or by this handler itself.
        If loading OrElse normalizingGridEdit OrElse e.RowIndex < 0 Then Return
        Try
            Dim adj As DocumentAdjustment = TryCast(dgvAdjustments.Rows(e.RowIndex).DataBoundItem, DocumentAdjustment)
            If adj Is Nothing Then Return
            Dim colName As String = dgvAdjustments.Columns(e.ColumnIndex).Name
            normalizingGridEdit = True
            If colName = "AdjustmentTypeCode" Then
                ' Clearing these fields lets ApplyTypeDefaults, which fills only blanks, replace
                ' the previous type's settings with the new type's.
                adj.ProcessingKind = ""
                adj.EffectSign = 0
                adj.CalcMode = ""
                adj.AllocationMethod = ""
                adj.PostingAccRef = ""
                adj.ContraAccRef = ""
                ApplyTypeDefaults(adj)
            End If
            ' Only these columns affect the calculation mode. The column name is passed on so
            ' NormalizeAdjustmentCalculation knows which value the user just typed.
            If colName = "AdjustmentTypeCode" OrElse colName = "CalcMode" OrElse colName = "PercentValue" OrElse colName = "AmountLc" OrElse colName = "AmountFc" Then
                NormalizeAdjustmentCalculation(adj, colName)
                dgvAdjustments.InvalidateRow(e.RowIndex)
            End If
            ' Normalization can change other cells of the row, so the grid is repainted before the
            ' totals are refreshed.
            dgvAdjustments.Refresh()
            RefreshSummary()
        Catch
        Finally
            normalizingGridEdit = False
        End Try
    End Sub

    Private Sub dgvAdjustments_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvAdjustments.CurrentCellDirtyStateChanged
        ' Commits combo and cell changes as soon as they become dirty, so CellValueChanged fires
        ' without the user leaving the cell.
        If dgvAdjustments.IsCurrentCellDirty Then
            dgvAdjustments.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvAdjustments_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvAdjustments.DataError
        ' Conversion and formatting errors, such as text typed into a Decimal column, are handled
        ' here instead of raising an exception.
        e.ThrowException = False
    End Sub

    Private Sub dgvAdjustments_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvAdjustments.DataBindingComplete
        ' Runs the layout again after every rebind so row heights and the column policy also apply
        ' to newly bound rows.
        ApplyResponsiveLayout()
    End Sub

    Private Sub frm_document_adjustments_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ApplyResponsiveLayout()
    End Sub

    Private Sub RefreshSummary()
        ' Every row is normalized first, so the totals always follow the same AMOUNT/PERCENT rules
        ' that Apply will enforce.
        For Each adj In adjustmentRows
            NormalizeAdjustmentCalculation(adj)
        Next
        Dim s As DocumentAdjustmentSummary = DocumentAdjustmentService.CalculateSummary(adjustmentRows)
        ' All three totals are in local currency and shown with three decimals.
        lblDocumentImpact.Text = UiText("Document", "المستند") & ": " & s.DocumentTotalImpactLc.ToString("N3")
        lblSettlementImpact.Text = UiText("Settlement", "التسوية") & ": " & s.SettlementAmountLc.ToString("N3")
        lblLandedCostImpact.Text = UiText("Landed cost", "تكلفة الوصول") & ": " & s.LandedCostAmountLc.ToString("N3")
        If adjustmentRows.Count = 0 Then
            lblStatus.Text = If(ReadOnlyMode, UiText("Read only - no adjustments", "للقراءة فقط - لا توجد تعديلات"), UiText("No adjustments", "لا توجد تعديلات"))
        Else
            lblStatus.Text = UiText("Rows", "الصفوف") & ": " & adjustmentRows.Count.ToString()
            If ReadOnlyMode Then lblStatus.Text &= " | " & UiText("Read only", "للقراءة فقط")
        End If
    End Sub

    Private Sub SelectAdjustmentRow(rowIndex As Integer)
        Try
            ' An index outside the grid is ignored, and any failure while selecting or scrolling
            ' is discarded.
            If rowIndex < 0 OrElse rowIndex >= dgvAdjustments.Rows.Count Then Return
            dgvAdjustments.ClearSelection()
            dgvAdjustments.Rows(rowIndex).Selected = True
            ' Puts the caret on the visible, frozen type column so a new row's type can be chosen
            ' at once.
            dgvAdjustments.CurrentCell = dgvAdjustments.Rows(rowIndex).Cells("AdjustmentTypeCode")
            dgvAdjustments.FirstDisplayedScrollingRowIndex = rowIndex
        Catch
        End Try
    End Sub

    Private Function IsArabicUi() As Boolean
        Try
            ' Falls back to English when the language setting cannot be read.
            Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic
        Catch
            Return False
        End Try
    End Function

    Private Function IsSalesCreditOrDebitNote() As Boolean
        ' True only for SALES documents of type CN or DN, ignoring case.
        Return String.Equals(DocSide, "SALES", StringComparison.OrdinalIgnoreCase) _
            AndAlso (String.Equals(DocType, "CN", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(DocType, "DN", StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function IsSettlementOnlyAdjustmentType(typeCode As String) As Boolean
        ' A Nothing code is treated as empty. Codes are trimmed and upper-cased before the match.
        Select Case (If(typeCode, "")).Trim().ToUpperInvariant()
            Case "RETENTION", "WITHHOLDING_TAX", "ADVANCE_PAYMENT", "SECURITY_DEPOSIT"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function UiText(englishText As String, arabicText As String) As String
        ' The language is checked on each call, so text built later follows the current setting.
        Return If(IsArabicUi(), arabicText, englishText)
    End Function
End Class
