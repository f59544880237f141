' Builds printable wedding-concert quotations and contracts, and checks whether a hall is already
' booked for a party date. The dataset loaders send one four-statement batch (header, detail
' lines, concert details with looked-up names, company rows) and give each result table a fixed
' name. The two report routines read those tables by name, so they must be given a dataset from
' the matching loader: quotation with quotation, contract with invoice. A report fills an HTML
' template from the reports folder by replacing |placeholder| tokens and shows it in a preview
' form. The hall header image comes from a JPEG in the reports folder, or from the database, which
' then writes that file.
Imports System.IO

Module Wedding_concert
    ''' <summary>
    ''' Returns the item_image column of the first supp_mast_images row for the code, as a string
    ''' that the callers treat as base64 image data. Returns Nothing when there is no matching row
    ''' or the column is null.
    ''' </summary>
    Public Function Get_Hall_Image_base64(item_code As String) As String
        Dim res As String = Nothing
        Dim sql As String
        sql = "select item_code,descr,item_image from supp_mast_images where item_code=@item_code;"
        ' ExecuteReader needs an open connection, so the connection from GetConnection must
        ' already be open. It is disposed at the end of the function.
        Dim GreenTechCon As SqlClient.SqlConnection = GetConnection(60)
        Dim cmd As New SqlClient.SqlCommand(sql, GreenTechCon)
        cmd.Parameters.AddWithValue("@item_code", item_code)
        Dim dt2 As New DataTable
        dt2.Load(cmd.ExecuteReader)
        If dt2.Rows.Count > 0 Then
            Dim dr As DataRow = dt2.Rows(0)
            If Not IsNothing(dr("item_image")) AndAlso Not IsDBNull(dr("item_image")) Then
                ' The column value is converted to String on assignment; only the first row is
                ' read if the code matches more than one.
                res = dr("item_image")
            End If
        End If
        dt2.Dispose()
        cmd.Dispose()
        GreenTechCon.Dispose()
        Return res
    End Function

    ''' <summary>
    ''' Same lookup as Get_Hall_Image_base64, but the stored base64 text is decoded into an Image.
    ''' Returns Nothing when there is no row or the value is null.
    ''' </summary>
    Public Function Get_Hall_Image(item_code As String) As Image
        Dim res As Image = Nothing
        Dim sql As String
        sql = "select item_code,descr,item_image from supp_mast_images where item_code=@item_code;"
        Dim GreenTechCon As SqlClient.SqlConnection = GetConnection(60)
        Dim cmd As New SqlClient.SqlCommand(sql, GreenTechCon)
        cmd.Parameters.AddWithValue("@item_code", item_code)
        Dim dt2 As New DataTable
        dt2.Load(cmd.ExecuteReader)
        If dt2.Rows.Count > 0 Then
            Dim dr As DataRow = dt2.Rows(0)
            If Not IsNothing(dr("item_image")) AndAlso Not IsDBNull(dr("item_image")) Then
                res = LanriDex.LanriDex.Base64ToImage(dr("item_image"))
            End If
        End If
        dt2.Dispose()
        cmd.Dispose()
        GreenTechCon.Dispose()
        Return res
    End Function

    ''' <summary>
    ''' Loads every table an invoice contract report needs, in one round trip, for a single doc_ref.
    ''' </summary>
    Public Function get_Invoice_dst(doc_ref As String) As DataSet
        Dim dst As New DataSet
        Dim GreenTechCon As SqlClient.SqlConnection = GetConnection(60)
        Dim sql As String
        ' Only the header statement filters on doc_type (set to "IN" below). The detail and
        ' concert statements match on DOC_REF alone, and COMPANY_MASTER is returned whole.
        sql = "select * from SO_IN_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
        sql &= "select item_code,ITEM_DESCR,ITEM_QTY,ITEM_PRICE,ITEM_COST,TRN,LOC_TOT_AMT from so_in_detail where DOC_REF=@doc_ref ;"
        ' Each subquery turns a stored code into a name column (photographer, hall package,
        ' restaurant, hall). It returns NULL when the code has no match.
        sql &= "select * ,(select name from  supp_master where code=photographer_code) as photographer_name ,(select name from sc_mast where code=hall_package_code) as hall_package_name ,(select name from supp_master where code=restaurant_code) as restaurant_name,(select name from supp_master where code=hall_code) as hall_name from concert_master  where DOC_REF=@doc_ref ;"
        sql &= "select * from COMPANY_MASTER ;"
        Dim cmd As New SqlClient.SqlCommand(sql, GreenTechCon)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@doc_type", "IN")
        Dim adp As New SqlClient.SqlDataAdapter(cmd)
        ' Fill adds one table per result set, in batch order, and names them from the given base
        ' name with numeric suffixes. The renames below depend on that order to give each table a
        ' usable name.
        adp.Fill(dst, "SO_IN_HEADER")
        dst.Tables(0).TableName = "SO_IN_HEADER"
        dst.Tables(1).TableName = "so_in_detail"
        dst.Tables(2).TableName = "concert_master"
        dst.Tables(3).TableName = "COMPANY_MASTER"
        ' ClearAllPools empties every SqlClient connection pool in the process, not only this
        ' connection's pool.
        System.Data.SqlClient.SqlConnection.ClearAllPools()

        GreenTechCon.Close()
        GreenTechCon.Dispose()
        cmd.Dispose()
        adp.Dispose()
        Return dst
    End Function
    ''' <summary>
    ''' Quotation counterpart of get_Invoice_dst: the same batch shape against the so_so tables,
    ''' with doc_type "QU".
    ''' </summary>
    Public Function get_Qoutation_dst(doc_ref As String) As DataSet
        Dim dst As New DataSet
        Dim GreenTechCon As SqlClient.SqlConnection = GetConnection(60)
        Dim sql As String
        sql = "select * from so_so_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
        sql &= "select item_code,ITEM_DESCR,ITEM_QTY,ITEM_PRICE,ITEM_COST,TRN,LOC_TOT_AMT from SO_SO_DETAIL where DOC_REF=@doc_ref ;"
        sql &= "select * ,(select name from  supp_master where code=photographer_code) as photographer_name ,(select name from sc_mast where code=hall_package_code) as hall_package_name ,(select name from supp_master where code=restaurant_code) as restaurant_name,(select name from supp_master where code=hall_code) as hall_name from concert_master  where DOC_REF=@doc_ref;"
        sql &= "select * from COMPANY_MASTER ;"
        Dim cmd As New SqlClient.SqlCommand(sql, GreenTechCon)
        cmd.CommandType = CommandType.Text
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@doc_type", "QU")
        Dim adp As New SqlClient.SqlDataAdapter(cmd)
        adp.Fill(dst, "so_so_HEADER")
        ' Print_concert_quotation_HTML_Report asks for "SO_SO_HEADER" and "so_so_detail".
        ' DataTableCollection lookup ignores case when only one table matches, so these names
        ' still resolve.
        dst.Tables(0).TableName = "so_so_HEADER"
        dst.Tables(1).TableName = "SO_SO_DETAIL"
        dst.Tables(2).TableName = "concert_master"
        dst.Tables(3).TableName = "COMPANY_MASTER"
        System.Data.SqlClient.SqlConnection.ClearAllPools()

        GreenTechCon.Close()
        GreenTechCon.Dispose()
        cmd.Dispose()
        adp.Dispose()
        Return dst
    End Function
    ''' <summary>
    ''' Returns True when an invoice other than doc_ref has the same hall on the same party date. It
    ''' also returns True after any error, so a failure counts as "date in use".
    ''' </summary>
    Public Function check_quotation_party_date_is_used(doc_ref As String, doc_date As String, hall_code As String) As Boolean
        Try


            Dim Concent_con As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd_ As String


            ' The join is to SO_IN_HEADER, so only concerts linked to an invoice header are
            ' counted. Example: another invoice books hall H1 on that date, so the count is 1 and
            ' the result is True.
            cmd_ = "SELECT count(concert_master.doc_ref) as counter FROM  SO_IN_HEADER INNER JOIN concert_master ON SO_IN_HEADER.DOC_REF = concert_master.doc_ref where concert_master.doc_ref<>@doc_ref and concert_master.party_date=convert(datetime,@doc_date) and concert_master.hall_code =@hall_code;"
            Dim cmd As New SqlClient.SqlCommand(cmd_, Concent_con)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            ' CDate throws when doc_date cannot be parsed. The Catch then shows the message and
            ' returns True. The formatted text is converted back to datetime on the server.
            cmd.Parameters.AddWithValue("@doc_date", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@hall_code", hall_code)

            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmd.Dispose()
            Concent_con.Dispose()
            Dim result As Boolean = False
            If dt.Rows.Count > 0 Then
                ' COUNT always returns exactly one row, so the row check only guards the indexer.
                If dt.Rows(0)("counter") > 0 Then
                    result = True
                End If
            End If
            Return result
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
            ' Errors block the booking rather than allowing a possible double booking.
            Return True
        End Try

    End Function
    ''' <summary>
    ''' Same check as check_quotation_party_date_is_used, but it only counts invoices whose header
    ''' status is 'P'.
    ''' </summary>
    Public Function check_invoice_party_date_is_used(doc_ref As String, doc_date As String, hall_code As String) As Boolean
        Try


            Dim Concent_con As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd_ As String


            ' The status filter is the only difference from the quotation query.
            cmd_ = "SELECT count(concert_master.doc_ref) as counter FROM   SO_IN_HEADER INNER JOIN concert_master ON SO_IN_HEADER.DOC_REF = concert_master.doc_ref  where concert_master.doc_ref<>@doc_ref and concert_master.party_date=convert(datetime,@doc_date) and concert_master.hall_code =@hall_code and SO_IN_HEADER.status='P';"
            Dim cmd As New SqlClient.SqlCommand(cmd_, Concent_con)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_date", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@hall_code", hall_code)

            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmd.Dispose()
            Concent_con.Dispose()
            Dim result As Boolean = False
            If dt.Rows.Count > 0 Then
                If dt.Rows(0)("counter") > 0 Then
                    result = True
                End If
            End If
            Return result
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
            Return True
        End Try

    End Function
    ''' <summary>
    ''' Fills the quotation template from a get_Qoutation_dst dataset and opens it in a preview
    ''' window. It reads row 0 of the concert and header tables, so both must have at least one row.
    ''' </summary>
    Public Sub Print_concert_quotation_HTML_Report(e As DataSet)
        ' 1) Prepare the HTML 
        ' 2) Show It. 
        Dim img_path As String
        ' img_path holds the hall code first, then the cached image file path, then the base64
        ' text that goes into the template.
        img_path = mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_code"), "")
        img_path = Path.Combine(Application.StartupPath, "reports", "Hall-" & img_path & ".jpg")

        'Get Image Path. 
        If System.IO.File.Exists(img_path) Then


            Using hall_img As System.Drawing.Image = System.Drawing.Image.FromFile(img_path)
                ' ImageToBase64 is called with 90, and the result replaces the file path in
                ' img_path.
                img_path = LanriDex.LanriDex.ImageToBase64(hall_img, 90)
            End Using

        Else
            Dim img As String = Get_Hall_Image_base64(mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_code"), ""))
            If Not IsNothing(img) Then
                ' Writing the fetched image to the reports folder lets later reports for this hall
                ' take the file branch and skip the database query.
                LanriDex.LanriDex.Base64ToImage(img).Save(img_path)
                img_path = img
            End If

        End If
        Dim html_content As String = ""
        ' Now Load the HTML
        Dim html_path As String = Path.Combine(Application.StartupPath, "reports/Concent_Quotation.html")
        ' If the template is missing, html_content stays empty and every Replace below does
        ' nothing.
        If System.IO.File.Exists(html_path) Then
            html_content = System.IO.File.ReadAllText(html_path)
        End If

        Dim hall_name As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_package_name"), "")
        Dim hall_price As String = Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_price"), 0))
        Dim photographer_name As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("photographer_name"), "")
        Dim photographer_price As String = Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("photographer_price"), 0))
        ' guest_count goes through Format_Currency and is then converted to Integer, so it can
        ' multiply the per-guest restaurant price.
        Dim quest_ As Integer = Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("guest_count"), 0))
        Dim hall_ref As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_name"), "")
        Dim doc_ref As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("doc_ref"), "")
        Dim restaurant_name As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("restaurant_name"), "")
        Dim restaurant_price As String = Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("restaurant_price"), 0))
        Dim insurance_amt As String = Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("insurance_amt"), 0))
        Dim c_amt_v As String = Format_Currency(mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("base_amt"), ""))
        Dim c_amt_b_v As String = Format_Currency(mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("cust_amt"), ""))
        Dim vat_amt As String = Format_Currency(mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("vat_amt"), ""))
        Dim total_extras As String = mycon.IsNull(e.Tables("so_so_detail").Compute("sum(LOC_TOT_AMT)", ""), 0)
        ' The strings are added as numbers, because a string combined with a numeric operand is
        ' converted to Double. Example: hall 500, restaurant 5 per guest times 100 guests, and
        ' photographer 200 give 1200.
        Dim to_check As String = hall_price + (restaurant_price * quest_) + photographer_price
        ' Continuing the example, a VAT of 60 makes the after-VAT total 1260.
        Dim c_am_after_v As String = CDbl(to_check) + CDbl(vat_amt)
        'List of Extras 
        Dim List_of_extras As String = Nothing
        Dim doc_date As String = Format(CDate(e.Tables("SO_SO_HEADER").Rows(0)("doc_date")), GlobalDatedFromat)
        Dim party_date As String = Format(CDate(e.Tables("concert_master").Rows(0)("party_date")), GlobalDatedFromat)
        ' party_date is parsed back from its formatted text, so GlobalDatedFromat must produce
        ' text that CDate can read. DayOfWeek.ToString gives the English day name, such as
        ' "Friday".
        Dim day_name As String = CDate(party_date).DayOfWeek.ToString
        'replace the header with the hall image
        html_content = html_content.Replace("|header|", "data:image/gif;base64," & img_path)
        html_content = html_content.Replace("|client_name|", mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("cust_name"), ""))
        html_content = html_content.Replace("|client_mobile|", mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("MOBILE"), ""))
        'replace the dates (without time)

        html_content = html_content.Replace("|date|", doc_date)
        html_content = html_content.Replace("|party_date|", party_date)
        html_content = html_content.Replace("|day_name|", day_name)
        html_content = html_content.Replace("|hall_name|", hall_ref)
        'SC Number "Doc_ref in html 

        html_content = html_content.Replace("|doc_ref|", doc_ref)
        html_content = html_content.Replace("|hall_package_name|", hall_name)

        html_content = html_content.Replace("|hall_package_price|", Format_Currency(hall_price))
        'replace the photoghraphery team with name and price
        html_content = html_content.Replace("|photographer_name|", photographer_name)
        html_content = html_content.Replace("|photographer_price|", Format_Currency(photographer_price))

        'replace the restaurant name as it is in the database
        html_content = html_content.Replace("|restaurant_name|", restaurant_name)


        ' The restaurant line shows the per-guest price times the guest count, matching the amount
        ' added into to_check.
        html_content = html_content.Replace("|restaurant_price|", Format_Currency(restaurant_price * quest_))

        html_content = html_content.Replace("|total_before_vat|", Format_Currency(to_check))
        html_content = html_content.Replace("|total_vat_amt|", Format_Currency(vat_amt))
        html_content = html_content.Replace("|total_after_vat|", Format_Currency(c_am_after_v))
        ' Detail-line extras are added after VAT. With 40 in extras, the 1260 from the example
        ' becomes 1300.
        html_content = html_content.Replace("|total_after_extras|", Format_Currency(CDbl(c_am_after_v) + CDbl(total_extras)))
        ' The balance is header base_amt minus the concert advance_payment. Example: 1300 minus
        ' 300 leaves 1000.
        Dim remaining As Double = mycon.IsNull(e.Tables("SO_SO_HEADER").Rows(0)("base_amt"), 0) - mycon.IsNull(e.Tables("concert_master").Rows(0)("advance_payment"), 0)
        'replace the advance money paid and remaining
        html_content = html_content.Replace("|advance_payment_amt|", Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("advance_payment"), 0)))
        html_content = html_content.Replace("|total_balance_amt|", Format_Currency(remaining))
        For Each dr As DataRow In e.Tables("so_so_detail").Rows
            ' Each detail row becomes one table row: the description spans two cells and the line
            ' total goes in the third. += on a Nothing string starts from an empty string.
            List_of_extras += "<tr><td colspan='2'>" + dr("ITEM_DESCR") + "</td><td>" + Format_Currency(mycon.IsNull(dr("LOC_TOT_AMT"), 0)) + "</td></tr>"

        Next
        ' With no detail rows, List_of_extras is still Nothing. String.Replace with a null
        ' replacement removes the placeholder.
        html_content = html_content.Replace("|list_of_extras|", List_of_extras)
        html_content = html_content.Replace("|net_amt|", Format_Currency(c_amt_v))
        html_content = html_content.Replace("|insurance_amt|", Format_Currency(insurance_amt))
        Dim frm_review As New frm_html_preview

        frm_review.btn_action.Visible = True
        frm_review.btn_action.Text = "Hide Zero Balance"
        frm_review.WebBrowser1.DocumentText = html_content
        ' The Document object can still be Nothing right after DocumentText is set, so the resize
        ' only runs when it exists.
        If frm_review.WebBrowser1.Document IsNot Nothing Then frm_review.WebBrowser1.Document.Window.Size = New Size(210, 297)
        frm_review.Show()
        Return

    End Sub

    ''' <summary>
    ''' Contract counterpart of the quotation report. It takes a get_Invoice_dst dataset and uses
    ''' the same image lookup and caching. Totals come directly from the SO_IN_HEADER amounts
    ''' instead of being recomputed from concert prices.
    ''' </summary>
    Public Sub Print_concert_contract_HTML_Report(e As DataSet)
        ' 1) Prepare the HTML 
        ' 2) Show It. 
        Dim img_path As String
        img_path = mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_code"), "")
        img_path = Path.Combine(Application.StartupPath, "reports", "Hall-" & img_path & ".jpg")

        'Get Image Path. 
        If System.IO.File.Exists(img_path) Then


            Using hall_img As System.Drawing.Image = System.Drawing.Image.FromFile(img_path)
                img_path = LanriDex.LanriDex.ImageToBase64(hall_img, 90)
            End Using

        Else
            ' The database image is saved to the reports folder, so the file branch is used next
            ' time for this hall.
            Dim img As String = Get_Hall_Image_base64(mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_code"), ""))
            If Not IsNothing(img) Then
                LanriDex.LanriDex.Base64ToImage(img).Save(img_path)
                img_path = img
            End If

        End If
        Dim html_content As String = ""
        ' Now Load the HTML
        Dim html_path As String = Path.Combine(Application.StartupPath, "reports/Concent_Contract.html")
        ' A missing contract template leaves html_content empty, and nothing is substituted.
        If System.IO.File.Exists(html_path) Then
            html_content = System.IO.File.ReadAllText(html_path)
        End If
        Dim c_amt_v As String = Format_Currency(mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("base_amt"), ""))
        Dim c_amt_b_v As String = Format_Currency(mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("cust_amt"), ""))
        Dim vat_amt As String = Format_Currency(mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("vat_amt"), ""))
        Dim hall_ref As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("hall_name"), "")
        Dim doc_ref As String = mycon.IsNull(e.Tables("concert_master").Rows(0)("doc_ref"), "")
        Dim doc_date As String = Format(CDate(e.Tables("SO_IN_HEADER").Rows(0)("doc_date")), GlobalDatedFromat)
        Dim party_date As String = Format(CDate(e.Tables("concert_master").Rows(0)("party_date")), GlobalDatedFromat)
        Dim day_name As String = CDate(party_date).DayOfWeek.ToString
        html_content = html_content.Replace("|hall_name|", hall_ref)
        html_content = html_content.Replace("|doc_ref|", doc_ref)
        html_content = html_content.Replace("|header|", "data:image/gif;base64," & img_path)
        html_content = html_content.Replace("|client_name|", mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("cust_name"), ""))
        ' The |client_cpr| placeholder is filled from the header's cust_code column.
        html_content = html_content.Replace("|client_cpr|", mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("cust_code"), ""))
        html_content = html_content.Replace("|client_mobile|", mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("MOBILE"), ""))
        'replace the dates

        html_content = html_content.Replace("|date|", doc_date)
        html_content = html_content.Replace("|party_date|", party_date)
        html_content = html_content.Replace("|day_name|", day_name)

        ' Rent, VAT and after-VAT amounts go in exactly as Format_Currency returned them, with no
        ' further arithmetic.
        html_content = html_content.Replace("|total_rent_amt|", c_amt_b_v)
        html_content = html_content.Replace("|total_vat_amt|", vat_amt)
        html_content = html_content.Replace("|total_amt_after_vat|", c_amt_v)
        ' The balance is invoice base_amt minus the concert advance_payment, the same rule as the
        ' quotation.
        Dim remaining As Double = mycon.IsNull(e.Tables("SO_IN_HEADER").Rows(0)("base_amt"), 0) - mycon.IsNull(e.Tables("concert_master").Rows(0)("advance_payment"), 0)
        'replace the advance money paid and remaining
        html_content = html_content.Replace("|total_advance_amt|", Format_Currency(mycon.IsNull(e.Tables("concert_master").Rows(0)("advance_payment"), 0)))
        html_content = html_content.Replace("|total_balance_amt|", Format_Currency(remaining))
        Dim frm_review As New frm_html_preview

        frm_review.btn_action.Visible = True
        frm_review.btn_action.Text = "Hide Zero Balance"
        frm_review.WebBrowser1.DocumentText = html_content
        ' The resize is skipped while the browser has not yet created its Document.
        If frm_review.WebBrowser1.Document IsNot Nothing Then frm_review.WebBrowser1.Document.Window.Size = New Size(210, 297)
        frm_review.Show()
        Return

    End Sub
End Module
