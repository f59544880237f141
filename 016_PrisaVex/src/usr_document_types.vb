''' <summary>
''' Shows a grid of document types for the codes in Document_List and lets the user tick which ones
''' to include. load_doc_types runs when the control loads outside the designer. It looks up each
''' code's display name in one of two code-to-name tables, chosen by the default language, and binds
''' the result to DataGridView1. The selection methods then read the hidden code column and the
''' choose column back into text for queries. Document_List must be assigned before the control
''' loads.
''' </summary>
Public Class usr_document_types
    ''' <summary>
    ''' Codes to list, in display order. A For Each over a Nothing array raises an exception, so
    ''' this must hold an array before load_doc_types runs.
    ''' </summary>
    Private dc As String()

    Public Property Document_List() As String()
        Get
            Return dc
        End Get
        Set(ByVal value As String())
            dc = value
        End Set
    End Property

    ''' <summary>
    ''' Linear search on column 0 that returns column 1 of the first match. An unknown code returns
    ''' Nothing, which leaves that row's name cell empty.
    ''' </summary>
    Public Function Find_Doc_Type(ByVal ar As String(,), ByVal vl As String)
        For i = 0 To ar.GetUpperBound(0)
            If ar(i, 0) = vl Then
                Return ar(i, 1)
            End If
        Next
        Return Nothing
    End Function

    Public Sub load_doc_types()
        Dim m_dc As String(,) = {{"SA", "Stock Adjustment Or Take"},
                                 {"PN", "Point Of Sale Invoice"},
                                 {"PC", "Point Of Sale Return"},
                                 {"DI", "Damage Issue"},
                                 {"LO", "Location Transfere Out"},
                                 {"LI", "Location Transfere In"},
                                 {"GRN", "Goods Receipt Note"},
                                 {"PR", "Purchase Return"},
                                 {"DT", "Sales Delivery Note"},
                                 {"SR", "Sales Return"},
                                 {"IN", "Sales Invoice"},
                                 {"PO", "Purchase Order"},
                                 {"PINV", "Purchase Invoice"},
                                 {"PV", "Payment Voucher"},
                                 {"RV", "Received Voucher"},
                                 {"POS", "Point Of Sale"}}


        ' Uses the same codes as the English table and is used only when
        ' default_language_master_id is 2.
        Dim m_ar As String(,) = {{"SA", "سند تعديل مخزن"},
                                 {"PN", "فاتورة بيع شاشة كاشير"},
                                 {"PC", "مرتجع مبيعات من شاشة كاشير"},
                                 {"DI", "سند مخزون تالف"},
                                 {"LO", "تحويل بضاعة خروج"},
                                 {"LI", "استلام بضاعة محولة"},
                                 {"GRN", "سند ستلام مشتريات"},
                                 {"PR", "مرتجع مشتريات"},
                                 {"DT", "سند توصيل بضاعة"},
                                 {"SR", "مرتجع مبيعات"},
                                 {"IN", "مبيعات"},
                                 {"PO", "طلب مشتريات"},
                                 {"PINV", "فاتورة مشتريات"},
                                 {"PV", "سند دفع"},
                                 {"RV", "سند قبض"},
                                 {"POS", "مبيعات شاشة الكاشير"}}

        Dim dg = New DataTable
        dg.Columns.Add("code", GetType(String))
        dg.Columns.Add("name", GetType(String))
        dg.Columns.Add("choose", GetType(Boolean))
        ' Language id 2 picks the second table and any other id falls back to the English names.
        ' Every row starts with choose set to True.
        Select Case Code.default_language_master_id
            Case 2
                For Each itm In Document_List
                    dg.Rows.Add(itm, Find_Doc_Type(m_ar, itm), True)
                Next
            Case Else
                For Each itm In Document_List
                    dg.Rows.Add(itm, Find_Doc_Type(m_dc, itm), True)
                Next
        End Select
        ' Accepting changes makes the filled rows the table's original state before the grid binds
        ' to it.
        dg.AcceptChanges()
        DataGridView1.DataSource = dg
        ' The code stays in the data for the selection methods but is hidden. Name is locked, so
        ' only the choose box can be edited.
        DataGridView1.Columns("code").Visible = False
        DataGridView1.Columns("name").ReadOnly = True
        DataGridView1.Columns("choose").Width = 60
    End Sub

    ''' <summary>
    ''' This only ever sets choose to True and never clears other rows, so callers untick rows
    ''' first, for example through CheckBox1. It always returns Nothing.
    ''' </summary>
    Public Function Select_Doc_Type(ByVal vl As String)
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.Cells("code").Value = vl Then
                row.Cells("choose").Value = True
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins the chosen codes without quotes, for example "SA,GRN". It returns Nothing when no row
    ''' is chosen.
    ''' </summary>
    Public Function Get_Selectd_Documents_For_SQL() As String
        Dim rst As String
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.Cells("choose").Value Then
                If IsNothing(rst) Then
                    rst = row.Cells("code").Value
                Else
                    rst = rst & "," & row.Cells("code").Value
                End If
            End If
        Next
        Return rst
    End Function

    ''' <summary>
    ''' Same walk as above, but quotes and wraps the codes, for example ('SA','GRN'). With no rows
    ''' chosen it returns ('') so an IN clause stays valid.
    ''' </summary>
    Public Function Get_Selectd_Documents() As String
        Dim rst As String
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.Cells("choose").Value Then
                If IsNothing(rst) Then
                    rst = "'" & row.Cells("code").Value & "'"
                Else
                    rst = rst & ",'" & row.Cells("code").Value & "'"
                End If
            End If
        Next
        If Not IsNothing(rst) Then Return "(" & rst & ")" Else Return "('')"
    End Function

    Private Sub usr_document_types_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skipping the load in the designer avoids building the table from an unset Document_List
        ' there.
        If Not Me.DesignMode Then
            load_doc_types()
        End If
    End Sub

    ''' <summary>
    ''' Sets the choose value of every row to this box's state, ticking or clearing all rows.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells("choose").Value = CheckBox1.Checked
        Next
    End Sub
End Class
