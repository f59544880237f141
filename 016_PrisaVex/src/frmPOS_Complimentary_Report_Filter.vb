' Runs a modal dialog that collects the criteria for the POS complimentary report. A caller can
' set Filters before showing it. OnLoad fills in defaults, translates the labels, binds the reason
' list and then copies Filters into the controls. The quick buttons and lookup dialogs only edit
' the controls. Apply validates the controls, builds a new filter object into Filters and closes
' with OK. Cancel leaves Filters as it was on load. Reasons must be bound before the filters are
' copied, because reason selection does nothing while the combo has no data source.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Windows.Forms
Imports MaxBootstrapWinFormsControls

Public Class frmPOS_Complimentary_Report_Filter

    ''' <summary>
    ''' Serves as both input and result. On Apply it is replaced by a new object built from the
    ''' controls, so a caller should read it again after the dialog returns OK.
    ''' </summary>
    Public Property Filters As PosComplimentaryReportFilters

    ''' <summary>
    ''' The double-click handlers on the five text boxes reuse the lookup button handlers, so either
    ''' gesture opens the same picker. Setting DialogResult on Cancel is enough to close a modal
    ''' form.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.ConfigureRuntimeUi()
        AddHandler Me.btnApply.Click, AddressOf Me.btnApply_Click
        AddHandler Me.btnCancel.Click, Sub() Me.DialogResult = DialogResult.Cancel
        AddHandler Me.btnClearFilters.Click, AddressOf Me.btnClearFilters_Click
        AddHandler Me.btnToday.Click, AddressOf Me.btnToday_Click
        AddHandler Me.btnThisWeek.Click, AddressOf Me.btnThisWeek_Click
        AddHandler Me.btnCurrentPos.Click, AddressOf Me.btnCurrentPos_Click
        AddHandler Me.btnCurrentShift.Click, AddressOf Me.btnCurrentShift_Click
        AddHandler Me.btnLookupPos.Click, AddressOf Me.btnLookupPos_Click
        AddHandler Me.btnLookupShift.Click, AddressOf Me.btnLookupShift_Click
        AddHandler Me.btnLookupCashier.Click, AddressOf Me.btnLookupCashier_Click
        AddHandler Me.btnLookupCustomer.Click, AddressOf Me.btnLookupCustomer_Click
        AddHandler Me.btnLookupItem.Click, AddressOf Me.btnLookupItem_Click
        AddHandler Me._txtPos.TextBoxControl.DoubleClick, AddressOf Me.btnLookupPos_Click
        AddHandler Me._txtShift.TextBoxControl.DoubleClick, AddressOf Me.btnLookupShift_Click
        AddHandler Me._txtCashier.TextBoxControl.DoubleClick, AddressOf Me.btnLookupCashier_Click
        AddHandler Me._txtCustomer.TextBoxControl.DoubleClick, AddressOf Me.btnLookupCustomer_Click
        AddHandler Me._txtItem.TextBoxControl.DoubleClick, AddressOf Me.btnLookupItem_Click
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Skips the repository, database and global-setting reads below when the form is opened in
        ' the designer.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            Return
        End If

        ' Guarantees a non-null Filters before ApplyFiltersToControls reads it, for callers that
        ' show the dialog without setting one.
        If Me.Filters Is Nothing Then
            Me.Filters = PosComplimentaryReportFilters.CreateDefault()
        End If

        ' Order matters: LoadReasons must bind the combo before ApplyFiltersToControls calls
        ' SelectReason, which returns early while DataSource is Nothing.
        Me.ApplyTranslations()
        Me.LoadReasons()
        Me.ApplyFiltersToControls()
    End Sub

    ''' <summary>
    ''' Runs from the constructor, before OnLoad, so the hint is already chosen through ReportText
    ''' at this point.
    ''' </summary>
    Private Sub ConfigureRuntimeUi()
        Me.ConfigureDateField(Me._dtFrom)
        Me.ConfigureDateField(Me._dtTo)
        Me._cmbReason.DropDownStyle = ComboBoxStyle.DropDownList
        Me._cmbReason.DisplayMember = "DisplayName"
        Me._cmbReason.ValueMember = "ReasonCode"
        Me.SetHint(Me.ReportText("Choose filters and press Apply.", "اختر الفلاتر ثم اضغط تطبيق."), False)
    End Sub

    ''' <summary>
    ''' If applying the global custom format throws, the field falls back to the short system
    ''' format. The check box lets a user switch this date bound off. Each field starts checked and
    ''' set to today until ApplyFiltersToControls overwrites it.
    ''' </summary>
    Private Sub ConfigureDateField(ByVal field As usrBsDateField)
        Try
            field.Format = DateTimePickerFormat.Custom
            field.DatePickerControl.CustomFormat = Code.GlobalDatedFromat
        Catch
            field.Format = DateTimePickerFormat.Short
        End Try

        field.ShowCheckBox = True
        field.Checked = True
        field.Value = Date.Today
    End Sub

    Private Sub ApplyTranslations()
        ' The language is read once here, and the same answer drives both the captions and the
        ' right-to-left layout below.
        Dim isArabic As Boolean = Me.IsArabicReport()

        Me.Text = Me.ReportText("POS Complimentary Report Filters", "فلاتر تقرير الضيافة")
        Me.lblTitle.Text = Me.Text
        Me.lblSubtitle.Text = Me.ReportText("Set criteria, use lookups, then apply to refresh the viewer.", "حدد المعايير واستخدم البحث ثم طبق الفلتر لتحديث العارض.")
        Me.filterCard.Title = Me.ReportText("Filters", "الفلاتر")

        Me._dtFrom.Caption = Me.ReportText("Date From", "من تاريخ")
        Me._dtTo.Caption = Me.ReportText("Date To", "إلى تاريخ")
        Me._cmbReason.Caption = Me.ReportText("Reason", "السبب")
        Me._txtShift.Caption = Me.ReportText("Shift", "الوردية")
        Me._txtPos.Caption = Me.ReportText("POS", "نقطة البيع")
        Me._txtCashier.Caption = Me.ReportText("Cashier", "الكاشير")
        Me._txtCustomer.Caption = Me.ReportText("Customer", "العميل")
        Me._txtItem.Caption = Me.ReportText("Item", "الصنف")

        Me.btnToday.Text = Me.ReportText("Today", "اليوم")
        Me.btnThisWeek.Text = Me.ReportText("This Week", "هذا الأسبوع")
        Me.btnCurrentPos.Text = Me.ReportText("Current POS", "نقطة البيع الحالية")
        Me.btnCurrentShift.Text = Me.ReportText("Current Shift", "الوردية الحالية")
        Me.btnLookupPos.Text = Me.ReportText("Find POS", "بحث نقطة البيع")
        Me.btnLookupShift.Text = Me.ReportText("Find Shift", "بحث الوردية")
        Me.btnLookupCashier.Text = Me.ReportText("Find Cashier", "بحث الكاشير")
        Me.btnLookupCustomer.Text = Me.ReportText("Find Customer", "بحث العميل")
        Me.btnLookupItem.Text = Me.ReportText("Find Item", "بحث الصنف")
        Me.btnClearFilters.Text = Me.ReportText("Clear", "مسح")
        Me.btnApply.Text = Me.ReportText("Apply", "تطبيق")
        Me.btnCancel.Text = Me.ReportText("Cancel", "إلغاء")
        ' Turns on AutoEllipsis so that a translated caption longer than its button is cut off
        ' with an ellipsis.
        ApplyButtonTextSafety(Me.btnToday, Me.btnThisWeek, Me.btnCurrentPos, Me.btnCurrentShift, Me.btnLookupPos, Me.btnLookupShift, Me.btnLookupCashier, Me.btnLookupCustomer, Me.btnLookupItem, Me.btnClearFilters, Me.btnApply, Me.btnCancel)

        Me.ToolTip1.SetToolTip(Me.btnToday, Me.ReportText("Set both dates to today.", "تعيين التاريخين إلى اليوم."))
        Me.ToolTip1.SetToolTip(Me.btnThisWeek, Me.ReportText("Set dates to the current week.", "تعيين التاريخ إلى الأسبوع الحالي."))
        Me.ToolTip1.SetToolTip(Me.btnCurrentPos, Me.ReportText("Use the current POS number.", "استخدام رقم نقطة البيع الحالية."))
        Me.ToolTip1.SetToolTip(Me.btnCurrentShift, Me.ReportText("Use the latest open shift for the current POS/user.", "استخدام آخر وردية مفتوحة لنقطة البيع/المستخدم الحالي."))
        Me.ToolTip1.SetToolTip(Me.btnLookupPos, Me.ReportText("Select a POS from POS bill help.", "اختيار نقطة بيع من شاشة البحث."))
        Me.ToolTip1.SetToolTip(Me.btnLookupShift, Me.ReportText("Select a shift from POS bill help.", "اختيار وردية من شاشة البحث."))
        Me.ToolTip1.SetToolTip(Me.btnLookupCashier, Me.ReportText("Select a cashier from POS bill help.", "اختيار كاشير من شاشة البحث."))
        Me.ToolTip1.SetToolTip(Me.btnLookupCustomer, Me.ReportText("Select a customer.", "اختيار عميل."))
        Me.ToolTip1.SetToolTip(Me.btnLookupItem, Me.ReportText("Select an item.", "اختيار صنف."))
        Me.ToolTip1.SetToolTip(Me.btnClearFilters, Me.ReportText("Clear every filter including dates.", "مسح كل الفلاتر بما في ذلك التاريخ."))

        ' In Arabic, the hint and the reason combo read right-to-left, and the five text fields
        ' align right.
        Me._cmbReason.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        Me.lblHint.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        Me.lblHint.TextAlign = If(isArabic, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.MiddleLeft)
        Me._txtShift.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
        Me._txtPos.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
        Me._txtCashier.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
        Me._txtCustomer.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
        Me._txtItem.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
    End Sub

    ''' <summary>
    ''' Binds the reason combo. On any exception it shows a message and leaves the combo unbound, so
    ''' SelectReason then does nothing and ReadFiltersFromControls finds no selected item, which
    ''' gives an empty reason code.
    ''' </summary>
    Private Sub LoadReasons()
        Try
            Dim reasons As List(Of PosComplimentaryReason) = PosComplimentaryRepository.LoadReasons(True)
            ' A null result from the repository still yields a list holding just the "All" entry.
            If reasons Is Nothing Then
                reasons = New List(Of PosComplimentaryReason)()
            End If

            ' The synthetic "All" entry always sits at index 0 with an empty code. SelectReason
            ' falls back to it, and an empty code in the result means no reason filter.
            reasons.Insert(0, New PosComplimentaryReason() With {
                .ReasonCode = "",
                .ReasonEnName = "All",
                .ReasonArName = "الكل"
            })

            ' Clearing the data source first detaches any earlier binding, so the member names are
            ' set before the new list is bound.
            Me._cmbReason.DataSource = Nothing
            Me._cmbReason.DisplayMember = "DisplayName"
            Me._cmbReason.ValueMember = "ReasonCode"
            Me._cmbReason.DataSource = reasons
        Catch ex As Exception
            Code.MsgBox(Me.ReportText("Loading complimentary reasons failed: ", "فشل تحميل أسباب الضيافة: ") & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ApplyFiltersToControls()
        ' A Date.MinValue date is shown as today, while the check box follows the matching enabled
        ' flag on its own. For example, DateFromEnabled False with DateFrom MinValue gives an
        ' unchecked field showing today.
        Dim currentFilters As PosComplimentaryReportFilters = If(Me.Filters, PosComplimentaryReportFilters.CreateDefault())

        Me._dtFrom.Checked = currentFilters.DateFromEnabled
        Me._dtFrom.Value = If(currentFilters.DateFrom = Date.MinValue, Date.Today, currentFilters.DateFrom.Date)
        Me._dtTo.Checked = currentFilters.DateToEnabled
        Me._dtTo.Value = If(currentFilters.DateTo = Date.MinValue, Date.Today, currentFilters.DateTo.Date)
        Me._txtShift.Text = SafeTrim(currentFilters.ShiftIdText)
        Me._txtPos.Text = SafeTrim(currentFilters.PosId)
        Me._txtCashier.Text = SafeTrim(currentFilters.CashierId)
        Me._txtCustomer.Text = SafeTrim(currentFilters.CustomerId)
        Me._txtItem.Text = SafeTrim(currentFilters.ItemCode)

        Me.SelectReason(SafeTrim(currentFilters.ReasonCode))
    End Sub

    ''' <summary>
    ''' An empty code selects index 0 ("All"). A code that matches no ReasonCode leaves
    ''' SelectedIndex at -1 and is also reset to "All", so a stale saved code quietly becomes no
    ''' filter.
    ''' </summary>
    Private Sub SelectReason(ByVal reasonCode As String)
        If Me._cmbReason.DataSource Is Nothing Then
            Return
        End If

        Dim safeReasonCode As String = SafeTrim(reasonCode)
        If safeReasonCode = "" Then
            If Me._cmbReason.Items.Count > 0 Then
                Me._cmbReason.SelectedIndex = 0
            End If
            Return
        End If

        Me._cmbReason.SelectedValue = safeReasonCode
        If Me._cmbReason.SelectedIndex < 0 AndAlso Me._cmbReason.Items.Count > 0 Then
            Me._cmbReason.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs)
        ' Validation failure keeps the dialog open with Filters unchanged. Filters is assigned
        ' only after the checks pass.
        If Not Me.ValidateFilters() Then
            Return
        End If

        Me.Filters = Me.ReadFiltersFromControls()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only unchecks the dates and keeps their values. ReadFiltersFromControls still stores those
    ''' values, with the enabled flags False, so the dates are ignored as bounds.
    ''' </summary>
    Private Sub btnClearFilters_Click(sender As Object, e As EventArgs)
        Me._dtFrom.Checked = False
        Me._dtTo.Checked = False
        Me._txtShift.Text = ""
        Me._txtPos.Text = ""
        Me._txtCashier.Text = ""
        Me._txtCustomer.Text = ""
        Me._txtItem.Text = ""
        Me.SelectReason("")
        Me.SetHint(Me.ReportText("Filters cleared. Press Apply to show all complimentary records.", "تم مسح الفلاتر. اضغط تطبيق لعرض كل حركات الضيافة."), False)
    End Sub

    Private Sub btnToday_Click(sender As Object, e As EventArgs)
        Me.SetDateRange(Date.Today, Date.Today)
        Me.SetHint(Me.ReportText("Today selected.", "تم اختيار اليوم."), False)
    End Sub

    ''' <summary>
    ''' The week starts on the current culture's first day. The +7 keeps the left side of Mod
    ''' non-negative. Example: today Sunday (0) with Monday (1) as first day gives (7+0-1) Mod 7 =
    ''' 6, so the range runs from six days back to today.
    ''' </summary>
    Private Sub btnThisWeek_Click(sender As Object, e As EventArgs)
        Dim today As Date = Date.Today
        Dim firstDayOfWeek As DayOfWeek = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek
        Dim dayOffset As Integer = ((7 + CInt(today.DayOfWeek) - CInt(firstDayOfWeek)) Mod 7)
        Dim fromDate As Date = today.AddDays(-CDbl(dayOffset))

        Me.SetDateRange(fromDate, today)
        Me.SetHint(Me.ReportText("Current week selected.", "تم اختيار الأسبوع الحالي."), False)
    End Sub

    ''' <summary>
    ''' Fills the POS field from the session's POS id. An empty id only shows an error hint and
    ''' leaves the field unchanged.
    ''' </summary>
    Private Sub btnCurrentPos_Click(sender As Object, e As EventArgs)
        Dim posId As String = CurrentPosId()
        If posId = "" Then
            Me.SetHint(Me.ReportText("Current POS number is not available.", "رقم نقطة البيع الحالية غير متوفر."), True)
            Return
        End If

        Me._txtPos.Text = posId
        Me.SetHint(Me.ReportText("Current POS selected.", "تم اختيار نقطة البيع الحالية."), False)
    End Sub

    ''' <summary>
    ''' Picking the current shift also sets both dates to today. It fills POS only when that field
    ''' is empty, so a POS the user typed is kept.
    ''' </summary>
    Private Sub btnCurrentShift_Click(sender As Object, e As EventArgs)
        Dim shiftId As String = Me.ResolveCurrentShiftId()
        If shiftId = "" Then
            Me.SetHint(Me.ReportText("Current open shift was not found.", "لم يتم العثور على وردية مفتوحة حالية."), True)
            Return
        End If

        Me.SetDateRange(Date.Today, Date.Today)
        Me._txtShift.Text = shiftId
        If Me._txtPos.Text.Trim() = "" Then
            Me._txtPos.Text = CurrentPosId()
        End If

        Me.SetHint(Me.ReportText("Current shift selected.", "تم اختيار الوردية الحالية."), False)
    End Sub

    Private Sub btnLookupPos_Click(sender As Object, e As EventArgs)
        ' Each bill-help lookup passes a mode flag to frmBill_Report_help: F3 for POS, F4 for
        ' shift and F5 for cashier.
        Me.OpenBillHelp("F3", Me._txtPos)
    End Sub

    Private Sub btnLookupShift_Click(sender As Object, e As EventArgs)
        Me.OpenBillHelp("F4", Me._txtShift)
    End Sub

    Private Sub btnLookupCashier_Click(sender As Object, e As EventArgs)
        Me.OpenBillHelp("F5", Me._txtCashier)
    End Sub

    ''' <summary>
    ''' The dialog's Selected_Customer row is preferred. The grid's current row is used only when
    ''' that is Nothing. A cancelled dialog or no row leaves the field unchanged.
    ''' </summary>
    Private Sub btnLookupCustomer_Click(sender As Object, e As EventArgs)
        Try
            Using customerHelp As New Cus_List_Help()
                If customerHelp.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                Dim selectedRow As DataGridViewRow = customerHelp.Selected_Customer
                If selectedRow Is Nothing AndAlso Not customerHelp.DataGridView1 Is Nothing Then
                    selectedRow = customerHelp.DataGridView1.CurrentRow
                End If

                If selectedRow Is Nothing Then
                    Return
                End If

                Me._txtCustomer.Text = GridCellText(selectedRow, "code")
            End Using
        Catch ex As Exception
            Code.MsgBox(Me.ReportText("Customer lookup failed: ", "فشل البحث عن العميل: ") & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnLookupItem_Click(sender As Object, e As EventArgs)
        Try
            ' Find_Item_Master and the default price list are set before ShowDialog so that the
            ' help form uses them when it loads. Only an OK result with a current row writes the
            ' "code" cell into the item field.
            Using itemHelp As New Items_HelpBarcode(True, vbNullString, False)
                itemHelp.Find_Item_Master = True
                itemHelp.Default_Price_List_code = Code.Default_Price_List_code
                itemHelp.BringToFront()

                If itemHelp.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                If itemHelp.DataGridView1 Is Nothing OrElse itemHelp.DataGridView1.CurrentRow Is Nothing Then
                    Return
                End If

                Me._txtItem.Text = GridCellText(itemHelp.DataGridView1.CurrentRow, "code")
            End Using
        Catch ex As Exception
            Code.MsgBox(Me.ReportText("Item lookup failed: ", "فشل البحث عن الصنف: ") & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the help list by what is already entered: the from-date when checked, the POS for
    ''' shift lookups and the shift for cashier lookups. On OK it copies the first cell of the
    ''' current row into the target, whatever that column is. Any exception is reported in a message
    ''' box rather than thrown.
    ''' </summary>
    Private Sub OpenBillHelp(ByVal flag As String, ByVal target As usrBsTextField)
        Try
            Using billHelp As New frmBill_Report_help()
                billHelp.flag = flag

                If Me._dtFrom.Checked Then
                    billHelp.shiftDate = CDate(Format(Me._dtFrom.Value.Date, Code.GlobalDatedFromat))
                End If

                If flag = "F4" Then
                    billHelp.PosNo = Me._txtPos.Text
                End If

                If flag = "F5" Then
                    billHelp.ShiftNo = Me._txtShift.Text
                End If

                If billHelp.ShowDialog(Me) = DialogResult.OK AndAlso Not billHelp.DataGridView1 Is Nothing AndAlso billHelp.DataGridView1.CurrentRow IsNot Nothing Then
                    target.Text = Convert.ToString(billHelp.DataGridView1.CurrentRow.Cells(0).Value)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox(Me.ReportText("Lookup failed: ", "فشل البحث: ") & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the newest shift whose status is not 'C' for the session's POS and user. When both ids
    ''' are empty it returns "" without querying.
    ''' </summary>
    Private Function ResolveCurrentShiftId() As String
        Dim posId As String = CurrentPosId()
        Dim userId As String = CurrentUserId()

        If posId = "" AndAlso userId = "" Then
            Return ""
        End If

        Using db As SqlConnection = Code.GetConnection(60)
            ' A Nothing connection is treated as no current shift.
            If db Is Nothing Then
                Return ""
            End If

            ' An empty parameter turns its WHERE clause off, so a missing POS or user id widens
            ' the search instead of matching nothing. ISNULL makes a NULL status count as not 'C'.
            ' The highest Shiftid wins.
            Using command As New SqlCommand("SELECT TOP 1 Shiftid" & vbLf &
                " FROM dbo.Shift_Master" & vbLf &
                " WHERE (@pos_id = '' OR pos_id = @pos_id)" & vbLf &
                "   AND (@user_id = '' OR user_id = @user_id)" & vbLf &
                "   AND ISNULL(status, '') <> 'C'" & vbLf &
                " ORDER BY Shiftid DESC;", db)
                command.CommandType = CommandType.Text
                command.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = posId
                command.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = userId

                Dim result As Object = command.ExecuteScalar()
                ' No matching row gives Nothing or DBNull, and both map to "", which the caller
                ' reports as "not found".
                If result Is Nothing OrElse Convert.IsDBNull(result) Then
                    Return ""
                End If

                Return Convert.ToString(result).Trim()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Both boxes are checked so that the chosen range becomes active bounds, even if Clear had
    ''' switched them off.
    ''' </summary>
    Private Sub SetDateRange(ByVal fromDate As Date, ByVal toDate As Date)
        Me._dtFrom.Checked = True
        Me._dtTo.Checked = True
        Me._dtFrom.Value = fromDate.Date
        Me._dtTo.Value = toDate.Date
    End Sub

    ''' <summary>
    ''' Both date values are copied whether or not their box is checked, and the Enabled flags tell
    ''' the consumer which to use. With no selected reason, the code and caption both stay empty.
    ''' </summary>
    Private Function ReadFiltersFromControls() As PosComplimentaryReportFilters
        Dim selectedReasonCode As String = ""
        Dim selectedReasonCaption As String = ""
        Dim selectedReason As PosComplimentaryReason = TryCast(Me._cmbReason.SelectedItem, PosComplimentaryReason)

        If Not selectedReason Is Nothing Then
            selectedReasonCode = SafeTrim(selectedReason.ReasonCode)
            selectedReasonCaption = selectedReason.DisplayName
        End If

        Return New PosComplimentaryReportFilters() With {
            .DateFromEnabled = Me._dtFrom.Checked,
            .DateFrom = Me._dtFrom.Value.Date,
            .DateToEnabled = Me._dtTo.Checked,
            .DateTo = Me._dtTo.Value.Date,
            .ShiftIdText = SafeTrim(Me._txtShift.Text),
            .PosId = SafeTrim(Me._txtPos.Text),
            .CashierId = SafeTrim(Me._txtCashier.Text),
            .CustomerId = SafeTrim(Me._txtCustomer.Text),
            .ItemCode = SafeTrim(Me._txtItem.Text),
            .ReasonCode = selectedReasonCode,
            .ReasonCaption = selectedReasonCaption
        }
    End Function

    Private Function ValidateFilters() As Boolean
        ' The order check applies only when both bounds are active. Equal dates pass, so a single
        ' day is allowed.
        If Me._dtFrom.Checked AndAlso Me._dtTo.Checked AndAlso Me._dtFrom.Value.Date > Me._dtTo.Value.Date Then
            MessageBox.Show(Me.ReportText("Date From cannot be after Date To.", "لا يمكن أن يكون تاريخ البداية بعد تاريخ النهاية."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me._dtFrom.DatePickerControl.Focus()
            Return False
        End If

        ' Shift text must parse as a positive Int32 after trimming. For example, "12" passes,
        ' while "0", "-3" and "12a" are rejected. An empty field means no shift filter.
        Dim shiftText As String = Me._txtShift.Text.Trim()
        If shiftText <> "" Then
            Dim shiftId As Integer
            If Not Integer.TryParse(shiftText, shiftId) OrElse shiftId <= 0 Then
                MessageBox.Show(Me.ReportText("Shift must be a valid positive number.", "يجب أن تكون الوردية رقما صحيحا أكبر من صفر."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me._txtShift.TextBoxControl.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Every user-facing string passes through here, so the language rule in IsArabicReport decides
    ''' them all.
    ''' </summary>
    Private Function ReportText(ByVal enText As String, ByVal arText As String) As String
        If Me.IsArabicReport() Then
            Return arText
        End If

        Return enText
    End Function

    Private Function IsArabicReport() As Boolean
        Try
            ' Any language id other than 1 selects the Arabic text. If reading the setting throws,
            ' the English text is used.
            Return Not (Code.default_language_master_id = 1)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A null message clears the hint. The error flag switches between two fixed colours so that
    ''' failures stand out from normal notices.
    ''' </summary>
    Private Sub SetHint(ByVal messageText As String, ByVal isError As Boolean)
        Me.lblHint.Text = If(messageText, "")
        Me.lblHint.ForeColor = If(isError, Drawing.Color.FromArgb(185, 28, 28), Drawing.Color.FromArgb(100, 116, 139))
    End Sub

    ''' <summary>
    ''' Both a null global and an exception reading it give "", which callers treat as "not
    ''' available".
    ''' </summary>
    Private Shared Function CurrentPosId() As String
        Try
            Return If(Code.pos_id, "").Trim()
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function CurrentUserId() As String
        Try
            Return If(Code.usr_id, "").Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Null entries are skipped, so the list can include buttons that may not exist.
    ''' </summary>
    Private Shared Sub ApplyButtonTextSafety(ByVal ParamArray buttons() As Button)
        If buttons Is Nothing Then
            Return
        End If

        For Each button As Button In buttons
            If button Is Nothing Then
                Continue For
            End If
            button.AutoEllipsis = True
        Next
    End Sub

    ''' <summary>
    ''' Looks for a column whose Name, DataPropertyName or HeaderText equals columnName, ignoring
    ''' case, and the first match wins. If no column matches, it falls back to the first cell. A
    ''' null or DBNull value gives "". For example, a column with Name "Code" and header "Customer
    ''' Code" is found through its Name.
    ''' </summary>
    Private Shared Function GridCellText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.DataGridView Is Nothing Then
            Return ""
        End If

        For Each column As DataGridViewColumn In row.DataGridView.Columns
            If String.Equals(column.Name, columnName, StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(column.DataPropertyName, columnName, StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(column.HeaderText, columnName, StringComparison.OrdinalIgnoreCase) Then
                Dim value As Object = row.Cells(column.Index).Value
                If value Is Nothing OrElse value Is DBNull.Value Then
                    Return ""
                End If
                Return Convert.ToString(value).Trim()
            End If
        Next

        If row.Cells.Count = 0 Then
            Return ""
        End If

        Dim firstValue As Object = row.Cells(0).Value
        If firstValue Is Nothing OrElse firstValue Is DBNull.Value Then
            Return ""
        End If

        Return Convert.ToString(firstValue).Trim()
    End Function

    ''' <summary>
    ''' Turns Nothing into "" and trims it, so callers can compare with "" without null checks.
    ''' </summary>
    Private Shared Function SafeTrim(ByVal value As String) As String
        Return If(value, "").Trim()
    End Function

End Class
