' Provides a bilingual Windows Forms screen for listing, adding, editing and deactivating document
' adjustment types. On load it fills the fixed combo choices, builds the grid columns, applies
' captions, reads every type from the database and opens a blank record. Selecting a grid row
' copies that type into the editor. Save copies the editor back into a record, validates it,
' writes it inside a transaction, reloads the list and reselects the saved code. The shared
' `loading` flag stops event handlers from reacting to changes the code itself makes, and
' `isNewRecord` decides whether the code box is editable and whether deactivation is allowed.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports LanriDex

Public Class frm_document_adjustment_master

    ''' <summary>
    ''' Holds the list shown in the grid. LoadAdjustmentTypes replaces it on every reload, and
    ''' GetNextSortOrder reads it to suggest the next sort number.
    ''' </summary>
    Private adjustmentTypes As BindingList(Of DocumentAdjustmentType)
    ''' <summary>
    ''' Set while controls are filled by code, so that SelectionChanged and the processing-kind
    ''' handler do nothing. It is a plain flag, not a counter, so BindRecord always leaves it False
    ''' when it returns, even if its caller had set it.
    ''' </summary>
    Private loading As Boolean
    ''' <summary>
    ''' True while the editor holds an unsaved record. It keeps the code box editable and makes
    ''' DeactivateRecord refuse to run.
    ''' </summary>
    Private isNewRecord As Boolean = True

    Private Sub frm_document_adjustment_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The order of these steps matters. The list must be loaded before NewRecord so that
            ' GetNextSortOrder can see the existing sort numbers.
            loading = True
            ConfigureCombos()
            ConfigureGrid()
            ApplyCaptions()
            LoadAdjustmentTypes()
            NewRecord()
        Catch ex As Exception
            Code.MsgBox(UiText("Unable to open adjustment master: ", "تعذر فتح شاشة إعدادات التعديلات: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            loading = False
        End Try
    End Sub

    Private Sub ConfigureCombos()
        cmbProcessingKind.Items.Clear()
        ' These strings are compared literally in ValidateRecord and ApplyProcessingDefaults, so
        ' an entry renamed here must also be renamed there.
        cmbProcessingKind.Items.AddRange(New Object() {"DOCUMENT_ADJUSTMENT", "SETTLEMENT_ADJUSTMENT", "LANDED_COST"})

        cmbEffectSign.Items.Clear()
        ' The sign is stored as text in the combo and turned back into an integer by
        ' CollectRecord. Anything other than "-1" becomes 1.
        cmbEffectSign.Items.AddRange(New Object() {"1", "-1"})

        cmbCalcMode.Items.Clear()
        cmbCalcMode.Items.AddRange(New Object() {"AMOUNT", "PERCENT"})

        cmbTaxBehavior.Items.Clear()
        cmbTaxBehavior.Items.AddRange(New Object() {"NO_TAX_EFFECT", "BEFORE_TAX", "AFTER_TAX", "TAXABLE"})

        cmbAllocation.Items.Clear()
        ' The empty entry lets a type have no allocation method. ValidateRecord rejects that
        ' choice for LANDED_COST.
        cmbAllocation.Items.AddRange(New Object() {"", "VALUE", "QTY", "MANUAL"})
    End Sub

    Private Sub ConfigureGrid()
        ' The columns are defined by hand and bound through DataPropertyName, so only these four
        ' properties of each row appear in the grid.
        dgvTypes.AutoGenerateColumns = False
        dgvTypes.Columns.Clear()
        dgvTypes.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "AdjustmentTypeCode",
            .HeaderText = UiText("Code", "الكود"),
            .DataPropertyName = "AdjustmentTypeCode",
            .Width = 145,
            .ReadOnly = True
        })
        dgvTypes.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "DisplayNameEnAr",
            .HeaderText = UiText("Name", "الاسم"),
            .DataPropertyName = "DisplayNameEnAr",
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
            .ReadOnly = True
        })
        dgvTypes.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = "DefaultProcessingKind",
            .HeaderText = UiText("Processing", "المعالجة"),
            .DataPropertyName = "DefaultProcessingKind",
            .Width = 155,
            .ReadOnly = True
        })
        dgvTypes.Columns.Add(New DataGridViewCheckBoxColumn() With {
            .Name = "Active",
            .HeaderText = UiText("Active", "نشط"),
            .DataPropertyName = "Active",
            .Width = 65,
            .ReadOnly = True
        })
    End Sub

    Private Sub ApplyCaptions()
        Dim arabic As Boolean = Selected_language = LanriDex.LanriDex.Language.arabic
        ' Layout direction follows the same language test that UiText uses.
        Me.RightToLeft = If(arabic, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)

        Me.Text = UiText("Document Adjustments", "تعديلات المستند")
        lblTitle.Text = UiText("Document Adjustments", "تعديلات المستند")
        lblSubtitle.Text = UiText(
            "Maintain document, settlement, and landed-cost adjustment setup.",
            "إدارة إعدادات تعديلات المستند والتسوية والتكلفة الإضافية.")
        grpList.Text = UiText("Adjustment Types", "أنواع التعديلات")
        grpDetails.Text = UiText("Setup Details", "تفاصيل الإعداد")

        lblCode.Text = UiText("Code", "الكود")
        lblSort.Text = UiText("Sort", "الترتيب")
        lblNameEn.Text = UiText("English name", "الاسم الإنجليزي")
        lblNameAr.Text = UiText("Arabic name", "الاسم العربي")
        lblProcessingKind.Text = UiText("Processing", "المعالجة")
        lblEffectSign.Text = UiText("Sign", "الإشارة")
        lblCalcMode.Text = UiText("Mode", "الوضع")
        lblTaxBehavior.Text = UiText("Tax behavior", "تأثير الضريبة")
        lblAllocation.Text = UiText("Allocation", "التوزيع")
        lblPostingAccount.Text = UiText("Posting account", "حساب الترحيل")
        lblContraAccount.Text = UiText("Contra account", "الحساب المقابل")

        chkAffectsTaxBase.Text = UiText("Affects tax base", "يؤثر على أساس الضريبة")
        chkAffectsDocumentTotal.Text = UiText("Affects document total", "يؤثر على إجمالي المستند")
        chkAffectsNetDue.Text = UiText("Affects due amount", "يؤثر على المستحق")
        chkAffectsInventoryCost.Text = UiText("Affects inventory cost", "يؤثر على تكلفة المخزون")
        chkAllowLandedCost.Text = UiText("Allow landed cost", "يسمح بالتكلفة الإضافية")
        chkActive.Text = UiText("Active", "نشط")

        lblHint.Text = UiText(
            "Settlement-only types cannot be marked as landed cost. Deactivate instead of deleting used types.",
            "أنواع التسوية لا يمكن استخدامها كتكلفة إضافية. يتم إلغاء التفعيل بدل الحذف لحماية المستندات السابقة.")

        tsNew.Text = UiText("New", "جديد")
        tsSave.Text = UiText("Save", "حفظ")
        tsDeactivate.Text = UiText("Deactivate", "إلغاء التفعيل")
        tsRefresh.Text = UiText("Refresh", "تحديث")
        tsClose.Text = UiText("Close", "إغلاق")
    End Sub

    Private Sub LoadAdjustmentTypes()
        Dim rows As List(Of DocumentAdjustmentType)
        Using cn As SqlConnection = GetConnection(60)
            rows = DocumentAdjustmentService.LoadAllAdjustmentTypes(cn)
        End Using

        ' A Nothing result from the service is treated as an empty list, so the grid and
        ' GetNextSortOrder still have a list to work with.
        If rows Is Nothing Then
            rows = New List(Of DocumentAdjustmentType)()
        End If

        adjustmentTypes = New BindingList(Of DocumentAdjustmentType)(rows)
        dgvTypes.DataSource = adjustmentTypes
    End Sub

    Private Sub NewRecord()
        isNewRecord = True
        ' The defaults match the DOCUMENT_ADJUSTMENT branch of ApplyProcessingDefaults: it affects
        ' the document total and the amount due, but not inventory. SortOrder is one more than the
        ' highest existing sort number.
        BindRecord(New DocumentAdjustmentType() With {
            .AdjustmentTypeCode = "",
            .NameEn = "",
            .NameAr = "",
            .DefaultProcessingKind = "DOCUMENT_ADJUSTMENT",
            .DefaultEffectSign = 1,
            .DefaultCalcMode = "AMOUNT",
            .TaxBehavior = "NO_TAX_EFFECT",
            .AffectsTaxBase = False,
            .AffectsDocumentTotal = True,
            .AffectsNetDue = True,
            .AffectsInventoryCost = False,
            .AllowLandedCost = False,
            .DefaultAllocationMethod = "",
            .Active = True,
            .SortOrder = GetNextSortOrder()
        })
        txtCode.Focus()
    End Sub

    Private Sub BindRecord(typeInfo As DocumentAdjustmentType)
        loading = True
        Try
            ' Null fields become empty text, or the combo's first default, so that records with
            ' missing values can still be shown.
            txtCode.Text = If(typeInfo.AdjustmentTypeCode, String.Empty)
            ' The code can only be typed in for a new record. After that it is the key used by
            ' SelectRow and by deactivation.
            txtCode.ReadOnly = Not isNewRecord
            txtNameEn.Text = If(typeInfo.NameEn, String.Empty)
            txtNameAr.Text = If(typeInfo.NameAr, String.Empty)
            SetComboValue(cmbProcessingKind, If(typeInfo.DefaultProcessingKind, "DOCUMENT_ADJUSTMENT"))
            ' Any negative sign shows as "-1" and everything else, including 0, shows as "1". For
            ' example, a stored 0 is shown as 1 and is saved back as 1.
            SetComboValue(cmbEffectSign, If(typeInfo.DefaultEffectSign < 0, "-1", "1"))
            SetComboValue(cmbCalcMode, If(typeInfo.DefaultCalcMode, "AMOUNT"))
            SetComboValue(cmbTaxBehavior, If(typeInfo.TaxBehavior, "NO_TAX_EFFECT"))
            SetComboValue(cmbAllocation, If(typeInfo.DefaultAllocationMethod, String.Empty))
            txtPostingAccount.Text = If(typeInfo.PostingAccRef, String.Empty)
            txtContraAccount.Text = If(typeInfo.ContraAccRef, String.Empty)
            ' The stored sort number is clamped to the control's range, because setting
            ' NumericUpDown.Value outside Minimum to Maximum throws. A value above Maximum is
            ' shown as Maximum and would be saved that way.
            nudSort.Value = Math.Max(nudSort.Minimum, Math.Min(nudSort.Maximum, CDec(typeInfo.SortOrder)))
            chkAffectsTaxBase.Checked = typeInfo.AffectsTaxBase
            chkAffectsDocumentTotal.Checked = typeInfo.AffectsDocumentTotal
            chkAffectsNetDue.Checked = typeInfo.AffectsNetDue
            chkAffectsInventoryCost.Checked = typeInfo.AffectsInventoryCost
            chkAllowLandedCost.Checked = typeInfo.AllowLandedCost
            chkActive.Checked = typeInfo.Active
        Finally
            loading = False
        End Try
    End Sub

    Private Function CollectRecord() As DocumentAdjustmentType
        ' Only the exact text "-1" gives a negative sign. A blank or unrecognised combo text gives
        ' 1.
        Dim sign As Integer = 1
        If ComboText(cmbEffectSign) = "-1" Then sign = -1

        Return New DocumentAdjustmentType With {
            .AdjustmentTypeCode = txtCode.Text.Trim().ToUpperInvariant(),
            .NameEn = txtNameEn.Text.Trim(),
            .NameAr = txtNameAr.Text.Trim(),
            .DefaultProcessingKind = ComboText(cmbProcessingKind),
            .DefaultEffectSign = sign,
            .DefaultCalcMode = ComboText(cmbCalcMode),
            .TaxBehavior = ComboText(cmbTaxBehavior),
            .AffectsTaxBase = chkAffectsTaxBase.Checked,
            .AffectsDocumentTotal = chkAffectsDocumentTotal.Checked,
            .AffectsNetDue = chkAffectsNetDue.Checked,
            .AffectsInventoryCost = chkAffectsInventoryCost.Checked,
            .AllowLandedCost = chkAllowLandedCost.Checked,
            .DefaultAllocationMethod = ComboText(cmbAllocation),
            .PostingAccRef = txtPostingAccount.Text.Trim(),
            .ContraAccRef = txtContraAccount.Text.Trim(),
            .Active = chkActive.Checked,
            .SortOrder = CInt(nudSort.Value)
        }
    End Function

    ''' <summary>
    ''' The checks run in order and stop at the first failure. Each failure shows one message and,
    ''' for most checks, moves focus to the field involved.
    ''' </summary>
    Private Function ValidateRecord(typeInfo As DocumentAdjustmentType) As Boolean
        If String.IsNullOrWhiteSpace(typeInfo.AdjustmentTypeCode) Then
            ShowValidation(UiText("Adjustment code is required.", "كود التعديل مطلوب."))
            txtCode.Focus()
            Return False
        End If

        ' Only A–Z, digits and underscore are allowed after upper-casing. For example, "late fee"
        ' becomes "LATE FEE", which fails because of the space.
        If Not Regex.IsMatch(typeInfo.AdjustmentTypeCode, "^[A-Z0-9_]+$") Then
            ShowValidation(UiText(
                "Code can contain capital letters, numbers, and underscore only.",
                "الكود يسمح بالحروف الإنجليزية الكبيرة والأرقام والشرطة السفلية فقط."))
            txtCode.Focus()
            Return False
        End If

        If String.IsNullOrWhiteSpace(typeInfo.NameEn) Then
            ShowValidation(UiText("English name is required.", "الاسم الإنجليزي مطلوب."))
            txtNameEn.Focus()
            Return False
        End If

        If typeInfo.DefaultEffectSign <> -1 AndAlso typeInfo.DefaultEffectSign <> 1 Then
            ShowValidation(UiText("Sign must be 1 or -1.", "الإشارة يجب أن تكون 1 أو -1."))
            cmbEffectSign.Focus()
            Return False
        End If

        ' The four fixed settlement codes are rejected whatever processing kind is chosen. For
        ' example, RETENTION set to DOCUMENT_ADJUSTMENT with inventory cost ticked fails here,
        ' before the settlement-kind rule below is checked.
        If IsSettlementOnlyCode(typeInfo.AdjustmentTypeCode) AndAlso
                (typeInfo.AllowLandedCost OrElse typeInfo.AffectsInventoryCost OrElse typeInfo.DefaultProcessingKind = "LANDED_COST") Then
            ShowValidation(UiText(
                "Retention, withholding tax, advance payment, and security deposit cannot be landed cost.",
                "الاحتجاز والضريبة المستقطعة والدفعة المقدمة والتأمين لا يمكن استخدامها كتكلفة إضافية."))
            Return False
        End If

        If typeInfo.DefaultProcessingKind = "SETTLEMENT_ADJUSTMENT" AndAlso (typeInfo.AllowLandedCost OrElse typeInfo.AffectsInventoryCost) Then
            ShowValidation(UiText(
                "Settlement adjustments cannot affect landed cost or inventory cost.",
                "تعديلات التسوية لا يمكن أن تؤثر على التكلفة الإضافية أو تكلفة المخزون."))
            Return False
        End If

        ' A landed-cost type needs both the landed-cost flag and an allocation method. The
        ' defaults from ApplyProcessingDefaults (flag ticked, VALUE allocation) pass both checks.
        If typeInfo.DefaultProcessingKind = "LANDED_COST" Then
            If Not typeInfo.AllowLandedCost Then
                ShowValidation(UiText(
                    "Landed cost processing requires Allow landed cost.",
                    "معالجة التكلفة الإضافية تتطلب تفعيل السماح بالتكلفة الإضافية."))
                chkAllowLandedCost.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(typeInfo.DefaultAllocationMethod) Then
                ShowValidation(UiText(
                    "Landed cost requires an allocation method.",
                    "التكلفة الإضافية تتطلب طريقة توزيع."))
                cmbAllocation.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub SaveRecord()
        Dim record As DocumentAdjustmentType = CollectRecord()
        If Not ValidateRecord(record) Then Return

        Try
            ' Because Visual Basic names are not case-sensitive, this local `code` hides the
            ' `Code` module. That is why the message calls below use the full `PrisaVex.Code`
            ' name.
            Dim code As String
            Using cn As SqlConnection = GetConnection(60)
                ' If the service throws, the transaction is disposed without Commit and so is
                ' rolled back. The Catch then reports the error.
                Using tr As SqlTransaction = cn.BeginTransaction()
                    DocumentAdjustmentService.SaveAdjustmentType(cn, tr, record, usr_id, role)
                    tr.Commit()
                End Using
            End Using
            ' The code is taken from the collected record because reloading replaces the bound
            ' list. The saved row can only be found again by its code.
            code = record.AdjustmentTypeCode
            LoadAdjustmentTypes()
            ' SelectRow binds the saved record and clears isNewRecord, so a newly created code
            ' becomes read-only after saving.
            SelectRow(code)
            PrisaVex.Code.MsgBox(UiText("Adjustment type saved.", "تم حفظ نوع التعديل."), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            PrisaVex.Code.MsgBox(UiText("Save failed: ", "فشل الحفظ: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DeactivateRecord()
        Dim code As String = txtCode.Text.Trim().ToUpperInvariant()
        ' The code must be non-empty and must belong to a record loaded from the list. A code
        ' typed into a new, unsaved record is refused.
        If isNewRecord OrElse code = "" Then
            ShowValidation(UiText("Select an existing adjustment type first.", "اختر نوع تعديل موجود أولاً."))
            Return
        End If

        Dim answer As DialogResult = MessageBox.Show(
            UiText("Deactivate this adjustment type?", "هل تريد إلغاء تفعيل نوع التعديل؟"),
            UiText("Confirm", "تأكيد"),
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Exclamation)
        ' Any answer other than Yes, including closing the dialog, cancels without touching the
        ' database.
        If answer <> DialogResult.Yes Then Return

        Try
            Using cn As SqlConnection = GetConnection(60)
                Using tr As SqlTransaction = cn.BeginTransaction()
                    DocumentAdjustmentService.DeactivateAdjustmentType(cn, tr, code, usr_id, role)
                    tr.Commit()
                End Using
            End Using
            ' The list is reloaded and the same code reselected, so the editor shows the row as it
            ' now is in the database.
            LoadAdjustmentTypes()
            SelectRow(code)
            PrisaVex.Code.MsgBox(UiText("Adjustment type deactivated.", "تم إلغاء تفعيل نوع التعديل."), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            PrisaVex.Code.MsgBox(UiText("Deactivate failed: ", "فشل إلغاء التفعيل: ") & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub dgvTypes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTypes.SelectionChanged
        ' This skips selection changes made while controls are filled by code, and the case where
        ' the grid has no current row.
        If loading OrElse dgvTypes.CurrentRow Is Nothing Then Return
        Dim typeInfo As DocumentAdjustmentType = TryCast(dgvTypes.CurrentRow.DataBoundItem, DocumentAdjustmentType)
        If typeInfo Is Nothing Then Return
        ' A row picked from the grid is always an existing record, so its code is locked.
        isNewRecord = False
        BindRecord(typeInfo)
    End Sub

    Private Sub cmbProcessingKind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProcessingKind.SelectedIndexChanged
        ' Without this guard, BindRecord setting the processing combo would apply defaults over
        ' the flags just loaded for an existing record.
        If loading Then Return
        ApplyProcessingDefaults()
    End Sub

    Private Sub tsNew_Click(sender As Object, e As EventArgs) Handles tsNew.Click
        NewRecord()
    End Sub

    Private Sub tsSave_Click(sender As Object, e As EventArgs) Handles tsSave.Click
        SaveRecord()
    End Sub

    Private Sub tsDeactivate_Click(sender As Object, e As EventArgs) Handles tsDeactivate.Click
        DeactivateRecord()
    End Sub

    Private Sub tsRefresh_Click(sender As Object, e As EventArgs) Handles tsRefresh.Click
        Dim code As String = txtCode.Text.Trim().ToUpperInvariant()
        LoadAdjustmentTypes()
        If code <> "" Then SelectRow(code)
    End Sub

    Private Sub tsClose_Click(sender As Object, e As EventArgs) Handles tsClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This only presets the controls and does not validate them. Each branch's presets pass
    ''' ValidateRecord's kind rules. The final branch leaves the tax base, landed-cost flag, tax
    ''' behavior and allocation as they were.
    ''' </summary>
    Private Sub ApplyProcessingDefaults()
        Dim processingKind As String = ComboText(cmbProcessingKind)

        If processingKind = "SETTLEMENT_ADJUSTMENT" Then
            chkAffectsTaxBase.Checked = False
            chkAffectsDocumentTotal.Checked = False
            chkAffectsNetDue.Checked = True
            chkAffectsInventoryCost.Checked = False
            chkAllowLandedCost.Checked = False
            SetComboValue(cmbTaxBehavior, "NO_TAX_EFFECT")
            SetComboValue(cmbAllocation, "")
        ElseIf processingKind = "LANDED_COST" Then
            chkAffectsTaxBase.Checked = False
            chkAffectsDocumentTotal.Checked = False
            chkAffectsNetDue.Checked = False
            chkAffectsInventoryCost.Checked = True
            chkAllowLandedCost.Checked = True
            ' This LANDED_COST branch does not change tax behavior. Whatever value was selected
            ' before is kept.
            SetComboValue(cmbAllocation, "VALUE")
        Else
            chkAffectsDocumentTotal.Checked = True
            chkAffectsNetDue.Checked = True
            chkAffectsInventoryCost.Checked = False
        End If
    End Sub

    Private Sub SelectRow(adjustmentTypeCode As String)
        If String.IsNullOrWhiteSpace(adjustmentTypeCode) Then Return

        ' The flag is raised so that changing CurrentCell does not also bind through
        ' SelectionChanged. BindRecord then binds the matched row directly.
        loading = True
        Try
            For Each row As DataGridViewRow In dgvTypes.Rows
                Dim typeInfo As DocumentAdjustmentType = TryCast(row.DataBoundItem, DocumentAdjustmentType)
                If typeInfo IsNot Nothing AndAlso
                        String.Equals(typeInfo.AdjustmentTypeCode, adjustmentTypeCode, StringComparison.OrdinalIgnoreCase) Then
                    row.Selected = True
                    dgvTypes.CurrentCell = row.Cells(0)
                    isNewRecord = False
                    BindRecord(typeInfo)
                    Exit For
                End If
            Next
        Finally
            loading = False
        End Try
    End Sub

    ''' <summary>
    ''' This returns one more than the highest sort number in the list, or 1 if there is no list or
    ''' it is empty. For example, sort numbers 10, 20 and 5 give 21.
    ''' </summary>
    Private Function GetNextSortOrder() As Integer
        Dim maxSort As Integer = 0
        If adjustmentTypes IsNot Nothing Then
            For Each row As DocumentAdjustmentType In adjustmentTypes
                If row IsNot Nothing AndAlso row.SortOrder > maxSort Then
                    maxSort = row.SortOrder
                End If
            Next
        End If
        Return maxSort + 1
    End Function

    ''' <summary>
    ''' This falls back to typed text when no item is selected. Both paths are trimmed and
    ''' upper-cased, so comparisons elsewhere can use the exact upper-case constants.
    ''' </summary>
    Private Function ComboText(combo As ComboBox) As String
        If combo.SelectedItem Is Nothing Then
            Return (combo.Text & "").Trim().ToUpperInvariant()
        End If
        Return combo.SelectedItem.ToString().Trim().ToUpperInvariant()
    End Function

    Private Sub SetComboValue(combo As ComboBox, value As String)
        ' Nothing becomes an empty string. That empty string matches the blank allocation item, so
        ' a missing allocation method selects it.
        Dim desired As String = (value & "").Trim().ToUpperInvariant()
        For Each item As Object In combo.Items
            If String.Equals(item.ToString(), desired, StringComparison.OrdinalIgnoreCase) Then
                combo.SelectedItem = item
                Return
            End If
        Next
        ' When no item matches, the value is written as free text. ComboText reads this text back
        ' when nothing is selected.
        combo.Text = desired
    End Sub

    Private Function IsSettlementOnlyCode(code As String) As Boolean
        ' The code is normalised the same way CollectRecord does it, so " retention" is treated
        ' the same as RETENTION.
        Dim clean As String = (code & "").Trim().ToUpperInvariant()
        Return clean = "RETENTION" OrElse clean = "WITHHOLDING_TAX" OrElse clean = "ADVANCE_PAYMENT" OrElse clean = "SECURITY_DEPOSIT"
    End Function

    Private Function UiText(en As String, ar As String) As String
        ' Arabic text is returned only for the Arabic language setting. Any other setting gets the
        ' English text.
        Return If(Selected_language = LanriDex.LanriDex.Language.arabic, ar, en)
    End Function

    Private Sub ShowValidation(message As String)
        ' All validation messages share this exclamation-style, OK-only box, unlike the
        ' information and critical boxes used for save results.
        Code.MsgBox(message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

End Class
