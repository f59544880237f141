' Holds one bill in progress: its session context, bill header, transaction lines, totals,
' bill-level discount and notes. The constructor creates each nested object and the line list, so
' none of them start as Nothing.
Imports LanriDex

Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosBillState

        Public Property Session As ModernPosSessionContext
        Public Property Bill As BillMasterModel
        Public Property Lines As List(Of ModernPosTransactionLineModel)
        Public Property Totals As ModernPosTotalsModel
        Public Property BillDiscountAmount As Decimal
        Public Property Notes As String = ""
        ''' <summary>
        ''' Counter for line ids, starting at 1; nothing in this class changes it.
        ''' </summary>
        Public Property NextLineId As Integer = 1
        ''' <summary>
        ''' Captured from the local clock when the object is constructed.
        ''' </summary>
        Public Property CreatedAt As DateTime = DateTime.Now

        Public Sub New()
            Session = New ModernPosSessionContext()
            Bill = New BillMasterModel()
            Lines = New List(Of ModernPosTransactionLineModel)()
            Totals = New ModernPosTotalsModel()
        End Sub

    End Class
End Namespace
