Imports System.Drawing
Imports System.Runtime.Serialization
Imports System.Windows.Forms

''' <summary>
''' The link columns four screens build right after their rows are bound (SQL Server is not here,
''' so each grid is bound to a table with the columns its query returns). Under Mono a link
''' column's setters need the column to be in its grid.
''' </summary>
Public Class LinkColumnsTests

    Private Shared Function Table(ParamArray names As String()) As DataTable
        Dim t As New DataTable
        For Each name In names
            t.Columns.Add(name, GetType(String))
        Next
        t.Rows.Add(names.Select(Function(n) CObj(n & "1")).ToArray())
        Return t
    End Function

    Private Shared Sub AssertLink(column As DataGridViewColumn, linkColor As Color)
        Dim link = Assert.IsType(Of DataGridViewLinkColumn)(column)
        Assert.False(link.TrackVisitedState)
        Assert.Equal(linkColor.ToArgb(), link.LinkColor.ToArgb())
    End Sub

    <Fact>
    Public Sub BillSummaryGetsItsBillNumberLinkColumn()
        ' Its constructor reads the database, so the form is built as far as the designer goes.
        Dim f = CType(FormatterServices.GetUninitializedObject(GetType(frmBillSummaryViewer)), frmBillSummaryViewer)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)
        Using f
            Run(f, "InitializeComponent")
            Run(f, "AddBillNoColumn")
            AssertLink(f.dgvSummary.Columns("bill_no"), Color.FromArgb(29, 78, 216))
            Assert.Equal(LinkBehavior.HoverUnderline, CType(f.dgvSummary.Columns("bill_no"), DataGridViewLinkColumn).LinkBehavior)
        End Using
    End Sub

    <Fact>
    Public Sub ItemSalesSummaryKeepsItsItemCodeAsLink()
        Using f As New frmItemSalesSummary
            f.DataGridView1.DataSource = Table("DOC_REF", "ITEM_CODE", "DOC_DATE", "ITEM_QTY")
            Run(f, "ConfigureBoundColumns")
            Dim column = f.DataGridView1.Columns("ITEM_CODE")
            Assert.IsType(Of DataGridViewLinkColumn)(column)
            Assert.False(CType(column, DataGridViewLinkColumn).TrackVisitedState)
            Assert.Equal(1, column.Index)
        End Using
    End Sub

    <Fact>
    Public Sub DentalScheduleShowsPatientAsLink()
        Using f As New frm_dental_appointment
            f.DataGridView1.DataSource = Table("Time", "patient_code", "doc_ref", "NAME2", "gender", "RE-CheckIn", "DR-CheckIn", "DRCheckOut", "Invoice", "branch_code", "age")
            Run(f, "ConfigureScheduleGrid")
            AssertLink(f.DataGridView1.Columns("NAME"), Color.FromArgb(30, 64, 175))
            Assert.Equal("NAME21", f.DataGridView1.Rows(0).Cells("NAME").Value)
            Assert.False(f.DataGridView1.Columns("NAME2").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PosCashFlowBillNumberBecomesLink()
        Using f As New frm_pos_cash_flow
            Run(f, "BindDetailGrid", Table("doc_date", "bill_no", "amt", "bill_no_link"))
            AssertLink(f.DataGridView1.Columns("bill_no_link"), Color.FromArgb(29, 78, 216))
            Assert.Equal("bill_no_link1", f.DataGridView1.Rows(0).Cells("bill_no_link").Value)
            Assert.False(f.DataGridView1.Columns("bill_no").Visible)
        End Using
    End Sub

End Class
