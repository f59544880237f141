' Provides payment through IModernPosPaymentService. ValidateCanPay runs quick checks on the bill
' state, and PreparePaymentDraft reruns them before handing off to ModernPosPaymentAdapter. The
' adapter recalculates totals and applies its own fuller validation before building the cash
' draft.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosPaymentService
        Implements IModernPosPaymentService

        Private ReadOnly paymentAdapter As ModernPosPaymentAdapter

        Public Sub New()
            Me.New(New ModernPosPaymentAdapter())
        End Sub

        Public Sub New(paymentAdapter As ModernPosPaymentAdapter)
            Me.paymentAdapter = If(paymentAdapter, New ModernPosPaymentAdapter())
        End Sub

        ''' <summary>
        ''' Checks, in order, that the bill has lines, that there is an open shift, and that the
        ''' collected amount covers Totals.NetAmount as it currently stands, without recalculating.
        ''' On success, the state itself is returned as the result data.
        ''' </summary>
        Public Function ValidateCanPay(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult Implements IModernPosPaymentService.ValidateCanPay
            If state Is Nothing OrElse state.Lines Is Nothing OrElse state.Lines.Count = 0 Then
                Return ModernPosOperationResult.Fail("Add at least one item before payment.", True)
            End If

            If state.Session Is Nothing OrElse Not state.Session.IsShiftOpen Then
                Return ModernPosOperationResult.Fail("No open POS shift. Payment is blocked.", True)
            End If

            If collectedAmount < state.Totals.NetAmount Then
                Return ModernPosOperationResult.Fail("Collected amount is less than the bill total.", True)
            End If

            Return ModernPosOperationResult.Ok("Payment is validated. Cash draft preparation is available.", state, True)
        End Function

        Public Function PreparePaymentDraft(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult Implements IModernPosPaymentService.PreparePaymentDraft
            Dim validation = ValidateCanPay(state, collectedAmount)
            ' A failed check returns here, so the adapter never touches the bill. On success, the
            ' adapter repeats validation against freshly recalculated totals.
            If validation Is Nothing OrElse Not validation.Success Then
                Return validation
            End If

            Return paymentAdapter.PrepareCashPaymentDraft(state, collectedAmount)
        End Function

    End Class

End Namespace
