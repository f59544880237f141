Namespace MaxPlusZatca.Data

    ''' <summary>The management screen's filter and page for LoadDashboard.</summary>
    Public Class DashboardFilter
        Public Property PageNumber As Integer = 1
        Public Property PageSize As Integer = 100
        Public Property RecordLimit As Integer = 100
        Public Property FromDate As Date?
        Public Property ToDate As Date?
        Public Property BranchCode As String
        Public Property SourceModule As String
        Public Property InvoiceType As String
        Public Property Status As String
        Public Property NeedsProcessingOnly As Boolean
        Public Property SortColumn As String
        Public Property SortAscending As Boolean
    End Class

    ''' <summary>
    ''' Outbox rows still waiting for their first automatic submission, by module; after a
    ''' cancellation the same counts say how many rows were taken out of automatic submission.
    ''' </summary>
    Public Class AutoSubmitCancellationSummary
        Public Property PosCandidateCount As Integer
        Public Property OfficeCandidateCount As Integer
        Public Property OutboxCandidateCount As Integer
        Public Property PosRowsMarkedUploaded As Integer
        Public Property OfficeRowsMarkedUploaded As Integer
        Public Property OutboxRowsCancelled As Integer

        Public ReadOnly Property TotalCandidateCount As Integer
            Get
                Return PosCandidateCount + OfficeCandidateCount
            End Get
        End Property
    End Class

End Namespace
