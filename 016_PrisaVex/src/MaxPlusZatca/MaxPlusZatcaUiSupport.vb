' Shared helpers for the MaxPlusZatca screens. They create a repository over a
' GreenTechConnection, pick the current user name, and read DataGridView cells as trimmed text,
' whole numbers or dates, turning blank or unreadable values into defaults. They also give grids
' one read-only, full-row-select style.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports GreenTechConnections
Imports MaxPlusZatca.Data

Namespace MaxPlusZatca
Friend NotInheritable Class MaxPlusZatcaUiSupport
    Private Sub New()
    End Sub

    Public Shared Function CreateRepository(ByVal gt As GreenTechConnection) As MaxPlusZatcaRepository
        Return New MaxPlusZatcaRepository(gt)
    End Function

    ''' <summary>
    ''' Uses Code.user_name when it is set and not blank. If reading it throws or it is blank, falls
    ''' back to Environment.UserName.
    ''' </summary>
    Public Shared Function CurrentUserName() As String
        Try
            If Not String.IsNullOrWhiteSpace(Code.user_name) Then
                Return Code.user_name
            End If
        Catch
        End Try

        Return Environment.UserName
    End Function

    ''' <summary>
    ''' Returns "" for a Nothing row, an unknown column, Nothing or DBNull; otherwise returns the
    ''' value's text with outer spaces removed.
    ''' </summary>
    Public Shared Function CellText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        If row Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then
            Return ""
        End If

        Dim value As Object = row.Cells(columnName).Value
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If

        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Built on CellText, so a missing column gives 0. Text that Long.TryParse rejects, for example
    ''' "12.5" or "abc", also gives 0, so a real 0 cannot be told apart from an unreadable value.
    ''' </summary>
    Public Shared Function CellLong(ByVal row As DataGridViewRow, ByVal columnName As String) As Long
        Dim text As String = CellText(row, columnName)
        If String.IsNullOrWhiteSpace(text) Then
            Return 0
        End If

        Dim value As Long
        If Long.TryParse(text, value) Then
            Return value
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reads the raw cell value and parses its text with Date.TryParse under the current culture. A
    ''' missing column, a null value or unparsable text gives Nothing.
    ''' </summary>
    Public Shared Function CellDate(ByVal row As DataGridViewRow, ByVal columnName As String) As Date?
        Dim value As Object = If(row IsNot Nothing AndAlso row.DataGridView.Columns.Contains(columnName),
                                 row.Cells(columnName).Value,
                                 Nothing)

        If value Is Nothing OrElse IsDBNull(value) Then
            Return Nothing
        End If

        Dim parsed As Date
        If Date.TryParse(Convert.ToString(value), parsed) Then
            Return parsed
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' A Nothing grid is ignored; otherwise the same fixed style is applied on every call.
    ''' </summary>
    Public Shared Sub PrepareGrid(ByVal grid As DataGridView)
        If grid Is Nothing Then
            Return
        End If

        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.FixedSingle
        grid.MultiSelect = True
        grid.ReadOnly = True
        grid.RowHeadersWidth = 28
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub
End Class
End Namespace
