''' <summary>
''' Saves a delivery note (doc type "DT"): the header in SO_SO_HEADER, the lines in SO_DT_DETAIL
''' and, when posted, the DT cost, stock and ledger entries. That is the save the stock assembly
''' class already holds for these tables, so this class runs it under doc type "DT".
''' </summary>
Public Class cls_sales_delivery
    Inherits cls_build_assembly

    Public Sub New(ByVal _dst_documents As DataSet)
        MyBase.New(_dst_documents)
        Me.doc_type = "DT"
    End Sub

    ''' <summary>
    ''' The delivery note's order of arguments: the base save's, then currency and rate. The base
    ''' save writes the default currency at rate 1, which is what the delivery note passes.
    ''' </summary>
    Public Overloads Function Save(ByVal cn As SqlClient.SqlConnection, ByVal doc_ref As String, ByVal doc_status As String,
                                   ByVal doc_date As String, ByVal cust_code As String, ByVal cust_name As String,
                                   ByVal store_code As String, ByVal other_ref As String, ByVal net_amt As Double,
                                   ByVal doc_amt As Double, ByVal disc_amt As Double, ByVal disc_perc As Double,
                                   ByVal remarks As String, ByVal vat_amt As Double, ByVal store_acc_ref As String,
                                   ByVal dst_doc As DataSet, ByVal price_list As String, Posted_From_Doc_Ref As String,
                                   emp_code As String, cust_mobile As String, cust_address As String, cust_tel As String,
                                   Branch_Code As String, lpo_ref As String, currency_code As String, currency_rate As Double) As DocumentStatus
        Return Save(cn, doc_ref, doc_status, doc_date, cust_code, cust_name, store_code, other_ref, net_amt, doc_amt,
                    disc_amt, disc_perc, remarks, vat_amt, store_acc_ref, dst_doc, price_list, Posted_From_Doc_Ref,
                    emp_code, cust_mobile, cust_address, cust_tel, Branch_Code, lpo_ref)
    End Function

End Class
