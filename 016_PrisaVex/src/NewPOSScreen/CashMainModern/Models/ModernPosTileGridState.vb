' Holds the text typed into the catalog input and which field it targets (Product or Barcode). The
' target starts as None.
Namespace NewPOSScreen.CashMainModern.Models
    Public Enum ModernPosCatalogInputTarget
        None
        Product
        Barcode
    End Enum

    Public Class ModernPosCatalogInputState
        Public Property Value As String = ""
        Public Property Target As ModernPosCatalogInputTarget = ModernPosCatalogInputTarget.None
        Public ReadOnly Property Text As String
            Get
                ' Guards against Value being set to Nothing by returning an empty string, so
                ' callers never get Nothing back.
                Return If(Value, "")
            End Get
        End Property

        ''' <summary>
        ''' Whitespace-only input counts as empty: a Value of three spaces gives True here, while
        ''' Text still returns the spaces.
        ''' </summary>
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return String.IsNullOrWhiteSpace(Value)
            End Get
        End Property
    End Class
End Namespace
