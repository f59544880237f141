' Prints a supplier purchase history report from filters chosen on this form: a date range, a
' branch, a supplier code, a document status and a set of ticked document types. get_sql joins one
' SELECT per ticked document type with UNION ALL, and a single outer WHERE applies the filters.
' btnPrint_Click runs validInput, then the setDateTime routines, then fills a DataSet with that
' query plus company_master and hands it to a Crystal report. The report is an Arabic or English
' layout, read from disk when the file exists and built in otherwise. The supplier lookup dialog
' and Get_Supplier_Info both write the supplier code and name boxes, and Get_Supplier_Info keeps
' the matched row in the code box's Tag.
Imports System.Data.SqlClient
Imports System.Text

Public Class frmSuppliersPurchaseHistory_Report
    ''' <summary>
    ''' Day, month and year pieces of the first date box, kept as text by setDateTime1; sDate1 is
    ''' those pieces joined as dd/mm/yy or dd/mm/yyyy.
    ''' </summary>
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String
    Dim sDate1 As String

    ''' <summary>
    ''' The same pieces for the second date box, filled by setDateTime2.
    ''' </summary>
    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String
    Dim sDate2 As String

    ''' <summary>
    ''' Dates parsed by setDateTime1 and setDateTime2 from the rebuilt sDate strings.
    ''' </summary>
    Dim dDateF1 As New Date
    Dim dDateF2 As New Date

    ''' <summary>
    ''' Set by validInput: True when the box holds an accepted date, False when it is blank.
    ''' btnPrint_Click uses them to decide whether to run setDateTime1 and setDateTime2.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False

    ''' <summary>
    ''' Culture passed to Date.Parse in both setDateTime routines, so the rebuilt "dd/mm/yy" text is
    ''' read under it and not under the machine's culture.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub frmSuppliersPurchaseHistory_Report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both boxes start at today, so an untouched form reports a single day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)

        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' GET DOC STATUS FROM RADIO BUTTONS
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Get_Doc_status() As String
        ' Returns "" for all, "O" for open and "P" for posted. It returns Nothing when no radio
        ' button is checked. btnPrint_Click turns both "" and Nothing into DBNull, and DBNull
        ' means no status filter.
        If rd_all.Checked = True Then
            Return ""
        Else
            If rd_open.Checked = True Then
                Return "O"
            Else
                If rd_post.Checked = True Then
                    Return "P"
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' BUILD THE SQL STATMENT
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function get_sql() As String

        Dim sql As New StringBuilder

        ' The prologue turns empty-string parameters into NULL, so an empty value and DBNull both
        ' mean "no filter" in the outer WHERE.
        sql.AppendLine("
IF @from_date = '' SET @from_date = NULL;
IF @todate = '' SET @todate = NULL;
IF @supp_code = '' SET @supp_code = NULL;
IF @status = '' SET @status = NULL;
IF @branch_code = '' SET @branch_code = NULL;
")

        Dim query As New List(Of String)

        ' Every branch must return the same 16 columns in the same order, because UNION ALL
        ' matches columns by position and not by name.
        If Usr_document_types1.Get_Selectd_Documents.Contains("'GRN'") Then
            query.Add("
SELECT h.stampdatetime,h.status,h.doc_ref,h.doc_Date,h.doc_type,
       h.supp_code,h.SUPP_ref AS otherRef,
       s.name AS supp_name,s.vat_ref AS supp_vat_ref,
       h.locn_code,h.curr,h.rate,h.base_amt,h.disc_amt,h.vat_amt,h.branch_code
FROM po_grn_header h
LEFT JOIN dbo.vw_supplier_party s ON s.code = h.supp_code
WHERE h.doc_type='GRN'")
        End If

        ' PO and PINV share PO_PO_header, so one branch reads both. The IN list holds only the
        ' types that are ticked.
        If Usr_document_types1.Get_Selectd_Documents.Contains("'PINV'") OrElse Usr_document_types1.Get_Selectd_Documents.Contains("'PO'") Then
            ' An unticked type is written as '' in the IN list, so the list always has two
            ' entries. With only PINV ticked it reads IN ('PINV','').
            query.Add("
SELECT h.stampdatetime,h.status,h.doc_ref,h.doc_Date,h.doc_type,
       h.supp_code,h.SUPP_ref AS otherRef,
s.name AS supp_name,s.vat_ref AS supp_vat_ref,
h.locn_code,h.curr,h.rate,h.base_amt,h.disc_amt,h.vat_amt,h.branch_code
FROM PO_PO_header h
LEFT JOIN dbo.vw_supplier_party s ON s.code = h.supp_code
WHERE h.doc_type IN (" & If(Usr_document_types1.Get_Selectd_Documents.Contains("'PINV'"), "'PINV'", "''") & "," & If(Usr_document_types1.Get_Selectd_Documents.Contains("'PO'"), "'PO'", "''") & ")")
        End If

        If Usr_document_types1.Get_Selectd_Documents.Contains("'PR'") Then
            query.Add("
SELECT h.stampdatetime,h.status,h.doc_ref,h.doc_Date,h.doc_type,
       h.supp_code,h.SUPP_ref AS otherRef,
s.name AS supp_name,s.vat_ref AS supp_vat_ref,
h.locn_code,h.curr,h.rate,h.base_amt,h.disc_amt,h.vat_amt,h.branch_code
FROM po_pr_header h
LEFT JOIN dbo.vw_supplier_party s ON s.code = h.supp_code
WHERE h.doc_type='PR'")
        End If

        If Usr_document_types1.Get_Selectd_Documents.Contains("'PV'") Then
            ' Payment vouchers have no status, type, reference, location or discount and VAT
            ' columns, so constants fill those positions. The status is always 'P', so a status
            ' filter of "O" drops every voucher. payment_method sits in the curr position and
            ' amount in the base_amt position.
            query.Add("
SELECT h.stampdatetime,'P' AS status,h.doc_ref,h.doc_Date,'PV' AS doc_type,
       h.supp_code,'' AS otherRef,
s.name AS supp_name,s.vat_ref AS supp_vat_ref,
'01',h.payment_method,h.rate,h.amount,0,0,h.branch_code
FROM acc_payment_voucher_header h
LEFT JOIN dbo.vw_supplier_party s ON s.code = h.supp_code")
        End If

        ' With no type ticked, this returns a query that yields no rows and skips the prologue and
        ' outer filter entirely.
        If query.Count = 0 Then Return "SELECT 1 WHERE 1=0"

        ' The union is wrapped as derived table x so that one WHERE filters every document type
        ' the same way.
        sql.AppendLine("SELECT * FROM (")
        sql.AppendLine(String.Join(vbCrLf & " UNION ALL ", query))
        sql.AppendLine(vbCrLf & ") x
WHERE
 (@from_date IS NULL OR x.doc_Date >= @from_date)
 AND (@todate IS NULL OR x.doc_Date <= @todate)
 AND (@supp_code IS NULL OR x.supp_code = @supp_code)
 AND (@status IS NULL OR x.status = @status)
 AND (@branch_code IS NULL OR x.branch_code = @branch_code)
")

        Return sql.ToString

    End Function

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            ' validInput is run here only for the boolDate flags it sets.
            validInput() ''CHECK IF DAT IS VAlID
            If boolDate1 = True Then
                setDateTime1()
            End If
            If boolDate2 = True Then
                setDateTime2()
            End If
            ' Timeout passed to GetConnection. A Nothing result means no connection could be made,
            ' and the print is dropped without a message.
            Using con = GetConnection(60)
                If con Is Nothing Then
                    Exit Sub
                End If

                Using cmd As New SqlCommand(get_sql, con)
                    ' A CommandTimeout of 0 lets the query run with no time limit.
                    cmd.CommandTimeout = 0
                    ' =========================
                    ' Parameters
                    ' =========================
                    cmd.Parameters.Add("@from_date", SqlDbType.Date).Value =
                     If(IsDate(MaskedTextBox1.Text), CDate(MaskedTextBox1.Text), DBNull.Value)

                    cmd.Parameters.Add("@todate", SqlDbType.Date).Value =
                        If(IsDate(MaskedTextBox2.Text), CDate(MaskedTextBox2.Text), DBNull.Value)

                    ' A branch combo with no SelectedValue sends DBNull, which reports all
                    ' branches.
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 10).Value =
                        If(cmb_branch.SelectedValue Is Nothing, DBNull.Value, cmb_branch.SelectedValue)

                    cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 20).Value =
                        If(Not String.IsNullOrWhiteSpace(txt_supp_code.Text), DirectCast(txt_supp_code.Text, Object), DBNull.Value)

                    ' Get_Doc_status is called twice here, once for the test and once for the
                    ' value. Both calls read the same radio buttons.
                    cmd.Parameters.Add("@status", SqlDbType.VarChar, 5).Value =
                        If(Not String.IsNullOrWhiteSpace(Get_Doc_status()), DirectCast(Get_Doc_status(), Object), DBNull.Value)

                    Dim ds As New DataSet

                    ' =========================
                    ' Fill Data
                    ' =========================
                    Using da As New SqlDataAdapter(cmd)
                        ' The table names purchase_history and company_master are the names the
                        ' report's data source is bound to.
                        da.Fill(ds, "purchase_history")
                    End Using

                    ' company_master is read on the same open connection into a second table, for
                    ' the report's header fields.
                    Using da2 As New SqlDataAdapter("SELECT * FROM company_master", con)
                        da2.Fill(ds, "company_master")
                    End Using

                    ' =========================
                    ' Report 
                    ' =========================
                    Dim frm As New frmReports_Viewer
                    Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument


                    ' A report file found at Report_Path takes precedence over the report class
                    ' built into the application. OpenReportByTempCopy opens a temporary copy, so
                    ' the file on disk is not held open.
                    If Selected_language = LanriDex.LanriDex.Language.Arabic Then
                        Dim path As String = mycon.con().Report_Path & "\rpt_purchase_history_ar.rpt"
                        If Not System.IO.File.Exists(path) Then
                            rpt = New rpt_purchase_history_ar
                        Else
                            rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    Else
                        Dim path As String = mycon.con().Report_Path & "\rpt_purchase_history_en.rpt"
                        If Not System.IO.File.Exists(path) Then
                            rpt = New rpt_purchase_history_en
                        Else
                            rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    End If

                    rpt.SetDataSource(ds)

                    ' The report's date parameters get formatted text, or an empty string when the
                    ' box holds no date, so the header prints blank for an open range.
                    If IsDate(MaskedTextBox1.Text) Then
                        rpt.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                    Else
                        rpt.SetParameterValue("fromdate", "")
                    End If

                    If IsDate(MaskedTextBox2.Text) Then
                        rpt.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                    Else
                        rpt.SetParameterValue("todate", "")
                    End If

                    rpt.SetParameterValue("curr", Default_Currency_Decimal)

                    ' The viewer is shown modeless. The report keeps the DataSet it was given, so
                    ' closing the connection and command afterwards does not empty it.
                    frm.CrystalReportViewer1.ReportSource = rpt
                    frm.Show()

                End Using

            End Using

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub setDateTime1()

        sDate1 = ""
        ' The branch is chosen by untrimmed length and by whether a slash is present. "010224"
        ' gives 01/02/24, "01022024" gives 01/02/2024, "01/02/24" reads positions 0, 3 and 6, and
        ' "01/02/2024" gives 01/02/2024.
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            If MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
                dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
                mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
                yy1 = MaskedTextBox1.Text.Substring(4, 4)
                sDate1 = dd1 + "/" + mm1 + "/" + yy1
                dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
            Else
                If MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
                    dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
                    mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
                    yy1 = MaskedTextBox1.Text.Substring(6, 2)
                    sDate1 = dd1 + "/" + mm1 + "/" + yy1
                    dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
                Else
                    If MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
                        dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
                        mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
                        yy1 = MaskedTextBox1.Text.Substring(6, 4)
                        sDate1 = dd1 + "/" + mm1 + "/" + yy1
                        dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
                    Else
                        ' Any other text is parsed by CDate, formatted with GlobalDatedFromat and
                        ' parsed again. Day, Month and Year are then converted to strings without
                        ' zero padding, so 1 Feb 2024 becomes "1/2/2024" before Date.Parse.
                        Dim _GetDate As Date = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                        dd1 = _GetDate.Day
                        mm1 = _GetDate.Month
                        yy1 = _GetDate.Year
                        sDate1 = dd1 + "/" + mm1 + "/" + yy1
                        dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub setDateTime2()

        sDate2 = ""
        ' Same parsing as setDateTime1, applied to the second date box and writing dd2, mm2, yy2,
        ' sDate2 and dDateF2.
        If Me.MaskedTextBox2.Text.Length = 6 Then
            dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = Me.MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = Me.MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            If Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") < 0 Then
                dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
                mm2 = Me.MaskedTextBox2.Text.Trim.Substring(2, 2)
                yy2 = Me.MaskedTextBox2.Text.Substring(4, 4)
                sDate2 = dd2 + "/" + mm2 + "/" + yy2
                dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
            Else
                If Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
                    dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
                    mm2 = Me.MaskedTextBox2.Text.Trim.Substring(3, 2)
                    yy2 = Me.MaskedTextBox2.Text.Substring(6, 2)
                    sDate2 = dd2 + "/" + mm2 + "/" + yy2
                    dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
                Else
                    If Me.MaskedTextBox2.Text.Length = 10 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
                        dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
                        mm2 = Me.MaskedTextBox2.Text.Trim.Substring(3, 2)
                        yy2 = Me.MaskedTextBox2.Text.Substring(6, 4)
                        sDate2 = dd2 + "/" + mm2 + "/" + yy2
                        dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
                    Else
                        Dim _GetDate As Date = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                        dd2 = _GetDate.Day
                        mm2 = _GetDate.Month
                        yy2 = _GetDate.Year
                        sDate2 = dd2 + "/" + mm2 + "/" + yy2
                        dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub txt_supp_code_TextChanged(sender As Object, e As EventArgs) Handles txt_supp_code.TextChanged
        ' Every keystroke in the code box runs a database lookup that clears the name and refills
        ' it only on an exact code match.
        Get_Supplier_Info(txt_supp_code.Text, True)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The button opens the same supplier lookup as double-clicking the code box.
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    Function validInput() As Boolean
        Dim validDates As New isValidDate
        Dim getFlag As Boolean

        ' Both flags are reset to True on every call, so a box cleared since the last print is
        ' rechecked.
        getFlag = True : Me.boolDate1 = True
        Me.boolDate2 = True

        'validate DATE
        'MaskedTextBox1
        If (Me.MaskedTextBox1.Text.Trim <> "" And
             validDates.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", ""))) = True Then
            getFlag = True

        ElseIf (Me.MaskedTextBox1.Text.Trim <> "" And
             IsDate(Me.MaskedTextBox1.Text.Replace("/", ""))) = True Then
            getFlag = True

        ElseIf (Me.MaskedTextBox1.Text.Trim = "") = True Then
            Me.boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            ' An invalid first date jumps past the second check, so only one message appears and
            ' the function returns False.
            Me.MaskedTextBox1.Focus() : getFlag = False : GoTo exitLine
        End If

        'validate DATE
        'MaskedTextBox2
        If (Me.MaskedTextBox2.Text.Trim <> "" And
            validDates.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", ""))) = True Then
            getFlag = True

        ElseIf (Me.MaskedTextBox2.Text.Trim <> "" And
             IsDate(Me.MaskedTextBox2.Text.Replace("/", ""))) = True Then
            getFlag = True

        ElseIf (Me.MaskedTextBox2.Text.Trim = "") = True Then
            Me.boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus() : getFlag = False
        End If
exitLine:

        Return getFlag

    End Function
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Dim validDates As New isValidDate
        'MaskedTextBox1
        If (Me.MaskedTextBox1.Text.Trim <> "" And
             validDates.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", ""))) = True Then
            Exit Sub
        ElseIf (Me.MaskedTextBox1.Text.Trim <> "" And
            IsDate(Me.MaskedTextBox1.Text.Replace("/", ""))) = True Then
            Exit Sub
        ElseIf (Me.MaskedTextBox1.Text.Trim <> "") Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Text = ""
            Me.MaskedTextBox1.Focus()
        End If
    End Sub

    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Dim validDates As New isValidDate

        ' Same check as for the first box. Here focus is set before the text is cleared.
        If (Me.MaskedTextBox2.Text.Trim <> "" And
             validDates.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", ""))) = True Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim <> "" And
            IsDate(Me.MaskedTextBox2.Text.Replace("/", ""))) = True Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim <> "") Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            Me.MaskedTextBox2.Text = ""
        End If
    End Sub

    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Dim frm_x As New Supp_List_Help
        ' Backoffice_mode is set before ShowDialog so the dialog opens with it already applied.
        frm_x.Backoffice_mode = True
        frm_x.BringToFront()
        If frm_x.ShowDialog() = DialogResult.OK Then

            ' On OK the code and name are copied from the chosen grid row, with IsNull turning
            ' null cells into "".
            txt_supp_code.Text = IsNull(frm_x.Selected_Supplier.Cells.Item("code").Value, "")
            txt_supp_name.Text = IsNull(frm_x.Selected_Supplier.Cells.Item("name").Value, "")
        End If
        ' The lookup runs even after Cancel. It runs with reset True, so the name shown always
        ' comes from the database and not from the grid.
        Get_Supplier_Info(txt_supp_code.Text, True)
    End Sub

    Function Get_Supplier_Info(ByVal codee As String, reset As Boolean) As Boolean
        Try
            ' A reset clears the name and the cached row first, so an unknown code leaves both
            ' blank.
            If reset Then
                txt_supp_name.Text = ""
                txt_supp_code.Tag = Nothing
            End If

            Dim con As SqlConnection = GetConnection(60)
            If con Is Nothing Then
                Return False
            End If
            ' The supplier is inner-joined to curr_master on its currency, so a supplier whose
            ' currency has no curr_master row is not found. The balance comes from a subquery on
            ' acc_master by account reference.
            Dim strsel As String = "select a.name,a.address,a.tel,a.mobile,a.curr,a.payterm,b.rate,a.code,a.acc_ref" _
                                 & ",(select balance from acc_master where acc_master.acc_ref=a.acc_ref) as balance " _
                                 & " from dbo.vw_supplier_party a,curr_master b where a.curr=b.code and a.code=@code"
            Dim cmd As New SqlCommand(strsel, con)
            ' A code of Nothing is sent as "" and matches no supplier.
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim Selected_Supplier As DataRow = ds.Tables(0).Rows(0)
                    ' The first matching row is kept in the code box's Tag for other code to read.
                    txt_supp_code.Tag = Selected_Supplier
                    If reset = True Then
                        txt_supp_code.Text = IsNull(Selected_Supplier.Item("code"), "")
                        txt_supp_name.Text = IsNull(Selected_Supplier.Item("name"), "")
                    End If
                    Return True
                End If
            Else
                ' Every path that does not return True ends the function with the default False,
                ' including a query with no rows. Only SqlException is caught here, and other
                ' errors pass to the caller.
                Return False
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function

End Class
