' Copies a loaded document master record into the sales invoice form's fields, then prepares the
' transaction grid, localized text and permissions. DocumentMaster must be assigned before
' FillFormFromDocumentMaster runs; if it is Nothing the method returns and the form is left
' unchanged. Any exception is shown in a critical message box instead of being passed to the
' caller.
Imports PrisaVex.CrystalReportModule
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports LanriDex
Imports MaxBootstrapWinFormsControls

Partial Public Class SALES_INVOICE
    Inherits MyFrmStyle

    Public Property DocumentMaster As DocumentMasterModel

    Property doc_type As String

    Property From_Healthy_Doc_Ref As String

    Private Sub FillFormFromDocumentMaster()
        Try
            If DocumentMaster Is Nothing Then Return

            ' Cleared first so that a record without addresses keeps no code from an earlier
            ' document; when addresses exist, the first one is used.
            selectedAddressCode = Nothing
            If DocumentMaster.entityMaster IsNot Nothing AndAlso
               DocumentMaster.entityMaster.Addresses IsNot Nothing AndAlso
               DocumentMaster.entityMaster.Addresses.Count > 0 Then
                selectedAddressCode = DocumentMaster.entityMaster.Addresses(0).AddressCode
            End If

            txt_doc_ref.Text = DocumentMaster.docRef
            txt_doc_date.Text = DocumentMaster.docDate.ToString(Code.GlobalDatedFromat)
            txt_cust_code.Text = DocumentMaster.entityMaster?.CustomerCode
            txt_cust_name.Text = DocumentMaster.entityMaster?.Name
            txt_mobile.Text = DocumentMaster.entityMaster?.Mobile
            txtOtherRef.Text = DocumentMaster.otherRef
            cmb_currency.SelectedValue = DocumentMaster.currencyCode
            ' Shows up to six decimals with trailing zeros dropped, so 3.672500 displays as
            ' "3.6725".
            txt_rate.Text = DocumentMaster.currencyRate.ToString("0.######")
            txt_rmarks.Text = DocumentMaster.Remarks
            cmb_payment.SelectedValue = DocumentMaster.PaymentAccRef
            txt_lpo_date.Text = Format(DocumentMaster.lpoDate, Code.GlobalDatedFromat)
            txt_due_date.Text = Format(DocumentMaster.dueDate, Code.GlobalDatedFromat)

            ' Grid styling runs before initialGrid fills the transaction control, and permissions
            ' are applied only after every field has been set.
            ConfigureInvoiceGridStyle()

            If UsrDocumentTransactions2 IsNot Nothing Then
                UsrDocumentTransactions2.initialGrid(DocumentMaster)
            End If

            ApplyLocalizedFormText()
            ApplySalesInvoiceActionPermissions()
        Catch ex As Exception
            Code.MsgBox("FillFormFromDocumentMaster: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
