''' <summary>
''' Goods received note (doc type GRN): a supplier, a store and the received lines in the item grid
''' (usr_sales), saved and posted through cls_grn. The POS opens it for a GRN at the till; the
''' assembly build fills one for the built product and saves it through Button10_Click.
''' </summary>
Public Class goods_rec_note

    ''' <summary>
    ''' The document type filters the header query, the find dialog, the Post dialog and
    ''' Code.Auto_Generate, so a caller changing it must do so before Load runs.
    ''' </summary>
    Public Property doc_type As String = "GRN"
    ''' <summary>
    ''' Taken from the header's from_doc_ref on load, cleared for a new note, and passed to
    ''' cls_grn.Save.
    ''' </summary>
    Public Posted_From_Doc_Ref As String
    ''' <summary>
    ''' When a caller sets this before the form loads, Load skips the blank note, and Button10_Click
    ''' reads the status and doc_ref from its first row.
    ''' </summary>
    Public dst_doc As DataSet

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Close()
    End Sub

    Private Sub goods_rec_note_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The currency list is bound first so that later SelectedValue assignments, here and in
        ' load_document, find their row.
        Load_Currency()
        If dst_doc Is Nothing Then
            txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
            load_document("")
        End If
        usr_sales1.Init_Information()
    End Sub

    Public Sub Load_Currency()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select * from curr_master;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    cmb_currency.DataSource = dt
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"
                End Using
            End Using
            cmb_currency.SelectedValue = Code.Default_Currency_Code
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged
        Dim r As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
        ' curr_master is read with select *, so the rate column is checked before use. A NULL rate
        ' shows as 1.
        If r IsNot Nothing AndAlso r.Row.Table.Columns.Contains("rate") Then txt_rate.Text = mycon.IsNull(r("rate"), 1)
    End Sub

    ''' <summary>
    ''' Loads a note's header into dst_doc (table 0, empty for a new note) and its lines into the
    ''' item grid. A posted or deleted note can no longer be saved.
    ''' </summary>
    Public Sub load_document(ByVal doc As String, Optional ByVal UpdateGrid As Boolean = True)
        Try
            dst_doc = New DataSet
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' An empty doc matches no header, so a new note gets table 0 with its columns but
                ' no rows.
                Using cmd As New SqlClient.SqlCommand("select * from pO_grn_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;", con)
                    cmd.Parameters.AddWithValue("@doc_ref", doc)
                    cmd.Parameters.AddWithValue("@doc_type", doc_type)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dst_doc, "pO_grn_HEADER")
                    End Using
                End Using
            End Using
            ' Enabled is reset before the row check, so a new note can always be saved. Only a
            ' loaded header can disable it.
            Button10.Enabled = True
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_supp_code.Text = mycon.IsNull(.Item("supp_code"), "")
                    txt_supp_name.Text = mycon.IsNull(.Item("supp_name"), "")
                    txt_other_ref.Text = mycon.IsNull(.Item("supp_ref"), "")
                    txt_supp_invoice_no.Text = mycon.IsNull(.Item("supp_invoice_no"), "")
                    txt_rmarks.Text = mycon.IsNull(.Item("ANAL1"), "")
                    cmb_currency.SelectedValue = mycon.IsNull(.Item("curr"), Code.Default_Currency_Code)
                    txt_rate.Text = mycon.IsNull(.Item("rate"), 1)
                    Posted_From_Doc_Ref = mycon.IsNull(.Item("from_doc_ref"), "")
                    ' Status "P" or "D" disables saving. A NULL status becomes "", which keeps it
                    ' enabled.
                    Button10.Enabled = Not {"P", "D"}.Contains(CStr(mycon.IsNull(.Item("status"), "")))
                End With
            Else
                txt_doc_ref.Text = ""
            End If
            ' The item grid is reloaded for the same number and type; UpdateGrid is passed through
            ' unchanged.
            usr_sales1.Clear(doc, doc_type, UpdateGrid)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' These fields are cleared by hand because load_document("") finds no header and leaves
        ' them as they are.
        For Each t As TextBox In {txt_doc_ref, txt_supp_code, txt_supp_name, txt_other_ref, txt_supp_invoice_no, txt_rmarks}
            t.Clear()
        Next
        Posted_From_Doc_Ref = ""
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        load_document("")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim f As New frm_find_document
        f.doc_type = doc_type
        ' The find dialog's selected row gives the number through its "Doc Ref" column.
        If f.ShowDialog = DialogResult.OK Then load_document(f.DataGridView1.SelectedRows.Item(0).Cells("Doc Ref").Value)
    End Sub

    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Using help_ As New Supp_List_Help
            help_.Backoffice_mode = True
            ' OK alone is not enough; a supplier row must also have been picked.
            If help_.ShowDialog() = DialogResult.OK AndAlso help_.Selected_Supplier IsNot Nothing Then
                txt_supp_code.Text = mycon.IsNull(help_.Selected_Supplier.Cells("code").Value, "")
                txt_supp_name.Text = mycon.IsNull(help_.Selected_Supplier.Cells("name").Value, "")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Saves the note. A note prepared by another document (header row already holding its
    ''' number and status) is saved with that status; otherwise the Post dialog asks.
    ''' </summary>
    Public Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If txt_supp_code.Text = "" Then
            MsgBox("Please choose the supplier", "GRN", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Committing the cell being edited puts its value into the items table before the rows are
        ' counted and saved.
        usr_sales1.DataGridView1.EndEdit()
        If usr_sales1.dst_doc.Tables("items").Rows.Count = 0 Then
            MsgBox("There are no items to receive", "GRN", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim header As DataRow = If(dst_doc IsNot Nothing AndAlso dst_doc.Tables(0).Rows.Count > 0, dst_doc.Tables(0).Rows(0), Nothing)
        Dim status As String = If(header Is Nothing, "", CStr(mycon.IsNull(header("status"), "")))
        ' Example: a prepared header with status "P" and an empty txt_doc_ref skips the dialog and
        ' saves as "P". A note opened through load_document shows its number, so Post asks again.
        ' A new note has no header, so its status is "" and Post asks.
        If status = "" OrElse txt_doc_ref.Text <> "" Then
            Dim p As New Post(doc_type)
            If p.ShowDialog() <> DialogResult.OK Then Exit Sub
            status = p.status
        End If
        ' The number comes from the text box, then from the prepared header, and only then from a
        ' new auto number.
        Dim doc_ref As String = txt_doc_ref.Text
        If doc_ref = "" AndAlso header IsNot Nothing Then doc_ref = mycon.IsNull(header("doc_ref"), "")
        If doc_ref = "" Then doc_ref = Code.Auto_Generate(doc_type)

        Dim store As DataRowView = TryCast(usr_sales1.cmb_store.ComboBox.SelectedItem, DataRowView)
        ' With no store selected, the default location is used. The account is "" when the store
        ' list has no acc_ref column.
        Dim store_code As String = mycon.IsNull(usr_sales1.cmb_store.ComboBox.SelectedValue, Code.Default_Location_Code)
        Dim store_acc_ref As String = If(store Is Nothing OrElse Not store.Row.Table.Columns.Contains("acc_ref"), "", mycon.IsNull(store("acc_ref"), ""))

        Dim grn As New cls_grn
        ' The totals are read with Val, so a box holding non-numeric text passes 0.
        If grn.Save(GetConnection(60), doc_ref, status, txt_doc_date.Text, txt_supp_code.Text, txt_supp_name.Text,
                    store_code, txt_other_ref.Text, Val(usr_sales1.txt_net_amt.Text), Val(usr_sales1.txt_amt.Text),
                    Val(usr_sales1.txt_disc_amt.Text), Val(usr_sales1.txt_disc_perc.Text), txt_rmarks.Text,
                    Val(usr_sales1.txt_vat.Text), store_acc_ref, usr_sales1.dst_doc, Posted_From_Doc_Ref,
                    Val(mycon.IsNull(txt_rate.Text, 1)), txt_supp_invoice_no.Text,
                    mycon.IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code)) Then
            txt_doc_ref.Text = doc_ref
            ' The number is always written back. The reload runs only when the form is on screen,
            ' not when another screen drives this save on a hidden form.
            If Visible Then load_document(doc_ref)
        End If
    End Sub

End Class
