' Plain data types for saving a sales invoice. SalesInvoiceSaveOptions carries the payment
' allocations, two switches and a callback. The callback takes a SalesInvoiceSaveContext, which
' bundles a connection, a transaction and the invoice document.
Imports System.Data.SqlClient
Imports System.Net.Http
Imports LanriDex
Imports Newtonsoft.Json

Public Class SalesInvoicePaymentAllocation
    Public Property Amount As Decimal
    Public Property PaymentCode As String
    Public Property PaymentClass As String
    Public Property PaymentAccRef As String
    Public Property ChequeRef As String
    Public Property ChequeDate As Object
    Public Property BankName As String
    Public Property TranType As String
    Public Property BranchCode As String
    Public Property PosId As String
    Public Property DocDate As Date
End Class

Public Class SalesInvoiceSaveOptions
    Public Property PaymentAllocations As List(Of SalesInvoicePaymentAllocation)
    Public Property TransactionCallback As Action(Of SalesInvoiceSaveContext)
    ''' <summary>
    ''' Both switches start True, so stock updates and payment rows stay on unless a caller turns
    ''' them off.
    ''' </summary>
    Public Property UpdateStockOnPost As Boolean = True
    Public Property SavePaymentRows As Boolean = True

    ''' <summary>
    ''' The list starts empty rather than Nothing, so callers can add allocations without a null
    ''' check.
    ''' </summary>
    Sub New()
        PaymentAllocations = New List(Of SalesInvoicePaymentAllocation)
    End Sub
End Class

Public Class SalesInvoiceSaveContext
    Sub New(con As SqlClient.SqlConnection, trn As SqlClient.SqlTransaction, doc As DocumentMasterModel)
        Me.Connection = con
        Me.Transaction = trn
        Me.Document = doc
    End Sub
    Public ReadOnly Property Connection As SqlClient.SqlConnection
    Public ReadOnly Property Transaction As SqlClient.SqlTransaction
    Public ReadOnly Property Document As DocumentMasterModel
    ''' <summary>
    ''' The command is enlisted in the context's transaction. A CommandTimeout of 0 makes it wait
    ''' with no time limit.
    ''' </summary>
    Public Function CreateCommand() As SqlClient.SqlCommand
        Dim inst As SqlClient.SqlCommand = Connection.CreateCommand()
        inst.Transaction = Transaction
        inst.CommandTimeout = 0
        Return inst
    End Function
End Class
