' Start form that shows an optional welcome image and loads the terms and conditions from the
' database once, on load. Each button sets the shared Selected_language and then opens the
' agreement dialog with the RTF text for that language.
Imports System.IO
Public Class frm_crm_main
    Dim dst_conditions As New DataSet
    Dim welcomepath As String = Application.StartupPath & "\welcome.jpg"
    Private Sub frm_main_Load(sender As Object, e As EventArgs) Handles Me.Load
        If File.Exists(welcomepath) Then
            ' Image.FromFile keeps the file open for as long as the image is in use.
            Me.PictureBox1.Image = Image.FromFile(welcomepath)
        End If

        Dim cm As New SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter
        cm.CommandText = "select * from sys_terms_condition_master ;"
        cm.Connection = GetConnection(60)
        da.SelectCommand = cm
        ' The terms go into a single table named cond, and both buttons read only its first row.
        da.Fill(dst_conditions, "cond")
        cm.Dispose()
        da.Dispose()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Selected_language = LanriDex.LanriDex.Language.English
        Dim frm As New frm_en_agrement
        ' With no rows, the agreement form opens with its text box left as designed.
        If dst_conditions.Tables(0).Rows.Count > 0 Then
            frm.RichTextBox1.Rtf = mycon.IsNull(dst_conditions.Tables(0).Rows(0).Item("condition_en_details"), "")
        End If

        frm.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is released here.
        frm.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Selected_language = LanriDex.LanriDex.Language.Arabic
        Dim frm As New frm_en_agrement
        If dst_conditions.Tables(0).Rows.Count > 0 Then
            frm.RichTextBox1.Rtf = mycon.IsNull(dst_conditions.Tables(0).Rows(0).Item("condition_ar_details"), "")
        End If

        frm.ShowDialog()
        frm.Dispose()
    End Sub
End Class
