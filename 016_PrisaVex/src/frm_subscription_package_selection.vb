' Filters a table of subscription packages or items and lets the user pick rows from it into a
' second grid for printing, with sticker width and height kept in application settings for each
' report type. ReportType and SelectedDataTable must be set before the form is shown. On Shown,
' the size boxes are filled, four combo boxes are loaded with distinct values plus an "Any" entry,
' and Filter runs. Each later change to the search box or a combo runs Filter again, which
' rebuilds a RowFilter on the table's default view. Button3 adds selected rows to Printable_Rows,
' Button4 removes them, and Button1 closes the form with an OK result.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports SolviLor
Imports SolviLor.Code

Public Class frm_subscription_package_selection
    Public Enum _Report_Type
        Packing
        Items
        Items_Ver2
        FullDetailsSticker
    End Enum
    Property ReportType() As _Report_Type
    Property SelectedDataTable As DataTable
    Private Sub frm_packing_print_preview_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Only Items and Packing have stored sizes, so for other report types the size boxes keep
        ' whatever they held.
        Select Case ReportType
            Case _Report_Type.Items
                txt_width.Text = My.Settings.barcode_sticker_size.Width
                txt_height.Text = My.Settings.barcode_sticker_size.Height

            Case _Report_Type.Packing
                txt_width.Text = My.Settings.packing_sticker_size.Width
                txt_height.Text = My.Settings.packing_sticker_size.Height
        End Select
        Try
            ' Each combo source is built from a copy, so the added "Any" rows never reach
            ' SelectedDataTable. ToTable(True, column) keeps one row per distinct value.
            Dim dt As DataTable = SelectedDataTable.Copy()
            dt = dt.DefaultView.ToTable(True, "delivery_time")
            dt.Rows.Add("Any")
            cmb_time.DataSource = dt
            cmb_time.DisplayMember = "delivery_time"
            cmb_time.ValueMember = "delivery_time"
            ' "Any" is the choice that adds no condition in Filter. Setting it can raise the combo
            ' change events, so Filter may run while other combos are still unbound; the call at
            ' the end applies the complete filter.
            cmb_time.SelectedValue = "Any"

            dt = SelectedDataTable.Copy()
            dt = dt.DefaultView.ToTable(True, "city")
            dt.Rows.Add("Any")
            cmb_city.DataSource = dt
            cmb_city.DisplayMember = "city"
            cmb_city.ValueMember = "city"
            cmb_city.SelectedValue = "Any"


            dt = SelectedDataTable.Copy()
            dt = dt.DefaultView.ToTable(True, "package_comment")
            dt.Rows.Add("Any")
            cmb_comment.DataSource = dt
            cmb_comment.DisplayMember = "package_comment"
            cmb_comment.ValueMember = "package_comment"
            cmb_comment.SelectedValue = "Any"

            dt = SelectedDataTable.Copy()
            dt = dt.DefaultView.ToTable(True, "package_name")
            dt.Rows.Add("Any")
            cmb_package_name.DataSource = dt
            cmb_package_name.DisplayMember = "package_name"
            cmb_package_name.ValueMember = "package_name"
            cmb_package_name.SelectedValue = "Any"

            Filter()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Select Case ReportType
            Case _Report_Type.Items
                ' Only Items and Packing write a size, but settings are saved for every report
                ' type.
                My.Settings.barcode_sticker_size = New Size(IsNull(txt_width.Text, 0), IsNull(txt_height.Text, 0))
            Case _Report_Type.Packing
                My.Settings.packing_sticker_size = New Size(IsNull(txt_width.Text, 0), IsNull(txt_height.Text, 0))
        End Select
        My.Settings.Save()
    End Sub
    Sub Filter()
        Try
            ' The grid binds to the table's own DefaultView, so the RowFilter below changes that
            ' shared view rather than a separate copy.
            DataGridView1.DataSource = SelectedDataTable.DefaultView
            ' Quotes are doubled for the filter expression, so a keyword of O'Neil becomes
            ' 'O''Neil' inside the LIKE patterns.
            Dim keyword$ = txt_find_by.Text.Replace("'", "''")
            Dim filter_str$
            Select Case ReportType
                ' These report types search five customer and address columns, and each combo
                ' other than "Any" adds an AND equality condition.
                Case _Report_Type.Packing, _Report_Type.Items_Ver2
                    filter_str$ = "( MOBILE  like '%" & keyword & "%'  or google_map_address  like '%" & keyword & "%'   or CUST_NAME  like '%" & keyword & "%'   or city  like '%" & keyword & "%'   or Full_Address  like '%" & keyword & "%'  ) "
                    If cmb_city.Text <> "Any" Then
                        filter_str &= " and city='" & cmb_city.Text.Replace("'", "''") & "' "
                    End If
                    If cmb_time.Text <> "Any" Then
                        filter_str &= " and delivery_time='" & cmb_time.Text.Replace("'", "''") & "' "
                    End If
                    If cmb_comment.Text <> "Any" Then
                        filter_str &= " and package_comment='" & cmb_comment.Text.Replace("'", "''") & "' "
                    End If

                    If cmb_package_name.Text <> "Any" Then
                        filter_str &= " and package_name='" & cmb_package_name.Text.Replace("'", "''") & "' "
                    End If
                ' Items searches item columns only. The combo choices are ignored here.
                Case _Report_Type.Items
                    filter_str$ = "( item_name  like '%" & keyword & "%'  or comment  like '%" & keyword & "%'   or category  like '%" & keyword & "%'   or descr  like '%" & keyword & "%'  ) "

            End Select

            ' DataSource is late-bound to the DataView's RowFilter. For FullDetailsSticker no case
            ' matches, so filter_str$ stays Nothing and the view is left unfiltered.
            DataGridView1.DataSource.RowFilter = filter_str$


            ' The count is read after filtering, so it shows only the rows that match.
            lbl_record_count.Text = DataGridView1.Rows.Count & " Records"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub txt_find_by_TextChanged(sender As Object, e As EventArgs) Handles txt_find_by.TextChanged
        Filter()
    End Sub

    Private Sub cmb_city_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_city.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_time_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_time.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_city_TextChanged(sender As Object, e As EventArgs) Handles cmb_city.TextChanged
        Filter()
    End Sub

    Private Sub cmb_time_TextChanged(sender As Object, e As EventArgs) Handles cmb_time.TextChanged
        Filter()
    End Sub

    Private Sub cmb_package_name_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_package_name.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_comment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_comment.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_package_name_TextChanged(sender As Object, e As EventArgs) Handles cmb_package_name.TextChanged
        Filter()
    End Sub

    Private Sub cmb_comment_TextChanged(sender As Object, e As EventArgs) Handles cmb_comment.TextChanged
        Filter()
    End Sub

    ''' <summary>
    ''' Holds the rows picked for printing. It starts without columns and gets its schema the first
    ''' time Button3 runs.
    ''' </summary>
    Property Printable_Rows As New DataTable
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' On the first add, the schema is taken from a copy of SelectedDataTable and its rows are
        ' cleared. Later adds append to the existing table.
        If dg_selected.DataSource Is Nothing Then
            Printable_Rows = SelectedDataTable.Copy

            Printable_Rows.Rows.Clear()
        End If
        For Each rw As DataGridViewRow In DataGridView1.SelectedRows
            ' A row whose ID is already in Printable_Rows is skipped, so selecting it again adds
            ' no duplicate.
            Dim new_rows = Printable_Rows.Select("ID='" & rw.Cells("id").Value & "'")
            If new_rows.Length = 0 Then
                ' ToTable keeps the view's filtered and sorted order, so the grid row index points
                ' to the same data row. The table is rebuilt once for each selected row.
                Printable_Rows.ImportRow(CType(DataGridView1.DataSource, DataView).ToTable.Rows(rw.Index))
            End If

        Next
        ' AcceptChanges marks the imported rows unchanged before they are bound to dg_selected.
        Printable_Rows.AcceptChanges()
        dg_selected.DataSource = Printable_Rows

        lbl_printable.Text = dg_selected.Rows.Count

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        For Each rw As DataGridViewRow In dg_selected.SelectedRows
            ' Removing a row from a grid bound to a DataTable deletes the underlying row, and
            ' AcceptChanges then drops it from Printable_Rows.
            dg_selected.Rows.Remove(rw)
        Next
        Printable_Rows.AcceptChanges()
        DataGridView1.Refresh()
        lbl_printable.Text = dg_selected.Rows.Count
    End Sub

    Private Sub frm_subscription_package_selection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Async Function Button1_ClickAsync(sender As Object, e As EventArgs) As Task Handles Button1.Click
        ' Setting DialogResult closes a form shown with ShowDialog and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Function


End Class
