' Lists the binding tokens the designer offers, in menu order, each with the caption shown and the
' text it inserts. GetItems builds a fresh list on each call, and GetExpressions projects that
' list to the inserted strings in the same order, which BindingExpressionConverter offers in the
' property grid.
Namespace Design
    ''' <summary>
    ''' One entry of the token menu: a caption and the expression it inserts.
    ''' </summary>
    Public Class BindingExpressionItem
        Public Property Caption As String = ""
        Public Property Expression As String = ""
        ''' <summary>
        ''' True on the first item of each group; the list has four groups, opening at Barcode,
        ''' Product name, Price and Batch number.
        ''' </summary>
        Public Property StartsNewGroup As Boolean
    End Class

    ''' <summary>
    ''' The tokens TemplateVariableResolver fills from LabelData, grouped for the designer's menus.
    ''' </summary>
    Public NotInheritable Class BindingExpressionCatalog
        Private Sub New()
        End Sub

        ''' <summary>
        ''' A new list is built per call, so a caller may change it without affecting later calls.
        ''' </summary>
        Public Shared Function GetItems() As List(Of BindingExpressionItem)
            ' An expression may combine tokens: Price with currency inserts two tokens separated
            ' by a space.
            Return New List(Of BindingExpressionItem) From {
                Item("Barcode", "{Barcode}", True),
                Item("Item code", "{ItemCode}"),
                Item("Product name", "{ProductName}", True),
                Item("Product name (Arabic)", "{ProductNameAr}"),
                Item("Company name", "{CompanyName}"),
                Item("Price", "{Price}", True),
                Item("Price with currency", "{Currency} {Price}"),
                Item("Currency", "{Currency}"),
                Item("Quantity", "{Quantity}"),
                Item("Weight", "{Weight}"),
                Item("Batch number", "{BatchNo}", True),
                Item("Production date", "{ProDate}"),
                Item("Expiry date", "{ExpDate}")
            }
        End Function

        Public Shared Function GetExpressions() As List(Of String)
            ' Keeps duplicates and order, so {Currency} appears both alone and inside the Price
            ' with currency expression.
            Return GetItems().Select(Function(i) i.Expression).ToList()
        End Function

        ''' <summary>
        ''' Caption and expression are stored as given, and an item starts no new group unless
        ''' asked.
        ''' </summary>
        Private Shared Function Item(caption As String, expression As String, Optional startsNewGroup As Boolean = False) As BindingExpressionItem
            Return New BindingExpressionItem() With {.Caption = caption, .Expression = expression, .StartsNewGroup = startsNewGroup}
        End Function
    End Class
End Namespace
