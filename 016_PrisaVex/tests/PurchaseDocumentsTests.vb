' Each test calls private handlers of UsrDocumentTransactions through CallPrivate, after Bind has
' given the grid a document and a BindingSource over that document's items list. Work done through
' the grid or the binding source is then checked on grid.DocumentMaster.items. A ModalBoxCloser
' stays alive for as long as the grid in each Using.
Imports System.Reflection
Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' The document lines grid of the purchase screens: a discounted line split into batches, and a
''' line deleted from the grid after a sort by column.
''' </summary>
Public Class PurchaseDocumentsTests

    ''' <summary>
    ''' Finds an instance non-public method by name only. A renamed method gives Nothing and then a
    ''' NullReferenceException on Invoke, and an overloaded name makes GetMethod throw
    ''' AmbiguousMatchException.
    ''' </summary>
    Private Shared Function CallPrivate(target As Object, method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    ''' <summary>The grid bound to the document's own lines, as BindItemsGrid leaves it.</summary>
    Private Shared Function Bind(grid As UsrDocumentTransactions, ParamArray lines As BillTransaction()) As BindingSource
        ' The binding source on the next line wraps the items list read back from DocumentMaster,
        ' so rows added or removed through it are the ones the assertions see.
        grid.DocumentMaster = New DocumentMasterModel With {.docType = "PINV", .items = lines.ToList()}
        Dim bs As New BindingSource With {.DataSource = grid.DocumentMaster.items}
        grid.DataGridView1.DataSource = bs
        Return bs
    End Function

    <Fact>
    Public Sub BatchSplitSharesTheLineDiscount()
        Using closer As New ModalBoxCloser(), grid As New UsrDocumentTransactions()
            ' Qty 10 at 10 with a discount of 10; the batches below hold 4 and 6, which together
            ' match the line's qty.
            Dim line As New BillTransaction With {.ItemCode = "M1", .ItemType = "ExpiryItem", .Qty = 10D, .UnitPrice = 10D, .Discount = 10D}
            Dim bs = Bind(grid, line)
            Dim batches As New DataTable("batches")
            batches.Columns.Add("batch_ref")
            batches.Columns.Add("expire_date", GetType(Date))
            batches.Columns.Add("production_date", GetType(Date))
            batches.Columns.Add("qty", GetType(Decimal))
            batches.Rows.Add("B1", New Date(2027, 1, 1), New Date(2026, 1, 1), 4D)
            batches.Rows.Add("B2", New Date(2027, 1, 1), New Date(2026, 1, 1), 6D)

            ' The arguments are the row index, the line being split, the batch rows and the grid's
            ' binding source, in that order.
            CallPrivate(grid, "ApplyBatchRows", 0, line, batches.Rows.Cast(Of DataRow)().ToList(), bs)

            Dim lines = grid.DocumentMaster.items
            Assert.Equal({4D, 6D}, lines.Select(Function(t) t.Qty).ToArray())
            ' However the discount is shared among the new lines, its total must stay the line's
            ' original 10.
            Assert.Equal(10D, lines.Sum(Function(t) t.Discount))
        End Using
    End Sub

    <Fact>
    Public Sub LineDeletedAfterASortLeavesTheDocument()
        Using closer As New ModalBoxCloser(), grid As New UsrDocumentTransactions()
            Dim bs = Bind(grid, New BillTransaction With {.ItemCode = "B"}, New BillTransaction With {.ItemCode = "A"})
            ' The column is found by its bound property rather than by position, so the test does
            ' not depend on column order.
            Dim column = grid.DataGridView1.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "ItemCode")

            ' A row index of -1 marks a header cell, so this is a single left click on the
            ' ItemCode header.
            CallPrivate(grid, "DataGridView1_ColumnHeaderMouseClick", grid.DataGridView1,
                        New DataGridViewCellMouseEventArgs(column.Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal("A", CType(bs(0), BillTransaction).ItemCode)
            ' The grid's Delete key removes the row through its binding source.
            bs.RemoveAt(0)

            ' The sort put "A" first, so removing position 0 must take "A" out of the document's
            ' own list and leave "B".
            Assert.Equal({"B"}, grid.DocumentMaster.items.Select(Function(t) t.ItemCode).ToArray())
        End Using
    End Sub

End Class
