' Builds the daily subscription reports for the date in DateTimePicker1. Each button handler
' queries the rows for that date, either from a stored procedure or from one of the inline SQL
' builders below. It fills a DataSet, closes the connection and passes the DataSet to a report
' routine or a preview form. The report routines build one HTML page as a growing string, group
' rows with distinct DefaultView.ToTable copies and DataTable.Select filters, and show the page in
' frm_html_preview. Print_Packaing_Report also fills packing_items_values with PackingItems
' stickers and writes QR image files through GetQR, so it must run before any form reads that
' list.
Imports System.Data.SqlClient
Imports PrisaVex.Code
Imports Newtonsoft.Json
Imports ZXing
Imports ZXing.QrCode

Public Class frm_subscription_today
    Function GetSql_Ver2() As String
        ' The nested "INNER JOIN ... ON ... ON" form joins cust_address_master to
        ' cust_subscription_delivery first and then joins that pair to the master. The package
        ' tables are left-joined as a pair in the same way, so a subscription with no package
        ' selection still appears, with a null en_name and a qty of 0. Each address part is
        ' wrapped in ISNULL because under SQL Server's default settings a single null in a + chain
        ' would make the whole Full_Address null.
        Dim sql As String = "SELECT   ('') as ID ,cust_subscription_delivery.day_name, cust_subscription_packages.en_name, isnull(cust_subscription_package_selection.qty,0) as qty, cust_subscription_master.doc_date, " _
         & " cust_subscription_master.doc_ref, cust_subscription_master.cust_ref, cust_master.NAME as CUST_NAME, cust_master.MOBILE, cust_subscription_master.package_name, " _
         & " cust_subscription_master.from_date, cust_subscription_master.to_date, cust_subscription_master.duration, cust_subscription_master.comment AS package_comment ,  " _
         & " ISNULL(cust_subscription_delivery.delivery_time, '') AS delivery_time, rtrim(ISNULL(cust_address_master.city, '')) AS city, cust_address_master.block, ISNULL(cust_address_master.address_name, '') + '-' + rtrim(ISNULL(cust_address_master.city, '')) + '  Block:' + ISNULL(cust_address_master.block, '') + '  Road:' + ISNULL(cust_address_master.road, '') " _
         & " + '  Building:' + ISNULL(cust_address_master.building, '') + '  Flat:' + ISNULL(cust_address_master.flat, '') + '  Floor:' + ISNULL(cust_address_master.floor, '') " _
         & "    + '  Note:' + ISNULL(cust_address_master.note, '') AS Full_Address,cust_address_master.google_map_address" _
         & " FROM            cust_subscription_master INNER JOIN cust_master ON cust_subscription_master.cust_ref = cust_master.CODE INNER JOIN " _
         & " cust_address_master INNER JOIN  " _
         & " cust_subscription_delivery ON cust_address_master.address_code = cust_subscription_delivery.address_code ON   " _
         & " cust_subscription_master.doc_ref = cust_subscription_delivery.doc_ref LEFT OUTER JOIN " _
         & " cust_subscription_freez ON cust_subscription_master.doc_ref = cust_subscription_freez.doc_ref LEFT OUTER JOIN  " _
         & " cust_subscription_packages INNER JOIN  " _
         & " cust_subscription_package_selection ON cust_subscription_packages.id = cust_subscription_package_selection.package_id ON  " _
         & " cust_subscription_master.doc_ref = cust_subscription_package_selection.doc_ref "
        ' BETWEEN is inclusive, so a subscription running 1st to 30th is picked up on both the 1st
        ' and the 30th. @sub_date arrives as text formatted with GlobalDatedFromat and is
        ' converted to datetime on the server.
        sql = sql & " Where  CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date  "
        ' Drops every subscription that has a freeze window covering the date, with both freeze
        ' ends inclusive. The LEFT JOIN to cust_subscription_freez above does not filter rows;
        ' this subquery does.
        sql = sql & " " &
                    " and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and cust_subscription_freez.todate) "
        ' DATENAME(weekday, ...) returns the day name in the session language, so stored day_name
        ' values must match that spelling. For example, a date falling on a Monday only matches
        ' rows whose day_name is 'Monday' under an English session.
        sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
        ' A null doc_status is treated as 'P', so only rows explicitly marked 'D' are excluded.
        sql = sql & " and (isnull(cust_subscription_master.doc_status,'P')<>'D') "
        sql = sql & " order by cust_address_master.city,cust_address_master.block "
        Return sql
    End Function
    Function Get_Packing_Sql() As String
        Dim sql As String = "SELECT TOP (100) PERCENT 0 AS ID, cust_master.CODE AS cust_code, cust_subscription_master.package_name, cust_subscription_master.comment AS package_comment, cust_address_master.address_code, " &
            " cust_address_master.address_name, cust_address_master.city, cust_address_master.block, cust_address_master.road, cust_address_master.building, cust_address_master.flat, " &
            " cust_address_master.floor, cust_address_master.note, cust_address_master.google_map_address, cust_master.NAME AS CUST_NAME, cust_master.birthday, cust_master.gender,  " &
            " cust_master.body_weight, cust_master.physical_activity, cust_master.chronic_dis, cust_master.body_lenght, cust_master.MOBILE, cust_master.TEL, ISNULL(cust_address_master.address_name, '') " &
            " + ' City:' + ISNULL(cust_address_master.city, '') + ' Block:' + ISNULL(cust_address_master.block, '') + ' Road:' + ISNULL(cust_address_master.road, '') + ' Building' + ISNULL(cust_address_master.building, '') " &
            " + ' Flat:' + ISNULL(cust_address_master.flat, '') + ' Floor:' + ISNULL(cust_address_master.floor, '') + ' Note:' + ISNULL(cust_address_master.note, '') AS Full_Address" &
            " FROM     cust_subscription_master INNER JOIN " &
            " cust_master ON cust_subscription_master.cust_ref = cust_master.CODE LEFT OUTER JOIN " &
            "  cust_address_master ON cust_subscription_master.address_code = cust_address_master.address_code"
        ' Uses the same inclusive date window and the same rule that excludes status 'D' as the
        ' other builders, with results ordered by city only.
        sql = sql & " WHERE  (CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date) AND (ISNULL(cust_subscription_master.doc_status, 'P') <> 'D')
