' Produces a stock-take report for a chosen document-reference range and an optional date range.
' btnPrint_Click runs the query from Get_Sql with the form's values as parameters and adds a
' second table of company details. It hands both tables to a Crystal report, picked by language,
' and shows it in a viewer form. Blank fields are sent as empty strings, which the query turns
' into null so that those bounds filter nothing. The reference boxes are filled from a lookup
' dialog on double-click, and the date boxes clear themselves when their text is not a date.
Imports PrisaVex.Code
Public Class frmStock_take_Report
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The text is built by appending to the function's own return variable, which starts as
    ''' Nothing; the first append joins Nothing with a string and so yields just that string.
    ''' </summary>
    Public Function Get_Sql() As String
        ' Empty parameters become null here so that the isnull calls in the where clause can fall
        ' back to the row's own column values.
        Get_Sql += "if @Doc_from='' set @Doc_from=null;  " & _
                  " if @Doc_To='' set @Doc_To=null;  " & _
                  " if @DateFrom=''  set @DateFrom=null; " & _
                  "if @DateTo='' set @DateTo=null; "


        ' Joins each stock-take header to its lines by doc_ref, and each line to the item master
        ' by item code. CATALOGE_NO is returned as a constant empty string.
        Get_Sql += "SELECT        SC_MAST.DESCR, '' as CATALOGE_NO, SC_MAST.NAME, dbo.SC_STHD.doc_ref, dbo.SC_STHD.doc_date, dbo.SC_STHD.doc_type, dbo.SC_STHD.othr_ref, dbo.SC_STHD.othr_date, " & _
                   " dbo.SC_STHD.LOCN_CODE, dbo.SC_STHD.F_LOCN_NAME, dbo.SC_STDL.ITEM, dbo.SC_STDL.ACT_QTY, dbo.SC_STDL.UNIT, dbo.SC_STDL.FACTOR, dbo.SC_STDL.COST_PER_UNIT, dbo.SC_STDL.ST_QTY, " & _
                   " dbo.SC_STDL.ACT_TOTOL_COST, dbo.SC_STDL.ST_TOTAL_COST, dbo.SC_STDL.QTY_VAR, dbo.SC_STDL.COST_VAR, dbo.SC_STHD.STATUS" & _
                   " FROM            dbo.SC_STHD INNER JOIN " & _
                         " dbo.SC_STDL INNER JOIN " & _
                         " dbo.SC_MAST AS SC_MAST ON dbo.SC_STDL.ITEM = SC_MAST.code ON dbo.SC_STHD.doc_ref = dbo.SC_STDL.DOC_REF  "

        ' A null bound compares the column with itself, so that side always passes. For example,
        ' with @Doc_from null and @Doc_To 'ST005', the test becomes doc_ref between doc_ref and
        ' 'ST005', which is an upper limit only.
        Get_Sql += " where SC_STHD.doc_ref between isnull(@Doc_from,SC_STHD.doc_ref) and isnull(@Doc_To,SC_STHD.doc_ref)"
        ' The dates arrive as text formatted with GlobalDatedFromat and are converted on the
        ' server, so that format must be one the server's datetime conversion accepts.
        Get_Sql += " and SC_STHD.doc_date between convert(datetime,isnull(@DateFrom,SC_STHD.doc_date)) and convert(datetime,isnull(@DateTo,SC_STHD.doc_date))"


        Get_Sql += " order by SC_STHD.stampdatetime "
    End Function

    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim com As New SqlClient.SqlCommand(Get_Sql(), con)
            com.CommandType = CommandType.Text
            com.Parameters.AddWithValue("@Doc_from", txtAcc_CodeFrom.Text)
            com.Parameters.AddWithValue("@Doc_To", txtAcc_CodeTo.Text)

            ' Text that IsDate rejects, including an empty box, is sent as an empty string, and
            ' the query then treats that bound as open.
            If IsDate(MaskedTextBox1.Text) Then
                com.Parameters.AddWithValue("@DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                com.Parameters.AddWithValue("@DateFrom", "")
            End If


            If IsDate(MaskedTextBox2.Text) Then
                com.Parameters.AddWithValue("@DateTo", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                com.Parameters.AddWithValue("@DateTo", "")
            End If

            Dim adp As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            adp.SelectCommand = com
            ' The table names given to Fill are the names by which the report finds its data in
            ' the data set.
            adp.Fill(ds, "VW_StockTake_Report")

            com = New SqlClient.SqlCommand("select * from COMPANY_MASTER", con)
            adp = New SqlClient.SqlDataAdapter(com)
            adp.Fill(ds, "COMPANY_MASTER")

            con.Close()
            con.Dispose()
            com.Dispose()

            Dim frm = New frmReports_Viewer
            Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim rptpach As String

            ' Any language id other than 1 selects the _ar layout, and 1 selects the _en layout.
            If Code.default_language_master_id <> 1 Then
                rptpach = mycon.con().Report_Path & "\StockTake_Report_ar.rpt"

                ' A .rpt file under the report path takes precedence over the report class built
                ' into the program. OpenReportByTempCopy loads the report from a temporary copy of
                ' that file.
                If System.IO.File.Exists(rptpach) = False Then
                    report = New StockTake_Report_ar
                Else
                    report.Load(rptpach, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If

            Else

                rptpach = mycon.con().Report_Path & "\StockTake_Report_en.rpt"

                If System.IO.File.Exists(rptpach) = False Then
                    report = New StockTake_Report_en
                Else
                    report.Load(rptpach, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            report.SetDataSource(ds)
            report.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = report
            frm.Show()

        Catch ex As Exception
            ' Any failure in querying, loading or showing the report ends with only its message
            ' shown to the user.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtAcc_CodeFrom.DoubleClick
        Dim frm = New pop_find
        ' The lookup lists only headers whose doc_type is 'ST', while text typed directly into the
        ' box is passed to the query unchecked.
        frm.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='ST'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If frm.ShowDialog() = DialogResult.OK Then
            txtAcc_CodeFrom.Text = frm.DataGridView1.CurrentRow.Cells("doc_ref").Value
        End If
    End Sub

    Private Sub txtAcc_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtAcc_CodeTo.DoubleClick
        Dim frm = New pop_find
        frm.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='ST'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If frm.ShowDialog() = DialogResult.OK Then
            txtAcc_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells("doc_ref").Value
        End If
    End Sub

    ''' <summary>
    ''' Both date boxes start empty, so printing without entering dates applies no date filter.
    ''' </summary>
    Private Sub frmDamageIssue_Report_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' The text is accepted if validateNewDateFormat or IsDate accepts it with the slashes removed.
    ''' Empty text is also left alone. Any other text shows a message, clears the box and returns
    ''' focus to it.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles MaskedTextBox1.Validated
        Dim vlDate As New isValidDate()

        If MaskedTextBox1.Text.Trim() <> "" And vlDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' This handler applies the same acceptance rule as MaskedTextBox1_Validated, but it sets focus
    ''' before it clears the box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles MaskedTextBox2.Validated
        Dim vlDate As New isValidDate()

        If MaskedTextBox2.Text.Trim() <> "" And vlDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        End If

        If MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()

            MaskedTextBox2.Text = ""
        End If
    End Sub

    Private Sub txtAcc_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.TextChanged

    End Sub

    Private Sub txtAcc_CodeTo_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeTo.TextChanged

    End Sub
End Class
