' Edits, previews, prints and stores barcode label configurations from one Windows form. A
' barcode_configurations object lives in the Barcode field and is shown in PropertyGrid1, and grid
' edits, template picks and file imports each redraw the preview bitmap through
' Code.PrintGraphics. Named templates are stored as BinaryFormatter bytes in the logo column of
' company_logo rows with logotype 'Barcode', keyed by templateEnName. cmbDesign lists these
' templates, picking one deserializes it into the grid, and Save serializes the grid back under
' whatever name the box holds. The same bytes can be exported to and imported from .txt files, and
' Button2 hands the grid's object to Code before printing.
Imports GreenTechConnections
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports BarcodeConfigurations

Public Class frm_barcode_settings


    ''' <summary>
    ''' Opens whatever LinkData the Load handler attached to the label, passing it to Process.Start
    ''' to be shell-executed.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
    End Sub

    ''' <summary>
    ''' Public so a caller can hand in a configuration before the form loads; Load replaces Nothing
    ''' with a fresh instance, so later handlers can rely on it being set.
    ''' </summary>
    Public Barcode As New barcode_configurations
    Dim barcode_printer_name As String
    Private Sub frm_barcode_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LinkLabel1.Links.Clear()
            LinkLabel1.Links.Add(0, LinkLabel1.Text.Length, "https://labelary.com/viewer.html")

            If Barcode Is Nothing Then
                Barcode = New barcode_configurations
            End If

            PropertyGrid1.SelectedObject = Barcode
            PropertyGrid1.CollapseAllGridItems()

            ComboBox1.Items.Clear()
            For Each name As String In PrinterSettings.InstalledPrinters
                ComboBox1.Items.Add(name)
            Next

            ' Code.BarcodeFile, when set, wins over this form's Barcode for the first preview, so
            ' the picture can show a different object from the one the grid edits.
            Dim barcodeToUse As Object = If(Code.BarcodeFile, Barcode)
            If barcodeToUse Is Nothing Then Throw New NullReferenceException("Barcode configuration is null.")

            ' Uses the saved configuration's printer when there is one; otherwise a new
            ' PrinterSettings gives the system default printer's name.
            Dim printerName As Object = If(Code.BarcodeFile?.Printer_Name, New PrinterSettings().PrinterName)

            Dim img As Bitmap = Code.PrintGraphics(CStr(printerName), 1, barcodeToUse, False)
            PictureBox1.Image = img

            ' Setting Text rather than SelectedIndex still shows a printer name even when it is
            ' not among the installed printers.
            ComboBox1.Text = CStr(printerName)

            LoadBarcodeTemplates()

        Catch ex As Exception
            ' Load reports errors through Code.ReportError, while the other handlers here show a
            ' message box.
            Code.ReportError(ex, "frm_barcode_settings_Load")
        End Try
    End Sub
    Private Sub LoadBarcodeTemplates()
        Try
            ' Cleared first so repeated calls after save, create or delete rebuild the list
            ' instead of appending to it.
            cmbDesign.Items.Clear()
            Using con As SqlClient.SqlConnection = Code.GetConnection()
                ' A Nothing connection leaves the list empty without any message.
                If con Is Nothing Then Exit Sub

                ' The NOLOCK hint reads without taking shared locks, so the list may include rows
                ' another session has not yet committed; blank or NULL names are filtered out in
                ' SQL.
                Using cmd As New SqlClient.SqlCommand("SELECT templateEnName 
                 FROM company_logo WITH (NOLOCK)
                 WHERE logotype = 'Barcode'
                 AND ISNULL(templateEnName,'') <> ''
                 ORDER BY templateEnName;", con)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of zero means the command waits with no time limit; the
                    ' other commands in this form do the same.
                    cmd.CommandTimeout = 0

                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            Dim ename As String = Convert.ToString(rd("templateEnName")).Trim()
                            ' Names are trimmed and checked against the list, so two rows whose
                            ' names differ only in surrounding spaces show up once.
                            If ename <> "" AndAlso Not cmbDesign.Items.Contains(ename) Then
                                cmbDesign.Items.Add(ename)
                            End If
                        End While
                    End Using
                End Using
            End Using

            ' No template is picked here: picking one loads it over the configuration in the grid,
            ' and the box must name the template that Save writes the grid to.

        Catch ex As Exception
            MsgBox("LoadBarcodeTemplates: " & ex.Message)
        End Try
    End Sub
    Private Sub cmbDesign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDesign.SelectedIndexChanged
        Try
            Dim TemplateName As String = TryCast(cmbDesign.SelectedItem, String)
            ' Fires with no selection when the list is cleared, so an empty selection must return
            ' before any query runs.
            If String.IsNullOrWhiteSpace(TemplateName) Then Exit Sub

            Using con As SqlClient.SqlConnection = Code.GetConnection()
                If con Is Nothing Then Exit Sub

                Using cmd As New SqlClient.SqlCommand("SELECT logo 
                 FROM company_logo WITH (NOLOCK)
                 WHERE logotype='Barcode' 
                   AND templateEnName = @name;", con)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@name", SqlDbType.NVarChar).Value = TemplateName

                    Dim obj = cmd.ExecuteScalar()
                    ' A row made by New Template has a NULL logo, which comes back as DBNull;
                    ' TryCast turns that into Nothing and the method exits, so the grid keeps the
                    ' current configuration and Save can write it into the new row.
                    Dim imgBytes As Byte() = TryCast(obj, Byte())
                    If imgBytes Is Nothing OrElse imgBytes.Length = 0 Then Exit Sub

                    Using ms As New MemoryStream(imgBytes)
                        Dim bf As New BinaryFormatter()
                        ' The template bytes are deserialized with TemplateBinder installed as the
                        ' formatter's binder; Button3 does the same for file imports.
                        bf.Binder = New TemplateBinder()
                        Dim loaded = TryCast(bf.Deserialize(ms), barcode_configurations)
                        ' If the stored object is not a barcode_configurations, nothing changes
                        ' and no message is shown.
                        If loaded Is Nothing Then Exit Sub

                        ' Replace current config entirely
                        Barcode = loaded
                        ' The grid must be repointed because Barcode now refers to a different
                        ' object; edits to the old one are discarded.
                        PropertyGrid1.SelectedObject = Barcode

                        ' Refresh preview
                        Dim printerName = If(Code.BarcodeFile?.Printer_Name, New PrinterSettings().PrinterName)
                        ' The previous preview image is replaced without being disposed here,
                        ' unlike the property-change handler.
                        Dim img As Bitmap = Code.PrintGraphics(printerName, 1, Barcode, False)
                        PictureBox1.Image = img
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("cmbDesign_SelectedIndexChanged: " & ex.Message)
        End Try
    End Sub
    Private Sub btnNewTemplate_Click(sender As Object, e As EventArgs) Handles btnNewTemplate.Click
        Dim templateEn As String = String.Empty
        Dim templateAr As String = String.Empty

        Try
            ' 1) Load dialog
            Using dlg As New frmTemplateName()
                ' Cancelling the name dialog ends the method before anything is written.
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                templateEn = dlg.txtEnName.Text.Trim()
                templateAr = dlg.txtArName.Text.Trim()
            End Using

            If String.IsNullOrWhiteSpace(templateEn) Then
                MsgBox("Please enter English template name.")
                Exit Sub
            End If
            ' An empty Arabic name falls back to the English name, so templateArName is never
            ' stored blank.
            If String.IsNullOrWhiteSpace(templateAr) Then templateAr = templateEn

            ' 2) Save ONLY templateEnName and templateArName
            Using con As SqlClient.SqlConnection = Code.GetConnection()
                If con Is Nothing Then Exit Sub

                ' A new row is inserted with a NULL logo, so it exists in the list before any
                ' configuration is saved to it; for an existing English name only the Arabic name
                ' is updated and the stored configuration is kept.
                Using cmd As New SqlClient.SqlCommand("IF NOT EXISTS (SELECT 1 FROM company_logo WHERE logotype='Barcode' AND templateEnName=@enName)
    INSERT INTO company_logo (company_code, logo, logotype, obj_value, obj_name, Barcode_Command, templateEnName, templateArName)
    VALUES (@company_code, NULL, 'Barcode', NULL, NULL, NULL, @enName, @arName);
ELSE
    UPDATE company_logo
       SET templateArName = @arName
     WHERE logotype='Barcode' AND templateEnName=@enName;", con)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' Every row created from this form gets the fixed company code "01".
                    cmd.Parameters.Add("@company_code", SqlDbType.VarChar, 50).Value = "01"
                    cmd.Parameters.Add("@enName", SqlDbType.NVarChar, 100).Value = templateEn
                    cmd.Parameters.Add("@arName", SqlDbType.NVarChar, 100).Value = templateAr
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' 3) Refresh dropdown and select the new template
            LoadBarcodeTemplates()

            ' Selecting the new entry raises SelectedIndexChanged, which finds the NULL logo and
            ' leaves the grid unchanged.
            Dim idx = cmbDesign.FindStringExact(templateEn)
            If idx >= 0 Then
                cmbDesign.SelectedIndex = idx
            End If

        Catch ex As Exception
            MsgBox("btnNewTemplate_Click: " & ex.Message)
        End Try
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Stores the grid's object in Code.BarcodeFile, which also makes its Printer_Name the
        ' printer used by later previews in this form.
        Code.BarcodeFile = PropertyGrid1.SelectedObject
        ' Prints using the name typed or chosen in ComboBox1 and a literal 1, the same second
        ' argument the preview calls pass to Code.PrintGraphics.
        Code.Print_Barcode2(ComboBox1.Text, 1)
    End Sub
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btnSaveTemplate.Click
        Try
            ' Saves the grid's object, not the Barcode field; the two stay the same because every
            ' path that changes Barcode also sets the grid to it.
            Dim updated As barcode_configurations = TryCast(PropertyGrid1.SelectedObject, barcode_configurations)
            If updated Is Nothing Then
                MsgBox("No barcode configuration to save.")
                Exit Sub
            End If

            ' Taking Text rather than SelectedItem lets a name typed into the box create a new
            ' template row on save.
            Dim TemplateNameEn As String = cmbDesign.Text.Trim()
            If TemplateNameEn = "" Then
                MsgBox("Please select or enter template name.")
                Exit Sub
            End If
            ' The Arabic name is set to the English one, so saving over a template made by New
            ' Template replaces the Arabic name it was given.
            Dim TemplateNameAr As String = TemplateNameEn

            '  Serialize config in memory
            Dim imgBytes As Byte()
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, updated)
                imgBytes = ms.ToArray()
            End Using

            '  Update or insert the row for this template
            Using con As SqlClient.SqlConnection = Code.GetConnection()
                If con Is Nothing Then Exit Sub

                ' Updates every Barcode row with this English name, or inserts one with the fixed
                ' company code when none exists; the SET of templateEnName rewrites the same
                ' value.
                Using cmd As New SqlClient.SqlCommand("IF EXISTS (SELECT 1 FROM company_logo WHERE logotype='Barcode' AND templateEnName=@enName)
    UPDATE company_logo
       SET logo = @logo,
           templateEnName = @enName,
           templateArName = @arName
     WHERE logotype='Barcode' AND templateEnName=@enName;
ELSE
    INSERT INTO company_logo (company_code, logo, logotype, templateEnName, templateArName)
    VALUES (@company_code, @logo, 'Barcode', @enName, @arName);", con)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@logo", SqlDbType.Image).Value = imgBytes
                    cmd.Parameters.Add("@enName", SqlDbType.NVarChar).Value = TemplateNameEn
                    cmd.Parameters.Add("@arName", SqlDbType.NVarChar).Value = TemplateNameAr
                    cmd.Parameters.Add("@company_code", SqlDbType.VarChar, 50).Value = "01"
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Refresh dropdown and select this template
            LoadBarcodeTemplates()
            ' Setting SelectedItem can raise SelectedIndexChanged, which reads back the bytes just
            ' written and puts a freshly deserialized copy in the grid.
            cmbDesign.SelectedItem = TemplateNameEn

            MsgBox("Template saved successfully.")

        Catch ex As Exception
            MsgBox("btn_save_Click: " & ex.Message)
        End Try
    End Sub

    Private Sub DeleteBarcodeTemplate(templateName As String)
        Try
            ' Rechecks for blank or whitespace names because this method does not depend on its
            ' caller's trimming.
            If String.IsNullOrWhiteSpace(templateName) Then
                MsgBox("Select a template to delete.")
                Exit Sub
            End If
            If MsgBox("Delete template: " & templateName & " ?", vbYesNo) <> MsgBoxResult.Yes Then Exit Sub

            Using con As SqlClient.SqlConnection = Code.GetConnection()
                If con Is Nothing Then Exit Sub
                ' Removes every Barcode row with this English name, so duplicate rows are deleted
                ' together.
                Using cmd As New SqlClient.SqlCommand("DELETE FROM company_logo 
 WHERE logotype='Barcode' 
   AND templateEnName=@enName;", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@enName", SqlDbType.NVarChar).Value = templateName
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            LoadBarcodeTemplates()
            ' Clears the text so Save or Delete cannot reuse the deleted name by accident.
            cmbDesign.Text = ""
            MsgBox("Template deleted.")

        Catch ex As Exception
            MsgBox("DeleteBarcodeTemplate: " & ex.Message)
        End Try
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub PropertyGrid1_PropertySortChanged(sender As Object, e As EventArgs) Handles PropertyGrid1.PropertySortChanged
        ' Reassigning the same object makes the grid rebuild its rows after the sort order
        ' changes.
        PropertyGrid1.SelectedObject = Barcode
    End Sub

    ''' <summary>
    ''' Reads a barcode_configurations from an XML file chosen by the user, giving Nothing on cancel
    ''' or any read or parse error after showing the message.
    ''' </summary>
    Public Function Load_From_File() As barcode_configurations
        Try
            Using ofd As New OpenFileDialog()
                ofd.Filter = "XML Files|*.xml;*.txt|All Files|*.*"

                If ofd.ShowDialog() <> DialogResult.OK Then Return Nothing

                Using sr As New StreamReader(ofd.FileName)
                    Dim xs As New XmlSerializer(GetType(barcode_configurations))
                    ' The whole file is read into a string first and parsed from a StringReader,
                    ' so the file handle is not used by the serializer.
                    Using sw As New StringReader(sr.ReadToEnd())
                        Return DirectCast(xs.Deserialize(sw), barcode_configurations)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_From_File failed: " & ex.Message)
            Return Nothing
        End Try
    End Function
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Import template from .txt (binary serialized barcode_configurations)
            Using ofd As New OpenFileDialog()
                ofd.Filter = "TXT files|*.txt"
                ofd.Title = "Load barcode template"
                If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

                Dim path As String = ofd.FileName
                ' Stops quietly if the chosen file no longer exists.
                If Not IO.File.Exists(path) Then Exit Sub

                Dim fileBytes As Byte() = IO.File.ReadAllBytes(path)
                If fileBytes Is Nothing OrElse fileBytes.Length = 0 Then
                    MsgBox("File is empty or invalid.")
                    Exit Sub
                End If

                ' The stream is read-only; the bytes use the same binary layout as the logo column
                ' and as Button1's export.
                Using ms As New IO.MemoryStream(fileBytes, writable:=False)
                    Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Binder = New BarcodeConfigurations.TemplateBinder()
                    Dim loaded = TryCast(bf.Deserialize(ms), BarcodeConfigurations.barcode_configurations)
                    If loaded Is Nothing Then
                        MsgBox("Invalid barcode configuration format.")
                        Exit Sub
                    End If

                    ' Only the field and grid change; Code.BarcodeFile and the database row stay
                    ' as they were until Save or Button2.
                    Barcode = loaded
                End Using
            End Using

            ' Update grid and preview
            PropertyGrid1.SelectedObject = Barcode

            Dim printerName As String = If(Code.BarcodeFile?.Printer_Name, New PrinterSettings().PrinterName)
            Dim img As Bitmap = Code.PrintGraphics(printerName, 1, Barcode, False)
            PictureBox1.Image = img

        Catch ex As Exception
            MsgBox("Button3_Click (load template): " & ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Export template to .txt (binary serialized barcode_configurations)
            Using sfd As New SaveFileDialog()
                sfd.Filter = "TXT files|*.txt"
                sfd.Title = "Save barcode template"
                ' The dialog is shown before the null check, so with no configuration the user
                ' picks a file and then sees the message without a file being written.
                If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub

                If Not Object.Equals(Barcode, Nothing) Then
                    Using ms As New IO.MemoryStream()
                        Dim bf As New BinaryFormatter()
                        ' Exports the Barcode field with no binder set, producing the bytes
                        ' Button3 reads back.
                        bf.Serialize(ms, Barcode)
                        Dim imgbyte As Byte() = ms.ToArray()
                        System.IO.File.WriteAllBytes(sfd.FileName, imgbyte)
                    End Using
                Else
                    MsgBox("No barcode settings to save.")
                End If

            End Using

        Catch ex As Exception
            MsgBox("Button1_Click (save template): " & ex.Message)
        End Try
    End Sub
    ' --- PropertyGrid event ---
    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Try
            ' Property edits come from the grid, whose object is Barcode, so a Nothing field means
            ' there is nothing to redraw.
            If Barcode Is Nothing Then Return

            ' Get the current active printer name
            Dim printerName As String = If(Code.BarcodeFile?.Printer_Name, New PrinterSettings().PrinterName)

            ' Generate the updated barcode graphics
            Dim img As Bitmap = Code.PrintGraphics(printerName, 1, Barcode, False)

            ' Show preview
            Dim oldImg As Image = PictureBox1.Image
            ' The new image is assigned before the old one is disposed, so the picture box never
            ' shows a disposed image; the identity check avoids disposing the image it now holds.
            PictureBox1.Image = img
            If oldImg IsNot Nothing AndAlso oldImg IsNot img Then oldImg.Dispose()

        Catch ex As Exception
            MsgBox("PropertyGrid1_PropertyValueChanged: " & ex.Message)
        End Try
    End Sub
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' Deletion goes by the box's text, so a typed name that matches a stored one deletes
            ' that row.
            Dim templateName As String = cmbDesign.Text.Trim()
            If templateName = "" Then
                MsgBox("Select a template to delete.")
                Exit Sub
            End If

            DeleteBarcodeTemplate(templateName)
        Catch ex As Exception
            MsgBox("btnDelete_Click: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Async Sub PreviewButton_Click(sender As Object, e As EventArgs) Handles PreviewButton.Click
        ' Builds a ZPL command from the grid's object and awaits Code.PreviewZpl for an image;
        ' when the call returns Nothing, the existing preview is left in place.
        Dim zplCommand As String = Code.GenerateZplCommand(PropertyGrid1.SelectedObject)

        Dim img As Image = Await Code.PreviewZpl(zplCommand)
        If img IsNot Nothing Then
            PictureBox1.Image = img
        End If
    End Sub


End Class