ORDER BY cust_address_master.city"
        Return sql
    End Function
    ''' <summary>
    ''' Returns the same rows and filters as GetSql_Ver2, with three differences. ID is rank() over
    ''' doc_ref descending. Name and comment come back as NAME and comment instead of CUST_NAME and
    ''' package_comment. There is no google_map_address column. Because rank() gives tied rows the
    ''' same number and then skips ahead, all rows of one subscription share an ID: if the highest
    ''' doc_ref has three selections, they all get 1 and the next subscription gets 4. The two
    ''' grouped kitchen and delivery reports read these exact column names.
    ''' </summary>
    Function Get_Kitchen_Package_Wise_Sql() As String
        Dim sql As String = "SELECT   (rank() OVER(ORDER BY cust_subscription_master.doc_ref desc)) as ID ,cust_subscription_delivery.day_name, cust_subscription_packages.en_name, isnull(cust_subscription_package_selection.qty,0) as qty, cust_subscription_master.doc_date, " _
         & " cust_subscription_master.doc_ref, cust_subscription_master.cust_ref, cust_master.NAME, cust_master.MOBILE, cust_subscription_master.package_name, " _
         & " cust_subscription_master.from_date, cust_subscription_master.to_date, cust_subscription_master.duration, cust_subscription_master.comment,  " _
         & " ISNULL(cust_subscription_delivery.delivery_time, '') AS delivery_time, rtrim(ISNULL(cust_address_master.city, '')) AS city, cust_address_master.block, ISNULL(cust_address_master.address_name, '') + '-' + rtrim(ISNULL(cust_address_master.city, '')) + '  Block:' + ISNULL(cust_address_master.block, '') + '  Road:' + ISNULL(cust_address_master.road, '') " _
         & " + '  Building:' + ISNULL(cust_address_master.building, '') + '  Flat:' + ISNULL(cust_address_master.flat, '') + '  Floor:' + ISNULL(cust_address_master.floor, '') " _
         & "    + '  Note:' + ISNULL(cust_address_master.note, '') AS Full_Address" _
         & " FROM            cust_subscription_master INNER JOIN cust_master ON cust_subscription_master.cust_ref = cust_master.CODE INNER JOIN " _
         & " cust_address_master INNER JOIN  " _
         & " cust_subscription_delivery ON cust_address_master.address_code = cust_subscription_delivery.address_code ON   " _
         & " cust_subscription_master.doc_ref = cust_subscription_delivery.doc_ref LEFT OUTER JOIN " _
         & " cust_subscription_freez ON cust_subscription_master.doc_ref = cust_subscription_freez.doc_ref LEFT OUTER JOIN  " _
         & " cust_subscription_packages INNER JOIN  " _
         & " cust_subscription_package_selection ON cust_subscription_packages.id = cust_subscription_package_selection.package_id ON  " _
         & " cust_subscription_master.doc_ref = cust_subscription_package_selection.doc_ref "
        sql = sql & " Where  CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date  "
        sql = sql & " " &
                    " and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and cust_subscription_freez.todate) "
        sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
        sql = sql & " and (isnull(cust_subscription_master.doc_status,'P')<>'D') "
        sql = sql & " order by cust_address_master.city,cust_address_master.block "
        Return sql
    End Function
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string, and HtmlEncode escapes
    ''' markup characters. For example, "Tom &amp; Jerry" becomes "Tom &amp;amp; Jerry", so data
    ''' text cannot open or close tags in the report.
    ''' </summary>
    Private Function HtmlText(value As Object) As String
        Return System.Net.WebUtility.HtmlEncode(Convert.ToString(value))
    End Function
    ''' <summary>
    ''' Builds a pivot table from e.Tables(0), which must contain category, item_name, descr and qty
    ''' columns. Rows are items grouped under their category, there is one column per distinct
    ''' descr, each cell shows a qty, and the last column totals the item's row.
    ''' </summary>
    Sub Print_Kitehcn_Report(e As DataSet)
        ' The header uses the company name shown on Old_Program.frmfirst and the picker date
        ' formatted with GlobalDatedFromat, so that form must already be loaded.
        Dim Company_Name As String = Old_Program.frmfirst.lbl_companyname.Text
        Dim period As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
        Dim title As String = "Subscription Kitchen Report"
        ' The page template sets an A4 page size and defines the table, cust_group and comment
        ' styles. Inside this VB literal, "" produces a single double quote in the HTML.
        Dim bdy As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       


                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> For Period  " & period & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        bdy = bdy & " <table id='orders' > 
            <tr>
                <th>ID</th>
                <th>Meals</th> 
                <th>Dish Name</th> "
        ' The distinct descr values fix the column order. The same table drives both the header
        ' here and every row's cells below, so each qty lands under its own heading.
        Dim descr_table As DataTable = e.Tables(0).DefaultView.ToTable(True, "descr")
        For Each row As DataRow In descr_table.Rows
            bdy = bdy & " <th>" & HtmlText(row("descr")) & "</th>"
        Next row
        bdy = bdy & "  <th>Total</th>    </tr>"
        Dim days As Decimal = 0
        Dim total As Decimal = 0
        Dim totaldays As Decimal = 0
        Dim i As Integer = 0
        ' One block per distinct category. i numbers the categories, not the items, so a category
        ' with five items shows one ID.
        For Each r As DataRow In e.Tables(0).DefaultView.ToTable(True, "category").Rows
            i = i + 1
            Dim cat As String = r("category")
            bdy = bdy & vbCrLf & "<tr> <td>" & i & "</td>"
            ' The distinct (item_name, category) pairs are rebuilt for each category and then
            ' filtered to this category's items.
            Dim cat_table As DataTable = e.Tables(0).DefaultView.ToTable(True, "item_name", "category")
            Dim rows() As DataRow = cat_table.Select("category='" & cat & "'")
            ' rowspan is the number of items in the category, so the category cell spans all of
            ' its item rows. For example, three items give rowspan 3, and the next two rows then
            ' carry no category cell of their own.
            bdy = bdy & vbCrLf & " <td class='cust_group' rowspan = '" & rows.Length & "' >" & HtmlText(cat) & "</td>"
            For i2 As Integer = 0 To rows.Length - 1
                ' The first item continues the row already opened with the ID cell. Each later
                ' item opens a new row whose empty first cell keeps the columns aligned under the
                ' spanned category cell.
                If i2 <> 0 Then
                    bdy = bdy & vbCrLf & "<tr> <td></td>"
                End If

                Dim item_name As String = rows(i2).Item("item_name")
                bdy = bdy & vbCrLf & " <td>" & HtmlText(rows(i2).Item("item_name")) & "</td>"
                Dim row_total As Double
                For Each rowdescr As DataRow In descr_table.Rows
                    Dim descr As String = IsNull(rowdescr("descr"), "")
                    ' Single quotes are doubled so the value fits inside the filter's quoted
                    ' literal; for example, O'Brien becomes 'O''Brien'. Every row in the whole
                    ' table with this item and descr is matched.
                    Dim rs() As DataRow = e.Tables(0).Select("item_name='" & item_name.Replace("'", "''") & "'  and descr='" & descr.Replace("'", "''") & "'")
                    If rs.Length > 0 Then
                        For Each rw As DataRow In rs
                            bdy = bdy & " <td>" & rw("qty") & "</td>"
                            ' Adds the cell's qty to the item's total; for example, qty 2 under
                            ' one descr and 3 under another give a Total of 5.
                            row_total = row_total + IsNull(rw("qty"), 0)
                        Next rw
                    Else
                        ' An empty cell keeps the later columns aligned when the item has no row
                        ' for this descr.
                        bdy = bdy & " <td></td>"
                    End If
                Next rowdescr
                bdy = bdy & vbCrLf & " <td>" & IsNull(row_total, "") & "</td>"
                ' row_total is declared inside the loop without an initializer, and VB keeps such
                ' a local's value between iterations, so this reset is what starts the next item
                ' at zero.
                row_total = 0
                bdy = bdy & vbCrLf & " </tr>"
            Next i2
        Next r
        bdy = bdy & " </table>    "
        bdy = bdy & vbCrLf & "            </body>
        </html>"
        ' The finished string is loaded into the preview form's WebBrowser and the form is shown
        ' without blocking this one.
        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = bdy
        frm.Show()
    End Sub

    ''' <summary>
    ''' Backing list for packing_items_values. Print_Packaing_Report replaces it on each call, and
    ''' Button7_Click and Button11_Click bind it to a grid right after that call.
    ''' </summary>
    Dim _packing_items_values As List(Of PackingItems)

    ''' <summary>
    ''' One sticker per distinct customer row of the packing report. Data holds an HTML fragment
    ''' with the customer's items listed per category, and img holds the path of the QR image file
    ''' written by GetQR.
    ''' </summary>
    Public Class PackingItems
        Public Property ID As Integer
        Public Property Data As String
        Public Property Mobile As String
        Public Property Cust_Code As String
        Public Property Cust_Name As String
        Public Property img As String
        Public Property city As String
        Public Property Full_Address As String
        Public Property package_name As String
        Public Property package_comment As String
        Public Property delivery_time As String
    End Class
    Property packing_items_values As List(Of PackingItems)
        Get
            Return _packing_items_values
        End Get
        Set(value As List(Of PackingItems))
            _packing_items_values = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the packing report: one table row per distinct customer row, one column per category,
    ''' and a note column with the package name and comment. In the same pass it builds one
    ''' PackingItems sticker per table row. It writes each customer's sequence number into the ID
    ''' column of that customer's source rows and returns the same DataSet it received. On any
    ''' exception it shows a message and the function ends without a Return, so the caller gets
    ''' Nothing.
    ''' </summary>
    Function Print_Packaing_Report(e As DataSet, Display_form As Boolean, Optional PrintType As frm_print_item_packing.Sticker_Type = frm_print_item_packing.Sticker_Type.Short_Details) As DataSet
        ' mobile is declared outside the Try so the Catch can name the customer whose row was
        ' being processed when the error occurred.
        Dim mobile As String
        Try
            ' A fresh list on each call discards stickers from any earlier run.
            packing_items_values = New List(Of PackingItems)
            Dim Company_Name As String = Old_Program.frmfirst.lbl_companyname.Text
            Dim period As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
            Dim title As String = "Subscription Packing Report"
            Dim bdy As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;

            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       



                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> For Period  " & period & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

            bdy = bdy & " <table id='orders' > 
            <tr>
                <th>ID</th>
                <th>Customer</th> 
         <th>Mobile</th> 
             <th>City</th> "

            ' The distinct categories set the column order for the header and for each customer's
            ' cells below, so both stay aligned.
            Dim tbl_category As DataTable = e.Tables(0).DefaultView.ToTable(True, "category")
            For Each row As DataRow In tbl_category.Rows
                bdy = bdy & " <th>" & HtmlText(row("category")) & "</th>"
            Next row
            bdy = bdy & " <th style='width:150px'>Note</th>" 'Comment
            bdy = bdy & "   </tr>"

            Dim days As Decimal = 0
            Dim total As Decimal = 0
            Dim totaldays As Decimal = 0
            Dim i As Integer = 0
            Dim strRepeat As String
            ' Distinct over these columns gives one row per customer combination. If a customer's
            ' source rows differ in delivery_time, address or package, that customer gets one
            ' table row and one sticker for each combination.
            Dim tbl As DataTable = e.Tables(0).DefaultView.ToTable(True, "ID", "cust_code", "CUST_NAME", "MOBILE", "city", "google_map_address", "Full_Address", "package_name", "package_comment", "delivery_time")
            For Each r As DataRow In tbl.Rows
                Dim pck_item As New PackingItems
                mobile = IsNull(r.Item("MOBILE"), "")
                i = i + 1
                pck_item.ID = i
                ' r belongs to the distinct copy tbl, so this number does not reach the rows of e;
                ' the source rows are numbered at 348.
                r.Item("ID") = i
                e.AcceptChanges()
                ' A FullDetails sticker starts its div without a number, while the other sticker
                ' types prefix the sequence number, for example "5-".
                If PrintType = frm_print_item_packing.Sticker_Type.FullDetails Then
                    pck_item.Data = pck_item.Data & vbCrLf & "<div style='padding:0px; margin: 0px'>"

                Else
                    pck_item.Data = pck_item.Data & vbCrLf & "<div style='padding:0px; margin: 0px'>" & i & "-"
                End If

                ' DataTable column lookup by name is case-insensitive when there is no exact
                ' match, so "CUST_CODE" resolves to the cust_code column.
                Dim cust_code As String = r.Item("CUST_CODE")
                bdy = bdy & vbCrLf & "<tr> <td>" & i & "</td>"
                bdy = bdy & vbCrLf & " <td>" & HtmlText(r("CUST_NAME")) & "</td>"
                bdy = bdy & vbCrLf & " <td>" & HtmlText(r("MOBILE")) & "</td>"
                bdy = bdy & vbCrLf & " <td>" & HtmlText(r("city")) & "</td>"
                ' Narrows the default view to this customer. The filter is cleared at 380, before
                ' the closing header reads the view again.
                e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust_code & "'"
                ' GetQR writes this customer's QR image file; when the map address is null, "No
                ' Data" is encoded instead.
                pck_item.img = GetQR(cust_code, IsNull(r("google_map_address"), "No Data"))
                pck_item.Cust_Code = cust_code
                pck_item.Cust_Name = IsNull(r("CUST_NAME"), "")
                pck_item.Mobile = IsNull(r("MOBILE"), "")
                pck_item.city = IsNull(r("city"), "")
                With pck_item
                    .delivery_time = IsNull(r("delivery_time"), "")
                    .Full_Address = IsNull(r("Full_Address"), "")
                    .package_comment = IsNull(r("package_comment"), "")
                    .package_name = IsNull(r("package_name"), "")
                End With
                ' Every category gets a cell, empty when the customer has nothing in it, so the
                ' cells match the header columns.
                For Each rw As DataRow In tbl_category.Rows
                    bdy = bdy & vbCrLf & " <td>"
                    ' Select runs on the table itself, not on its DefaultView, so the RowFilter
                    ' set above does not limit this search.
                    Dim rs() As DataRow = e.Tables(0).Select("cust_code='" & cust_code & "' and category='" & rw("category") & "'")
                    If rs.Length > 0 Then
                        ' A category heading is added to the sticker only when the customer has at
                        ' least one item in that category.
                        pck_item.Data = pck_item.Data + "<strong>" & HtmlText(rw("category")) & "</strong><br>"
                    End If
                    For Each row As DataRow In rs
                        ' Stamps the customer's sequence number on each of their source rows so
                        ' the returned DataSet carries it. Button4_Click later groups its preview
                        ' rows by this ID. AcceptChanges marks the edit as committed.
                        row("ID") = i
                        e.AcceptChanges()
                        ' A qty above 1 becomes a bold prefix; for example, 3 gives "3@ " before
                        ' the item name. A qty of 1, 0 or null prints no prefix before the name.
                        If IsNull(row("qty"), 0) > 1 Then
                            strRepeat = IsNull(row("qty"), 0) & "@ "
                        Else
                            strRepeat = ""
                        End If

                        ' The same fragment goes into both the table cell and the sticker. For
                        ' example, qty 2, item Rice, descr Large and comment "no salt" give
                        ' "<strong>2@ </strong>Rice Large <strong Class='comment'>no
                        ' salt</strong>".
                        Dim row_str As String = "<strong>" & strRepeat & "</strong>" & HtmlText(IsNull(row("item_name"), "")) & " " & HtmlText(IsNull(row("descr"), "")) & " <strong Class='comment'>" & HtmlText(IsNull(row("comment"), "")) & "</strong>"
                        bdy = bdy & vbCrLf & row_str
                        pck_item.Data = pck_item.Data + row_str & "<br>"
                    Next row
                    bdy = bdy & vbCrLf & "</td>"
                Next rw
                ' The note cell shows "package --- comment" when a package comment exists, for
                ' example "Keto --- no nuts", and otherwise only the package name.
                If pck_item.package_comment.ToString.Length > 0 Then
                    bdy = bdy & vbCrLf & "<td>" & HtmlText(pck_item.package_name) & " --- " & HtmlText(pck_item.package_comment) & "</td>"
                Else
                    bdy = bdy & vbCrLf & "<td>" & HtmlText(pck_item.package_name) & "</td>"
                End If

                pck_item.Data = pck_item.Data + "</div>" & vbCrLf
                bdy = bdy & vbCrLf & "</tr>"

                ' The sticker is added only after its div is closed, so each list entry is a
                ' complete fragment.
                packing_items_values.Add(pck_item)
            Next r
            ' Repeats the header row at the bottom of the table. The categories are read from the
            ' view again after its filter is cleared.
            bdy = bdy & "  <tr>
                <th>ID</th>
                <th>Customer</th>  
                <th>Mobile</th> 
                <th>City</th> "
            e.Tables(0).DefaultView.RowFilter = ""
            For Each row As DataRow In e.Tables(0).DefaultView.ToTable(True, "category").Rows
                bdy = bdy & " <th>" & HtmlText(row("category")) & "</th>"
            Next row
            bdy = bdy & "  <th>Note</th> "
            bdy = bdy & "    </tr>"

            bdy = bdy & " </table>    "

            bdy = bdy & vbCrLf & "            </body>
        </html>"

            ' With Display_form set to False, the call only builds the sticker list and numbers
            ' the DataSet, and no preview opens.
            If Display_form Then
                Dim frmp As New frm_html_preview
                frmp.WebBrowser1.DocumentText = bdy
                frmp.Show()
            End If

            Return e
        Catch ex As Exception
            Code.MsgBox("Error for mobile no :" & mobile & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Encodes the map address text into a 600 by 600 QR code and saves it in the application
    ''' startup folder. The file is named after the customer code with each "/" changed to "_"; for
    ''' example, "B1/Cust/42" becomes "B1_Cust_42.jpg", and a later run for the same code overwrites
    ''' that file. The function returns the file path. If anything fails, the empty Catch lets the
    ''' function end without a Return, so it yields Nothing.
    ''' </summary>
    Function GetQR(code As String, google_map_address As String) As String
        Try
            Dim filename As String = IO.Path.Combine(Application.StartupPath, code.Replace("/", "_") & ".jpg")
            Dim options As New QrCodeEncodingOptions
            With options
                ' UTF-8 lets non-ASCII address text be encoded. DisableECI leaves the ECI
                ' character-set marker out of the symbol.
                .DisableECI = True
                .CharacterSet = "UTF-8"
                .Width = 600
                .Height = 600
            End With
            Dim writer As New BarcodeWriter()
            writer.Options = options
            writer.Format = BarcodeFormat.QR_CODE
            ' Leading and trailing spaces are trimmed before encoding, and a null address falls
            ' back to "NoData".
            Dim img As Drawing.Bitmap = writer.Write(IsNull(google_map_address, "NoData").Trim)
            img.Save(filename)
            ' The bitmap is disposed right after saving to release its image resources; only the
            ' file on disk is kept.
            img.Dispose()
            Return filename
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Packing report: runs the subscription_query stored procedure for the picked date and shows
    ''' the HTML packing table.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Dim dt As New DataSet
        Dim connection As SqlConnection = GetConnection(60)
        Dim command As SqlCommand = New SqlCommand("subscription_query", connection)
        command.CommandType = CommandType.StoredProcedure
        ' The date is sent as text in GlobalDatedFromat, and the procedure receives it as
        ' @sub_date.
        command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
        Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
        adp.Fill(dt)
        command.Dispose()
        adp.Dispose()
        connection.Close()
        Print_Packaing_Report(dt, True)

    End Sub

    ''' <summary>
    ''' Kitchen report: runs subscription_Kitchen_Sql for the picked date and feeds the category and
    ''' item pivot.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim dt As New DataSet
        Dim connection As SqlConnection = GetConnection(60)
        Dim command As SqlCommand = New SqlCommand("subscription_Kitchen_Sql", connection)
        command.CommandType = CommandType.StoredProcedure
        command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
        Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
        adp.Fill(dt)
        command.Dispose()
        adp.Dispose()
        connection.Close()
        Print_Kitehcn_Report(dt)
    End Sub

    ''' <summary>
    ''' Packing-sticker preview. Print_Packaing_Report runs first without showing HTML so that it
    ''' stamps sequence IDs into the rows; the preview then takes one row per ID.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        Dim dt As New DataSet
        Dim connection As SqlConnection = GetConnection(60)
        Dim command As SqlCommand = New SqlCommand("subscription_query", connection)
        command.CommandType = CommandType.StoredProcedure
        command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
        Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
        ' The table is named packing_print, and it is still Tables(0) because it is the only table
        ' filled.
        adp.Fill(dt, "packing_print")
        command.Dispose()
        adp.Dispose()
        connection.Close()
        dt = Print_Packaing_Report(dt, False)
        Dim new_frm As New frm_packing_print_preview
        new_frm.ReportType = frm_packing_print_preview._Report_Type.Packing
        ' Because Print_Packaing_Report gave every source row of a customer the same ID, this
        ' distinct copy reduces the item rows to one row per sticker.
        new_frm.SelectedDataTable = dt.Tables(0).DefaultView.ToTable(True, "ID", "CUST_NAME", "MOBILE", "city", "google_map_address", "Full_Address", "package_name", "package_comment", "delivery_time")
        new_frm.ShowDialog()


    End Sub

    ''' <summary>
    ''' Asks for a date range and lists subscriptions ending inside it.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Any error, including a failed query, is shown in a message.
        Try
            Dim frm As New pop_date_period
            If frm.ShowDialog = DialogResult.OK Then
                ' Selects subscriptions whose to_date falls in the range, inclusive at both ends,
                ' excluding status 'D'. The ';' ends the single statement.
                Dim strselect As String = "SELECT cust_subscription_master.doc_ref, cust_subscription_master.doc_date, cust_subscription_master.cust_ref, cust_subscription_master.package_name, cust_subscription_master.from_date, cust_subscription_master.to_date, cust_master.NAME, cust_master.MOBILE, cust_master.TEL FROM            cust_subscription_master INNER JOIN  cust_master ON cust_subscription_master.cust_ref = cust_master.CODE where to_date between convert(datetime,@fromdate) and convert(datetime,@todate)    and (isnull(cust_subscription_master.doc_status,'P')<>'D') ;"

                Dim con As SqlConnection = GetConnection(60)
                Dim cmd As New SqlCommand(strselect, con)
                cmd.Parameters.AddWithValue("@fromdate", Format(frm.DateTimePicker1.Value, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@todate", Format(frm.DateTimePicker2.Value, GlobalDatedFromat))
                Dim da As New SqlDataAdapter(cmd)
                Dim ds As New DataSet
                da.Fill(ds, "expire")
                cmd.Dispose()
                da.Dispose()
                con.Close()
                Print_Expiration_Report(ds, frm.DateTimePicker1.Value, frm.DateTimePicker2.Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Lists one row per subscription in the order returned, numbering them from 1. The dates are
    ''' printed through the default string conversion of the value, not through GlobalDatedFromat;
    ''' only the header dates use that format.
    ''' </summary>
    Sub Print_Expiration_Report(e As DataSet, fromdate As Date, todate As Date)
        Dim Company_Name As String = Old_Program.frmfirst.lbl_companyname.Text
        Dim title As String = "Expiration Report"
        Dim bdy As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
                           <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> From Date  " & Format(fromdate, GlobalDatedFromat) & "</h4>
                   <h4> To Date  " & Format(todate, GlobalDatedFromat) & "</h4>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        bdy = bdy & " <table id='orders' > 
                <tr>
                <th>ID</th>
                <th>Doc Ref.</th> 
                <th>Doc Date.</th>
                <th>Customer Name</th> 
                <th>Mobile</th> 
                <th>Start Date</th>
                <th>End Date</th>
                <th>Package Name</th>   "
        bdy = bdy & "    </tr>"
        Dim i As Integer = 0
        For Each r As DataRow In e.Tables(0).Rows
            i = i + 1
            bdy = bdy & vbCrLf & "<tr> <td>" & i & "</td>"
            bdy = bdy & vbCrLf & " <td>" & HtmlText(r("doc_ref")) & "</td>"
            bdy = bdy & vbCrLf & " <td>" & r("doc_date") & "</td>"
            ' Puts the customer's name and TEL together in one cell, separated by a space; the
            ' mobile number gets its own column.
            bdy = bdy & vbCrLf & " <td>" & HtmlText(r("NAME") + " " + r("TEL")) & "</td>"
            bdy = bdy & vbCrLf & " <td>" & HtmlText(r("MOBILE")) & "</td>"
            bdy = bdy & vbCrLf & " <td>" & r("from_date") & "</td>"
            bdy = bdy & vbCrLf & " <td>" & r("to_date") & "</td>"
            bdy = bdy & vbCrLf & " <td>" & HtmlText(r("package_name")) & "</td>"
            bdy = bdy & vbCrLf & "</tr>"

        Next r

        bdy = bdy & " </table>    "

        bdy = bdy & vbCrLf & "            </body>
        </html>"
        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = bdy
        frm.Show()
    End Sub

    ''' <summary>
    ''' Item preview: ToTable(False, ...) keeps duplicate rows, so every item row from
    ''' subscription_Kitchen_Sql reaches the preview with only the listed columns.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim dt As New DataSet
        Dim connection As SqlConnection = GetConnection(60)
        Dim command As SqlCommand = New SqlCommand("subscription_Kitchen_Sql", connection)
        command.CommandType = CommandType.StoredProcedure
        command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
        Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
        adp.Fill(dt, "packing_print")
        command.Dispose()
        adp.Dispose()
        connection.Close()
        Dim new_frm As New frm_packing_print_preview
        new_frm.ReportType = frm_packing_print_preview._Report_Type.Items
        new_frm.SelectedDataTable = dt.Tables(0).DefaultView.ToTable(False, "item_name", "comment", "qty", "category", "calories", "fat", "carbs", "protein", "descr")
        new_frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sticker grid with the default Short_Details layout. The grid reads packing_items_values, so
    ''' Print_Packaing_Report has to run before the DataSource is set.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim dt As New DataSet
        Dim connection As SqlConnection = GetConnection(60)
        Dim command As SqlCommand = New SqlCommand("subscription_query", connection)
        command.CommandType = CommandType.StoredProcedure
        command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
        Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
        adp.Fill(dt)
        command.Dispose()
        adp.Dispose()
        connection.Close()
        Dim frm As New frm_print_item_packing
        Print_Packaing_Report(dt, False)
        frm.DataGridView1.DataSource = packing_items_values
        frm.Show()
    End Sub

    ''' <summary>
    ''' Kitchen list grouped by delivery time and then by subscription comment. A green header row
    ''' counts the subscriptions in each delivery time, and a lavender row counts those sharing a
    ''' comment.
    ''' </summary>
    Sub Print_Kitehcn_packages_wise_Report(e As DataSet)
        Dim Company_Name As String = Old_Program.frmfirst.lbl_companyname.Text
        Dim period As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
        Dim title As String = "Subscription Kitchen Report"
        Dim bdy As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}

            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
 .main_cat {
               background-color:  lightgreen;
                font-size: large ;
                font-weight:  bold;
                color:   black;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       


                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> For Period  " & period & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        bdy = bdy & " <table id='orders' > 
            <tr>
                <th>ID</th> 
                <th>Customer Name</th> 
                <th>Customer Mobile</th> 
                <th>Package Name</th> 
                <th>Delivery Time</th> "

        bdy = bdy & "</tr>"
        Dim i As Integer = 0
        ' The distinct copy leaves out en_name and qty. Since every row of one subscription shares
        ' its rank ID, its package rows collapse into one line per subscription.
        Dim tbl As DataTable = e.Tables(0).DefaultView.ToTable(True, "ID", "comment", "cust_ref", "NAME", "MOBILE", "package_name", "delivery_time", "city", "block", "Full_Address")
        Dim tbl_delivery_time As DataTable = e.Tables(0).DefaultView.ToTable(True, "delivery_time")
        Dim tbl_comment As DataTable = e.Tables(0).DefaultView.ToTable(True, "comment")
        For Each row_delivery_time As DataRow In tbl_delivery_time.Rows
            ' delivery_time is ISNULL-wrapped to '' in the SQL and is never null, so plain
            ' equality matches every group. For example, three subscriptions at the same time give
            ' "Total: 3".
            Dim row_delivery_time_rows() As DataRow = tbl.Select("delivery_time='" & row_delivery_time("delivery_time") & "'")
            bdy = bdy & vbCrLf & "<tr> <td class='main_cat' colspan = '5'>" & HtmlText(row_delivery_time("delivery_time")) & "-->  Total: " & row_delivery_time_rows.Length & "  </td></tr>"
            For Each row_comment As DataRow In tbl_comment.Rows

                ' A null comment needs "IS NULL" because an equality filter never matches nulls.
                ' Otherwise single quotes are doubled so the comment fits inside the quoted
                ' literal.
                Dim comment_filter As String = If(IsDBNull(row_comment("comment")), "comment IS NULL", "comment='" & row_comment("comment").ToString.Replace("'", "''") & "'")
                Dim rs() As DataRow = tbl.Select(comment_filter & " and delivery_time='" & row_delivery_time("delivery_time") & "'")
                If rs.Length > 0 Then
                    bdy = bdy & vbCrLf & "<tr> <td class='cust_group' colspan = '5'>" & HtmlText(row_comment("comment")) & "-->  Total: " & rs.Length & "  </td></tr>"
                    For Each r As DataRow In rs
                        i = i + 1

                        bdy = bdy & vbCrLf & "<tr>"
                        Dim cust_code As String = r("cust_ref")
                        ' Removes the branch prefix in either case spelling, so a ref of the form
                        ' Branch_Code/Cust/42 or Branch_Code/CUST/42 shows as 42.
                        cust_code = cust_code.Replace(Branch_Code & "/Cust/", "")
                        cust_code = cust_code.Replace(Branch_Code & "/CUST/", "")
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(cust_code) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("NAME")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("MOBILE")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("package_name")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("delivery_time")) & "</td>"
                        bdy = bdy & vbCrLf & " </tr>"

                    Next r

                End If
            Next row_comment
        Next row_delivery_time

        bdy = bdy & " </table>    "

        bdy = bdy & vbCrLf & "            </body>
        </html>"
        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = bdy
        frm.Show()
    End Sub

    ''' <summary>
    ''' Runs the inline Get_Kitchen_Package_Wise_Sql text with the CommandType left at its default
    ''' of Text, so the NAME and comment columns that the report reads are present.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles btn_print_kitchen_package_wise.Click
        Try
            Dim dt As New DataSet
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand(Get_Kitchen_Package_Wise_Sql, connection)
            command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
            adp.Fill(dt)
            command.Dispose()
            adp.Dispose()
            connection.Close()
            Print_Kitehcn_packages_wise_Report(dt)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Delivery list grouped by delivery time and then by city, with each city's rows sorted by
    ''' block. Each group row spans all nine columns, hence colspan 9.
    ''' </summary>
    Sub Print_Kitehcn_packages_delivery_Report(e As DataSet)
        Dim Company_Name As String = Old_Program.frmfirst.lbl_companyname.Text
        Dim period As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
        Dim title As String = "Subscription Delivery Report"
        Dim bdy As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}

            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
 .main_cat {
               background-color:  lightgreen;
                font-size: large ;
                font-weight:  bold;
                color:   black;
                text-align:  center;
                 }


        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       


                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> For Period  " & period & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        bdy = bdy & " <table id='orders' > 
            <tr>
                <th>ID</th> 
                <th>Customer Name</th> 
                <th>Customer Mobile</th> 
                <th>Package Name</th> 
                <th>Note</th> 
                <th>Delivery Time</th> 
                <th>Area</th> 
                <th>Block</th> 
                <th>Full Address</th> "

        bdy = bdy & "</tr>"
        Dim i As Integer = 0
        Dim tbl As DataTable = e.Tables(0).DefaultView.ToTable(True, "ID", "comment", "cust_ref", "NAME", "MOBILE", "package_name", "delivery_time", "city", "block", "Full_Address")
        Dim tbl_delivery_time As DataTable = e.Tables(0).DefaultView.ToTable(True, "delivery_time")
        ' city is right-trimmed in the SQL, so values that differ only by trailing spaces fall
        ' into one group.
        Dim tbl_city As DataTable = e.Tables(0).DefaultView.ToTable(True, "city")
        For Each row_delivery_time As DataRow In tbl_delivery_time.Rows
            Dim row_delivery_time_rows() As DataRow = tbl.Select("delivery_time='" & row_delivery_time("delivery_time") & "'")
            bdy = bdy & vbCrLf & "<tr> <td class='main_cat' colspan = '9'>" & HtmlText(row_delivery_time("delivery_time")) & "-->  Total: " & row_delivery_time_rows.Length & "  </td></tr>"
            For Each row_city As DataRow In tbl_city.Rows

                ' The second argument of Select sorts the matching rows by block in ascending
                ' order within the city group.
                Dim rs() As DataRow = tbl.Select("city='" & row_city("city") & "' and delivery_time='" & row_delivery_time("delivery_time") & "'", "block asc")
                If rs.Length > 0 Then
                    bdy = bdy & vbCrLf & "<tr> <td class='cust_group' colspan = '9'> " & HtmlText(row_city("city")) & " --> Total: " & rs.Length & " </td></tr>"
                    For Each r As DataRow In rs
                        i = i + 1

                        bdy = bdy & vbCrLf & "<tr>"
                        Dim cust_code As String = r("cust_ref")
                        cust_code = cust_code.Replace(Branch_Code & "/Cust/", "")
                        cust_code = cust_code.Replace(Branch_Code & "/CUST/", "")
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(cust_code) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("NAME")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("MOBILE")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("package_name")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("comment")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("delivery_time")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("city")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("block")) & "</td>"
                        bdy = bdy & vbCrLf & "<td>" & HtmlText(r("Full_Address")) & "</td>"
                        bdy = bdy & vbCrLf & " </tr>"

                    Next r


                End If
            Next row_city
        Next row_delivery_time

        bdy = bdy & " </table>    "

        bdy = bdy & vbCrLf & "            </body>
        </html>"
        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = bdy
        frm.Show()
    End Sub
    ''' <summary>
    ''' Uses the same inline SQL as the package-wise kitchen report and feeds it to the delivery
    ''' layout.
    ''' </summary>
    Private Sub btn_delivery_report_Click(sender As Object, e As EventArgs) Handles btn_delivery_report.Click
        Try
            Dim dt As New DataSet
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand(Get_Kitchen_Package_Wise_Sql, connection)
            command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
            adp.Fill(dt)
            command.Dispose()
            adp.Dispose()
            connection.Close()
            Print_Kitehcn_packages_delivery_Report(dt)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Packing preview built from GetSql_Ver2. The ID column comes from the SQL as an empty string,
    ''' which lets it hold the shortened customer code written below.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim dt As New DataSet
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand(GetSql_Ver2, connection)
            command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
            adp.Fill(dt, "packing_print")
            command.Dispose()
            adp.Dispose()
            connection.Close()
            Dim i As Integer = 0
            Dim new_frm As New frm_packing_print_preview
            new_frm.SelectedDataTable = dt.Tables(0).DefaultView.ToTable(True, "ID", "cust_ref", "CUST_NAME", "MOBILE", "city", "google_map_address", "Full_Address", "package_name", "package_comment", "delivery_time")
            Dim cust_ref As String

            ' The edits go to rows of the distinct copy held by the preview form; calling
            ' AcceptChanges on dt does not touch that copy.
            For Each r As DataRow In new_frm.SelectedDataTable.Rows
                i = i + 1
                cust_ref = r("cust_ref")
                cust_ref = cust_ref.Replace(Branch_Code & "/Cust/", "")
                cust_ref = cust_ref.Replace(Branch_Code & "/CUST/", "")
                r("ID") = cust_ref
                dt.AcceptChanges()
            Next r

            new_frm.ReportType = frm_packing_print_preview._Report_Type.Packing
            new_frm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim frm As New frm_driver_assignment
        frm.Show()
    End Sub

    ''' <summary>
    ''' Item preview in the Items_Ver2 layout: one distinct row per item and customer combination,
    ''' with ID replaced by the customer code after the branch prefix is removed.
    ''' </summary>
    Private Sub Button8_Click_2(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            Dim dt As New DataSet
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand("subscription_query", connection)
            command.CommandType = CommandType.StoredProcedure
            command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
            adp.Fill(dt)
            command.Dispose()
            adp.Dispose()
            connection.Close()

            Dim new_frm As New frm_packing_print_preview
            new_frm.SelectedDataTable = dt.Tables(0).DefaultView.ToTable(True, "ID", "item_name", "comment", "qty", "category", "calories", "fat", "carbs", "protein", "descr",
                                                                                        "cust_code", "CUST_NAME", "MOBILE", "city", "google_map_address", "Full_Address", "package_name", "package_comment", "delivery_time")
            Dim cust_code As String
            For Each r As DataRow In new_frm.SelectedDataTable.Rows
                cust_code = r("cust_code")
                cust_code = cust_code.Replace(Branch_Code & "/Cust/", "")
                cust_code = cust_code.Replace(Branch_Code & "/CUST/", "")
                r("ID") = cust_code
                dt.AcceptChanges()
            Next r
            new_frm.ReportType = frm_packing_print_preview._Report_Type.Items_Ver2
            new_frm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Full-detail stickers. The form's Print_Sticker_Type and the type passed to
    ''' Print_Packaing_Report are both FullDetails, so the sticker fragments carry no
    ''' sequence-number prefix.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Try


            Dim dt As New DataSet
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand("subscription_query", connection)
            command.CommandType = CommandType.StoredProcedure
            command.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adp As SqlDataAdapter = New SqlDataAdapter(command)
            adp.Fill(dt)
            command.Dispose()
            adp.Dispose()
            connection.Close()
            Dim frm As New frm_print_item_packing
            frm.Print_Sticker_Type = frm_print_item_packing.Sticker_Type.FullDetails
            Print_Packaing_Report(dt, False, frm_print_item_packing.Sticker_Type.FullDetails)
            frm.DataGridView1.DataSource = packing_items_values
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Try
            Dim frm As New frm_sub_print_item_informations
            frm.Show()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Try
            Dim frm As New frm_sub_print_shelf_sticker
            frm.Show()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each time the form loads, this removes every single quote from the comment column of
    ''' cust_subscription_details. Any failure is swallowed, so the form still opens when the update
    ''' cannot run.
    ''' </summary>
    Private Sub frm_subscription_today_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Inside the SQL literal, '''' is a string holding one quote character, so replace()
            ' deletes every quote from each comment.
            Dim st As String = "update cust_subscription_details set  comment= replace(comment, '''','')"
            Dim connection As SqlConnection = GetConnection(60)
            Dim command As SqlCommand = New SqlCommand(st, connection)
            ' ExecuteNonQuery needs an open connection, so this line depends on GetConnection
            ' returning one that is already open; the adapters elsewhere open a closed connection
            ' themselves.
            command.ExecuteNonQuery()
            command.Dispose()
            connection.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
