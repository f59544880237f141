' Handles items that need extra input before they are sold. Evaluate classifies an item. The Load
' methods then fetch batch, serial or package choices for the session. The Apply methods return an
' item model that reflects the chosen selection.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosSpecialItemWorkflowService
        Function Evaluate(item As ModernPosItemModel) As ModernPosSpecialItemWorkflowResult
        Function LoadBatchOptions(item As ModernPosItemModel, session As ModernPosSessionContext) As List(Of ModernPosBatchOptionModel)
        Function ApplyBatchSelection(item As ModernPosItemModel, batchResult As ModernPosBatchEntryResult) As ModernPosItemModel
        Function LoadSerialOptions(item As ModernPosItemModel, session As ModernPosSessionContext, searchText As String) As List(Of ModernPosSerialOptionModel)
        ''' <summary>
        ''' The chosen unit price and discount are passed along with the selected serial, so pricing
        ''' is set in the same step.
        ''' </summary>
        Function ApplySpecificIdSelection(item As ModernPosItemModel, serial As ModernPosSelectedSerialModel, unitPrice As Decimal, discountAmount As Decimal) As ModernPosItemModel
        Function LoadPackageSelection(item As ModernPosItemModel, session As ModernPosSessionContext) As ModernPosPackageSelectionModel
        Function ApplyPackageSelection(item As ModernPosItemModel, packageResult As ModernPosPackageSelectionResult) As ModernPosItemModel
        ''' <summary>
        ''' Decides, from the session, whether a serial that is not among the loaded options may be
        ''' entered.
        ''' </summary>
        Function CanEnterUnlistedSerial(session As ModernPosSessionContext) As Boolean
    End Interface
End Namespace
