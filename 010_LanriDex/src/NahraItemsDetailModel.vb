Imports Newtonsoft.Json

''' <summary>
''' Every field is kept as a string, so JSON round trips carry registry values exactly as given,
''' with no number or date parsing.
''' </summary>
<Serializable>
Public Class NahraItemsDetailModel

    ''' <summary>
    ''' Serial Number
    ''' </summary>
    Public Property SR As String

    ''' <summary>
    ''' Drug Registration Number
    ''' </summary>
    Public Property DrugRegistrationNumber As String

    ''' <summary>
    ''' Medicine Name
    ''' </summary>
    Public Property MedicineName As String

    ''' <summary>
    ''' Strength
    ''' </summary>
    Public Property Strength As String

    ''' <summary>
    ''' Unit of the strength
    ''' </summary>
    Public Property UnitOfStrength As String

    ''' <summary>
    ''' Pharmaceutical form
    ''' </summary>
    Public Property PharmaceuticalForm As String

    ''' <summary>
    ''' Pack size
    ''' </summary>
    Public Property PackSize As String

    ''' <summary>
    ''' Route of administration
    ''' </summary>
    Public Property RouteOfAdministration As String

    ''' <summary>
    ''' Method of sale/supply
    ''' </summary>
    Public Property MethodOfSaleSupply As String

    ''' <summary>
    ''' Product Type (P or PB or N)
    ''' </summary>
    Public Property ProductType As String

    ''' <summary>
    ''' Active Substances
    ''' </summary>
    Public Property ActiveSubstances As String

    ''' <summary>
    ''' Retail price (BD)
    ''' </summary>
    Public Property RetailPriceBD As String

    ''' <summary>
    ''' Shelf life (Months)
    ''' </summary>
    Public Property ShelfLifeMonths As String

    ''' <summary>
    ''' Agent name
    ''' </summary>
    Public Property AgentName As String

    ''' <summary>
    ''' MAH code
    ''' </summary>
    Public Property MahCode As String

    ''' <summary>
    ''' MAH name
    ''' </summary>
    Public Property MahName As String

    ''' <summary>
    ''' Batch releasing site name
    ''' </summary>
    Public Property BatchReleasingSiteName As String

    ''' <summary>
    ''' Invoicing company code
    ''' </summary>
    Public Property InvoicingCompanyCode As String

    ''' <summary>
    ''' Invoicing company name/ country
    ''' </summary>
    Public Property InvoicingCompanyNameCountry As String

    ''' <summary>
    ''' Storage conditions
    ''' </summary>
    Public Property StorageConditions As String

    ''' <summary>
    ''' Convert the current item to JSON string
    ''' </summary>
    ''' <returns></returns>
    Public Function ToJson() As String
        ' Public properties are written under their own names, and a property left as Nothing is
        ' written as null.
        Return JsonConvert.SerializeObject(Me)
    End Function

    ''' <summary>
    ''' Build Json string to a new Nahra item
    ''' </summary>
    ''' <param name="Json">JSON string</param>
    ''' <returns></returns>
    Public Shared Function FromJson(Json As String) As NahraItemsDetailModel
        Dim NewItem As NahraItemsDetailModel
        ' The text "null" yields Nothing, malformed JSON throws, and keys with no matching
        ' property are skipped.
        NewItem = JsonConvert.DeserializeObject(Of NahraItemsDetailModel)(Json)
        Return NewItem
    End Function

    Public Overrides Function ToString() As String
        ' For SR "12", name "Paracetamol", strength "500" and unit "mg" this gives "12 -
        ' Paracetamol - 500 mg". Fields left as Nothing appear as empty text, and the separators
        ' stay.
        Return ($"{SR} - {MedicineName} - {Strength} {UnitOfStrength}")
    End Function

End Class
