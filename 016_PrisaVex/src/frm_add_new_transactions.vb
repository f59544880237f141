' Edits one document of service lines stored in dc_tran_master, identified by doc_ref and
' branch_code. On load it binds the document's existing lines to the grid and caches the service
' list. Typing in the grid's Name column opens a filter popup over that list, and the chosen
' service fills the current row. The customer lookup keeps the customer's DataRow in
' txt_cust_code.Tag, and other links read it from there. Saving checks the customer and the lines,
' writes every line in one transaction and then reloads. Printing adds company_master to the same
' DataSet and sends it to a Crystal report.
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_add_new_transactions
    ''' <summary>
    ''' Passed to Code.Auto_Generate as the document type when a new document reference has to be
    ''' created.
    ''' </summary>
    Property doc_type As String = "DCO"
    ''' <summary>
    ''' doc_ref and branch_code are set by the caller before the form loads, and Load_doc_details
    ''' uses them to fetch the existing lines. A Nothing value is sent to the query as an empty
    ''' string.
    ''' </summary>
    Property doc_ref As String
    Property branch_code As String
    ''' <summary>
    ''' Opens the customer form modally. If that form still has a code in txt_code when it closes,
    ''' the code is adopted and the customer's name and balance are refreshed.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        Dim new_cust As New Cust
        new_cust.Load_From_Another = True
        new_cust.Load_From_Another_Clear = True
        new_cust.ShowDialog()
        If new_cust.txt_code.Text <> "" Then
            txt_cust_code.Text = new_cust.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Holds the query result as table "transactions_card" and is the grid's data source. save()
    ''' checks it, and printing adds COMPANY_MASTER to it before handing it to the report.
    ''' </summary>
    Property doc_details As DataSet
    Sub Load_doc_details(doc_ref As String, branch_code As String)
        Dim cnn As SqlConnection = mycon.Get_Connection
        Try
            Dim quary As String
            ' All the joins are inner joins, so a line is returned only if its item, its creator
            ' and its customer have matching rows in SC_MAST, UserMast and cust_master.
            quary = "SELECT        dc_tran_master.cust_code, dc_tran_master.item_code, dc_tran_master.barcode, SC_MAST.NAME, dc_tran_master.unit_price, dc_tran_master.gov_fee, dc_tran_master.office_charge, 
                         dc_tran_master.disc_amt, dc_tran_master.net_amt, dc_tran_master.comment, dc_tran_master.tran_id, UserMast.User_Name AS by_user_name, dc_tran_master.created_by, 
                         dc_tran_master.datetimestamp, dc_tran_master.vat_amt, dc_tran_master.disc_perc, dc_tran_master.vat_perc, dc_tran_master.status, dc_tran_master.inv_ref, dc_tran_master.doc_ref, 
                         dc_tran_master.branch_code, dc_tran_master.doc_date, dc_tran_master.assign_to, cust_master.NAME AS cust_name, cust_master.MOBILE AS cust_mobile
