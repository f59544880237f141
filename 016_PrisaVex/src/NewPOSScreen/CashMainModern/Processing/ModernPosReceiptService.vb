' Turns receipt requests into print calls and reports outcomes as ModernPosOperationResult values
' rather than letting exceptions escape. Reprints go by bill number alone through the
' Code.PrintBill overload that also takes the branch code. Current and posted bills go through
' PrintPostedBill, which reads the receipt settings afresh on each call and needs both a selected
' layout and a roll printer before it prints. PrintCurrentBill passes its bill to PrintPostedBill
' with a single copy.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosReceiptService
        Implements IModernPosReceiptService

        Public Function Reprint(billNo As String) As ModernPosOperationResult Implements IModernPosReceiptService.Reprint
            ' A blank or whitespace-only number fails before any print is attempted.
            If String.IsNullOrWhiteSpace(billNo) Then
                Return ModernPosOperationResult.Fail("Bill number is required for reprint.", True)
            End If

            ' An exception from the print call reaches this point only as False, so this failure
            ' message carries no exception detail.
            If Not SafePrintBillByNumber(billNo) Then
                Return ModernPosOperationResult.Fail("Receipt reprint failed for bill #" & billNo & ".", True)
            End If

            Return ModernPosOperationResult.Ok("Receipt reprint sent for bill #" & billNo & ".", Nothing, True)
        End Function

        Public Function PrintCurrentBill(state As ModernPosBillState) As ModernPosOperationResult Implements IModernPosReceiptService.PrintCurrentBill
            If state Is Nothing OrElse state.Bill Is Nothing Then
                Return ModernPosOperationResult.Fail("No bill is available to print.", True)
            End If

            ' The current bill is always printed as one copy.
            Return PrintPostedBill(state.Bill, 1)
        End Function

        Public Function PrintPostedBill(postedBill As BillMasterModel, Optional copies As Integer = 1) As ModernPosOperationResult Implements IModernPosReceiptService.PrintPostedBill
            If postedBill Is Nothing OrElse postedBill.Bill Is Nothing Then
                Return ModernPosOperationResult.Fail("No posted bill is available for receipt printing.", True)
            End If

            ' SafeText trims the value, so a bill number made only of spaces becomes empty and
            ' fails the check below.
            Dim billNo As String = SafeText(postedBill.Bill.BillNo)
            If String.IsNullOrWhiteSpace(billNo) Then
                Return ModernPosOperationResult.Fail("Posted bill number is missing for receipt printing.", True)
            End If

            Try
                Dim settings As Code.ReceiptSettingsResult = Code.GetReceiptSettings()
                If settings Is Nothing Then
                    Return ModernPosOperationResult.Fail("Receipt settings are not available.", True)
                End If

                If settings.SelectedReceiptLayout Is Nothing Then
                    Return ModernPosOperationResult.Fail("Receipt layout is not selected.", True)
                End If

                If String.IsNullOrWhiteSpace(settings.RollPrinter) Then
                    Return ModernPosOperationResult.Fail("Receipt printer is not configured.", True)
                End If

                ' Clamps the count so a zero or negative request still prints once: copies = 0
                ' gives Max(1, 0) = 1, while copies = 3 stays 3.
                Dim printCopies As Integer = Math.Max(1, copies)
                If Code.PrintBill(postedBill, printCopies, settings.RollPrinter, settings.SelectedReceiptLayout, False) Then
                    Return ModernPosOperationResult.Ok("Receipt sent to " & settings.RollPrinter & " for bill #" & billNo & ".", Nothing, True)
                End If

                Return ModernPosOperationResult.Fail("Receipt printing failed for bill #" & billNo & ".", True)
            Catch ex As Exception
                Return ModernPosOperationResult.Fail("Receipt printing error for bill #" & billNo & ": " & ex.Message, True)
            End Try
        End Function

        Private Shared Function SafePrintBillByNumber(billNo As String) As Boolean
            Try
                Return Code.PrintBill(billNo, Code.Branch_Code, False, "Printing...")
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns "" for Nothing or when the conversion throws. Otherwise it returns the trimmed
        ''' string form.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then Return ""
            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function
    End Class
End Namespace
