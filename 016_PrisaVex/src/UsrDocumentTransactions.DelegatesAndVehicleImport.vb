' Imports lines into the user control's bill from a vehicle card that the user picks in a search
' dialog. It also declares the control's event delegate types and two holders for VAT-group and
' document totals. Import runs only for certain document types. The control opens
' frm_find_document with doc_type "CAR_M" and takes "Doc Ref" from the selected row. It passes
' that reference to Copy_From, whose list becomes the result. Any failure is logged rather than
' thrown.
Imports GreenTechDatabaseManager

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

#Region "Public Events"

    Public Delegate Sub Copy_FinishedEventHandler(From_Doc As DataTable, Copied_Rows As List(Of DataRow))
    Public Delegate Sub DocumentAdjustmentsRequestedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ItemAddedEventHandler(item As LanriDex.BillTransaction)
    Public Delegate Sub ItemRemovedEventHandler(item As LanriDex.BillTransaction)
    Public Delegate Sub ItemTaxHeaderChangedEventHandler(item As LanriDex.BillTransaction)
    Public Delegate Sub ItemValueChangedEventHandler(item As LanriDex.BillTransaction)
    ''' <summary>
    ''' Has the same signature as ImportFromVehicleCards, so that method can be bound to it.
    ''' </summary>
    Private Delegate Function ImportHandler() As List(Of LanriDex.BillTransaction)
#End Region

#Region "Public Sub and functions"


    Public Function ImportFromVehicleCards() As List(Of LanriDex.BillTransaction)
        ' The result is set before Try, so every early Exit Function and the Catch path return an
        ' empty list rather than Nothing.
        ImportFromVehicleCards = New List(Of LanriDex.BillTransaction)

        Try

            ' Document types other than "IN", "CN" and "DN" match no case and get the empty list.
            Select Case DocumentMaster.docType
                Case "IN", "CN", "DN"

                    Using frm As New frm_find_document
                        frm.doc_type = "CAR_M"
                        ' Cancelling or closing the dialog imports nothing.
                        If frm.ShowDialog() <> DialogResult.OK Then Exit Function
                        If frm.DataGridView1 Is Nothing Then Exit Function
                        If frm.DataGridView1.SelectedRows Is Nothing OrElse frm.DataGridView1.SelectedRows.Count = 0 Then Exit Function

                        ' If the grid has no "Doc Ref" column, nothing is imported.
                        If frm.DataGridView1.Columns.Contains("Doc Ref") Then
                            ' Only the first selected row is used, even when several are selected.
                            ' Convert.ToString turns Nothing or DBNull into an empty string, which
                            ' the next check rejects.
                            Dim docRef As String = Convert.ToString(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value).Trim()
                            If String.IsNullOrWhiteSpace(docRef) Then Exit Function

                            ImportFromVehicleCards = Copy_From(docRef, "CAR_M", Nothing, "S")
                        End If
                    End Using
            End Select

        Catch ex As Exception
            ' The exception is not rethrown, so callers cannot tell a failure from an empty
            ' import.
            GreenTechEventViewer.GreenTechEvent.Message(
            "ImportFromVehicleCards failed: " & ex.Message,
            EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
        End Try
    End Function

#End Region

#Region "Totals helpers"

    ''' <summary>
    ''' Holds one VAT group's taxable base, tax and rate.
    ''' </summary>
    Private NotInheritable Class VatGroupAccumulator
        Public Property TaxableAmount As Decimal
        Public Property TaxAmount As Decimal
        Public Property TaxPercentage As Decimal
    End Class

    Private NotInheritable Class ZatcaDocumentTotals
        Public Property LineBaseAmount As Decimal
        Public Property LineDiscountAmount As Decimal
        Public Property LineExtensionAmount As Decimal
        Public Property LineTaxAmount As Decimal
        Public Property GroupTaxAmount As Decimal
        Public Property LineRoundingAmount As Decimal
        Public Property TaxInclusiveAmount As Decimal
        Public Property PayableAmount As Decimal
    End Class

#End Region

End Class
