' Holds one account record, which links to its parent both by a numeric id and by a reference
' string.
Namespace TreeViewFast.Entities
Public Class Account_Info


    Public Property ID As Integer
    Public Property Parent_id As Integer
    Public Property Account_Name As String
    Public Property acc_ref As String
    Public Property Parent_acc_ref As String
    ''' <summary>
    ''' Read-only alias that always returns Account_Name, so it has no separate storage.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return Account_Name
        End Get
    End Property
End Class
End Namespace
