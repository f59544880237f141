' Handles the photo, dependant, language and allowance parts of the employee master form. Browse
' buttons load size-capped image files into picture boxes, zoom buttons show a picture in a modal
' viewer, and grid double-clicks copy the chosen row into the edit fields. Dependant rows live in
' the HR_DEPENDENT_TRAN table of dst_employee and are keyed by a trn number.
' Selected_Dependant_trn is shared by the double-click, save, delete and clear handlers: above 0 a
' save updates that row, and at 0 it appends a new one. Key handlers limit what can be typed in
' several boxes and combos, and the name boxes rebuild the full-name fields as the user types.
Imports GreenTechConnections
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports LanriDex
Imports GreenTechPrint
Imports GreenTechDatabaseManager
Imports GreenTechTaxManager
Imports GreenTechTreeView.List
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Web
Imports GreenTechTreeViewList
Imports DocumentFormat.OpenXml.Wordprocessing
Imports GreenTechCheckBox
Imports CrystalDecisions.ReportSource
Imports GreenTechSmsConfigurations
Imports GreenTechUserAccess
Imports CrystalDecisions.CrystalReports.Engine.Section

Partial Public Class frmEmployeeMstr
    Inherits MyFrmStyle

#Region "Photo Images"
    ''' <summary>
    ''' Loads the chosen file as the employee photo. The file is read fully into a byte array and
    ''' decoded from a MemoryStream, so the file on disk is not held open once loading ends.
    ''' </summary>
    Private Sub cmdPicEmpBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicEmpBrowse.Click

        Try
            OpenFileEmpPic.Filter = image_filter
            If OpenFileEmpPic.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileEmpPic.FileName <> "" Then
                    Dim fi As New System.IO.FileInfo(OpenFileEmpPic.FileName)
                    ' fi.Length is in bytes, and the comparison is inclusive, so a file exactly at
                    ' max_image_size is accepted.
                    If fi.Length <= max_image_size Then
                        ' The previous image is kept aside and disposed only after the picture box
                        ' holds the new one, so the box never points at a disposed image. If
                        ' decoding throws, the old image stays shown and is not disposed.
                        Dim old_img As Image = PicEmployee.Image
                        PicEmployee.Image = Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(OpenFileEmpPic.FileName)))
                        If old_img IsNot Nothing Then old_img.Dispose()
                    Else
                        ' VB's / operator yields a Double, so the limit can print with decimals: a
                        ' limit of 150000 bytes would show as 146.484375 KB.
                        Code.MsgBox("Can not upload file more than " & (max_image_size / 1024) & " KB", , , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as an unreadable file or bytes that are not a valid image, is
            ' reported here, and the picture box keeps its previous image.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try


    End Sub
    Private Sub DoZOOM(zoom As Integer)

    End Sub
    ''' <summary>
    ''' Detaches the employee photo first and then disposes it, freeing its GDI+ resources without
    ''' leaving the box showing a disposed image.
    ''' </summary>
    Private Sub cmdPicEmpReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicEmpReset.Click
        Dim old_img As Image = PicEmployee.Image
        PicEmployee.Image = Nothing
        If old_img IsNot Nothing Then old_img.Dispose()

    End Sub
    ''' <summary>
    ''' Uses the same dialog, filter and size check as the employee photo and loads the result into
    ''' the qualification picture box.
    ''' </summary>
    Private Sub cmdPicQualBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicQualBrowse.Click
        Try
            OpenFileEmpPic.Filter = image_filter
            If OpenFileEmpPic.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileEmpPic.FileName <> "" Then
                    Dim fi As New System.IO.FileInfo(OpenFileEmpPic.FileName)
                    If fi.Length <= max_image_size Then
                        PicQual.Image = Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(OpenFileEmpPic.FileName)))
                    Else
                        Code.MsgBox("Can not upload file more than " & (max_image_size / 1024) & " KB", , , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the qualification picture without touching the change flag.
    ''' </summary>
    Private Sub cmdPicQualReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicQualReset.Click
        PicQual.Image = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same load-and-size-check steps as the employee photo, applied to the experience
    ''' picture box.
    ''' </summary>
    Private Sub cmdPicExpeBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicExpeBrowse.Click
        Try
            OpenFileEmpPic.Filter = image_filter
            If OpenFileEmpPic.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileEmpPic.FileName <> "" Then
                    Dim fi As New System.IO.FileInfo(OpenFileEmpPic.FileName)
                    If fi.Length <= max_image_size Then

                        PicExper.Image = Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(OpenFileEmpPic.FileName)))
                    Else
                        Code.MsgBox("Can not upload file more than " & (max_image_size / 1024) & " KB", , , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same load-and-size-check steps as the employee photo, applied to the document
    ''' picture box.
    ''' </summary>
    Private Sub cmdPicDocBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicDocBrowse.Click
        Try
            OpenFileEmpPic.Filter = image_filter
            If OpenFileEmpPic.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileEmpPic.FileName <> "" Then
                    Dim fi As New System.IO.FileInfo(OpenFileEmpPic.FileName)
                    If fi.Length <= max_image_size Then

                        PicDocument.Image = Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(OpenFileEmpPic.FileName)))
                    Else
                        Code.MsgBox("Can not upload file more than " & (max_image_size / 1024) & " KB", , , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the experience picture and sets the shared change flag.
    ''' </summary>
    Private Sub cmdPicExpeReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicExpeReset.Click
        PicExper.Image = Nothing
        change = True
    End Sub

    ''' <summary>
    ''' Clears the document picture and sets the shared change flag.
    ''' </summary>
    Private Sub cmdPicDocReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicDocReset.Click
        PicDocument.Image = Nothing
        change = True
    End Sub

#End Region

#Region "Other Button"

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub txtEmpNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_emp_code.Validated
    End Sub

    ''' <summary>
    ''' Copies the current dependant grid row into the edit fields, so that the next save through
    ''' Button1 rewrites that row.
    ''' </summary>
    Private Sub dgvDependent_DoubleClick(sender As Object, e As System.EventArgs) Handles dgvDependent.DoubleClick
        If IsNothing(dgvDependent.CurrentRow) Then Exit Sub
        ' Clear_Dependant blanks every field and the picture first, so nothing from the previously
        ' edited dependant survives into this one.
        Clear_Dependant()
        ' Storing the row's trn, which is above 0 for saved rows, switches Button1 from adding a
        ' row to updating this one.
        Selected_Dependant_trn = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("trn").Value
        ' Each name box rebuilds txtDFullName in its TextChanged handler as it is set. Because
        ' txtDFullName is assigned last, the stored FullName is the value that remains.
        txtDepdFName.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("Fname").Value
        txtDMName.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("MName").Value
        txtDLName.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("LName").Value
        txtDFullName.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("FullName").Value
        cmbRelation.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("Relation").Value
        ' The other-relation box is shown only for the relation "Other", but its text is loaded
        ' either way.
        If cmbRelation.Text = "Other" Then
            txtDOtherRel.Visible = True
        Else
            txtDOtherRel.Visible = False
        End If
        txtDOtherRel.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("OTRelation").Value
        dtpDDOF.Value = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("DOF").Value
        txtDAddrs.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("Address").Value
        txtDPh.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("PhNo").Value
        txtDMob.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("MobNo").Value

        txtDEmail.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("eMail").Value
        txtDRemarks.Text = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("Remarks").Value
        ' The img cell holds the stored picture bytes, or DBNull when the dependant was saved
        ' without a picture.
        Dim obj = dgvDependent.Rows(dgvDependent.CurrentRow.Index).Cells("img").Value
        PicDependent.Image = Nothing
        ' A DBNull cell is not Nothing, but its ToString is empty, so the length test filters it
        ' out. A Byte() cell's ToString is its type name, which is never empty.
        If Not IsNothing(obj) Then

            If obj.ToString.Length > 0 Then
                Dim file() As Byte
                file = CType(obj, Byte())
                If file.Length > 0 Then
                    ' The bytes are wrapped in a writable MemoryStream and decoded into a Bitmap.
                    ' The stream is left open because GDI+ needs the source stream for the whole
                    ' life of the Bitmap.
                    Dim fs As New MemoryStream(file, True)
                    fs.Write(file, 0, file.Length)
                    Dim st_img As New Bitmap(fs)
                    PicDependent.Image = st_img
                End If
                file = Nothing
            End If
        End If



    End Sub


    ''' <summary>
    ''' Copies the current language row into the language combo and the read, write and speak
    ''' checkboxes, and records its trn in Selected_Language_Trn.
    ''' </summary>
    Private Sub dgvLanguage_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvLanguage.DoubleClick
        If Not IsNothing(dgvLanguage.CurrentRow) Then
            Dim selected_row As DataGridViewRow = dgvLanguage.CurrentRow
            Clear_Language()
            Selected_Language_Trn = selected_row.Cells("trn").Value
            cmbLanguage.Text = mycon.IsNull(selected_row.Cells("Language").Value, "")
            chkR.Checked = mycon.IsNull(selected_row.Cells("ReadL").Value, "")
            chkW.Checked = mycon.IsNull(selected_row.Cells("WriteL").Value, "")
            chkS.Checked = mycon.IsNull(selected_row.Cells("SpeakL").Value, "")
        End If
    End Sub
#End Region

#Region "Depended"

#End Region

    ''' <summary>
    ''' Shows the other-relation text box only while the relation reads "Other". The
    ''' selection-change handler below applies the same rule.
    ''' </summary>
    Private Sub cmbRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelation.Click
        If cmbRelation.Text = "Other" Then
            txtDOtherRel.Visible = True
        Else
            txtDOtherRel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Repeats the click rule whenever the selected relation changes, so the box follows the combo
    ''' however it was changed.
    ''' </summary>
    Private Sub cmbRelation_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbRelation.SelectedValueChanged
        If cmbRelation.Text = "Other" Then
            txtDOtherRel.Visible = True
        Else
            txtDOtherRel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Every character code is above -1 or below 500, so the first test marks every key as handled
    ''' and no typed text reaches the combo. The second test then lets backspace (code 8) through.
    ''' </summary>
    Private Sub cmbType_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbType.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If


    End Sub
#Region "Allowance"

    ''' <summary>
    ''' Relabels the code field by entry type: "ALLOWANCE" shows "Allow. Code", and any other type
    ''' shows "Ded. Code".
    ''' </summary>
    Private Sub cmbType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbType.SelectedValueChanged
        If cmbType.Text = "ALLOWANCE" Then
            lblAllowDed.Text = "Allow. Code"
        Else
            lblAllowDed.Text = "Ded. Code"
        End If
    End Sub

    ''' <summary>
    ''' Copies the current allowance row into the allowance fields and records its trn in
    ''' Selectd_Allow_Trn.
    ''' </summary>
    Private Sub dgvAllowance_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvAllowance.DoubleClick
        If Not IsNothing(dgvAllowance.CurrentRow) Then
            Dim selected_row As DataGridViewRow = dgvAllowance.CurrentRow
            Clear_Allowance()
            Selectd_Allow_Trn = selected_row.Cells("trn").Value
            cmbType.Text = mycon.IsNull(selected_row.Cells("AllowType").Value, "")
            cmbFrequency.Text = mycon.IsNull(selected_row.Cells("Frequency").Value, "")
            cmbAllowActivate.Text = mycon.IsNull(selected_row.Cells("Active").Value, "")
            ' The picker's own current value is passed as the fallback, so a missing start or end
            ' date leaves the picker as it was.
            dtpADStart.Value = mycon.IsNull(selected_row.Cells("StartDate").Value, dtpADStart.Value)
            dtpADEnding.Value = mycon.IsNull(selected_row.Cells("EndDate").Value, dtpADEnding.Value)
            ' The stored code is selected by value, so the combo shows the name bound to that
            ' code.
            cmb_allow_ded.SelectedValue = mycon.IsNull(selected_row.Cells("Code").Value, "")
            txt_allo_descr.Text = mycon.IsNull(selected_row.Cells("descr").Value, "")
            txt_allo_amt.Text = mycon.IsNull(selected_row.Cells("amt").Value, 0)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Allows codes 45 to 57, which are '-', '.', '/' and the digits 0-9, plus backspace (8). For
    ''' example, '5' (53) passes and 'a' (97) is blocked.
    ''' </summary>
    Private Sub txtTotalDoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalDoc.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same load-and-size-check steps as the employee photo, applied to the dependant
    ''' picture that Button1 later saves into the img column.
    ''' </summary>
    Private Sub cmdPicDependBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicDependBrowse.Click
        Try
            OpenFileEmpPic.Filter = image_filter
            If OpenFileEmpPic.ShowDialog = Windows.Forms.DialogResult.OK Then
                If OpenFileEmpPic.FileName <> "" Then
                    Dim fi As New System.IO.FileInfo(OpenFileEmpPic.FileName)
                    If fi.Length <= max_image_size Then
                        PicDependent.Image = Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(OpenFileEmpPic.FileName)))
                    Else
                        Code.MsgBox("Can not upload file more than " & (max_image_size / 1024) & " KB", , , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the dependant picture and sets the change flag. A save after this stores DBNull in
    ''' img.
    ''' </summary>
    Private Sub cmdPicDependReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPicDependReset.Click
        PicDependent.Image = Nothing
        change = True
    End Sub


    ''' <summary>
    ''' Applies the same character filter as txtTotalDoc: codes 45 to 57 plus backspace.
    ''' </summary>
    Private Sub txtTotalYr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotalYr.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub


    ''' <summary>
    ''' Applies the same always-true test as cmbType, so only backspace gets through to the language
    ''' combo.
    ''' </summary>
    Private Sub cmbLanguage_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbLanguage.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the same always-true test as cmbType, so only backspace gets through to the relation
    ''' combo.
    ''' </summary>
    Private Sub cmbRelation_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbRelation.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If

    End Sub


    ''' <summary>
    ''' KeyDown fires before the space is inserted, so the full name is rebuilt from the text as it
    ''' stands. It is set only when both first and last names are non-empty, and cleared otherwise.
    ''' </summary>
    Private Sub txtEmpLNAme_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_last_name.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                If txt_first_name.Text <> "" And txt_last_name.Text <> "" Then
                    txt_full_name.Text = txt_first_name.Text & " " & txt_last_name.Text
                Else
                    txt_full_name.Text = ""
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The Focused check means the full name is rebuilt only while the user types in this box, so
    ''' text set from code does not overwrite txt_full_name. For example, "Ana" and "Lee" give "Ana
    ''' Lee", and emptying the last name clears the full name.
    ''' </summary>
    Private Sub txtEmpLNAme_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_last_name.TextChanged

        If txt_last_name.Focused Then
            If txt_first_name.Text <> "" And txt_last_name.Text <> "" Then
                txt_full_name.Text = txt_first_name.Text & " " & txt_last_name.Text
            Else
                txt_full_name.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dependant full name joins the first, middle and last names with single spaces, so an
    ''' empty middle name leaves two spaces: "Ana", "" and "Ruiz" give "Ana  Ruiz".
    ''' </summary>
    Private Sub txtDLName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDLName.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                If txtDepdFName.Text <> "" And txtDLName.Text <> "" Then
                    txtDFullName.Text = txtDepdFName.Text & " " & txtDMName.Text & " " & txtDLName.Text
                Else
                    txtDFullName.Text = ""
                End If
        End Select

    End Sub

    ''' <summary>
    ''' There is no Focused check here, so this also runs when the box is filled from code, for
    ''' example by the grid double-click or Clear_Dependant.
    ''' </summary>
    Private Sub txtDLName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDLName.TextChanged
        If txtDepdFName.Text <> "" And txtDLName.Text <> "" Then
            txtDFullName.Text = txtDepdFName.Text & " " & txtDMName.Text & " " & txtDLName.Text
        Else
            txtDFullName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Only the first name is required here. With an empty middle and last name, "Ana" gives "Ana"
    ''' followed by two spaces.
    ''' </summary>
    Private Sub txtDepdFName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDepdFName.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                If txtDepdFName.Text <> "" Then
                    txtDFullName.Text = txtDepdFName.Text & " " & txtDMName.Text & " " & txtDLName.Text
                Else
                    txtDFullName.Text = ""
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds on every first-name change. Emptying the first name clears the full name even when
    ''' the other name boxes still hold text.
    ''' </summary>
    Private Sub txtDepdFName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDepdFName.TextChanged
        If txtDepdFName.Text <> "" Then
            txtDFullName.Text = txtDepdFName.Text & " " & txtDMName.Text & " " & txtDLName.Text
        Else
            txtDFullName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Only the first name is required, so "Ana" with an empty last name gives "Ana " with a
    ''' trailing space.
    ''' </summary>
    Private Sub txtFirstName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_first_name.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                If txt_first_name.Text <> "" Then
                    txt_full_name.Text = txt_first_name.Text & " " & txt_last_name.Text
                Else
                    txt_full_name.Text = ""
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The Focused check keeps code-driven text changes from rewriting txt_full_name, the same rule
    ''' as the last-name handler.
    ''' </summary>
    Private Sub txtFirstName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_first_name.TextChanged
        If txt_first_name.Focused Then
            If txt_first_name.Text <> "" Then
                txt_full_name.Text = txt_first_name.Text & " " & txt_last_name.Text
            Else
                txt_full_name.Text = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' The viewer receives the same Image object as the picture box, not a copy. Using disposes the
    ''' zoom form once the modal ShowDialog returns.
    ''' </summary>
    Private Sub ZoomEmpPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomEmpPic.Click
        If PicEmployee.Image IsNot Nothing Then
            Using zoomfrm As New Pic_brows
                zoomfrm.PicBoxToZoom.Image = PicEmployee.Image
                zoomfrm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the dependant picture in the same modal viewer; nothing happens when no picture is
    ''' loaded.
    ''' </summary>
    Private Sub ZoomDependPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomDependPic.Click
        If PicDependent.Image IsNot Nothing Then
            Using zoomfrm As New Pic_brows
                zoomfrm.PicBoxToZoom.Image = PicDependent.Image
                zoomfrm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the qualification picture in the same modal viewer; nothing happens when no picture is
    ''' loaded.
    ''' </summary>
    Private Sub ZoomQualPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomQualPic.Click
        If PicQual.Image IsNot Nothing Then
            Using zoomfrm As New Pic_brows
                zoomfrm.PicBoxToZoom.Image = PicQual.Image
                zoomfrm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the experience picture in the same modal viewer; nothing happens when no picture is
    ''' loaded.
    ''' </summary>
    Private Sub ZoomExprPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomExprPic.Click
        If PicExper.Image IsNot Nothing Then
            Using zoomfrm As New Pic_brows
                zoomfrm.PicBoxToZoom.Image = PicExper.Image
                zoomfrm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the document picture in the same modal viewer; nothing happens when no picture is
    ''' loaded.
    ''' </summary>
    Private Sub ZoomDocPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomDocPic.Click
        If PicDocument.Image IsNot Nothing Then
            Using zoomfrm As New Pic_brows
                zoomfrm.PicBoxToZoom.Image = PicDocument.Image
                zoomfrm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Middle-name edits rebuild the dependant full name too, but only while a first name is
    ''' present.
    ''' </summary>
    Private Sub txtDMName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDMName.TextChanged
        If txtDepdFName.Text <> "" Then
            txtDFullName.Text = txtDepdFName.Text & " " & txtDMName.Text & " " & txtDLName.Text
        Else
            txtDFullName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Suppresses the apostrophe character and lets every other key through unchanged.
    ''' </summary>
    Private Sub txtQualCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAllowCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtNationality_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks apostrophes in the steps box; every other key passes through.
    ''' </summary>
    Private Sub txtSteps_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSteps.KeyPress
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtBankCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDept_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDevision_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDepdFName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDepdFName.Validated

    End Sub


#Region "Dependant"

    ''' <summary>
    ''' Rebinds the division combo to the divisions of the selected department.
    ''' </summary>
    Private Sub cmb_department_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_department.SelectedIndexChanged
        ' While the combo is still being bound, SelectedValue can be a whole DataRowView rather
        ' than a code. That case is skipped so only a real code reaches the filter.
        If (Not (TypeOf (cmb_department.SelectedValue) Is DataRowView)) Then
            ' A fresh BindingSource over dst_master's HR_Devision_Master table is built on each
            ' change. Selecting "D01" gives the filter Dept_Code='D01'. The code sits inside
            ' single quotes, so it must not contain an apostrophe.
            Dim dst_sel2 As New BindingSource(dst_master, "HR_Devision_Master")
            dst_sel2.Filter = "Dept_Code='" & cmb_department.SelectedValue & "'"
            cmb_division.DataSource = dst_sel2
            cmb_division.DisplayMember = "name"
            cmb_division.ValueMember = "code"
        End If
    End Sub

    ''' <summary>
    ''' Resets the dependant editor. Setting Selected_Dependant_trn to 0 makes the next Button1 save
    ''' append a new row, and the birth date picker returns to the current date and time.
    ''' </summary>
    Sub Clear_Dependant()
        Selected_Dependant_trn = 0
        txtDepdFName.Text = ""
        txtDMName.Text = ""
        txtDLName.Text = ""
        txtDFullName.Text = ""
        cmbRelation.Text = ""
        txtDOtherRel.Text = ""
        dtpDDOF.Value = Now
        txtDAddrs.Text = ""
        txtDPh.Text = ""
        txtDMob.Text = ""
        txtDEmail.Text = ""
        txtDRemarks.Text = ""
        PicDependent.Image = Nothing
    End Sub
    ''' <summary>
    ''' Starts a new dependant entry by blanking the editor and clearing the selected trn.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Clear_Dependant()
    End Sub

    ''' <summary>
    ''' Scans every dependant row for the largest trn and returns 0 when the table is empty. On an
    ''' exception it shows the message and falls off the end, so it returns Integer's default of 0.
    ''' </summary>
    Function Get_Max_Dependant_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each x As DataRow In dst_employee.Tables("HR_DEPENDENT_TRAN").Rows
                If mycon.IsNull(x("trn"), 0) > mx Then
                    mx = mycon.IsNull(x("trn"), 0)
                End If
            Next
            Return mx

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Saves the editor into HR_DEPENDENT_TRAN, either appending a row or updating the selected
    ''' one, then rebinds the grid and clears the editor.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim selected_row As DataRow
        Try
            If Not (Selected_Dependant_trn > 0) Then
                ' The new row is appended before the next trn is computed. For example, existing
                ' trn values 1, 2 and 5 give 6, so numbers freed by deletions are not reused.
                selected_row = dst_employee.Tables("HR_DEPENDENT_TRAN").Rows.Add()
                Selected_Dependant_trn = Get_Max_Dependant_Trn() + 1
            Else
                Dim row As DataRow()
                ' Finds the edited row by trn. If no row matches, selected_row stays Nothing, the
                ' first assignment below throws, and the Catch reports the error with nothing
                ' saved.
                row = dst_employee.Tables("HR_DEPENDENT_TRAN").Select("trn=" & Selected_Dependant_trn)
                If row.Length > 0 Then
                    selected_row = row(0)
                End If
            End If

            ' Emp_No is taken from the code box at save time, so the row belongs to whichever
            ' employee code is shown then.
            selected_row("Emp_No") = txt_emp_code.Text
            selected_row("FName") = txtDepdFName.Text
            selected_row("MName") = txtDMName.Text
            selected_row("LName") = txtDLName.Text
            selected_row("FullName") = txtDFullName.Text
            selected_row("Relation") = cmbRelation.Text
            selected_row("OTRelation") = txtDOtherRel.Text
            selected_row("DOF") = dtpDDOF.Value
            selected_row("Address") = txtDAddrs.Text
            selected_row("PhNo") = txtDPh.Text
            selected_row("MobNo") = txtDMob.Text
            selected_row("eMail") = txtDEmail.Text
            selected_row("Remarks") = txtDRemarks.Text
            selected_row("trn") = Selected_Dependant_trn
            ' The picture is saved in its RawFormat, keeping the encoding it was loaded with, so a
            ' JPEG stays a JPEG. With no picture, DBNull is stored, and the double-click later
            ' skips it.
            If Not IsNothing(PicDependent.Image) Then
                Dim m As New MemoryStream()
                PicDependent.Image.Save(m, PicDependent.Image.RawFormat)
                selected_row("img") = m.ToArray()
                m.Close()
                m.Dispose()
            Else
                selected_row("img") = DBNull.Value
            End If


            ' AcceptChanges marks every row in every table of dst_employee as unchanged, so added
            ' and edited rows no longer carry Added or Modified state.
            dst_employee.AcceptChanges()
            ' Reassigning DataSource and DataMember rebinds the grid so it shows the new or edited
            ' row.
            dgvDependent.DataSource = dst_employee
            dgvDependent.DataMember = "HR_DEPENDENT_TRAN"
            ' Clearing resets trn to 0, so the next save adds a fresh dependant unless another row
            ' is double-clicked first.
            Clear_Dependant()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected dependant. It acts only when trn is above 0, and it does nothing when
    ''' no row carries that trn.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            If Selected_Dependant_trn > 0 Then
                Dim selected_row As DataRow
                Dim row As DataRow()
                row = dst_employee.Tables("HR_DEPENDENT_TRAN").Select("trn=" & Selected_Dependant_trn)
                If row.Length > 0 Then
                    selected_row = row(0)
                    ' Rows.Remove drops the row from the table outright instead of marking it
                    ' Deleted. AcceptChanges then commits the state of the whole DataSet.
                    dst_employee.Tables("HR_DEPENDENT_TRAN").Rows.Remove(selected_row)
                    dst_employee.AcceptChanges()
                    dgvDependent.DataSource = dst_employee
                    dgvDependent.DataMember = "HR_DEPENDENT_TRAN"
                    Clear_Dependant()
                End If

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


#End Region

End Class
