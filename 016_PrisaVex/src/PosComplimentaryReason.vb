' Holds a complimentary reason record and builds its display label from a localized name and the
' code.
Imports LanriDex

''' <summary>
''' Complimentary reason master entity.
''' </summary>
Public Class PosComplimentaryReason

    Public Property ReasonCode As String
    Public Property ReasonEnName As String
    Public Property ReasonArName As String
    Public Property RequiresDescription As Boolean
    Public Property RequiresManagerApproval As Boolean
    Public Property Inactive As Boolean
    Public Property SortOrder As Integer

    ''' <summary>
    ''' Null parts count as empty and are trimmed; e.g. English name "Staff meal " with code " C01"
    ''' gives "Staff meal - C01".
    ''' </summary>
    Public ReadOnly Property DisplayName As String
        Get
            Dim ar As String = If(ReasonArName, "").Trim()
            Dim en As String = If(ReasonEnName, "").Trim()
            ' A blank Arabic name falls through to the English one.
            If Selected_language = LanriDex.LanriDex.Language.Arabic AndAlso ar <> "" Then
                Return ar & " - " & If(ReasonCode, "").Trim()
            End If
            If en <> "" Then
                Return en & " - " & If(ReasonCode, "").Trim()
            End If
            ' Without any name, only the code is shown.
            Return If(ReasonCode, "").Trim()
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function

End Class
