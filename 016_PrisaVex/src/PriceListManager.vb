' Keeps an in-memory copy of the price lists read from the so_sales table, keyed by price code,
' and serves lookups and combo-box filling from that copy. LoadCache has to succeed before
' GetByCode or LoadComboBox do anything, since both check IsLoaded and quietly return Nothing or
' leave the combo untouched otherwise. The cache is a single Shared dictionary, so every caller
' sees the same data until the next LoadCache replaces it.
Option Strict On

Public NotInheritable Class PriceListManager

    ' =======================================================
    '  PriceList MODEL
    ' =======================================================
    Public Class PriceListModel
        Public Property PriceCode As String
        Public Property Name As String
        Public Property Active As Boolean
    End Class

    ' =======================================================
    '  LOCAL CACHE
    ' =======================================================
    Private Shared _cache As Dictionary(Of String, PriceListModel)

    Private Sub New()
    End Sub

    ' =======================================================
    '  LOADED FLAG / LOAD
    ' =======================================================
    Public Shared ReadOnly Property IsLoaded As Boolean
        Get
            ' An empty dictionary counts as not loaded. A load that reads zero rows still leaves
            ' IsLoaded False.
            Return (_cache IsNot Nothing AndAlso _cache.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Load Price List from DB into local cache
    ''' </summary>
    Public Shared Function LoadCache() As Boolean
        Try
            Using conn = GetConnection(60)
                If conn Is Nothing Then Return False

                Using cmd As New SqlClient.SqlCommand("
                    SELECT PRICE_CODE, name, active
                    FROM so_sales", conn)

                    ' In SqlCommand, zero means wait indefinitely rather than time out.
                    cmd.CommandTimeout = 0

                    Using r = cmd.ExecuteReader()
                        ' Case-insensitive keys make "rtl" and "RTL" resolve to the same entry,
                        ' both here and in GetByCode.
                        Dim dic As New Dictionary(Of String, PriceListModel)(StringComparer.OrdinalIgnoreCase)
                        While r.Read()
                            ' A DBNull in the active column makes Convert.ToBoolean throw. The
                            ' Catch then reports it and returns False.
                            Dim row As New PriceListModel With {
                                .PriceCode = r("PRICE_CODE").ToString(),
                                .Name = r("name").ToString(),
                                .Active = Convert.ToBoolean(r("active"))
                            }
                            ' Uses the indexer instead of Add, so a repeated code (including one
                            ' differing only in case) does not throw. The later row overwrites the
                            ' earlier one.
                            dic(row.PriceCode) = row
                        End While
                        ' The new dictionary is swapped in only after every row has been read, so
                        ' a failure mid-read keeps the previous cache intact.
                        _cache = dic
                    End Using
                End Using
            End Using

            Return True
        Catch ex As Exception
            MsgBox("PriceListManager.LoadCache: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ' =======================================================
    '  GET BY CODE
    ' =======================================================
    Public Shared Function GetByCode(priceCode As String) As PriceListModel
        If Not IsLoaded Then Return Nothing
        If String.IsNullOrWhiteSpace(priceCode) Then Return Nothing

        Dim pl As PriceListModel = Nothing
        ' On a miss, TryGetValue leaves pl as Nothing, which is what the caller receives.
        _cache.TryGetValue(priceCode, pl)
        Return pl
    End Function

    ' =======================================================
    '  LOAD COMBOBOX
    ' =======================================================
    Public Shared Sub LoadComboBox(cmb As ComboBox,
                               Optional onlyActive As Boolean = True,
                               Optional addEmptyRow As Boolean = True)

        If cmb Is Nothing Then Exit Sub
        If Not IsLoaded Then Exit Sub

        Try
            ' Paired with EndUpdate in the Finally block, so the combo is never left suspended.
            ' The Nothing check above guarantees cmb exists there.
            cmb.BeginUpdate()

            Dim list As New List(Of PriceListModel)()

            If addEmptyRow Then
                ' The placeholder has an empty PriceCode, so SelectedValue is "" while nothing is
                ' chosen. That code never matches a cached entry.
                list.Add(New PriceListModel With {
                    .PriceCode = "",
                    .Name = "-- Select --",
                    .Active = True
                })
            End If

            ' Items follow the dictionary's enumeration order; no sorting is applied. The list
            ' holds the cached model objects themselves.
            For Each pl In _cache.Values
                If onlyActive AndAlso Not pl.Active Then Continue For
                list.Add(pl)
            Next

            ' Clearing the source first lets DisplayMember and ValueMember be set before the new
            ' list is bound.
            cmb.DataSource = Nothing
            cmb.DisplayMember = "Name"
            cmb.ValueMember = "PriceCode"
            cmb.DataSource = list

        Catch ex As Exception
            MsgBox("PriceListManager.LoadComboBox: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            cmb.EndUpdate()
        End Try
    End Sub

End Class
