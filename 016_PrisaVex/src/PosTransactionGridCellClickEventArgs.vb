''' <summary>
''' Carries the details of a click on one transaction grid cell: the bill transaction, its row index
''' and the column name, each set once by the constructor and then exposed read-only.
''' </summary>
Public Class PosTransactionGridCellClickEventArgs
Inherits EventArgs

Private ReadOnly _transaction As LanriDex.BillTransaction
Private ReadOnly _rowIndex As Integer
Private ReadOnly _columnName As String

Public Sub New(transaction As LanriDex.BillTransaction, rowIndex As Integer, columnName As String)
_transaction = transaction
_rowIndex = rowIndex
_columnName = columnName
End Sub

Public ReadOnly Property Transaction As LanriDex.BillTransaction
Get
Return _transaction
End Get
End Property

Public ReadOnly Property RowIndex As Integer
Get
Return _rowIndex
End Get
End Property

Public ReadOnly Property ColumnName As String
Get
Return _columnName
End Get
End Property
End Class