FROM            dc_tran_master INNER JOIN
                         SC_MAST ON dc_tran_master.item_code = SC_MAST.code INNER JOIN
                         UserMast ON dc_tran_master.created_by = UserMast.User_Id INNER JOIN
                         cust_master ON dc_tran_master.cust_code = cust_master.CODE"
            quary &= "  where dc_tran_master.doc_ref=@doc_ref and dc_tran_master.branch_code=@branch_code"
            Dim sqldata As SqlDataAdapter
            Dim cmd As SqlCommand
            cmd = New SqlCommand(quary, cnn)
            cmd.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
            cmd.Parameters.AddWithValue("@branch_code", If(branch_code, ""))
            sqldata = New SqlDataAdapter(cmd)
            ' A new DataSet is created on every call, so a reload drops any COMPANY_MASTER table
            ' that printing added earlier.
            doc_details = New DataSet
            sqldata.Fill(doc_details, "transactions_card")
            DataGridView1.DataSource = doc_details
            DataGridView1.DataMember = ("transactions_card")
            cmd.Dispose()
            sqldata.Dispose()

            ' Make all columns invisible 
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next
            ' Make the service columns visible
            DataGridView1.Columns("NAME").Visible = True
            DataGridView1.Columns("unit_price").Visible = True
            DataGridView1.Columns("gov_fee").Visible = True
            DataGridView1.Columns("office_charge").Visible = True
            DataGridView1.Columns("disc_amt").Visible = True

            DataGridView1.Columns("net_amt").Visible = True
            DataGridView1.Columns("comment").Visible = True
            ' The header fields come from the first row only. Save_Document writes the same
            ' customer and date on every line, so all lines share those values.
            If doc_details.Tables(0).Rows.Count > 0 Then
                Dim cust_code As String = doc_details.Tables(0).Rows(0).Item("cust_code")
                txt_doc_ref.Text = doc_ref
                dt_date.Value = doc_details.Tables(0).Rows(0).Item("doc_date")
                Get_Customer_Info(cust_code, True)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        Finally
            If Not IsNothing(cnn) Then
                If (cnn.State = ConnectionState.Open) Then
                    SqlConnection.ClearAllPools()
                    cnn.Close()
                End If
                cnn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the balance and the Tag first, so a failed lookup leaves no stale customer row.
    ''' Returns True when the code is found and False when it is not. With refill False only the Tag
    ''' is set. Only SqlException is caught here, and after that the function returns its default,
    ''' False.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            txt_customer_balance.Text = 0
            txt_cust_code.Tag = Nothing
            Using cnn As SqlConnection = Code.GetConnection(60)
            ' The balance comes from the acc_master row whose acc_ref matches the customer's
            ' acc_ref.
            Dim qry As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;"
            Using cmd As New SqlCommand(qry, cnn)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Using da As New SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim rw As DataRow = ds.Tables(0).Rows(0)
                    ' The customer report link reads acc_ref from this stored row.
                    txt_cust_code.Tag = rw
                    If refill Then
                        txt_cust_code.Text = codee
                        txt_cust_name.Text = mycon.IsNull(rw.Item("name"), "")
                        txt_customer_balance.Text = mycon.IsNull(rw.Item("balance"), "")
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
            End Using
            End Using
            End Using
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' The customer whose code equals the CASH_CUS system parameter cannot be edited from here. For
    ''' any other customer the edit form opens modally, and the fields are refreshed after it
    ''' closes.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> get_system_parameter_value("CASH_CUS") Then
            Dim c As New Cust
            c.Load_From_Another = True
            c.txt_code.Text = txt_cust_code.Text
            c.Load_Customer_Data(txt_cust_code.Text)
            c.ShowDialog()
            Get_Customer_Info(txt_cust_code.Text, True)
        Else
            MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim myre As New frm_account_journal_summary_report
            myre.txt_code.Text = txt_cust_code.Text
            myre.txt_name.Text = txt_cust_name.Text
            ' If no customer row is stored, txt_acc_ref keeps its current text, and Load_report is
            ' called with that text.
            If Not (IsNothing(txt_cust_code.Tag)) Then
                myre.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If

            myre.Show()
            myre.Load_report(myre.txt_acc_ref.Text)
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        End Try

    End Sub
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim c As New frm_receipt_voucher
        ' The voucher form is shown first, and the customer code is filled in after that.
        c.Show()
        c.txt_customer.Text = txt_cust_code.Text
    End Sub

    ''' <summary>
    ''' Caches every service for the filter popup. The left outer join keeps services that have no
    ''' SO_sALES_DETAIL row, with a null barcode, price and fee. A service with several detail rows
    ''' appears once per row. The aliases price and gov_fee are the column names that CallFilter
    ''' reads.
    ''' </summary>
    Sub Load_Services()
        Dim cnn As SqlConnection = mycon.Get_Connection
        Try
            Dim quary As String
            quary = "SELECT SC_MAST.code,SO_sALES_DETAIL.barcode, SC_MAST.NAME, SO_sALES_DETAIL.CUR_PRICE as price, SO_sALES_DETAIL.buy_price as gov_fee, SO_sALES_DETAIL.tag_price FROM     SC_MAST LEFT OUTER JOIN  SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code ;"
            Dim sqldata As SqlDataAdapter
            Dim cmd As SqlCommand
            cmd = New SqlCommand(quary, cnn)
            sqldata = New SqlDataAdapter(cmd)
            dst_service_master = New DataSet
            sqldata.Fill(dst_service_master, "services")


            cmd.Dispose()
            sqldata.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        Finally
            If Not IsNothing(cnn) Then
                If (cnn.State = ConnectionState.Open) Then
                    SqlConnection.ClearAllPools()
                    cnn.Close()
                End If
                cnn.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stays False until both loads finish, so grid events raised while data is being bound do not
    ''' open the filter before dst_service_master exists.
    ''' </summary>
    Property IsLoaded As Boolean = False
    Property dst_service_master As DataSet
    Private WithEvents Filter As New frm_dc_filter
    ''' <summary>
    ''' Set only while a Name cell is being edited, so that cell's TextChanged events reach the
    ''' handler below.
    ''' </summary>
    Private WithEvents m_EditingControl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' The editing control captured on TextChanged. CallFilter seeds the popup from its text and
    ''' writes the result back into it.
    ''' </summary>
    Private ctl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' Places the popup over the current cell. The cell's grid-relative location is shifted by the
    ''' grid's Left and Top into form coordinates and then converted to screen coordinates. Example:
    ''' a cell at (10,20) in a grid at Left 5 and Top 100 gives (15,120) on the form before
    ''' PointToScreen.
    ''' </summary>
    Public Sub CallFilter()
        If IsLoaded = False Then Exit Sub
        Filter = New frm_dc_filter
        Filter.Width = DataGridView1.Width
        Filter.Grid.DataSource = dst_service_master.Tables("services").DefaultView
        Filter.Height = 300
        Filter.Selected_cell = DataGridView1(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex)
        Dim gridLocation As New Point
        gridLocation = DataGridView1.GetCellDisplayRectangle(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex, False).Location
        Dim Textboxlocation As New Point(gridLocation.X + DataGridView1.Left, gridLocation.Y + DataGridView1.Top)
        Dim ds As Point = Me.PointToScreen(Textboxlocation)
        Filter.SetBounds(ds.X, ds.Y, Filter.Width, Filter.Height)

        ' The search box starts with the typed text, and the caret goes to the end so typing
        ' continues naturally.
        Filter.TextBox1.Text = ctl.Text
        Filter.TextBox1.SelectionStart = Filter.TextBox1.Text.Length
        If Filter.ShowDialog() = DialogResult.OK Then
            ' If OK was pressed with a selected row, five values are copied into the current grid
            ' row by column name. With no selected row, the typed text is simply kept.
            If Not IsNothing(Filter.Grid.CurrentRow) Then
                DataGridView1.Item("item_code", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("code").Value
                DataGridView1.Item("barcode", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("barcode").Value
                DataGridView1.Item("name", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("name").Value
                DataGridView1.Item("unit_price", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("price").Value
                DataGridView1.Item("gov_fee", DataGridView1.CurrentCell.RowIndex).Value = Filter.Grid.CurrentRow.Cells("gov_fee").Value

                ctl.Text = Filter.Grid.CurrentRow.Cells("name").Value
            Else
                ctl.Text = Filter.TextBox1.Text
            End If

            ' ctl is cleared, then ENTER commits the cell edit. ESC cancels the edit when the
            ' popup is not confirmed.
            ctl = Nothing
            My.Computer.Keyboard.SendKeys("{ENTER}", True)

        Else
            My.Computer.Keyboard.SendKeys("{ESC}", True)

        End If
    End Sub
    ''' <summary>
    ''' Only the Name column's editor is captured, so typing in other columns never opens the
    ''' filter.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If IsLoaded = False Then Exit Sub
        Dim col As Integer = DataGridView1.CurrentCell.ColumnIndex

        If col = DataGridView1.Columns("Name").Index OrElse col = DataGridView1.Columns("Name").Index Then
            Me.m_EditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
        End If
    End Sub
    ''' <summary>
    ''' Releasing the control when it loses focus stops later text changes from reaching the
    ''' handler.
    ''' </summary>
    Private Sub m_EditingControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_EditingControl.LostFocus
        Me.m_EditingControl = Nothing
    End Sub
    Private Sub m_EditingControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_EditingControl.TextChanged
        If IsLoaded = False Then Exit Sub
        ctl = sender
        CallFilter()
    End Sub
    ''' <summary>
    ''' Order matters: the grid is bound first, then the service list is cached, and only then does
    ''' IsLoaded allow the filter to run.
    ''' </summary>
    Private Sub frm_add_new_transactions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_doc_details(doc_ref, branch_code)
        Load_Services()
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' Generating the reference and writing all lines share one transaction, so any failure rolls
    ''' back every row together with the new reference. Returns False when no connection is
    ''' available.
    ''' </summary>
    Function Save_Document() As Boolean
        Dim documentRef As String = txt_doc_ref.Text

        Using cnn As SqlConnection = Code.GetConnection(60)
            If cnn Is Nothing Then Return False

            Using txn As SqlTransaction = cnn.BeginTransaction("Save DCO Document")
                ' A new reference is generated only when the box is blank. A document that was
                ' already loaded keeps its reference.
                If String.IsNullOrWhiteSpace(documentRef) Then
                    Using cmdNew As SqlCommand = cnn.CreateCommand()
                        cmdNew.Transaction = txn
                        cmdNew.CommandTimeout = 0
                        documentRef = Code.Auto_Generate(cmdNew, doc_type)
                    End Using
                End If

                Using cmd As SqlCommand = cnn.CreateCommand()
                    cmd.Transaction = txn
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        ' Updates the line when its tran_id exists and inserts it otherwise.
                        ' UPDLOCK with HOLDLOCK keeps the checked key locked until commit, so no
                        ' other save can insert between the check and the write. The UPDATE branch
                        ' leaves doc_ref, branch_code, doc_date and created_by as they were first
                        ' inserted.
                        cmd.CommandText =
"IF EXISTS (SELECT 1 FROM dc_tran_master WITH (UPDLOCK, HOLDLOCK) WHERE tran_id=@tran_id)
BEGIN
  UPDATE dc_tran_master
  SET cust_code=@cust_code, item_code=@item_code, barcode=@barcode, unit_price=@unit_price,
      gov_fee=@gov_fee, office_charge=@office_charge, disc_amt=@disc_amt, disc_perc=@disc_perc,
      vat_amt=@vat_amt, vat_perc=@vat_perc, net_amt=@net_amt, comment=@comment
  WHERE tran_id=@tran_id;
END
ELSE
BEGIN
  INSERT INTO dc_tran_master
    (doc_ref, branch_code, doc_date, created_by, cust_code, item_code, barcode, unit_price,
     gov_fee, office_charge, disc_amt, disc_perc, vat_amt, vat_perc, net_amt, comment)
  VALUES
    (@doc_ref, @branch_code, @doc_date, @created_by, @cust_code, @item_code, @barcode, @unit_price,
     @gov_fee, @office_charge, @disc_amt, @disc_perc, @vat_amt, @vat_perc, @net_amt, @comment);
END;"

                        ' The parameters are declared once, and their values are replaced for each
                        ' grid row before it runs.
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50)
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20)
                        cmd.Parameters.Add("@doc_date", SqlDbType.DateTime)
                        cmd.Parameters.Add("@created_by", SqlDbType.Int)
                        cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50)
                        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50)
                        cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50)
                        cmd.Parameters.Add("@unit_price", SqlDbType.Decimal)
                        cmd.Parameters.Add("@gov_fee", SqlDbType.Decimal)
                        cmd.Parameters.Add("@office_charge", SqlDbType.Decimal)
                        cmd.Parameters.Add("@disc_amt", SqlDbType.Decimal)
                        cmd.Parameters.Add("@disc_perc", SqlDbType.Decimal)
                        cmd.Parameters.Add("@vat_amt", SqlDbType.Decimal)
                        cmd.Parameters.Add("@vat_perc", SqlDbType.Decimal)
                        cmd.Parameters.Add("@net_amt", SqlDbType.Decimal)
                        cmd.Parameters.Add("@comment", SqlDbType.NVarChar, 500)
                        cmd.Parameters.Add("@tran_id", SqlDbType.Int)

                        For Each row As DataGridViewRow In DataGridView1.Rows
                            ' The grid's empty new-row placeholder is not saved.
                            If row.IsNewRow Then Continue For

                            Dim barcode As String = Convert.ToString(mycon.IsNull(row.Cells("barcode").Value, "")).Trim()
                            ' Lines with no item_code are skipped and never saved. A service
                            ' from Load_Services with no sales detail row has a null barcode, so
                            ' it is saved with an empty barcode.
                            Dim itemCode As String = Convert.ToString(mycon.IsNull(row.Cells("item_code").Value, ""))
                            If itemCode.Trim().Length = 0 Then Continue For

                            cmd.Parameters("@doc_ref").Value = documentRef
                            cmd.Parameters("@branch_code").Value = mycon.IsNull(branch_code, Code.Branch_Code)
                            ' The date is sent as text formatted with GlobalDatedFromat into a
                            ' DateTime parameter.
                            cmd.Parameters("@doc_date").Value = Format(dt_date.Value, GlobalDatedFromat)
                            cmd.Parameters("@created_by").Value = CInt(Code.usr_id)
                            cmd.Parameters("@cust_code").Value = txt_cust_code.Text
                            cmd.Parameters("@item_code").Value = itemCode
                            cmd.Parameters("@barcode").Value = barcode
                            cmd.Parameters("@unit_price").Value = CDec(mycon.IsNull(row.Cells("unit_price").Value, 0))
                            cmd.Parameters("@gov_fee").Value = CDec(mycon.IsNull(row.Cells("gov_fee").Value, 0))
                            cmd.Parameters("@office_charge").Value = CDec(mycon.IsNull(row.Cells("office_charge").Value, 0))
                            cmd.Parameters("@disc_amt").Value = CDec(mycon.IsNull(row.Cells("disc_amt").Value, 0))
                            ' The discount percentage, VAT amount and VAT percentage are always
                            ' stored as 0. net_amt is taken from the grid as it is and is not
                            ' computed here.
                            cmd.Parameters("@disc_perc").Value = 0D
                            cmd.Parameters("@vat_amt").Value = 0D
                            cmd.Parameters("@vat_perc").Value = 0D
                            cmd.Parameters("@net_amt").Value = CDec(mycon.IsNull(row.Cells("net_amt").Value, 0))
                            cmd.Parameters("@comment").Value = Convert.ToString(mycon.IsNull(row.Cells("comment").Value, ""))
                            ' A line without a tran_id sends 0, which goes to the INSERT branch
                            ' unless a row with tran_id 0 exists.
                            cmd.Parameters("@tran_id").Value = CInt(mycon.IsNull(row.Cells("tran_id").Value, 0))
                            cmd.ExecuteNonQuery()
                        Next

                        ' The reference is shown only after the commit, so a failed save of a new
                        ' document leaves the box blank.
                        txn.Commit()
                        txt_doc_ref.Text = documentRef
                        Return True
                    Catch ex As Exception
                        ' Rollback is wrapped in its own Try because it can itself throw if the
                        ' transaction is no longer usable. The original error is still shown.
                        Try
                            txn.Rollback()
                        Catch
                        End Try
                        MsgBox("Save_Document failed: " & ex.Message, , , MsgBoxStyle.Critical)
                        Return False
                    End Try
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns True only when cust_master has a row with exactly this code. Any error is shown to
    ''' the user and counts as False.
    ''' </summary>
    Function Valid_Customer(cust_code As String) As Boolean
        Try
            Using cnn As SqlConnection = Code.GetConnection(60)
                If cnn Is Nothing Then Return False
                Using cmd As SqlCommand = cnn.CreateCommand()
                    cmd.CommandTimeout = 0
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "SELECT TOP 1 1 FROM cust_master WHERE code = @code;"
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = cust_code
                    Dim exists As Object = cmd.ExecuteScalar()
                    Return exists IsNot Nothing AndAlso Not exists Is DBNull.Value
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Valid_Customer failed: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order: loaded data, at least one line, a valid customer, then the
    ''' transactional save. When doc_details is Nothing, or when Save_Document fails, the function
    ''' ends without an explicit Return and yields False.
    ''' </summary>
    Function save() As Boolean
        Try
            If IsNothing(doc_details) = False Then
                ' ToTable with a single string argument only names the new table, so this counts
                ' every row in the view. Grid rows the user adds go into this bound table too.
                If doc_details.Tables(0).DefaultView.ToTable("item_code").Rows.Count > 0 Then
                    If Valid_Customer(txt_cust_code.Text) Then
                        If Save_Document() Then
                            ' Reloading with the saved reference picks up the tran_ids of new
                            ' lines, so the next save updates them instead of inserting them
                            ' again.
                            Load_doc_details(txt_doc_ref.Text, mycon.IsNull(branch_code, Code.Branch_Code))
                            Return True
                        End If

                    Else
                        MsgBox("Please,select customer!!! ", "", MsgBoxStyle.Critical, MsgBoxStyle.Critical)
                        Return False
                    End If
                Else
                    'msgbox no services to save
                    MsgBox("there is no service to save it,please, choose services!!! ", "", MsgBoxStyle.Critical, MsgBoxStyle.Critical)

                    Return False
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)

        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        If save() Then
            MsgBox("Data Saved", , , MsgBoxStyle.Exclamation)
        End If


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Reuses the double-click customer picker.
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the customer list. Get_Customer_Info then runs even if the user cancelled, refreshing
    ''' the fields from whatever code is in the box.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim fo As New Cus_List_Help
        fo.Backoffice_mode = True
        fo.BringToFront()
        If fo.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(fo.Selected_Customer.Cells("code").Value, "")

            txt_cust_name.Text = mycon.IsNull(fo.Selected_Customer.Cells("name").Value, "")
            ' This formatted balance is replaced right away: Get_Customer_Info resets the balance
            ' to 0 and, when the customer is found, sets it to the unformatted balance.
            txt_customer_balance.Text = Code.Currency(CDec(mycon.IsNull(fo.Selected_Customer.Cells("balance").Value, 0)), False)
        End If

        Get_Customer_Info(txt_cust_code.Text, True)

    End Sub


    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged

    End Sub

    ''' <summary>
    ''' Printing needs a document reference, which means the document has been saved or loaded.
    ''' Company data is fetched only when the current DataSet lacks it.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Try
            If txt_doc_ref.Text <> "" Then
                If Not doc_details.Tables.Contains("COMPANY_MASTER") Then
                    Dim cnn As SqlConnection = Code.GetConnection(60)
                    Dim cmd As New SqlCommand("Select * from company_master", cnn)
                    cmd.CommandType = CommandType.Text
                    Dim da As New SqlDataAdapter(cmd)
                    da.Fill(doc_details, "COMPANY_MASTER")
                    cnn.Close() : cnn.Dispose() : cmd.Dispose() : da.Dispose()
                End If


                Dim myrpt As New frmReports_Viewer
                Dim rpt As New ReportDocument
                Dim rp As String
                ' A language id other than 1 uses the _ar report file. Both branches fall back to
                ' the compiled rpt_dc_tran_card_en report when their file is missing.
                If default_language_master_id <> 1 Then
                    rp = mycon.con.Report_Path & "\" & "rpt_dc_tran_card_ar.rpt"
                    If Not IO.File.Exists(rp) Then
                        rpt = New rpt_dc_tran_card_en
                    Else

                        rpt.Load(rp, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    rp = mycon.con.Report_Path & "\" & "rpt_dc_tran_card_en.rpt"
                    If Not IO.File.Exists(rp) Then
                        rpt = New rpt_dc_tran_card_en
                    Else

                        rpt.Load(rp, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If

                End If
                ' The report gets the whole DataSet, with both transactions_card and
                ' COMPANY_MASTER, plus the currency parameter curr.
                rpt.SetDataSource(doc_details)

                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                myrpt.CrystalReportViewer1.ReportSource = rpt
                myrpt.Show()
            Else
                MsgBox("no data to print!", "", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)

        End Try

    End Sub

End Class
