''' <summary>
''' Holds a customer record and its list of addresses, with the nested CustomerAddress type
''' describing one address. The customer's read-only address properties each read from the first
''' entry of Addresses and return an empty string when the list is empty, so callers can treat the
''' first entry as the customer's primary address. Addresses starts as an empty list, so these
''' properties work on a newly created customer without any setup. ToString on each type produces a
''' short display string: name and mobile for the customer, street-level parts for an address.
''' </summary>
Public Class CustomerMaster
    Public Property CustomerCode As String
    Public Property Name As String
    Public Property ContactName As String

    Public Property Designation As String

    Public Property MainAddress As String

    Public Property Tel As String

    Public Property Tel2 As String

    Public Property Mobile As String

    Public Property Mobile2 As String

    Public Property Email As String

    Public Property NationalityCode As String

    Public Property VatRef As String

    Public Property IDNumber As String

    Public Property CreditLimit As Decimal

    Public Property CustomerType As String

    Public Property PriceList As String

    ''' <summary>
    ''' Nullable, so an unknown birthday stays Nothing instead of taking Date's default value.
    ''' </summary>
    Public Property Birthday As Date?

    Public Property Gender As String

    Public Property CreatedBy As String
    ''' <summary>
    ''' Both audit dates are nullable, so a record that has not been saved or edited can carry no
    ''' date at all.
    ''' </summary>
    Public Property CreatedDate As Date?
    Public Property ModifiedDate As Date?

    Public Property defaultCurrency As String

    Public Property Remark As String

    Public Property Balance As Decimal
    Public Property acc_ref As String
    Public Property LoyaltyCode As String

    Public Class CustomerAddress
        Public Property CustomerCode As String
        Public Property CustomerName As String
        Public Property AddressCode As String
        Public Property AddressName As String
        Public Property City As String
        Public Property Block As String
        Public Property Road As String
        Public Property Building As String
        Public Property Flat As String
        Public Property Floor As String
        Public Property Note As String
        Public Property FullAddress As String
        Public Property GoogleMapAddress As String
        Public Property CountryCode As String
        Public Property PostalCode As String
        Public Property cityEnName As String
        Public Property cityArName As String

        ''' <summary>
        ''' Combines only Block, Road, Building and Flat, leaving out City, Floor and the stored
        ''' FullAddress. For example, Block 5, Road 12, Building 3, Flat 7 gives "Block 5, Road 12,
        ''' Building 3, Flat 7", and an unset part leaves a blank after its label.
        ''' </summary>
        Public Function BuildFullAddress() As String
            Return $"Block {Block}, Road {Road}, Building {Building}, Flat {Flat}"
        End Function
        ''' <summary>
        ''' Produces the same text as BuildFullAddress. If building it throws, this shows a critical
        ''' message box and falls back to Object.ToString, which returns the type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return $"Block {Block}, Road {Road}, Building {Building}, Flat {Flat}"
            Catch ex As Exception
                MsgBox("ToString: " & ex.Message, MsgBoxStyle.Critical)
                Return MyBase.ToString
            End Try

        End Function
    End Class

    ''' <summary>
    ''' Starts as an empty list, so the first-address properties below can test Count without a null
    ''' check. The entry at index 0 supplies their values.
    ''' </summary>
    Public Property Addresses As List(Of CustomerAddress) = New List(Of CustomerAddress)

    ' Convenience properties for direct access to first address
    Public ReadOnly Property AddressCode As String
        Get
            ' With no addresses this returns String.Empty. Otherwise it returns the first entry's
            ' value, which can still be Nothing if that entry never set it.
            Return If(Addresses.Count > 0, Addresses(0).AddressCode, String.Empty)
        End Get
    End Property

    Public ReadOnly Property AddressName As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).AddressName, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Block As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Block, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Road As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Road, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Building As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Building, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Flat As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Flat, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Floor As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Floor, String.Empty)
        End Get
    End Property

    Public ReadOnly Property City As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).City, String.Empty)
        End Get
    End Property

    Public ReadOnly Property CountryCode As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).CountryCode, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Note As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).Note, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Returns the FullAddress stored on the first entry as is; it is not rebuilt through
    ''' BuildFullAddress, so it can differ from that method's output.
    ''' </summary>
    Public ReadOnly Property FullAddress As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).FullAddress, String.Empty)
        End Get
    End Property

    Public ReadOnly Property GoogleMapAddress As String
        Get
            Return If(Addresses.Count > 0, Addresses(0).GoogleMapAddress, String.Empty)
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Shows the name followed by the mobile number in parentheses; when the mobile is not set,
        ' the parentheses are left empty.
        Return $"{Name} ({Mobile})"
    End Function

End Class

''' <summary>
''' Party kind stored in party_type: Customer is 1, as in 016's PartyTypes list. It is the constant
''' default of Code.Update_Customer's partyType argument.
''' </summary>
Public Enum PartyType
    ''' <summary>
    ''' The explicit value keeps the stored number at 1 even if other members are added before it.
    ''' </summary>
    Customer = 1
End Enum
