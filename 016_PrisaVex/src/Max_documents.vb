''' <summary>
''' Groups two data structures: Item_Details carries one document line's item, quantity, pricing,
''' discount, VAT, cost, source-document and salesman fields, and DocumentStatus pairs a status flag
''' with document and account references. No methods are defined, so filling and reading these
''' values is left to callers.
''' </summary>
Public Class Max_documents


    ''' <summary>
    ''' As a Structure this is copied on assignment, so changing an element taken from a list needs
    ''' the changed copy written back.
    ''' </summary>
    Public Structure Item_Details
        Public Property package_trn As Integer
        Public Property barcode As String
        Public Property LINE_TYPE As String
        Public Property LOCN_CODE As String
        Public Property ITEM_CODE As String
        Public Property ITEM_DESCR As String
        ''' <summary>
        ''' The quantity is held as text while prices and factor are Double, so arithmetic needs a
        ''' conversion first.
        ''' </summary>
        Public Property ITEM_QTY As String
        Public Property ITEM_UNIT As String
        Public Property FACTOR As Double
        Public Property ITEM_PRICE As Double
        Public Property DISC_AMT As Double
        Public Property total_line_discount As Double
        Public Property DISC_PERC As Double
        Public Property Total As Double
        Public Property price As Double
        Public Property trn As Integer
        Public Property tran_trn As Integer
        Public Property vat_amt As Double
        Public Property comment As String
        Public Property local_price As Double
        Public Property vat_mode As Integer
        Public Property total_cost As Double
        Public Property from_doc_ref As String
        Public Property from_trn As Integer
        Public Property sales_man_code As String
        Public Property sales_man_perc As Double
        Public Property sales_man_amt As Double
    End Structure

    ''' <summary>
    ''' The flag travels with both reference strings in one value.
    ''' </summary>
    Public Structure DocumentStatus
        Public Property Status As Boolean
        Public Property Doc_Ref As String
        Public Property Acc_ref As String
    End Structure


End Class
