' Loads the parameter picked in the settings grid into the form's single value editor, reshaping
' that editor to fit the kind of setting. When a data row is clicked, the handler resets the combo
' box and copies the row's first three cells into text boxes. It then switches on the parameter
' code to make the value free text, a fixed choice list, a list loaded from data, a JSON blob
' edited through its own button, an item code, or a list built from a dialog. Last, the row's trn
' cell is copied into the form's trn field. The isLoadingSelectedParameter flag stays True for the
' whole load and is cleared in a Finally block.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.Serialization.Formatters.Binary
Imports Crystal_Report
Imports GreenTechConnections
Imports LanriDex
Imports GreenTechMessaging
Imports GreenTechTaxManager
Imports MPKCalendar
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Net.Http
Imports System.Web
Imports PrisaVex.Code
Imports ZXing
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Data.Odbc
Partial Public Class Parameters
    Inherits MyFrmStyle

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Only real data rows are loaded. A click on a column header (RowIndex -1) or on the
        ' grid's blank new-row placeholder does nothing, so the editor keeps its current content.
        If e.RowIndex >= 0 AndAlso DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.IsNewRow Then
            Dim dst As DataSet = dst_parameters
            ' The flag is raised before any control is changed and lowered in the Finally block.
            ' It therefore goes back to False even when the handler leaves early through Exit Sub
            ' or throws partway through a case.
            isLoadingSelectedParameter = True
            Try
                ' Every selection starts from a plain, enabled, empty text editor. Each case below
                ' then changes only what it needs, so nothing is left over from the previously
                ' selected setting. The reset also shows the value editor again.
                clearall()
                btn_find_acc.Visible = False
                ' This call comes before the button's Visible property is set below. Only the
                ' shiftendreportsections case shows that button again.
                EnsureShiftReportSettingsButton()
                btn_shift_report_settings.Visible = False
                ' DataSource is cleared before Items.Clear because WinForms does not allow Items
                ' to be changed while the combo is data-bound. A list bound by an earlier
                ' selection (groups, customers, tax headers) would otherwise make the clear throw.
                cmb_values.DataSource = Nothing
                cmb_values.Items.Clear()
                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                cmb_values.AutoCompleteMode = AutoCompleteMode.None
                cmb_values.AutoCompleteSource = AutoCompleteSource.None
                cmb_values.Enabled = True
                cmb_values.Tag = Nothing
                ' Nothing compared with an Integer counts as 0, so this test needs a data set with
                ' at least one table.
                If IsNothing(dst) = False AndAlso dst.Tables.Count <> Nothing Then
                    ' A data set without a "param" table ends the load here. The Finally block
                    ' still clears the loading flag.
                    If dst.Tables.Contains("param") = False Then
                        Exit Sub
                    End If

                    cmb_values.DataSource = Nothing

                    If DataGridView1.CurrentRow.Cells.Count > 0 Then

                        ' The first three grid columns are read by position rather than by name. A
                        ' DBNull cell is skipped instead of being converted, so only non-null
                        ' values are written into these text boxes.
                        If IsDBNull(DataGridView1.Item(0, DataGridView1.CurrentRow.Index).Value) = False Then
                            TextBox10.Text = Convert.ToString(DataGridView1.Item(0, DataGridView1.CurrentRow.Index).Value)
                        End If
                        If IsDBNull(DataGridView1.Item(1, DataGridView1.CurrentRow.Index).Value) = False Then
                            txt_param_code.Text = Convert.ToString(DataGridView1.Item(1, DataGridView1.CurrentRow.Index).Value)
                        End If
                        If IsDBNull(DataGridView1.Item(2, DataGridView1.CurrentRow.Index).Value) = False Then
                            TextBox1.Text = Convert.ToString(DataGridView1.Item(2, DataGridView1.CurrentRow.Index).Value)
                        End If

                        ' Dispatch uses the code just copied into txt_param_code, and the first
                        ' matching Case wins. Supplier_Acc_ref and Customer_Acc_ref are also
                        ' listed in the larger account group below, but they always take this
                        ' first branch. Both branches do the same thing, so the duplicate has no
                        ' effect.
                        Select Case txt_param_code.Text

                            Case "Supplier_Acc_ref", "Customer_Acc_ref", "Inventory_Acc_ref", "ProfitLoss_Acc_ref", "Expenses_Acc_ref"
                                btn_find_acc.Visible = True
                                ' Account reference codes keep the plain text editor and show the
                                ' account finder button. The stored value goes to Text, with an
                                ' empty string given as the fallback argument for a null cell.
                                cmb_values.Text = mycon.IsNull(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value, "")

                            Case "billstatussms"
                                btn_sms_configuration.Visible = True
                                ' This setting's raw cell value is kept on the SMS configuration
                                ' button's Tag rather than in the combo, which keeps the empty
                                ' text from the reset. The value is stored as is, so it may be
                                ' DBNull.
                                btn_sms_configuration.Tag = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "default_item_master_class"
                                cmb_values.Items.Clear()
                                ' A fixed list of item classes. Once the style is DropDownList,
                                ' assigning Text picks the item whose text equals the stored
                                ' value.
                                cmb_values.Items.AddRange(New Object() {"Stocking", "Weighed", "Service", "Specific id", "Package Item", "ExpiryItem"})
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "Cash_Acc_ref", "Bank_Acc_ref", "Stock_Adjustment_Acc_ref", "Capital_Acc_ref", "Withdrawal_Acc_ref", "Sales_Acc_ref", "Cos_Acc_ref", "trans_charge_Acc_ref", "salary_Acc_ref", "insurance_acc_ref", "pdc_Acc_ref", "payable_Acc_ref", "receivable_Acc_ref", "Supplier_Acc_ref", "pos_credit_card_Acc_ref", "credit_note_Acc_ref", "Customer_Acc_ref", "pos_voucher_Acc_ref", "pos_loyaltycustomer_acc_ref", "pos_discount_Acc_ref", "pos_vat_Acc_ref", "purchase_vat_Acc_ref", "extras_acc_ref", "purchase_acc_ref", "purchase_discount_Acc_ref", "pos_payment_charge_acc_ref", "pos_payment_charge_vat_acc_ref"
                                btn_find_acc.Visible = True
                                cmb_values.Text = mycon.IsNull(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value, "")
                            Case "DEF_group"
                                ' Each lookup case loads its list first and only then sets
                                ' SelectedValue, because SelectedValue is matched against the list
                                ' that the loader has just filled.
                                Load_groups()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.AutoCompleteMode = AutoCompleteMode.Append
                                cmb_values.AutoCompleteSource = AutoCompleteSource.ListItems
                                ' If no loaded entry has this value, no group is selected.
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "Default_Price_List_Code"
                                Load_Price_List()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "defaultDeilveryCity"
                                LoadCities()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "CASH_CUS"
                                Load_Customer()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.AutoCompleteMode = AutoCompleteMode.Append
                                cmb_values.AutoCompleteSource = AutoCompleteSource.ListItems
                                ' Customers and groups also get append-style autocomplete over the
                                ' list items, so typing completes a name. CASH_Supp sets only the
                                ' source, and CURR explicitly turns the mode off.
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "CASH_Supp"
                                Load_Supplier()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.AutoCompleteSource = AutoCompleteSource.ListItems
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "CURR"
                                Load_Currency()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.AutoCompleteMode = AutoCompleteMode.None
                                cmb_values.AutoCompleteSource = AutoCompleteSource.ListItems
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            ' The Weighed and DEF_UNIT codes both pick from the unit master list.
                            Case "Weighed", "DEF_UNIT"
                                Load_unit_master()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.SelectedValue = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "DAYTM"
                                ' The stored value encodes two things: a date-parsable value means
                                ' automatic day end at that time, and anything else means manual
                                ' close.
                                Dim closeTimeValue As Object = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Auto Close Day End")
                                cmb_values.Items.Add("Manual Close Day End")
                                ' Example: a stored "23:30" passes IsDate, so "Auto Close Day End"
                                ' is selected, the close-day panel is shown and the picker gets
                                ' 23:30. A stored "Manual" or DBNull selects index 1 and hides the
                                ' panel.
                                If IsDate(closeTimeValue) = True Then
                                    cmb_values.SelectedIndex = 0

                                    pnl_close_day.Visible = True
                                    DateTimePicker1.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                                Else

                                    cmb_values.SelectedIndex = 1
                                    pnl_close_day.Visible = False

                                End If

                            Case "inventory_acc_method"
                                ' A null cell is given the fallback "Perpetually", so a setting
                                ' that has never been saved shows the first choice instead of a
                                ' blank.
                                Dim inventoryMethod As Object = mycon.IsNull(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value, "Perpetually")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                'Perpetually or Periodic
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Perpetually")
                                cmb_values.Items.Add("Periodic")
                                cmb_values.Text = inventoryMethod
                            Case "scan_mode"
                                Dim scanMode As Object = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Barcode")
                                cmb_values.Items.Add("Any")
                                ' SelectedItem matches by equality against the two strings added
                                ' above. A stored "Barcode" selects the first entry, while a null
                                ' or unknown value leaves nothing selected.
                                cmb_values.SelectedItem = scanMode
                            Case "default_vat_mode"
                                Dim ids As Integer
                                cmb_values.DataSource = Nothing

                                ' Example: a stored "3" gives ids = 3, and a stored "abc" or
                                ' DBNull falls back to 1.
                                If IsNumeric(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value) Then
                                    ids = CInt(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value)
                                Else
                                    ids = 1 '1 always exmpt
                                End If
                                ' The loaded list must hold only SysTaxHeader items, because the
                                ' Cast on the next test would fail on any other item type.
                                Code.LoadTaxHeaders(cmb_values)

                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList

                                ' SelectedValue is set only to an Id that really exists in the
                                ' loaded headers. Example: with headers 1, 2 and 4 and a stored 3,
                                ' the combo is set to 0 instead.
                                If cmb_values.Items.Cast(Of SysTaxHeader).Any(Function(t) t.Id = ids) Then
                                    cmb_values.SelectedValue = ids

                                Else
                                    cmb_values.SelectedValue = 0

                                End If
                            Case "shiftendreportsections"
                                ' The stored JSON is normalized before use, so a null or older
                                ' value still yields settings that the summary formatter can read.
                                Dim shiftSettingsJson As String = PrintShift.NormalizeShiftReportSettingsJson(Convert.ToString(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value))
                                cmb_values.DataSource = Nothing
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                                cmb_values.AutoCompleteMode = AutoCompleteMode.None
                                cmb_values.AutoCompleteSource = AutoCompleteSource.None
                                ' The combo is disabled and shows only a readable summary, not the
                                ' stored value. The normalized JSON itself travels in Tag, and the
                                ' settings button shown below is the only way to edit it from
                                ' here.
                                cmb_values.Enabled = False
                                cmb_values.Tag = shiftSettingsJson
                                cmb_values.Text = PrintShift.FormatShiftReportSettingsSummary(shiftSettingsJson)
                                btn_shift_report_settings.Visible = True

                            Case "medical_signature_base_url"
                                cmb_values.DataSource = Nothing
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                                ' A service origin can be long, so the limit is raised to 2048
                                ' characters. The accessible description and tooltip explain what
                                ' form the value should take.
                                cmb_values.MaxLength = 2048
                                cmb_values.AccessibleDescription = "HTTPS service origin used by every medical digital signature form."
                                ToolTip1.SetToolTip(cmb_values, "Enter the HTTPS service origin without an API path, query string, or fragment.")
                                cmb_values.Text = Convert.ToString(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value)
                                ' The medical signature controls are ensured before their
                                ' visibility is set. The test button and client status label are
                                ' shown, and the import button is hidden.
                                EnsureMedicalSignatureControls()
                                btn_medical_signature_import.Visible = False
                                btn_medical_signature_test.Visible = True
                                lbl_medical_signature_client_status.Visible = True
                                UpdateMedicalSignatureClientStatus()

                            ' These are all yes/no switches that share one two-item list. The
                            ' stored text must be exactly "Yes" or "No" to be selected.
                            Case "PrintSalesReprInReceipt", "SOUND", "sell_serial_none_stock", "PrintSalesRepr", "allow_none_warranty", "Ask_customer_details", "showreceiptlogo", "Purchase_Invoice_Stock", "posshiftendtoaccount", "display_pos_item_image", "sales_invoice_minus_Stock", "BlockSaleSerialItemWithoutSerialNo", "BlockPurchaseSerialItemWithoutSerialNo", "salesexpireiteminfo", "purchaseexpireiteminfo", "posgroupingitems", "blockdelivernonpaidbill", "printafterhold", "blockdoublicatebookref", "forcechoosefreight", "forcedeliverymethod", "hidenonsalesman", "block_sales_no_stock", "block_sales_less_than_sale_price", "auto_print_sales", "auto_print_open_sales_invoice", "block_transfere_with_non_stock", "receiptvoucherdocument", "block_sale_less_tag_price", "auto_calc_jew_weight", "auto_create_fiscal_year", "auto_re-open_create_period_year", "BlockExpiryBatchItemValidation"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Yes")
                                cmb_values.Items.Add("No")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            ' These numeric or count settings keep free text entry; any check on
                            ' the text's form is left to whatever code reads or saves it.
                            Case "VAT", "finditemcount", "shiftendcopy", "expire_alert_days"
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            ' The sales and purchase VAT methods offer the same two choices but
                            ' are separate parameters.
                            Case "VATMethod"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Before Discount")
                                cmb_values.Items.Add("After Discount")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "calculcommisionwithvat"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Before Vat")
                                cmb_values.Items.Add("After Vat")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "Purchase_Vat_Method"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Before Discount")
                                cmb_values.Items.Add("After Discount")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "SCALMETHOD"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("NetPrice")
                                cmb_values.Items.Add("QTY")
                                cmb_values.Items.Add("Barcode")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            ' The order of the cost methods here only affects how they are listed.
                            ' Selection is by matching text, so the stored value must equal one of
                            ' these strings exactly.
                            Case "COST_METHOD"
                                cmb_values.Items.Clear()
                                cmb_values.Items.Add("Average Cost")
                                cmb_values.Items.Add("Moving Average")
                                cmb_values.Items.Add("Standerd Cost")
                                cmb_values.Items.Add("FIFO")
                                cmb_values.Items.Add("Batch Cost + FEFO")
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "itemmastercodeformat"
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "weightbarcodelength"
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.Simple
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "giftcarditem", "rechargegiftcarditem", "business_incubator_shelf_rent_item"
                                ' Item-based settings use the item panel in place of the combo.
                                ' The combo is hidden but still holds the stored item code as its
                                ' Text, and that code is used to look up the name shown in
                                ' txt_item_name.
                                pnl_item.Visible = True
                                cmb_values.Visible = False
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDown
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                                txt_item_name.Text = Find_Item_Name(cmb_values.Text)

                            Case "posroundingsystem"
                                ' The reset at the top already restores Visible; this case
                                ' also shows the combo.
                                cmb_values.Visible = True
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                ' The choices are the names of the enum members, so a stored value
                                ' is selected only when it is spelled exactly as a member name.
                                For Each value As [Enum] In System.Enum.GetValues(GetType(RoundingMode))
                                    cmb_values.Items.Add(value.ToString)
                                Next
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "totalbilldiscount"
                                cmb_values.Visible = True
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                ' The choices are the literal strings "True" and "False", not
                                ' "Yes" and "No" as in the switch group above.
                                cmb_values.Items.Add("True")
                                cmb_values.Items.Add("False")
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "popuppricemode"
                                cmb_values.Visible = True
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                For Each value As [Enum] In System.Enum.GetValues(GetType(Cash_Main.OpenPriceMode))
                                    cmb_values.Items.Add(value.ToString)
                                Next
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value
                            Case "archiving_path", "patientcheckouttime"
                                ' Path and checkout time keep the reset free-text editor, and only
                                ' the stored value is shown.
                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "subscripe_method"
                                cmb_values.Visible = True
                                cmb_values.Items.Clear()
                                cmb_values.DropDownStyle = ComboBoxStyle.DropDownList
                                ' The subscription choices come from the Subscription_Method enum
                                ' names, in the order GetValues returns them.
                                For Each value As [Enum] In System.Enum.GetValues(GetType(Subscription_Method))
                                    cmb_values.Items.Add(value.ToString)
                                Next

                                cmb_values.Text = DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value

                            Case "appointment_screen_rights"

                                ' This case does not read the stored value. It opens the rights
                                ' dialog modally and builds a new value from the rows ticked
                                ' there. Cancelling leaves the editor empty from the reset.
                                Using rh As New pop_user_rights
                                If rh.ShowDialog() = Windows.Forms.DialogResult.OK Then

                                    cmb_values.Visible = True
                                    cmb_values.Items.Clear()
                                    cmb_values.Text = ""

                                    ' Each ticked row's code is wrapped in single quotes and
                                    ' joined with commas. Example: ticking codes A1 and B2
                                    ' produces 'A1','B2'.
                                    For Each shft As DataGridViewRow In rh.DataGridView1.Rows
                                        If CBool(shft.Cells("Choose").Value) = True Then

                                            If cmb_values.Text = "" Then
                                                cmb_values.Text = "'" & shft.Cells("code").Value & "'"
                                            Else
                                                cmb_values.Text = cmb_values.Text & ",'" & shft.Cells("code").Value & "'"

                                            End If
                                        End If
                                    Next
                                    ' Once the list is built, Button10_Click is called straight
                                    ' away with the grid's sender, so the chosen rights are
                                    ' handled without a separate button press.
                                    Button10_Click(sender, New EventArgs)
                                End If
                                End Using

                            Case Else

                                ' Any code not listed above is shown as plain text, with an empty
                                ' string given as the fallback for a null cell.
                                cmb_values.Text = mycon.IsNull(DataGridView1.Item("value", DataGridView1.CurrentRow.Index).Value, "")

                        End Select

                        ' The row's trn cell is read by column name after the value has been
                        ' loaded. A null or DBNull cell leaves the trn field unchanged, so it
                        ' still holds the value from the previous selection.
                        Dim o_trn As Object = DataGridView1.Item("trn", DataGridView1.CurrentRow.Index).Value
                        If o_trn Is Nothing = False AndAlso IsDBNull(o_trn) = False Then
                            trn = Convert.ToInt32(o_trn)
                        End If

                    End If

                End If
            Finally
                ' Clearing the flag here, not at the end of the Try block, covers the early Exit
                ' Sub, any exception, and the modal dialog path.
                isLoadingSelectedParameter = False
            End Try
        End If
    End Sub

End Class
