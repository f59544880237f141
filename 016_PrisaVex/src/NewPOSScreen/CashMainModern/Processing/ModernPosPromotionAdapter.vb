' Rejects a missing bill state and otherwise returns that same state, unchanged, as Data in a
' successful result, with no promotion applied.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosPromotionAdapter
    Public Function ApplyPromotions(state As ModernPosBillState) As ModernPosOperationResult
        If state Is Nothing Then
            Return ModernPosOperationResult.Fail("Bill state is not initialized.", True)
        End If

        Return ModernPosOperationResult.Ok("Promotion adapter is ready; no promotion changes were applied in this foundation slice.", state, True)
    End Function
End Class
End Namespace
