' Implements the find-and-update side of a cash denomination form, in three sections of controls
' tagged F, C and O. Button5_Click picks a shift through a lookup dialog, resolves its float id,
' clears every entry box, and then calls fillall. fillall reads the saved float_master rows and
' writes each value back into the control whose name is stored in that row. Button4_Click sends
' one stored-procedure call per currency, denomination and payment-method row, reusing one command
' and the shared conn. It then shows the Post dialog and resets Float_ID so the form starts empty
' again.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class Cash_Deno
    Inherits MyFrmStyle

    ''' <summary>
    ''' Does nothing when Float_ID is empty. Otherwise it loads every float_master row for that id
    ''' into filldataset, which is cleared first so rows from an earlier float do not remain.
    ''' </summary>
    Public Sub fillall()
        If Float_ID <> "" Then
            Try

                Dim cmd3 As SqlCommand
                Dim sql3 As String = "select * from float_master where Float_Id=@float_id"
                Using con3 As SqlConnection = GetConnection(60)
                cmd3 = New SqlCommand(sql3, con3)
                cmd3.Parameters.AddWithValue("@float_id", Float_ID)
                filldataset.Clear()
                Dim da3 As New SqlDataAdapter
                da3.SelectCommand = cmd3
                da3.Fill(filldataset, "float_master")
                cmd3.Connection.Close()
                cmd3.Dispose()
                da3.Dispose()
                End Using

                ' Column 9 picks the section. Columns 15, 16 and 17 hold control names that
                ' Controls(...) looks up, the same kind of names Button4_Click sends as @LBLNAME,
                ' @TXTQNAME and @txtamtname. A stored name that matches no control makes
                ' DirectCast fail, and the Catch below reports it.
                If filldataset.Tables("float_master").Rows.Count > 0 Then

                    For I = 0 To filldataset.Tables("float_master").Rows.Count - 1

                        If filldataset.Tables("float_master").Rows(I)(9) = "F" Then

                            DirectCast(ParentControl.Controls(filldataset.Tables("float_master").Rows(I)(15)), Label).Text = filldataset.Tables("float_master").Rows(I)(5)
                            DirectCast(ParentControl.Controls(filldataset.Tables("float_master").Rows(I)(16)), TextBox).Text = filldataset.Tables("float_master").Rows(I)(6)
                            DirectCast(txtctrl.Controls(filldataset.Tables("float_master").Rows(I)(17)), TextBox).Text = filldataset.Tables("float_master").Rows(I)(8)
                            ' Column 14 holds the section total. It is stored on every row, so
                            ' each F row rewrites TextBox9 with the same value.
                            TextBox9.Text = filldataset.Tables("float_master").Rows(I)(14)

                        End If

                        If filldataset.Tables("float_master").Rows(I)(9) = "C" Then

                            DirectCast(ParentControlcash.Controls(filldataset.Tables("float_master").Rows(I)(15)), Label).Text = filldataset.Tables("float_master").Rows(I)(5)
                            DirectCast(ParentControlcash.Controls(filldataset.Tables("float_master").Rows(I)(16)), TextBox).Text = filldataset.Tables("float_master").Rows(I)(6)
                            DirectCast(cashtxtctrl.Controls(filldataset.Tables("float_master").Rows(I)(17)), TextBox).Text = filldataset.Tables("float_master").Rows(I)(8)
                            TextBox19.Text = filldataset.Tables("float_master").Rows(I)(14)

                        End If

                        ' O rows have no quantity box, matching the empty @TXTQNAME that
                        ' Button4_Click sends for them, so only the label and amount are restored.
                        If filldataset.Tables("float_master").Rows(I)(9) = "O" Then

                            DirectCast(ParentControlother.Controls(filldataset.Tables("float_master").Rows(I)(15)), Label).Text = filldataset.Tables("float_master").Rows(I)(5)
                            DirectCast(othertxtctrl.Controls(filldataset.Tables("float_master").Rows(I)(17)), TextBox).Text = filldataset.Tables("float_master").Rows(I)(8)
                            TextBox11.Text = filldataset.Tables("float_master").Rows(I)(14)

                        End If

                    Next
                    ' The header fields are taken from the first row only, since every row of one
                    ' float is saved with the same user, POS, shift and date.
                    cid.Text = filldataset.Tables("float_master").Rows(0)(0)
                    pid.Text = filldataset.Tables("float_master").Rows(0)(2)
                    cname.Text = filldataset.Tables("float_master").Rows(0)(1)
                    DateTimePicker1.Value = filldataset.Tables("float_master").Rows(0)(4)
                    shifttxt.Text = filldataset.Tables("float_master").Rows(0)(3)


                End If


            Catch ex As Exception

                Code.MsgBox(ex.Message, "fillall", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Holds the float_master table that fillall loads, and is cleared at the start of each load.
    ''' </summary>
    Private filldataset As DataSet
    ''' <summary>
    ''' Opens the lookup limited to the current POS and date. The chosen shift then drives loading
    ''' of its saved float.
    ''' </summary>
    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click
        Try

            Using find As New frmCashierCollection_Report_help
                find.dataField = "F1"
                find.inPosFrom = pid.Text
                find.inPosTo = pid.Text
                find.inDateFrom = DateTimePicker1.Value
                find.inDateTo = DateTimePicker1.Value
                Dim dres = find.ShowDialog(Me)
                ' An empty lookup grid ends the search before the dialog result is checked, so
                ' even OK or Yes changes nothing.
                If find.DataGridView1.RowCount = 0 Then Return
                If dres = DialogResult.OK Then
                    ' OK takes the first cell of the selected grid row as the shift. Yes uses
                    ' supp_code instead, and any other result leaves the form as it was.
                    shifttxt.Text = Convert.ToString(find.DataGridView1.CurrentRow.Cells(0).Value)
                ElseIf dres = DialogResult.Yes Then
                    shifttxt.Text = supp_code
                Else
                    Return
                End If
            End Using


            ' shifttxt must parse as an integer, because shift_id feeds get_float_id.
            If Not Integer.TryParse(shifttxt.Text, shift_id) Then
                Code.MsgBox("Invalid shift selected.", "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Float_ID = Me.get_float_id()
            If String.IsNullOrWhiteSpace(Float_ID) Then
                Code.MsgBox("No Cash In record was found for the selected shift.", "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return
            End If
            ' Clearing comes before fillall because fillall only overwrites controls named in the
            ' saved rows. Values typed for entries the float never stored would otherwise survive.
            ClearTXT()
            fillall()
            RefreshSelectedTotal()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' pCList1 and cashpCList1 are reset to "0". pCList2, cashpCList2 and otherpCList1 get the
    ''' string Code.Currency(0, False) returns.
    ''' </summary>
    Private Sub ClearTXT()
        ResetTextBoxes(pCList1, "0")
        ResetTextBoxes(pCList2, Code.Currency(0, False))
        ResetTextBoxes(cashpCList1, "0")
        ResetTextBoxes(cashpCList2, Code.Currency(0, False))
        ResetTextBoxes(otherpCList1, Code.Currency(0, False))
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
    End Sub
    ''' <summary>
    ''' A Nothing array is ignored, and any entry that is not a TextBox is skipped, so the arrays
    ''' may mix control types.
    ''' </summary>
    Private Sub ResetTextBoxes(ByVal controls() As Control, ByVal value As String)
        If controls Is Nothing Then Return
        For Each ctrl As Control In controls
            Dim tb As TextBox = TryCast(ctrl, TextBox)
            If tb IsNot Nothing Then tb.Text = value
        Next
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ClearTXT()

    End Sub
    ''' <summary>
    ''' The date is sent as text with a two-digit day, the full month name and a four-digit year,
    ''' separated by slashes.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        dfrom = DateTimePicker1.Value
        dformat = Format(dfrom, "dd/MMMM/yyyy")
        Try
            Code.connect()
            Dim cusp_sql = "Float_Master_Update"
            ' One command object serves every row of all three sections, and its parameters are
            ' cleared before each row. Each ExecuteNonQuery is a separate call with no transaction
            ' in this code. If one call fails, the calls already made have still been sent.
            Dim cmd = New SqlClient.SqlCommand(cusp_sql, conn)
            cmd.CommandType = CommandType.StoredProcedure
            If pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then
                ' Row J of CURR_MASTER lines up with controls lbl{J}, FTXT{J} and VAL{J}, so the
                ' control numbering must follow the table's row order. Column 3 supplies the rate,
                ' and for example row 2 uses lbl2, FTXT2 and VAL2.
                For J = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1
                    Dim VALUE = ParentControl.Controls("lbl" & J).Text
                    Dim TXTBOX = ParentControl.Controls("FTXT" & J).Text
                    Dim RATE As String = pDataset.Tables("CURR_MASTER").Rows(J)(3)
                    Dim AMT = txtctrl.Controls("VAL" & J).Text
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@User_id", cid.Text)
                    cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                    cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                    cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@ddate", dformat)
                    cmd.Parameters.AddWithValue("@code", VALUE)
                    cmd.Parameters.AddWithValue("@QTY", TXTBOX)
                    cmd.Parameters.AddWithValue("@RATE", RATE)
                    cmd.Parameters.AddWithValue("@AMT", AMT)
                    cmd.Parameters.AddWithValue("@Float_Type", "F")
                    cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                    ' Every F row carries the section total from TextBox9, which is why fillall
                    ' can restore the total from any row.
                    cmd.Parameters.AddWithValue("@Total_amt", TextBox9.Text)
                    ' The control names are saved with each row so that fillall can find the same
                    ' controls again by name.
                    cmd.Parameters.AddWithValue("@LBLNAME", ParentControl.Controls("lbl" & J).Name)
                    cmd.Parameters.AddWithValue("@TXTQNAME", ParentControl.Controls("FTXT" & J).Name)
                    cmd.Parameters.AddWithValue("@txtamtname", txtctrl.Controls("VAL" & J).Name)

                    cmd.ExecuteNonQuery()
                Next
            End If


            If cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then
                ' Cash rows use lblc{i}, Cash{i} and VALC{i}, with the rate from column 2 of
                ' denom_MASTER.
                For i = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                    Dim VALUE = ParentControlcash.Controls("lblc" & i).Text
                    Dim TXTBOX = ParentControlcash.Controls("Cash" & i).Text
                    Dim RATE As String = cashdataset.Tables("denom_MASTER").Rows(i)(2)
                    Dim AMT = cashtxtctrl.Controls("VALC" & i).Text

                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@User_id", cid.Text)
                    cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                    cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                    cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@ddate", dformat)
                    cmd.Parameters.AddWithValue("@code", VALUE)
                    cmd.Parameters.AddWithValue("@QTY", TXTBOX)
                    cmd.Parameters.AddWithValue("@RATE", RATE)
                    cmd.Parameters.AddWithValue("@AMT", AMT)
                    cmd.Parameters.AddWithValue("@Float_Type", "C")
                    cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                    cmd.Parameters.AddWithValue("@Total_amt", TextBox19.Text)
                    cmd.Parameters.AddWithValue("@LBLNAME", ParentControlcash.Controls("lblc" & i).Name)
                    cmd.Parameters.AddWithValue("@TXTQNAME", ParentControlcash.Controls("Cash" & i).Name)
                    cmd.Parameters.AddWithValue("@txtamtname", cashtxtctrl.Controls("VALC" & i).Name)

                    cmd.ExecuteNonQuery()
                Next
            End If

            If otherdataset.Tables("payment_method").Rows.Count > 0 Then
                ' Payment-method rows have no quantity or rate, so those parameters and @TXTQNAME
                ' are sent as empty strings.
                For K = 0 To otherdataset.Tables("payment_method").Rows.Count - 1
                    Dim VALUE = ParentControlother.Controls("lblo" & K).Text
                    Dim AMT = othertxtctrl.Controls("pay" & K).Text


                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@User_id", cid.Text)
                    cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                    cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                    cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@ddate", dformat)
                    cmd.Parameters.AddWithValue("@code", VALUE)
                    cmd.Parameters.AddWithValue("@QTY", "")
                    cmd.Parameters.AddWithValue("@RATE", "")
                    cmd.Parameters.AddWithValue("@AMT", AMT)
                    cmd.Parameters.AddWithValue("@Float_Type", "O")
                    cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                    cmd.Parameters.AddWithValue("@Total_amt", TextBox11.Text)
                    cmd.Parameters.AddWithValue("@LBLNAME", ParentControlother.Controls("lblo" & K).Name)
                    cmd.Parameters.AddWithValue("@TXTQNAME", "")
                    cmd.Parameters.AddWithValue("@txtamtname", othertxtctrl.Controls("pay" & K).Name)

                    cmd.ExecuteNonQuery()

                Next
            End If
            ' The form is disabled while the Post dialog is open, and the Finally block re-enables
            ' it even if an error occurs.
            Enabled = False
            Using pop_up As New Post("DENOM")
                pop_up.ShowDialog()
            End Using
            Enabled = True
            UPDATESTATUS()
            conn.Close()
            ClearTXT()
            ' Clearing Float_ID makes a later fillall call a no-op until Button5_Click picks a new
            ' float.
            Float_ID = ""
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Enabled = True
            ' The shared connection is closed on every path, including after a failed
            ' stored-procedure call.
            If conn IsNot Nothing Then conn.Close()
        End Try

    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs)
        System.Windows.Forms.SendKeys.Send("{7}")
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cid_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cid.KeyPress
        ' Asc never returns a negative value, so the first test holds for every key and all typing
        ' is blocked. The next line then lets backspace (code 8) through. The field can only be
        ' filled by code or the lookup, or emptied with backspace.
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) > 300 Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub
    Private Sub pid_KeyPress(sender As Object, e As KeyPressEventArgs) Handles pid.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) > 300 Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub shifttxt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles shifttxt.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) > 300 Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub
    ''' <summary>
    ''' Fills cname from usermast using the trimmed id. When no user matches, cname keeps its
    ''' previous text.
    ''' </summary>
    Private Sub cid_Validated(Sender As Object, e As EventArgs) Handles cid.Validated
        If cid.Text <> "" Then
            Try
                Using con As SqlConnection = GetConnection(60)
                    Using cmdu As New SqlCommand("select user_name from usermast where user_id=@user_id", con)
                        cmdu.Parameters.AddWithValue("@user_id", cid.Text.Trim)
                        Using dru = cmdu.ExecuteReader
                            If dru.Read Then
                                cname.Text = dru.GetValue(0).ToString
                            End If
                        End Using
                    End Using
                End Using


            Catch ex As Exception
                Code.MsgBox(ex.Message, "cid_Validated", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

            End Try


        End If
    End Sub

    Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus

    End Sub

    Private Sub TextBox1_TabStopChanged(sender As Object, e As EventArgs) Handles TextBox1.TabStopChanged

    End Sub

    Private Sub TextBox31_TextChanged(sender As Object, e As EventArgs) Handles TextBox31.TextChanged

    End Sub


    ''' <summary>
    ''' syncingManualSummaryTotal lets code update the total without triggering this handler. Only a
    ''' change made while the box has focus, meaning the user typing, marks the total as manually
    ''' entered and clears the local cash denomination inputs.
    ''' </summary>
    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles txt_total_amt.TextChanged
        If syncingManualSummaryTotal Then Return
        If txt_total_amt.Focused Then
            manualSummaryTotalEntry = True
            ClearLocalCashDenominationInputs()
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text is replaced with 0 and focus is requested back. e.Cancel is left unset.
    ''' </summary>
    Private Sub txt_total_amt_Validating(sender As Object, e As CancelEventArgs) Handles txt_total_amt.Validating
        If Not IsNumeric(txt_total_amt.Text) Then
            Code.MsgBox("Please,enter numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_total_amt.Text = 0
            txt_total_amt.Focus()
            Return
        End If
    End Sub


    Private Sub CashKeys1_Load(sender As Object, e As EventArgs) Handles CashKeys1.Load

    End Sub

End Class
