' Handles sales returns, moving a salesperson onto a line, bill notes and the safe-mode relogin
' loop for the cash screen. Sales_Return runs in this order: it checks the return right, refuses
' if the current bill already has lines, and lets the cashier pick a bill in a dialog. It then
' gathers that bill's returnable sale rows and posts each one as a negative "SR" line through
' Add_Return_Line. Money amounts are scaled by the share of quantity still open. Package children
' and kids bookings are added to CurrentBill's lists along the way. The handlers share
' CurrentBill, the barcode box focus and several customer fields, and all of them except
' Note_Screen and GoSafeMode reset Safed_time on entry.
Imports Bh.CIO.Smartcard.Data
Imports CrystalDecisions.CrystalReports.Engine
Imports GreenTechCheckBox.DevExpress.Utils.Drawing
Imports LanriDex.Extensions
Imports LanriDex.MasterFile
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports CrystalDecisions.CrystalReports.Engine.ReportDocument
Imports System.Threading
Imports LanriDex

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    Public Sub Sales_Return()


        ' Reset on entry, the same way btn_tran_rep_Click does.
        Safed_time = 0
        ' Timing covers the whole method, so both the ERROR and END traces can report elapsed
        ' milliseconds.
        Dim stopwatch As Stopwatch = Stopwatch.StartNew()
        TracePosStartup("Sales_Return", "BEGIN", BuildBillTraceState())
        Try

            TracePosStartup("Sales_Return.GetRights", "BEGIN", Nothing)
            ' All of the return logic runs only when GetRights returns True; otherwise control
            ' goes straight to Finally.
            If GetRights(Rights.salrtn, True) Then
                TracePosStartup("Sales_Return.GetRights", "END", Nothing)

                ' A return cannot be mixed with lines already on the bill, so any existing
                ' transaction blocks the whole operation.
                If CurrentBill.TranList.Count > 0 Then

                    TracePosStartup("Sales_Return", "BLOCKED_EXISTING_TRANSACTIONS", BuildBillTraceState())
                    MsgBox("Can not process returns while have another transactions!", "Sales_Return", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub

                End If


                ' Every read of f (grid rows, dst_bill, Mode) must stay inside this Using block,
                ' because the dialog is disposed at End Using.
                Using f As New frm_select_bill_for_return() With {.frmpos = Me.Handle}
                    TracePosStartup("Sales_Return.SelectBillDialog", "BEGIN", Nothing)
                    ' A cancelled dialog exits before BillType is touched, so nothing needs
                    ' restoring on this path.
                    If f.ShowDialog() <> DialogResult.OK Then Exit Sub
                    TracePosStartup("Sales_Return.SelectBillDialog", "END", Nothing)
                    ' BillType is set before the row checks below, so the early exits that follow
                    ' put back the previous type.
                    Dim previousBillType = CurrentBill.Bill.BillType
                    CurrentBill.Bill.BillType = "CN"
                    txtbarcode.Focus()

                    ' Only the first selected row fixes which bill and branch the return belongs
                    ' to; later rows are matched against these two values.
                    Dim row As DataGridViewRow = f.DataGridView1.SelectedRows.Cast(Of DataGridViewRow).FirstOrDefault()
                    If row Is Nothing Then
                        TracePosStartup("Sales_Return", "BLOCKED_NO_SELECTED_BILL", Nothing)
                        MsgBox("No bill selected.", "Sales_Return", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        CurrentBill.Bill.BillType = previousBillType
                        Exit Sub
                    End If

                    ' Example: bill 1523 in branch "01" gives the token "1523|01", and each line
                    ' later appends its own tranid, e.g. "1523|01|77".
                    Dim billno As Integer = Convert.ToInt32(row.Cells("bill_no").Value)
                    Dim branchcode As String = row.Cells("branch_code").Value.ToString()
                    Dim salesrettoken As String = $"{billno}|{branchcode}"
                    ' A missing promotion flag is read as False, which allows partial returns.
                    Dim returnRequiresFullInvoice As Boolean =
                        Convert.ToBoolean(mycon.IsNull(row.Cells("invoice_has_promotion").Value, False))

                    ' A promoted invoice can only be returned in "all" mode, because "one" mode
                    ' would return only part of it.
                    If f.Mode = "one" AndAlso returnRequiresFullInvoice Then
                        MsgBox("This invoice contains a promotion. Return the full invoice instead.",
                               "Sales_Return", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        CurrentBill.Bill.BillType = previousBillType
                        Exit Sub
                    End If
                    Dim selectedRows As New List(Of DataGridViewRow)()

                    TracePosStartup("Sales_Return.CollectRows", "BEGIN", $"mode={f.Mode}")
                    Select Case f.Mode
                        Case "one"

                            ' Only rows with type "SA", positive remaining quantity and the same
                            ' bill and branch as the first selected row are collected.
                            For Each row_f As DataGridViewRow In f.DataGridView1.SelectedRows

                                If mycon.IsNull(row_f.Cells("tran_type").Value, "") = "SA" AndAlso
                           Convert.ToDecimal(mycon.IsNull(row_f.Cells("remaining_qty").Value, 0)) > 0 AndAlso
                           Convert.ToInt32(row_f.Cells("bill_no").Value) = billno AndAlso
                           row_f.Cells("branch_code").Value.ToString() = branchcode Then
                                    selectedRows.Add(row_f)
                                End If
                                'Kids
                                If mycon.IsNull(row_f.Cells("item_type").Value, "") = "Kids_Booking" Then
                                    ' The kids table is matched on the row's tranid, and only the
                                    ' first match is taken.
                                    Dim dr_Kids_search = f.dst_bill.Tables("kids").Select($"tranid={row_f.Cells("tranid").Value}").FirstOrDefault
                                    If dr_Kids_search IsNot Nothing Then
                                        CurrentBill.KidsList.Add(New KidsTransaction With {.BillNo = dr_Kids_search("bill_no"),
                                                                                    .BranchCode = dr_Kids_search("branch_code"),
                                                                                    .TranId = dr_Kids_search("tranid"),
                                                                                    .CustomerCode = dr_Kids_search("cust_code"),
                                                                                    .Age = dr_Kids_search("age"),
                                                                                    .Qty = dr_Kids_search("qty"),
                                                                                    .InTime = dr_Kids_search("in_time"),
                                                                                    .Status = dr_Kids_search("status"),
                                                                                    .OutTime = dr_Kids_search("out_time"),
                                                                                    .NetPrice = dr_Kids_search("net_price")
                                                                                    })
                                    End If
                                End If
                            Next
                        Case "all"
                            ' "all" mode scans every grid row instead of the selection, skipping
                            ' the grid's new-row placeholder, with the same eligibility test as
                            ' "one" mode.
                            For Each drr As DataGridViewRow In f.DataGridView1.Rows
                                If Not drr.IsNewRow AndAlso
                           mycon.IsNull(drr.Cells("tran_type").Value, "") = "SA" AndAlso
                           Convert.ToDecimal(mycon.IsNull(drr.Cells("remaining_qty").Value, 0)) > 0 AndAlso
                           Convert.ToInt32(drr.Cells("bill_no").Value) = billno AndAlso
                           drr.Cells("branch_code").Value.ToString() = branchcode Then
                                    selectedRows.Add(drr)
                                End If
                            Next
                            'Kids
                            For Each row_Kids As DataRow In f.dst_bill.Tables("kids").Rows
                                CurrentBill.KidsList.Add(New KidsTransaction With {.BillNo = row_Kids("bill_no"),
                                                                                    .BranchCode = row_Kids("branch_code"),
                                                                                    .TranId = row_Kids("tranid"),
                                                                                    .CustomerCode = row_Kids("cust_code"),
                                                                                    .Age = row_Kids("age"),
                                                                                    .Qty = row_Kids("qty"),
                                                                                    .InTime = row_Kids("in_time"),
                                                                                    .Status = row_Kids("status"),
                                                                                    .OutTime = row_Kids("out_time"),
                                                                                    .NetPrice = row_Kids("net_price")
                                                                                    })
                            Next
                    End Select
                    TracePosStartup("Sales_Return.CollectRows", "END", $"selectedRows={selectedRows.Count.ToString()}")
                    ' With no eligible rows, the method restores the previous bill type and leaves
                    ' without a message.
                    If selectedRows.Count = 0 Then
                        CurrentBill.Bill.BillType = previousBillType
                        Exit Sub
                    End If

                    TracePosStartup("Sales_Return.ProcessReturnLines", "BEGIN", $"rows={selectedRows.Count.ToString()}")
                    For Each row_g As DataGridViewRow In selectedRows
                        Dim ItemType As String = mycon.IsNull(row_g.Cells("item_type").Value, "")
                        Dim TaxHeaderID As Double = Val(mycon.IsNull(row_g.Cells("taxHeaderID").Value, 0))
                        Dim TaxPercentage As Double = Val(mycon.IsNull(row_g.Cells("taxPercentage").Value, 0))
                        Dim TaxList = mycon.IsNull(row_g.Cells("taxList").Value, "")
                        Dim TaxValues = mycon.IsNull(row_g.Cells("taxValues").Value, "")
                        Dim VatCategory = mycon.IsNull(row_g.Cells("vatCategory").Value, "")
                        Dim PromotionDocRef As String = mycon.IsNull(row_g.Cells("promotion_doc_ref").Value, "").ToString()

                        ' The stored quantity is taken as an absolute value, and the return is
                        ' capped by what is still open. Example: sold 5 with 2 remaining gives
                        ' returnQty 2 and a ratio of 0.4. Net price 100 then becomes -40, while
                        ' discount 10, VAT 15 and commission 5 become 4, 6 and 2.
                        Dim rowQty As Decimal = Math.Abs(Convert.ToDecimal(mycon.IsNull(row_g.Cells("qty").Value, 0)))
                        Dim returnQty As Decimal = Math.Min(rowQty, Convert.ToDecimal(mycon.IsNull(row_g.Cells("remaining_qty").Value, 0)))
                        ' Lines with nothing left to return are skipped.
                        If returnQty <= 0 Then Continue For

                        ' This guards the division for zero-quantity rows.
                        Dim returnRatio As Decimal = If(rowQty = 0D, 0D, returnQty / rowQty)

                        ' Quantity and net price are negated, while discount, VAT and commission
                        ' are scaled but stay positive. Unit price, factor and cost pass through
                        ' unscaled.
                        Dim mytran As BillTransaction = Add_Return_Line(
                            0,
                            mycon.IsNull(row_g.Cells("unit_name").Value, ""),
                            mycon.IsNull(row_g.Cells("item_code").Value, ""),
                            mycon.IsNull(row_g.Cells("barcode").Value, ""),
                            ItemType,
                            "SR",
                            mycon.IsNull(row_g.Cells("unit").Value, ""),
                            Val(mycon.IsNull(row_g.Cells("unit_price").Value, 0)),
                            returnQty * -1,
                            Val(mycon.IsNull(row_g.Cells("factor").Value, 1)),
                            Convert.ToDecimal(mycon.IsNull(row_g.Cells("net_price").Value, 0)) * returnRatio * -1,
                            Convert.ToDecimal(mycon.IsNull(row_g.Cells("discount").Value, 0)) * returnRatio,
                            Convert.ToDecimal(mycon.IsNull(row_g.Cells("vat_amt").Value, 0)) * returnRatio,
                            mycon.IsNull(row_g.Cells("sales_rep").Value, ""),
                            Val(mycon.IsNull(row_g.Cells("rep_perc").Value, 0)),
                            mycon.IsNull(row_g.Cells("sales_man").Value, ""),
                            Convert.ToDecimal(mycon.IsNull(row_g.Cells("comision_amt").Value, 0)) * returnRatio,
                            mycon.IsNull(row_g.Cells("serial").Value, ""),
                            Val(mycon.IsNull(row_g.Cells("sub_tranid").Value, 0)),
                            Val(mycon.IsNull(row_g.Cells("cost").Value, 0)),
                            Nothing,
                            mycon.IsNull(row_g.Cells("batch_ref").Value, ""),
                            Convert.ToBoolean(mycon.IsNull(row_g.Cells("leasing").Value, False)),
                            $"{salesrettoken}|{row_g.Cells("tranid").Value}",
                            TaxHeaderID,
                            TaxPercentage,
                            TaxList,
                            TaxValues,
                            VatCategory,
                            PromotionDocRef
                        )

                        ' When Add_Return_Line returns Nothing, package children and customer
                        ' details for this row are skipped as well.
                        If mytran Is Nothing Then Continue For
                        mytran.ReturnRequiresFullInvoice = returnRequiresFullInvoice

                        ' Children are found in dst_bill's second table by sub_tranid equal to the
                        ' parent's original tranid. They are linked to the new return line through
                        ' its TranId and each one gets a fresh id from Get_Tranid.
                        If ItemType = "Package Item" Then
                            Dim SubTranId As Integer = mytran.TranId
                            Dim rows_package() As DataRow = f.dst_bill.Tables(1).Select("sub_tranid=" & row_g.Cells("tranid").Value)
                            For Each rw As DataRow In rows_package
                                CurrentBill.PackageList.Add(New PackageItem With {.SubTranId = SubTranId,
                                                                  .TranId = Get_Tranid,
                                                                  .ItemEnName = rw("unit_name"),
                                                                  .ItemCode = rw("item_code"),
                                                                  .Barcode = rw("barcode"),
                                                                  .ItemType = rw("item_type"),
                                                                  .TranType = "SR",
                                                                  .Unit = rw("unit"),
                                                                  .UnitPrice = rw("unit_price"),
                                                                  .Qty = CDbl(Convert.ToDecimal(rw("qty")) * returnRatio * -1),
                                                                  .Factor = rw("factor"),
                                                                  .NetPrice = CDbl(Convert.ToDecimal(rw("net_price")) * returnRatio * -1),
                                                                  .Discount = CDbl(Convert.ToDecimal(rw("discount")) * returnRatio),
                                                                  .VatAmt = CDbl(Convert.ToDecimal(rw("vat_amt")) * returnRatio),
                                                                  .SalesRep = rw("sales_rep"),
                                                                  .RepPerc = rw("rep_perc"),
                                                                  .SalesMan = rw("sales_man"),
                                                                  .CommissionAmt = CDbl(Convert.ToDecimal(rw("comision_amt")) * returnRatio),
                                                                  .PromotionDocRef = mycon.IsNull(rw("promotion_doc_ref"), "").ToString(),
                                                                  .Promoted = Not String.IsNullOrWhiteSpace(mycon.IsNull(rw("promotion_doc_ref"), "").ToString()),
                                                                  .Serial = rw("serial"),
                                                                  .Cost = rw("cost")})
                            Next
                        End If
                        ' These customer fields are overwritten on every processed line, so the
                        ' last line's values are the ones left set.
                        advacne_customer_code = mycon.IsNull(row_g.Cells("Cust_Id").Value, "")
                        advacne_customer_name = mycon.IsNull(row_g.Cells("name").Value, "")
                        Auto_Customer_Discount_Perc = Val(mycon.IsNull(row_g.Cells("auto_discount").Value, 0))
                        ' Customer details are looked up and applied only when the row carries a
                        ' customer code.
                        If advacne_customer_code <> "" Then
                            Set_Customer_Information(Get_Selected_Customer_info(advacne_customer_code))
                        End If

                    Next
                    TracePosStartup("Sales_Return.ProcessReturnLines", "END", BuildBillTraceState())
                    ' BillType is set to "CN" again after the loop, so the bill leaves this method
                    ' as a credit note whatever the calls inside the loop did.
                    CurrentBill.Bill.BillType = "CN"
                End Using
            End If

        Catch ex As Exception
            ' The stopwatch is stopped here so the error trace shows the time up to the failure;
            ' Finally stops it only if it is still running.
            stopwatch.Stop()
            TracePosStartup("Sales_Return", "ERROR", $"elapsedMs={stopwatch.ElapsedMilliseconds.ToString()}; {ex.GetType().Name}: {ex.Message}")
            MsgBox("Sales_Return: " & ex.Message, "Sales_Return", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Finally also runs on every Exit Sub inside Try, so the barcode box is always cleared
            ' and refocused.
            txtbarcode.Clear()
            txtbarcode.Focus()
            If stopwatch.IsRunning Then stopwatch.Stop()
            TracePosStartup("Sales_Return", "END", $"elapsedMs={stopwatch.ElapsedMilliseconds.ToString()}; {BuildBillTraceState()}")
        End Try
    End Sub

    ''' <summary>
    ''' Reassigns the salesperson on the currently selected line. A single choice from the waiter
    ''' dialog is copied onto the transaction, and then the grid row and the totals are refreshed.
    ''' </summary>
    Private Sub btn_tran_rep_Click(sender As Object, e As EventArgs) Handles btn_tran_rep.Click
        Safed_time = 0
        Try

            Dim mytran As BillTransaction = GetSelectedTransaction()
            ' Nothing happens when no line is selected.
            If mytran Is Nothing Then Exit Sub
            Dim tranid = mytran.TranId

            Using sel_sala As New Selectwaiter
                sel_sala.Waiters1.SelectionMode = SelectionMode.One
                sel_sala.tranid = tranid
                ' The dialog receives the line's tranid and the first entry of Bill_no.
                sel_sala.bill_id = Bill_no(0)


                If sel_sala.ShowDialog = DialogResult.OK Then
                    ' The dialog can still return OK with no item chosen, so the selection is
                    ' checked before use.
                    Dim sel_sal As Waiters.MyItem = sel_sala.Waiters1.SelectedItem
                    If Not IsNothing(sel_sal) Then
                        ' Name, id (as text) and commission percentage are all taken from the same
                        ' chosen item, so the line's salesperson fields stay consistent with each
                        ' other.
                        mytran.SalesMan = sel_sal.name
                        mytran.SalesRep = sel_sal.Id.ToString()
                        mytran.RepPerc = sel_sal.commision
                        ' The grid surface is ensured before the row update, and totals are
                        ' recomputed last so they include any commission change.
                        EnsureTransactionGridSurface()
                        UpdateRowValues(mytran.TranId, FeildName.Qty)
                        Update_Total_Info()
                    End If

                End If

            End Using

        Catch ex As Exception
            MsgBox("btn_tran_rep_Click: " & ex.Message, "btn_tran_rep_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub
    ''' <summary>
    ''' Edits the free-text note on the current bill. A cancelled dialog leaves the note unchanged.
    ''' </summary>
    Public Sub Note_Screen()
        Try
            ' Without a current bill there is no note to edit, so the method returns quietly.
            If CurrentBill Is Nothing OrElse CurrentBill.Bill Is Nothing Then Exit Sub
            Using f As New frm_bill_notes
                ' A null note is shown as an empty text box.
                f.TextBox1.Text = mycon.IsNull(CurrentBill.Bill.Note, "")
                If f.ShowDialog = DialogResult.OK Then
                    CurrentBill.Bill.Note = f.TextBox1.Text
                End If
            End Using
        Catch ex As Exception
            MsgBox("Note_Screen: " & ex.Message, "Note_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Focus goes back to the barcode box whatever the outcome.
            txtbarcode.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Blocks until a login from safe mode succeeds. Cancelling offers to end the application;
    ''' answering No shows the login again.
    ''' </summary>
    Public Sub GoSafeMode()
        Try
            Dim Logedin = False
            ' The user id is captured before the dialog, so the comparison after it can detect a
            ' different user logging in; the check depends on the login dialog updating usr_id.
            Dim oldUserID As String = usr_id
            Do While Not Logedin
                Using f As New login
                    f.Mode = login.Login_Mode.Safe_Mode
                    If f.ShowDialog = DialogResult.OK Then

                        ' A different user means the header, role pages, menu pages and
                        ' translations are rebuilt for that user, and all other forms are closed.
                        If oldUserID <> usr_id Then
                            'user other than thata opend the shift
                            'tranlation must be applied to the user login
                            'after login need to  close all opened forms except safe mode form and mian screen
                            Set_Header_Info()
                            Old_Program.frmfirst.load_role_pages(role)
                            Old_Program.frmfirst.load_pages(Nothing, Nothing)
                            Code.Set_Translation(Me, False, Nothing)

                            ' The loop walks backward because Dispose removes a form from
                            ' OpenForms and shifts the later indexes. It stops at index 1, so the
                            ' first open form is never closed here.
                            For i = Application.OpenForms.Count - 1 To 1 Step -1
                                Dim f1 = Application.OpenForms(i)
                                ' Only frmfirst and Cash_Main survive; any other form, including
                                ' dialogs, is disposed.
                                If f1.Name <> "frmfirst" AndAlso f1.Name <> "Cash_Main" Then
                                    f1.Dispose()
                                End If
                            Next i
                            ' Cash_Main is brought forward once the other forms are gone.
                            Me.BringToFront()
                        End If

                        ' The timer restarts only when SafeModetime_Parameter is positive; a zero
                        ' or negative value leaves it stopped.
                        If SafeModetime_Parameter > 0 Then Timer1.Start()
                        Logedin = True
                    Else
                        ' Answering Yes ends the process immediately through End, without
                        ' unwinding this method.
                        Dim Ans = MsgBox("GoSafeMode: " & "Can not skip login from safe mode, please login by same user who opened the shift. Do you want to close REDHAT solution?", "GoSafeMode", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        If Ans = vbYes Then
                            End
                        End If
                    End If
                End Using
            Loop
        Catch ex As Exception
            MsgBox("GoSafeMode: " & ex.Message, "GoSafeMode", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' The barcode box gets focus back whatever the outcome.
            txtbarcode.Focus()
        End Try
    End Sub

End Class
