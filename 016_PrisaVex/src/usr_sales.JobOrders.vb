' Imports job orders into the open sales document as item lines. The menu handler acts only for
' document types IN, SR, CN and DN. It makes sure a customer is chosen, then picks a loader by
' business type: dental lab orders for Dental_Lab, customer projects for every other type. Each
' loader shows a selection dialog and queries each checked row on one connection. It adds lines
' through AddItem and stamps each returned row with from_doc_ref and from_trn, then rebinds
' DataGridView1 to the "items" table of dst_doc and calls Update_amt once. Each method catches its
' own exceptions and shows them in a message box instead of passing them up.
Imports LanriDex.LanriDex
Imports System.Data.SqlClient
Imports GreenTechConnections.Connections
Imports GreenTechTaxManager.Tax_Manager
Imports GreenTechPrint
Imports SmartCardReaderProject
Imports MaxMail
Imports System.IO
Imports System.Drawing.Imaging
Imports MaxPlusZatca.MaxPlusZatcaCore
Imports GreenTechMessaging
Imports CustomerDisplay.Shared
Imports BH.CIO.Smartcard.Data
Imports System.Security.Cryptography.X509Certificates


Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

#Region "Template Code From Job Order"
    Private Sub FromJobOrdersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromJobOrdersToolStripMenuItem.Click
        Try
            ' Any doc_type other than the four listed falls through with no Case Else, so the menu
            ' item silently does nothing for it.
            Select Case doc_type
                Case "IN", "SR", "CN", "DN"
                    Dim rslt As DialogResult
                    Dim cust_name As String = ""
                    ' With no customer yet, the customer list is shown; cancelling ends the whole
                    ' import, while OK stores the code and raises Cust_Subb_Changed before any
                    ' order is loaded.
                    If String.IsNullOrWhiteSpace(Supp_Cust_Code) Then
                        Using cus_help As New Cus_List_Help()
                            cus_help.Backoffice_mode = True
                            cus_help.BringToFront()
                            rslt = cus_help.ShowDialog
                            If rslt = DialogResult.OK Then
                                Supp_Cust_Code = CStr(mycon.IsNull(cus_help.Selected_Customer.Cells("code").Value, ""))
                                cust_name = CStr(mycon.IsNull(cus_help.Selected_Customer.Cells("name").Value, ""))
                                RaiseEvent Cust_Subb_Changed(Supp_Cust_Code)
                            Else
                                Exit Sub
                            End If
                        End Using
                    Else
                        ' With a customer already set, only the name is looked up; it prefills the
                        ' selection dialog below.
                        Dim drv As DataRow = Get_Selected_Customer_info(Supp_Cust_Code)
                        cust_name = drv("Cust_name")
                    End If

                    ' Only Dental_Lab takes the lab path; every other business type goes through
                    ' customer projects.
                    Select Case Business_type
                        Case LanriDex.LanriDex.BusinessType.Dental_Lab
                            LoadDentalLabOrders(cust_name)
                        Case Else
                            LoadCustomerProjects(cust_name)
                    End Select

            End Select
        Catch ex As Exception
            MsgBox("FromJobOrdersToolStripMenuItem_Click: " & ex.Message, MsgBoxStyle.Critical, "FromJobOrdersToolStripMenuItem_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Each operation row of a checked lab job becomes one service line, with its description built
    ''' from the dialog's grid cells plus the operation's closed time.
    ''' </summary>
    Private Sub LoadDentalLabOrders(cust_name As String)
        Try
            'This only for business type dental_lab in com set db
            Dim frm_help As New frm_dental_lab_project
            Dim DialogResult As DialogResult
            frm_help.txt_cust_name.Text = cust_name
            frm_help.txt_cust_code.Text = Supp_Cust_Code
            DialogResult = frm_help.ShowDialog
            If DialogResult <> DialogResult.OK Then Exit Sub
            ' When no connection is returned, the method exits before the grid is rebound, so
            ' nothing changes.
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                For Each rw As DataGridViewRow In frm_help.DataGridView1.Rows
                    ' A null Select cell counts as unchecked.
                    Dim isSelected As Boolean = mycon.IsNull(rw.Cells("Select").Value, False)
                    If isSelected = True Then
                        Dim s =
                                        "SELECT los.operation_code, los.operation_path, " &
                                        " (SELECT status_name FROM lab_operation_status_master WHERE status_id = los.status_id) AS status_name, " &
                                        " lom.doctor_name, lom.patient_name, los.closed_time " &
                                        " FROM lab_job_order_status los " &
                                        " INNER JOIN lab_job_order_master lom ON los.doc_ref = lom.doc_ref " &
                                        " WHERE los.doc_ref = @doc_ref;"
                        Using cmd As SqlCommand = New SqlCommand(s, con)
                            cmd.Parameters.AddWithValue("@doc_ref", SqlDbType.VarChar).Value = rw.Cells("doc_ref").Value
                            Using dt As DataTable = New DataTable
                                dt.Load(cmd.ExecuteReader)
                                For Each drx As DataRow In dt.Rows
                                    ' The operation code is upserted into sc_mast before AddItem
                                    ' uses it as both barcode and item code. Add_Item_Master opens
                                    ' its own connection for each operation.
                                    Add_Item_Master(mycon.IsNull(drx("operation_code"), ""), mycon.IsNull(drx("operation_path"), ""))
                                    Dim drv = AddItem(1, drx("operation_code"), CStr(drx("operation_code")), CStr(drx("operation_path")), "pcs", 1, "10", 0, 0, 0, "Service", 0, False, "S", Nothing, Nothing)
                                    drv("from_doc_ref") = rw.Cells("doc_ref").Value
                                    ' Lab lines carry 0 here, whereas project lines copy the
                                    ' source row's trn.
                                    drv("from_trn") = 0
                                    ' Fields are tab-separated, and an open operation with a null
                                    ' closed_time shows the current date instead. Example: File
                                    ' No. 12, Job No: J7, Doctor: Ali, Patient Name: Sara, Close
                                    ' Date: today.
                                    drv("comment") = "File No. " & mycon.IsNull(rw.Cells("file_no").Value, "") & vbTab &
                                         "    Job No: " & mycon.IsNull(rw.Cells("job_ref").Value, "") & vbTab &
                                         "    Doctor: " & mycon.IsNull(rw.Cells("doctor_name").Value, "") & vbTab &
                                         "    Patient Name: " & mycon.IsNull(rw.Cells("patient_name").Value, "") & vbTab &
                                         "   Close Date: " & Format(CDate(mycon.IsNull(drx("closed_time"), Now)), GlobalDatedFromat)
                                Next
                            End Using
                        End Using


                    End If
                Next
            End Using

            ' The grid is rebound to the "items" member after all lines are added, so it shows the
            ' new rows.
            dst_data.AcceptChanges()
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"
            ' Enter is sent only when the current row is the grid's placeholder new row. The
            ' keystroke goes to whatever control has focus.
            If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.IsNewRow Then
                SendKeys.Send("{Enter}")
            End If
            ' Totals are recomputed once, after every selected order has been added.
            Update_amt()
        Catch ex As Exception
            MsgBox("LoadDentalLabOrders: " & ex.Message, MsgBoxStyle.Critical, "LoadDentalLabOrders")
        End Try
    End Sub
    ''' <summary>
    ''' Each checked project adds up to three kinds of lines, in this order: right lens, left lens,
    ''' then its addons.
    ''' </summary>
    Private Sub LoadCustomerProjects(cust_name As String)
        Try
            Dim frm_help As New frm_customer_projects()
            Dim DialogResult As DialogResult
            frm_help.txt_cust_name.Text = cust_name
            frm_help.txt_cust_code.Text = Supp_Cust_Code
            DialogResult = frm_help.ShowDialog
            If DialogResult <> DialogResult.OK Then Exit Sub
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                For Each row As DataGridViewRow In frm_help.DataGridView1.Rows
                    Dim selected As Boolean = mycon.IsNull(row.Cells("Select").Value, False)
                    If selected = False Then Continue For
                    Dim docRef As String = mycon.IsNull(row.Cells("doc_ref").Value, "")
                    ' A project whose doc_ref already appears as from_doc_ref in the items table
                    ' is skipped, so picking it twice adds it once. Quotes are doubled for the
                    ' DataTable filter, so O'Neil becomes O''Neil.
                    If dst_doc.Tables("items").Select("from_doc_ref='" & docRef.Replace("'", "''") & "'").Length > 0 Then
                        Continue For
                    End If
                    ' Addons are fetched before the lens lines are added, but they are appended
                    ' after both lenses.
                    Dim dtAddon As DataTable = GetAddons(docRef)
                    Dim barcodeR As String = mycon.IsNull(row.Cells("lens_type_r").Value, "")
                    ' A blank lens cell means that eye gets no line.
                    If barcodeR <> "" Then
                        AddLensItem(con, barcodeR, row, "R")
                    End If

                    Dim barcodeL As String = mycon.IsNull(row.Cells("lens_type_l").Value, "")
                    If barcodeL <> "" Then
                        AddLensItem(con, barcodeL, row, "L")
                    End If

                    For Each addonRow As DataRow In dtAddon.Rows
                        Dim itemCode As String = mycon.IsNull(addonRow("item_code"), "")
                        AddAddonItem(con, itemCode, row)
                    Next
                Next
            End Using
            dst_data.AcceptChanges()
            DataGridView1.DataSource = dst_doc
            DataGridView1.DataMember = "items"
            If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.IsNewRow Then
                SendKeys.Send("{Enter}")
            End If
            Update_amt()
        Catch ex As Exception
            MsgBox("LoadCustomerProjects: " & ex.Message, MsgBoxStyle.Critical, "LoadCustomerProjects")
        End Try
    End Sub
    'Lens Type
    Private Sub AddLensItem(con As SqlConnection, barcode As String, dg_row As DataGridViewRow, side As String)
        ' The lens barcode is looked up under the currently selected price list. Every matching
        ' row becomes a line, unlike addons, which keep only the first match.
        Try

            ' The WHERE filters on SO_sALES_DETAIL, so only items with a sales-detail row for this
            ' barcode and price list are returned. The PO_SUPP_ITEM join adds no columns, and
            ' DISTINCT collapses the duplicate rows it can produce.
            Dim s As String =
           "SELECT DISTINCT SC_MAST.taxHeaderID, SC_MAST.code, " &
           "SC_MAST.name, SC_MAST.ar_descr, " &
           " SO_sALES_DETAIL.unit, SO_sALES_DETAIL.CUR_PRICE AS [Sell Price], SO_sALES_DETAIL.Factor, " &
           " SC_MAST.stock_type, SO_sALES_DETAIL.buy_price, ISNULL(SC_MAST.avg_cost, 0) AS avg_cost, " &
           " SO_sALES_DETAIL.last_buy_price, ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref, " &
           " SO_sALES_DETAIL.barcode AS bar_code " &
           " FROM SC_MAST " &
           " LEFT JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code " &
           " LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.item_code " &
           " WHERE SO_sALES_DETAIL.barcode = @barcode AND SO_sALES_DETAIL.price_code = @price_code;"
            Using cmd As New SqlCommand(s, con)
                cmd.Parameters.AddWithValue("@barcode", SqlDbType.VarChar).Value = barcode
                cmd.Parameters.AddWithValue("@price_code", SqlDbType.VarChar).Value = cmb_price_list.ComboBox.SelectedValue
                Using dt As New DataTable
                    dt.Load(cmd.ExecuteReader)
                    For Each dr As DataRow In dt.Rows
                        ' bar_code, Unit, Factor, Sell Price and stock_type are converted without
                        ' null defaults. A DBNull in any of them raises into the Catch and stops
                        ' the remaining rows for this barcode.
                        Dim drv = AddItem(1, CStr(dr("bar_code")), CStr(dr("code")), CStr(dr("name")), CStr(dr("Unit")), CInt(dr("Factor")), CDec(dr("Sell Price")), CDec(mycon.IsNull(dr("avg_cost"), 0)), CDec(mycon.IsNull(dr("buy_price"), 0)), CDec(mycon.IsNull(dr("Last_Buy_Price"), 0)), CStr(dr("stock_type")), CInt(mycon.IsNull(dr("taxHeaderID"), 0)), CBool(mycon.IsNull(dr("force_batch_ref"), 0)), "S", Nothing, Nothing)
                        drv("from_doc_ref") = dg_row.Cells("doc_ref").Value
                        drv("from_trn") = dg_row.Cells("trn").Value
                        ' The tax header from the project row replaces the one AddItem received
                        ' from SC_MAST.
                        drv("taxHeaderID") = dg_row.Cells("taxHeaderID").Value
                        Dim comment As String = ""
                        ' The job number line comes first and ends with CRLF, so the prescription
                        ' text starts on a new line.
                        If mycon.IsNull(dg_row.Cells("other_ref").Value, "") <> "" Then
                            comment = "Job No:" & mycon.IsNull(dg_row.Cells("other_ref").Value, "") & vbCrLf
                        End If
                        ' Only "R" reads the _r cells; any other side value reads the _l cells and
                        ' prefixes a carriage return. Example: R, SPH -1.25, CYL -0.50 @ 90, ADD
                        ' 2.00, each separated by tabs.
                        If side = "R" Then
                            comment &= "R " & vbTab & "    SPH " & mycon.IsNull(dg_row.Cells("spher_r").Value, "") & vbTab & "    CYL " &
                                       mycon.IsNull(dg_row.Cells("cyl_r").Value, "") & vbTab & "  @  " & mycon.IsNull(dg_row.Cells("axis_r").Value, "") & vbTab & "   ADD " &
                                       mycon.IsNull(dg_row.Cells("add_r").Value, "")
                        Else
                            comment &= vbCr & "L " & vbTab & "    SPH " & mycon.IsNull(dg_row.Cells("spher_l").Value, "") & vbTab & "    CYL " &
                                       mycon.IsNull(dg_row.Cells("cyl_l").Value, "") & vbTab & "  @  " & mycon.IsNull(dg_row.Cells("axis_l").Value, "") & vbTab & "   ADD " &
                                       mycon.IsNull(dg_row.Cells("add_l").Value, "")
                        End If
                        drv("comment") = comment
                    Next
                End Using
            End Using

        Catch ex As Exception
            MsgBox("AddLensItem: " & ex.Message, MsgBoxStyle.Critical, "AddLensItem")
        End Try
    End Sub
    'Addon
    Private Sub AddAddonItem(con As SqlConnection, itemCode As String, dg_row As DataGridViewRow)
        ' The same price-list query is keyed by item code here. When nothing matches, no line is
        ' added and no message is shown.
        Try
            Dim s As String =
                "SELECT DISTINCT SC_MAST.taxHeaderID, SC_MAST.code, " &
                "SC_MAST.name, SC_MAST.ar_descr, " &
                " SO_sALES_DETAIL.unit, SO_sALES_DETAIL.CUR_PRICE AS [Sell Price], SO_sALES_DETAIL.Factor, " &
                " SC_MAST.stock_type, SO_sALES_DETAIL.buy_price, ISNULL(SC_MAST.avg_cost, 0) AS avg_cost, " &
                " SO_sALES_DETAIL.last_buy_price, ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref, " &
                " SO_sALES_DETAIL.barcode AS bar_code " &
                " FROM SC_MAST " &
                " LEFT JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code " &
                " LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.item_code " &
                " WHERE SO_sALES_DETAIL.item_code = @item_code AND SO_sALES_DETAIL.price_code = @price_code;"
            Using cmd As New SqlCommand(s, con)
                cmd.Parameters.AddWithValue("@item_code", SqlDbType.VarChar).Value = itemCode
                cmd.Parameters.AddWithValue("@price_code", SqlDbType.VarChar).Value = cmb_price_list.ComboBox.SelectedValue
                Using dt As New DataTable
                    dt.Load(cmd.ExecuteReader)
                    If dt.Rows.Count > 0 Then
                        ' Only the first match is used, so an item with several sales-detail rows
                        ' under one price list yields a single line.
                        Dim dr As DataRow = dt.Rows(0)
                        Dim drv = AddItem(1, CStr(dr("bar_code")), CStr(dr("code")), CStr(dr("name")), CStr(dr("Unit")), CInt(dr("Factor")), CDec(dr("Sell Price")), CDec(mycon.IsNull(dr("avg_cost"), 0)), CDec(mycon.IsNull(dr("buy_price"), 0)), CDec(mycon.IsNull(dr("Last_Buy_Price"), 0)), CStr(dr("stock_type")), CInt(mycon.IsNull(dr("taxHeaderID"), 0)), CBool(mycon.IsNull(dr("force_batch_ref"), 0)), "S", Nothing, Nothing)
                        drv("from_doc_ref") = dg_row.Cells("doc_ref").Value
                        drv("from_trn") = dg_row.Cells("trn").Value
                        ' As with lenses, the line is tied back to the project's doc_ref and trn
                        ' and takes its tax header.
                        drv("taxHeaderID") = dg_row.Cells("taxHeaderID").Value
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox("AddAddonItem: " & ex.Message, MsgBoxStyle.Critical, "AddAddonItem")
        End Try
    End Sub

    ''' <summary>
    ''' Creates or refreshes an item master row in one batch. An existing code gets its name, DESCR
    ''' and group updated; a new code is inserted with an In-House barcode equal to the code, unit
    ''' PCS and factor 1.
    ''' </summary>
    Public Sub Add_Item_Master(item_code As String, Item_Name As String)
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' The barcode insert is only in the ELSE branch, so existing items keep their
                ' barcodes and only new ones get one.
                Dim s As String =
                    "DECLARE @counter INT; " &
                    "SELECT @counter = COUNT(code) FROM sc_mast WHERE code = @code; " &
                    "IF @counter >= 1 " &
                    "    UPDATE sc_mast " &
                    "    SET name = @name, DESCR = @name, GROUP_A = @GROUP_A " &
                    "    WHERE code = @code " &
                    "ELSE BEGIN " &
                    "    INSERT INTO sc_mast (code, name, DESCR, GROUP_A) " &
                    "    VALUES (@code, @name, @DESCR, @GROUP_A); " &
                    "    INSERT INTO sc_bar_code (item_code, Bar_code, bar_code_type, uom, factor) " &
                    "    VALUES (@code, @bar_code, @bar_code_type, @uom, @factor); " &
                    "END;"
                Using cmd As SqlCommand = New SqlCommand(s, con)
                    ' Default_Group_Code is written on both the update and the insert path.
                    cmd.Parameters.AddWithValue("@GROUP_A", SqlDbType.VarChar).Value = Default_Group_Code
                    cmd.Parameters.AddWithValue("@name", SqlDbType.VarChar).Value = Item_Name
                    cmd.Parameters.AddWithValue("@DESCR", SqlDbType.VarChar).Value = Item_Name
                    cmd.Parameters.AddWithValue("@code", SqlDbType.VarChar).Value = item_code
                    cmd.Parameters.AddWithValue("@bar_code", SqlDbType.VarChar).Value = item_code
                    cmd.Parameters.AddWithValue("@bar_code_type", SqlDbType.VarChar).Value = "In-House"
                    cmd.Parameters.AddWithValue("@uom", SqlDbType.VarChar).Value = "PCS"
                    cmd.Parameters.AddWithValue("@factor", SqlDbType.Int).Value = 1
                    ' Failures are shown here and not rethrown, so the dental loader still calls
                    ' AddItem for that code afterwards.
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Add_Item_Master: " & ex.Message, MsgBoxStyle.Critical, "Add_Item_Master")
        End Try
    End Sub
#End Region

End Class
