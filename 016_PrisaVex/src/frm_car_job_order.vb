' Runs a vehicle job-order card screen. It covers choosing a customer, entering vehicle details,
' keeping an inspection issue list with an image, setting technical options and editing stock item
' lines, then saving, reloading and printing the document. Saving builds a job-order model from
' the controls and passes it to the repository with two callbacks from this form. It then reloads
' the saved reference so the header, the item grid and the print dataset match what was stored.
' DocumentMaster and dst_doc are set together when a document loads and are reset together by
' ClearForm. The inspection list is kept as an XML string in btn_Inspection.Tag and the image as
' pnl_image's background.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Serialization
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Imports LanriDex
Public Class frm_car_job_order
    Inherits MyFrmStyle
    ''' <summary>
    ''' Fixed document type used for posting status, finding, loading and saving, so this form only
    ''' ever handles documents of this one type.
    ''' </summary>
    Public Property Doc_Type As String = "CAR_M"
    ''' <summary>
    ''' Current document header and item lines; the item grid is initialised with this object and
    ''' save reads its items back from it.
    ''' </summary>
    Public Property DocumentMaster As VehicleCardDocumentMasterModel

    ''' <summary>
    ''' Opens the customer list. On OK with a selected row, it copies code and name into the header,
    ''' then looks the code up again to refresh the name from cust_master.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Try
            Using frm = New Cus_List_Help()
                frm.Backoffice_mode = True

                ' Cancelling the dialog or confirming with no row leaves the existing customer
                ' fields unchanged.
                If frm.ShowDialog(Me) <> DialogResult.OK Then Return
                If frm.Selected_Customer Is Nothing Then Return


                txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells("code").Value, String.Empty)
                txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, String.Empty)

            End Using

            ' Runs after the Using block so the picker is already disposed; with refill True the
            ' name from the database overwrites the one copied from the grid.
            If txt_cust_code.Text <> String.Empty Then Get_Customer_Info(txt_cust_code.Text, True)

        Catch ex As Exception
            Code.MsgBox("Failed to select customer: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when a cust_master row exists for the code. A blank code, a missing
    ''' connection, no matching row or an exception returns False. When refill is False, the lookup
    ''' only checks that the customer exists.
    ''' </summary>
    Private Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean

        If String.IsNullOrWhiteSpace(codee) Then Return False

        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Dim sql As String = "
                SELECT 
                    c.name,
                    (SELECT balance 
                     FROM acc_master a 
                     WHERE a.acc_ref = c.acc_ref) AS balance
                FROM cust_master c
                WHERE c.code = @code;"

                Using cmd As New SqlCommand(sql, con)
                    ' A CommandTimeout of zero means the SqlCommand waits with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = codee

                    Using reader = cmd.ExecuteReader()
                        ' With no matching row the text boxes stay as they are and False is
                        ' returned.
                        If Not reader.Read() Then Return False

                        If refill Then txt_cust_name.Text = mycon.IsNull(reader("name"), "")
                        Return True
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load customer info: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Resets every header, inspection and technical control, then starts a fresh DocumentMaster.
    ''' The document date is not touched here, so it keeps its current value.
    ''' </summary>
    Private Sub ClearForm()
        Try
            ' ===== مسح الحقول =====
            txt_board_no.Clear()
            txt_car_no.Clear()
            txt_counter_km.Clear()
            txt_cust_code.Clear()
            txt_cust_name.Clear()
            txt_doc_ref.Clear()
            txt_note.Clear()

            cmbBrand.SelectedIndex = -1
            cmbModel.SelectedIndex = -1
            cmbType.SelectedIndex = -1
            cmbColor.SelectedIndex = -1


            ' An empty Tag means no inspection issues; the inspection dialog then opens without
            ' earlier entries.
            btn_Inspection.Tag = String.Empty
            pnl_image.BackgroundImage = Nothing


            cmb_body.SelectedIndex = -1
            cmb_chassis.SelectedIndex = -1
            cmb_computer.SelectedIndex = -1
            cmb_deference.SelectedIndex = -1

            cmb_double_gear.SelectedIndex = -1


            cmb_gear.SelectedIndex = -1
            nm_computer_per.Value = 0

            ' ===== إعادة حالة الأزرار =====
            btn_save.Enabled = True
            btn_Inspection.Enabled = True

            ' Clearing the dataset makes Print do nothing until a document is saved or found
            ' again.
            dst_doc = Nothing

            ' ===== إنشاء مستند جديد =====
            DocumentMaster = New VehicleCardDocumentMasterModel() With {
            .docType = Doc_Type,
            .currencyCode = Code.Default_Currency_Code,
            .currencyRate = 1
        }

            ' Rebinds the item grid to the new master so lines from the previous document are not
            ' carried into the next save.
            UsrDocumentTransactions1.initialGrid(DocumentMaster)

        Catch ex As Exception
            Code.MsgBox("Failed to clear form: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        ClearForm()
    End Sub
    ''' <summary>
    ''' Checks the customer, asks the Post dialog for a status, builds the job-order model and saves
    ''' it. On success it reloads the saved document so the screen and print data reflect the stored
    ''' record.
    ''' </summary>
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click

        Try
            ' =========================
            ' VALIDATION
            ' =========================
            If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
                Code.MsgBox("Please enter customer information.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                ' Opens the customer picker straight away; the save goes on only if a customer
                ' code was chosen there.
                txt_cust_code_DoubleClick(sender, EventArgs.Empty)
                If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then Exit Sub
            End If

            ' =========================
            ' GET DOC STATUS
            ' =========================
            Dim Doc_Status As String

            Using post As New Post(Doc_Type)
                ' The status comes from the Post dialog; cancelling it stops the save before any
                ' connection is opened.
                If post.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Doc_Status = post.status
            End Using
            ' =========================
            ' SAVE DOCUMENT
            ' =========================
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' CDate throws on a date text it cannot parse, and the Catch below then reports it
                ' as a save failure. The inspection XML, the image and the item lines come from
                ' Tag, the panel and DocumentMaster, not from text boxes.
                Dim doc As VehicleJobOrderModel = New VehicleJobOrderModel() With {
    .Status = Doc_Status,
    .DocType = Doc_Type,
    .docRef = txt_doc_ref.Text,
    .BranchCode = Code.Branch_Code,
    .DocDate = CDate(txt_doc_date.Text),
    .VehicleNo = txt_car_no.Text,
    .BoardNo = txt_board_no.Text,
    .Brand = cmbBrand.Text,
    .Model = cmbModel.Text,
    .VehicleType = cmbType.Text,
    .VehicleColor = cmbColor.Text,
    .CounterKm = txt_counter_km.Text,
    .CustCode = txt_cust_code.Text,
    .CustName = txt_cust_name.Text,
    .IssueList = btn_Inspection.Tag,
    .Note = txt_Note.Text,
    .IssueImage = pnl_image.BackgroundImage,
    .IssueImageFormat = ImageFormat.Jpeg,
    .ComputerMachine = cmb_computer.Text,
    .ComputerMachinePerc = nm_computer_per.Value,
    .Gear = cmb_gear.Text,
    .DifferenceRevers = cmb_deference.Text,
    .Chassise = cmb_chassis.Text,
    .Body = cmb_body.Text,
    .DoubleGear = cmb_double_gear.Text,
    .Items = DocumentMaster.items,
    .SelectedInventoryCode = mycon.IsNull(UsrDocumentTransactions1.selectedInventoryCode, Code.Default_Location_Code),
    .DefaultLocationCode = Code.Default_Location_Code,
    .StockDocDate = DocumentMaster.docDate,
    .StockDocType = DocumentMaster.docType,
    .StockCustomerCode = txt_cust_code.Text,
    .ConvertImageToBase64 = AddressOf ConvertImageToBase64String,
    .HandlePostingAndInvoice = AddressOf HandlePostingAndInvoice
}

                ' Filled by the repository with the reference the document was stored under, which
                ' may be new when txt_doc_ref was empty.
                Dim SavedRef As String = Nothing

                If VehicleCardDocumentRepository.Save(conn, doc, SavedRef, Nothing) Then
                    txt_doc_ref.Text = SavedRef
                    ' Reloading sets dst_doc and DocumentMaster from the database, which Print
                    ' needs; a failed reload returns False without a message here.
                    LoadVehicleCardDocument(txt_doc_ref.Text, Doc_Type)
                    Code.MsgBox("Record updated successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("Save failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads one document by reference and type, replaces dst_doc and DocumentMaster, fills in
    ''' currency defaults, then rebinds the grid and the header. It returns False on blank inputs, a
    ''' closed or missing connection, or a repository failure.
    ''' </summary>
    Private Function LoadVehicleCardDocument(docRef As String, Doc_Type As String) As Boolean

        If String.IsNullOrWhiteSpace(docRef) Then Return False
        If String.IsNullOrWhiteSpace(Doc_Type) Then Return False

        Try
            Using conn = Code.GetConnection(60)

                If conn Is Nothing Then Return False
                ' A connection that comes back unopened is treated as a failure and not opened
                ' here.
                If conn.State <> ConnectionState.Open Then Return False

                Dim ds As DataSet = Nothing
                Dim docMaster As VehicleCardDocumentMasterModel = Nothing

                If Not VehicleCardDocumentRepository.LoadDocument(conn, docRef, Doc_Type, ds, docMaster) Then
                    Return False

                End If

                If ds Is Nothing OrElse docMaster Is Nothing Then Return False

                dst_doc = ds
                DocumentMaster = docMaster

                ' Documents stored without a currency fall back to the default code; a rate of
                ' zero or less becomes 1, so a stored rate of 0 loads as 1.
                If String.IsNullOrWhiteSpace(DocumentMaster.currencyCode) Then
                    DocumentMaster.currencyCode = Code.Default_Currency_Code
                End If

                If DocumentMaster.currencyRate <= 0 Then
                    DocumentMaster.currencyRate = 1
                End If

                ' The grid is bound before the header so item lines show even if binding the
                ' header later fails inside its own Catch.
                UsrDocumentTransactions1.initialGrid(DocumentMaster)

                BindHeaderFromModel(DocumentMaster)

                Return True

            End Using

        Catch ex As Exception
            Code.MsgBox("LoadVehicleCardDocument failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills the brand, model, type and colour combo boxes with distinct, upper-cased values
    ''' already used in saved job orders, so entries such as "toyota" and "Toyota" both show as
    ''' "TOYOTA". Blank and whitespace-only values are left out.
    ''' </summary>
    Private Sub LoadVehicleLookups_FromJobOrder()
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return

                Dim sql As String = "
                SELECT grp, val
                FROM (
                    SELECT 'BRAND' AS grp, UPPER(brand) AS val
                    FROM vehicle_job_order_master
                    WHERE brand IS NOT NULL AND LTRIM(RTRIM(brand)) <> ''

                    UNION
                    SELECT 'MODEL', UPPER(model)
                    FROM vehicle_job_order_master
                    WHERE model IS NOT NULL AND LTRIM(RTRIM(model)) <> ''

                    UNION
                    SELECT 'TYPE', UPPER(vehicle_type)
                    FROM vehicle_job_order_master
                    WHERE vehicle_type IS NOT NULL AND LTRIM(RTRIM(vehicle_type)) <> ''

                    UNION
                    SELECT 'COLOR', UPPER(vehicle_color)
                    FROM vehicle_job_order_master
                    WHERE vehicle_color IS NOT NULL AND LTRIM(RTRIM(vehicle_color)) <> ''
                ) x
                GROUP BY grp, val
                ORDER BY grp, val;"

                Using cmd As SqlCommand = New SqlCommand(sql, conn)
                    cmd.CommandTimeout = 0

                    Using da = New SqlDataAdapter(cmd)
                        Dim dt = New DataTable()
                        da.Fill(dt)

                        ' All four groups come from one query result; BindCombo filters the shared
                        ' table by the grp column.
                        BindCombo(cmbBrand, dt, "BRAND")
                        BindCombo(cmbModel, dt, "MODEL")
                        BindCombo(cmbType, dt, "TYPE")
                        BindCombo(cmbColor, dt, "COLOR")
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load vehicle lookups: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Binds one combo box to the rows of one group and leaves nothing selected. BeginUpdate and
    ''' EndUpdate in Finally keep the list from repainting on each change, even when binding throws.
    ''' </summary>
    Private Sub BindCombo(cmb As ComboBox, dt As DataTable, grp As String)

        cmb.BeginUpdate()
        Try
            ' Reset (مهم جدًا)
            cmb.DataSource = Nothing
            cmb.DisplayMember = "val"
            cmb.ValueMember = "val"

            ' Filter rows for this group
            Dim rows = dt.Select("grp = '" & grp & "'")

            If rows.Length > 0 Then
                ' CopyToDataTable throws when there are no rows, so an empty group binds to an
                ' empty clone of the table.
                cmb.DataSource = rows.CopyToDataTable()
            Else
                cmb.DataSource = dt.Clone() ' فاضي
            End If

            ' Binding selects the first item by default; this resets it so a new document starts
            ' with an empty choice.
            cmb.SelectedIndex = -1

        Catch ex As Exception
            Code.MsgBox("BindCombo: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            cmb.EndUpdate()
        End Try

    End Sub
    ''' <summary>
    ''' Passed to the save model as a callback that receives the save's command, transaction and
    ''' reference; here it creates and disposes an invoice payment form and returns True.
    ''' </summary>
    Private Function HandlePostingAndInvoice(cmd As SqlCommand, tran As SqlTransaction, docRef As String) As Boolean
        Using frm As frm_invoice_payment = New frm_invoice_payment()

        End Using
        Return True
    End Function
    Public Property Current_Branch_Code As String
    ''' <summary>
    ''' Copies a loaded master into the header, inspection and technical controls. Any exception,
    ''' for example when entityMaster is Nothing or the percentage is outside the numeric control's
    ''' range, is reported and leaves the later fields unbound.
    ''' </summary>
    Private Sub BindHeaderFromModel(m As VehicleCardDocumentMasterModel)
        Try
            If m Is Nothing Then Exit Sub

            ' ===== Header text fields =====
            txt_doc_ref.Text = m.docRef
            ' docDate is converted with CDate and shown in the global date format, the same one
            ' Form Load uses for today's date.
            txt_doc_date.Text = CDate(m.docDate).ToString(Code.GlobalDatedFromat)
            txt_car_no.Text = m.VehicleNo
            txt_board_no.Text = m.BoardNo

            cmbBrand.Text = m.Brand
            cmbModel.Text = m.Model
            cmbType.Text = m.VehicleType
            cmbColor.Text = m.VehicleColor
            txt_counter_km.Text = m.CounterKm.ToString()
            txt_cust_code.Text = m.entityMaster.CustomerCode
            txt_cust_name.Text = m.entityMaster.Name
            txt_Note.Text = m.Note

            ' ===== Inspection List =====
            btn_Inspection.Tag = m.IssueList

            ' ===== Technical Setup =====
            cmb_computer.Text = m.ComputerMachine
            nm_computer_per.Value = m.ComputerMachinePerc
            cmb_gear.Text = m.Gear
            cmb_deference.Text = m.DifferenceRevers
            cmb_chassis.Text = m.Chassise
            cmb_body.Text = m.Body

            cmb_double_gear.Text = m.DoubleGear

            ' ===== Image =====
            pnl_image.BackgroundImage = Nothing
            ' The image is stored as Base64 text; an empty string means no image, so the panel
            ' stays blank.
            If m.IssueImage <> "" Then
                pnl_image.BackgroundImage = convertbytetoimage(m.IssueImage)
            End If

        Catch ex As Exception
            Code.MsgBox("BindHeaderFromModel: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the issue editor with the current list, taken by deserialising the XML in
    ''' btn_Inspection.Tag. On OK it writes the edited list back as XML and shows the editor's image
    ''' in the panel.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_Inspection.Click
        Dim frm = New frm_car_issue()
        Dim serializer As XmlSerializer
        Try
            serializer = New XmlSerializer(GetType(List(Of Vehicle_Issue)))
            Dim result As List(Of Vehicle_Issue)
            Dim reader = New StringReader(btn_Inspection.Tag)
            ' An empty or unparsable Tag makes Deserialize throw; the empty Catch then lets the
            ' editor open with no earlier issues.
            result = serializer.Deserialize(reader)
            reader.Close()
            reader.Dispose()
            frm.Issues = result
        Catch ex As Exception

        End Try

        If frm.ShowDialog() = DialogResult.OK Then

            Dim serializer2 As XmlSerializer
            serializer2 = New XmlSerializer(GetType(List(Of Vehicle_Issue)))
            Dim writer = New StringWriter()
            serializer2.Serialize(writer, frm.Issues)
            ' The XML string is what BindHeaderFromModel restores and what save sends as
            ' IssueList.
            btn_Inspection.Tag = writer.ToString()
            writer.Close()
            pnl_image.BackgroundImage = frm.img
        End If
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Given to the save model as a delegate; it encodes the bitmap in the requested format and
    ''' returns the bytes as Base64, the form that convertbytetoimage reverses.
    ''' </summary>
    Public Function ConvertImageToBase64String(img As System.Drawing.Bitmap, frmt As ImageFormat) As String
        Using ms = (New MemoryStream())
            img.Save(ms, frmt)
            Dim imageBytes As Byte() = ms.ToArray()
            Dim base64String As String = Convert.ToBase64String(imageBytes)
            Return base64String
        End Using
    End Function
    ''' <summary>
    ''' Decodes Base64 text into an Image. The MemoryStream is left open because Image.FromStream
    ''' needs its stream for as long as the image is in use. Invalid Base64 throws FormatException,
    ''' which BindHeaderFromModel catches.
    ''' </summary>
    Private Function convertbytetoimage(base64 As String) As Image

        Dim imageBytes As Byte() = Convert.FromBase64String(base64)
        Dim ms As MemoryStream = New MemoryStream(imageBytes)
        Dim retrievedImage As Image = Image.FromStream(ms)
        Return retrievedImage

    End Function
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Fills the lookup combos first, then clears the form so nothing is selected, then sets
    ''' today's date, because ClearForm leaves the date alone.
    ''' </summary>
    Private Sub frm_car_job_order_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If Me.DesignMode Then Exit Sub
            LoadVehicleLookups_FromJobOrder()
            ClearForm()
            txt_doc_date.Text = Date.Today.ToString(Code.GlobalDatedFromat)

        Catch ex As Exception
            Code.MsgBox("Form load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the document finder for this form's type and loads the reference in the "Doc Ref"
    ''' column of the first selected row; cancelling, selecting nothing or a blank reference does
    ''' nothing.
    ''' </summary>
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Using frm = New frm_find_document()
                frm.doc_type = Doc_Type
                If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                If frm.DataGridView1.SelectedRows.Count = 0 Then Exit Sub

                ' جيب Doc Ref
                Dim docRefValue As String =
                LanriDex.ValueParse.ToStr(
                    frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value,
                    "")


                If String.IsNullOrWhiteSpace(docRefValue) Then Exit Sub

                ' تحميل المستند (Doc Type ثابت)
                LoadVehicleCardDocument(docRefValue, Doc_Type)

            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load document: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Dataset from the last successful load; it is the print data source and is Nothing after
    ''' ClearForm.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Prints the loaded document with Crystal Reports, choosing the report by language. It adds a
    ''' QR value to each header row and passes the currency decimals and a temporary image path as
    ''' parameters. The report is closed and disposed in Finally in every case.
    ''' </summary>
    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click

        Dim rpt As ReportDocument = Nothing
        Try
            If dst_doc Is Nothing OrElse dst_doc.Tables.Count = 0 Then Exit Sub

            rpt = New ReportDocument()

            ' Any language id other than 1 selects the Arabic layout.
            Dim isArabic As Boolean = (Code.default_language_master_id <> 1)

            If isArabic Then
                Dim rptPath As String = mycon.con.Report_Path & "\rpt_car_job_order_ar.rpt"
                ' A report file in the configured report folder is used first; without it the
                ' report class built into the program is used.
                If IO.File.Exists(rptPath) Then
                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                Else
                    rpt = New rpt_car_job_order_ar
                End If
            Else
                Dim rptPath As String = mycon.con.Report_Path & "\rpt_car_job_order_en.rpt"
                If IO.File.Exists(rptPath) Then
                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                Else
                    rpt = New rpt_car_job_order_en
                End If
            End If


            ' Each row of the first table gets its QR data for the vehicle bill type from the
            ' company name label and VAT reference.
            For Each r As DataRow In dst_doc.Tables(0).Rows
                SolviLorQR.SetQR(r, SolviLorQR.Bill_Type.Vehicle_invoice,
                      Old_Program.frmfirst.lbl_companyname.Text, Code.Company_Vat_Ref)
            Next

            ' Accepting changes commits the QR edits in the dataset before it becomes the report's
            ' source.
            dst_doc.Tables(0).AcceptChanges()
            rpt.SetDataSource(dst_doc)


            rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)



            Dim imgPath As String = String.Empty

            ' The image is written to one fixed temp file name, overwritten on each print; with no
            ' image the report gets an empty path.
            If pnl_image.BackgroundImage IsNot Nothing Then
                imgPath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "job_order_car.jpeg")
                pnl_image.BackgroundImage.Save(imgPath)
            End If
            rpt.SetParameterValue("img", imgPath)



            Using f As New frmReports_Viewer()
                f.CrystalReportViewer1.ReportSource = rpt
                f.ShowDialog(Me)
            End Using

        Catch ex As Exception
            Code.MsgBox("Print failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If rpt IsNot Nothing Then
                rpt.Close()
                rpt.Dispose()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' A second way to open the customer picker, running the same selection and lookup as
    ''' double-clicking the code box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Keeps the inspection button enabled or disabled together with Save.
    ''' </summary>
    Private Sub btn_save_EnabledChanged(sender As Object, e As EventArgs) Handles btn_save.EnabledChanged
        btn_Inspection.Enabled = btn_save.Enabled
    End Sub

End Class
