' Tests the batch and expiry check that runs on a document's lines before they are saved. Each
' test first writes the BlockExpiryBatchItemValidation value into the shared
' LanriDex.dstSystemParameter. It then passes one line for item A1, batch B7, to
' ValidateTransactions. The parameter is shared static state, so every test sets it before it
' validates anything.
Imports LanriDex

''' <summary>
''' The batch and expiry rules a document's lines pass before saving, with the
''' BlockExpiryBatchItemValidation parameter set as the start loads it.
''' </summary>
Public Class BatchExpiryDocumentValidatorTests
    ''' <summary>
    ''' Replaces the whole parameter DataSet with one system_parameter row; the "Valuee" column name
    ''' is kept as it stands.
    ''' </summary>
    Private Shared Sub SetBlocker(value As String)
        Dim ds As New DataSet()
        Dim t = ds.Tables.Add("system_parameter")
        t.Columns.Add("code", GetType(String))
        t.Columns.Add("Valuee", GetType(String))
        t.Rows.Add("BlockExpiryBatchItemValidation", value)
        LanriDex.LanriDex.dstSystemParameter = ds
    End Sub

    ''' <summary>
    ''' Both dates default to Nothing, so Line() gives a batch line with no production or expiry
    ''' date.
    ''' </summary>
    Private Shared Function Line(Optional pro As Date? = Nothing, Optional exp As Date? = Nothing) As BillTransaction
        Return New BillTransaction With {.ItemCode = "A1", .BatchRef = "B7", .Qty = 1D, .proDate = pro, .expDate = exp}
    End Function

    <Fact>
    Public Sub DatedBatchLinePasses()
        SetBlocker("Yes")
        Dim result = BatchExpiryDocumentValidator.ValidateTransactions({Line(#1/1/2024#, #1/1/2025#)}, False, Nothing, Nothing)
        Assert.True(result.Success)
    End Sub

    <Fact>
    Public Sub BatchLineWithoutDatesIsBlocked()
        SetBlocker("Yes")
        ' Only the expiry date is given; the failure message is expected to name batch B7.
        Dim result = BatchExpiryDocumentValidator.ValidateTransactions({Line(exp:=#1/1/2025#)}, False, Nothing, Nothing)
        Assert.False(result.Success)
        Assert.Contains("B7", result.Message)
    End Sub

    <Fact>
    Public Sub ExpiryBeforeProductionIsBlocked()
        SetBlocker("Yes")
        Dim result = BatchExpiryDocumentValidator.ValidateTransactions({Line(#1/1/2025#, #1/1/2024#)}, False, Nothing, Nothing)
        Assert.False(result.Success)
    End Sub

    <Fact>
    Public Sub RulesAreOffWithoutTheParameter()
        SetBlocker("No")
        ' With "No", even a batch line with neither date passes.
        Assert.True(BatchExpiryDocumentValidator.ValidateTransactions({Line()}, False, Nothing, Nothing).Success)
    End Sub
End Class
