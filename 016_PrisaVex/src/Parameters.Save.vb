' Saves the value of one system parameter from the parameters form, then refreshes the cached
' settings that depend on it. The click handler checks the selected parameter code and builds a
' single UPDATE on the param table. The type and validation of the stored value are chosen per
' parameter code. For the currency parameter, the same transaction also updates the currency of
' the cash customer and supplier records. Only after the commit does it update the shared defaults
' in Code, reload the form and grid, and reload the system, role-page and SMS settings held by
' other forms.
Imports PrisaVex.PrintShift
Partial Public Class Parameters
    Inherits PrisaVex.MyFrmStyle

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Validates the focused control first, so edits still pending in an input are committed
        ' before the values are read below.
        Validate()

        ' A null textbox or null text gives an empty code, which the next check rejects before any
        ' connection is opened.
        Dim selectedParam As String = If(txt_param_code IsNot Nothing AndAlso txt_param_code.Text IsNot Nothing, txt_param_code.Text.Trim(), String.Empty)
        If String.IsNullOrWhiteSpace(selectedParam) Then
            Code.MsgBox("Please select a parameter before saving.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim updatedCurrencyCode As String = Nothing


        Try
            ' A Nothing connection ends the handler silently; no message is shown and nothing is
            ' written.
            Using Connection As SqlClient.SqlConnection = Code.GetConnection(60)
                If Connection Is Nothing Then
                    Return
                End If

                ' Every statement runs in this one transaction. Returning from a validation
                ' branch, or any exception, leaves it uncommitted, and disposing it rolls back, so
                ' nothing is half-saved.
                Using transaction As SqlClient.SqlTransaction = Connection.BeginTransaction()
                    Using com As New SqlClient.SqlCommand("UPDATE param SET descr=@descr, valuee=@vall WHERE CODE=@CODE;", Connection, transaction)
                        com.CommandType = CommandType.Text
                        ' A timeout of zero lets the command wait with no time limit.
                        com.CommandTimeout = 0

                        ' A blank or whitespace description is stored as NULL rather than an empty
                        ' string.
                        com.Parameters.Add("@descr", SqlDbType.NVarChar, 4000).Value = If(Not String.IsNullOrWhiteSpace(TextBox1.Text), TextBox1.Text.Trim(), DBNull.Value)
                        com.Parameters.Add("@CODE", SqlDbType.NVarChar, 64).Value = selectedParam

                        ' Each branch adds @vall exactly once, with an SQL type that fits the
                        ' value. Invalid input shows a message and returns before ExecuteNonQuery.
                        Select Case selectedParam
                            Case "DAYTM"
                                ' Index 0 stores the picker's time as 24-hour text, for example
                                ' 2:30 PM becomes "14:30". Any other selection stores "0".
                                If cmb_values.SelectedIndex = 0 Then
                                    Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 64)
                                    paramCmd.Value = DateTimePicker1.Value.ToString("HH:mm")
                                Else
                                    Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 16)
                                    paramCmd.Value = "0"
                                End If

                            Case "pos_inv_top_margin", "Purchase_VAT", "VAT", "reservationcounter"
                                Dim numericValue As Decimal
                                ' Parsing uses the invariant culture, so "12.5" parses while
                                ' "12,5" does not. The value is then sent as decimal(18,4), and
                                ' negatives are rejected.
                                If Decimal.TryParse(Convert.ToString(cmb_values.Text), Globalization.NumberStyles.Any,
                                                    Globalization.CultureInfo.InvariantCulture, numericValue) AndAlso numericValue >= 0D Then
                                    Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.Decimal)
                                    paramCmd.Precision = 18
                                    paramCmd.Scale = 4
                                    paramCmd.Value = numericValue
                                Else
                                    Code.MsgBox("Please enter a non-negative numeric value.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    Return
                                End If

                            Case "weightbarcodelength"
                                Dim barcodeLength As Integer
                                ' Only whole numbers from 3 to 9 inclusive are accepted: "7" is
                                ' saved, while "2" or "10" shows the message.
                                If Integer.TryParse(Convert.ToString(cmb_values.Text), barcodeLength) AndAlso barcodeLength >= 3 AndAlso barcodeLength <= 9 Then
                                    Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.Int)
                                    paramCmd.Value = barcodeLength
                                Else
                                    Code.MsgBox("Barcode length must be between 3 and 9 digits.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    Return
                                End If

                            Case "stockbarcodelength"
                                Dim barcodeLength As Integer
                                ' Only whole numbers from 5 to 15 inclusive are accepted.
                                If Integer.TryParse(Convert.ToString(cmb_values.Text), barcodeLength) AndAlso barcodeLength >= 5 AndAlso barcodeLength <= 15 Then
                                    Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.Int)
                                    paramCmd.Value = barcodeLength
                                Else
                                    Code.MsgBox("Barcode length must be between 5 and 15 digits.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    Return
                                End If

                            Case "billstatussms"
                                Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 4000)
                                ' Stores whatever text was kept in the SMS configuration button's
                                ' Tag, not the combo value.
                                paramCmd.Value = Convert.ToString(btn_sms_configuration.Tag)

                            Case "shiftendreportsections"
                                Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 4000)
                                ' Uses the combo's Tag when it is not Nothing, otherwise its text.
                                ' The result is passed through NormalizeShiftReportSettingsJson
                                ' before saving.
                                Dim shiftSettingsJson As String = Convert.ToString(If(cmb_values.Tag, cmb_values.Text))
                                paramCmd.Value = NormalizeShiftReportSettingsJson(shiftSettingsJson)

                            Case "printreceiptvoucher"
                                    Dim receiptCopies As Integer
                                    ' Any whole number of zero or more is accepted, with no upper
                                    ' bound.
                                    If Integer.TryParse(Convert.ToString(cmb_values.Text), receiptCopies) AndAlso receiptCopies >= 0 Then
                                        Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.Int)
                                        paramCmd.Value = receiptCopies
                                    Else
                                        Code.MsgBox("Please enter a numeric value greater than or equal to zero.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                        Return
                                    End If

                            Case "medical_signature_base_url"
                                Dim normalisedBaseUrl As String = String.Empty
                                Dim baseUrlError As String = String.Empty
                                ' The URL is stored only in the normalised form returned by
                                ' TryNormalizeBaseUrl. On failure, the error text it returns is
                                ' shown and focus moves back to the combo.
                                If Not PrisaVex.MedicalSignatures.MedicalSignatureConfiguration.TryNormalizeBaseUrl(
                                    Convert.ToString(cmb_values.Text), normalisedBaseUrl, baseUrlError) Then
                                    MessageBox.Show(Me, baseUrlError, "Medical Signature Service",
                                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    cmb_values.Select()
                                    Return
                                End If

                                Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 2048)
                                paramCmd.Value = normalisedBaseUrl

                            Case Else
                                Dim paramCmd As SqlClient.SqlParameter = com.Parameters.Add("@vall", SqlDbType.NVarChar, 4000)

                                ' A data-bound combo saves its SelectedValue, for example a code,
                                ' rather than its displayed text. An unbound combo saves the typed
                                ' text.
                                If cmb_values IsNot Nothing AndAlso cmb_values.DataSource IsNot Nothing Then
                                    paramCmd.Value = Convert.ToString(cmb_values.SelectedValue)
                                Else
                                    paramCmd.Value = Convert.ToString(cmb_values.Text)
                                End If
                        End Select

                        com.ExecuteNonQuery()
                    End Using

                    ' This comparison ignores case. The code is captured here so that the same
                    ' value can be written to Code after the commit.
                    If String.Equals(selectedParam, "CURR", StringComparison.OrdinalIgnoreCase) Then
                        updatedCurrencyCode = Convert.ToString(cmb_values.SelectedValue)

                        ' Sets the currency of the customer whose code is stored in the CASH_CUS
                        ' parameter. For the record named by CASH_Supp, it does so only when the
                        ' trimmed partyType is one of the listed values.
                        Using cashCustomerCurrencyCommand As New SqlClient.SqlCommand("
UPDATE cust_master SET CURR = @currCode WHERE code IN (SELECT valuee FROM Param WHERE Param.Code = 'CASH_CUS');
UPDATE cust_master SET CURR = @currCode WHERE code IN (SELECT valuee FROM Param WHERE Param.Code = 'CASH_Supp') AND LTRIM(RTRIM(ISNULL(CONVERT(nvarchar(50), partyType), N''))) IN (N'2', N'3', N'Supplier', N'Both');
", Connection, transaction)
                            cashCustomerCurrencyCommand.CommandType = CommandType.Text
                            cashCustomerCurrencyCommand.CommandTimeout = 0
                            cashCustomerCurrencyCommand.Parameters.Add("@currCode", SqlDbType.NVarChar, 20).Value = updatedCurrencyCode
                            cashCustomerCurrencyCommand.ExecuteNonQuery()
                        End Using
                    End If

                    ' Committing comes before any shared state is touched, so the cached defaults
                    ' never reflect a save that was rolled back.
                    transaction.Commit()
                End Using
            End Using

            ' The cached default group is refreshed only after a successful commit of that
            ' parameter.
            If String.Equals(selectedParam, "DEF_group", StringComparison.OrdinalIgnoreCase) Then
                Code.Default_Group_Code = Convert.ToString(cmb_values.SelectedValue)
            End If

            If String.Equals(selectedParam, "CURR", StringComparison.OrdinalIgnoreCase) Then
                Code.Default_Currency_Code = updatedCurrencyCode
            End If

            Code.MsgBox("One record updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ' Resets the edit state and reloads the parameter list and grid, so the grid shows the
            ' saved value.
            clearall()

            change = False
            UFLAG = False
            Label13.Text = String.Empty
            load_parameters()
            fillgrid(Selected_mode)

            ' Reloads settings held by other forms so that the change takes effect without a
            ' restart. An exception here is still caught below, even though the data was already
            ' committed.
            Old_Program.frmsplash.load_System_parameters()
            Old_Program.frmfirst.load_role_pages(Code.role)
            Old_Program.frmsplash.Load_SMS_Configurations()

        Catch ex As SqlClient.SqlException
            ' Database errors get their own prefix. Any exception raised before the commit leaves
            ' the transaction to roll back when it is disposed.
            Code.MsgBox("Button10_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Button10_Click (General): " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
