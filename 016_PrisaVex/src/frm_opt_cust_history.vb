''' <summary>
''' Lets the user pick a customer, lists that customer's job records from g_projects in a grid, and
''' shows the selected job's left and right lens values in two panels. Choosing a customer sets
''' txt_cust_code, whose TextChanged event runs Load_Projects; rebinding the grid then raises
''' SelectionChanged, which fills or clears the panels. From the selected row the user can print a
''' job order report, open the job in frm_job, or pick a different lens item for either side. All
''' queries go through the Connect property, which keeps one cached connection for the form.
''' </summary>
Public Class frm_opt_cust_history
    ''' <summary>
    ''' Opens the customer lookup modally in backoffice mode and copies the chosen code and name
    ''' back; on Cancel both boxes keep their old text.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim Cust_List_Help_F As New Cus_List_Help
        Cust_List_Help_F.Backoffice_mode = True
        Cust_List_Help_F.BringToFront()

        If Cust_List_Help_F.ShowDialog() = DialogResult.OK Then

            ' Setting the code raises txt_cust_code.TextChanged, so the job grid reloads here,
            ' before the name box is filled.
            txt_cust_code.Text = mycon.IsNull(Cust_List_Help_F.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(Cust_List_Help_F.Selected_Customer.Cells("name").Value, "")
        Else

        End If
    End Sub

    Private cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Reuses the cached connection only while its State is Open; otherwise it replaces it with a
    ''' new one from GetConnection(60), in both branches. The setter stores any value without
    ''' checking it.
    ''' </summary>
    Public Property Connect() As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
                If cn_.State <> ConnectionState.Open Then ' Check N If Com Open
                    cn_ = Code.GetConnection(60) ' ReOpen It
                End If
            Else
                If cn_.State <> ConnectionState.Open Then ' Check N If Com Open
                    cn_ = Code.GetConnection(60) ' ReOpen It
                End If
            End If
            ' Runs on every read of Connect, including when the cached connection is reused, so it
            ' empties the connection pools for the whole process each time.
            SqlClient.SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Fetches every job for the code in txt_cust_code into the DataSet table "jobs" and binds the
    ''' grid to it. All columns stay in the row cells for SelectionChanged and btn_save_Click, but
    ''' only doc_ref and doc_date are shown.
    ''' </summary>
    Public Sub Load_Projects()
        Try
            Dim strSQL As String
            ' Each sub-select looks up a lens item's name in sc_mast and yields NULL when no code
            ' matches; if one code matches more than one row, SQL Server raises an error, which
            ' the Catch below reports.
            strSQL = "select doc_ref, branch_code, doc_date,  color, perc, spher_l, spher_r, cyl_l, cyl_r, axis_l, axis_r, add_l, add_r, dia_l, dia_r, far_pd_l, far_pd_r, near_pd_l, near_pd_r, prism_in_l, prism_in_r, prism_up_l, prism_up_r, decnt_l, decnt_r,(select name from sc_mast where code=lens_type_r_item_code) as right_item_name,
(select name from sc_mast where code=lens_type_l_item_code) as left_item_name, lens_type_r_item_code,lens_type_l_item_code from g_projects where cust_code=@cust_code"

            Dim Cmd As New SqlClient.SqlCommand(strSQL, Connect)
            ' Passing the code as a parameter keeps the text out of the SQL string; an empty box
            ' just returns the rows whose cust_code equals the empty string.
            Cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            Dim Ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter(Cmd)
            Da.Fill(Ds, "jobs")
            DataGridView1.DataSource = Ds
            DataGridView1.DataMember = "jobs"
            For Each p As DataGridViewColumn In DataGridView1.Columns
                p.Visible = False
            Next
            DataGridView1.Columns("doc_ref").Visible = True
            DataGridView1.Columns("doc_date").Visible = True

        Catch EX As Exception
            ' Fill runs before the grid is rebound, so when the query fails the grid keeps
            ' whatever it showed before.
            MsgBox(EX.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fires on every change to the text, including each keystroke, so the query runs once per
    ''' character typed.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        Load_Projects()
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub


    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Button3_Click(sender, New System.EventArgs())
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Runs whenever the grid's current row changes, including after Load_Projects rebinds it, so
    ''' the panels always reflect the row in focus.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' CurrentRow is Nothing when the customer has no jobs, and the panels are then cleared.
        If Not IsNothing(DataGridView1.CurrentRow) Then


            Dim row As DataGridViewRow = DataGridView1.CurrentRow
            left_add.Text = mycon.IsNull(row.Cells("add_l").Value, "")
            left_axis.Text = mycon.IsNull(row.Cells("axis_l").Value, "")
            left_cyl.Text = mycon.IsNull(row.Cells("cyl_l").Value, "")
            left_dia.Text = mycon.IsNull(row.Cells("dia_l").Value, "")
            left_far_pd.Text = mycon.IsNull(row.Cells("far_pd_l").Value, "")
            left_near_pd.Text = mycon.IsNull(row.Cells("near_pd_l").Value, "")
            left_sphere.Text = mycon.IsNull(row.Cells("spher_l").Value, "")
            txt_item_l_name.Text = mycon.IsNull(row.Cells("left_item_name").Value, "")
            txt_item_left.Text = mycon.IsNull(row.Cells("lens_type_l_item_code").Value, "")

            right_add.Text = mycon.IsNull(row.Cells("add_r").Value, "")
            right_axis.Text = mycon.IsNull(row.Cells("axis_r").Value, "")
            right_cyl.Text = mycon.IsNull(row.Cells("cyl_r").Value, "")
            right_dia.Text = mycon.IsNull(row.Cells("dia_r").Value, "")
            right_far_pd.Text = mycon.IsNull(row.Cells("far_pd_r").Value, "")
            right_newr_pd.Text = mycon.IsNull(row.Cells("near_pd_r").Value, "")
            right_sphere.Text = mycon.IsNull(row.Cells("spher_r").Value, "")
            txt_item_r_name.Text = mycon.IsNull(row.Cells("right_item_name").Value, "")
            txt_item_right.Text = mycon.IsNull(row.Cells("lens_type_r_item_code").Value, "")

        Else
            ' Clears only the text boxes placed directly on each panel; controls nested inside
            ' other containers are not reached.
            For Each ctrl As Control In pnl_left.Controls
                If TypeOf ctrl Is TextBox Then ctrl.Text = ""
            Next
            For Each ctrl As Control In pnl_right.Controls
                If TypeOf ctrl Is TextBox Then ctrl.Text = ""
            Next
        End If
    End Sub


    ''' <summary>
    ''' Prints the selected job through a report form that is never shown: it sets doc_ref, blanks
    ''' both masked boxes and calls that form's print handler directly. It does nothing when no row
    ''' is current.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not IsNothing(DataGridView1.CurrentRow) Then


            Dim row As DataGridViewRow = DataGridView1.CurrentRow
            Dim New_frmglass_job_order_Report = New frmglass_job_order_Report
            New_frmglass_job_order_Report.txt_doc_ref.Text = row.Cells("doc_ref").Value
            New_frmglass_job_order_Report.MaskedTextBox1.Text = ""
            New_frmglass_job_order_Report.MaskedTextBox2.Text = ""
            New_frmglass_job_order_Report.btnPrint_Click(Me, New EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Both item buttons reuse the matching text box's double-click handler.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_item_right.Click
        txt_right_item_DoubleClick(sender, New System.EventArgs())
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_item_left.Click
        txt_item_left_DoubleClick(sender, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' After an item is chosen in the barcode lookup, every other right-panel box is blanked first,
    ''' so the old prescription values are not left beside the new item. The code box is then filled
    ''' from the lookup's bar_code column, whereas Load_Projects fills it from
    ''' lens_type_r_item_code.
    ''' </summary>
    Private Sub txt_right_item_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_right.DoubleClick
        Try
            Dim frmHelp As New Items_HelpBarcode(True, Nothing, False)
            frmHelp.Default_Price_List_code = Default_Price_List_code
            frmHelp.BringToFront()
            frmHelp.TXTFIND.Focus()
            If frmHelp.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Clear_right()
                txt_item_right.Focus()
                txt_item_right.Text = frmHelp.DataGridView1.CurrentRow.Cells("bar_code").Value
                txt_item_r_name.Text = frmHelp.DataGridView1.CurrentRow.Cells("name").Value
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub txt_item_left_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_left.DoubleClick
        Try
            Dim frmHelp As New Items_HelpBarcode(True, Nothing, False)
            frmHelp.Default_Price_List_code = Default_Price_List_code
            frmHelp.BringToFront()
            frmHelp.TXTFIND.Focus()
            If frmHelp.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Clear_left()
                txt_item_left.Focus()
                txt_item_left.Text = frmHelp.DataGridView1.CurrentRow.Cells("bar_code").Value
                txt_item_l_name.Text = frmHelp.DataGridView1.CurrentRow.Cells("name").Value
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Blanks every text box directly on pnl_right except the one that has focus. It compares
    ''' window handles against ActiveControl to find that box.
    ''' </summary>
    Sub Clear_right()
        For Each ctrl As Control In pnl_right.Controls
            If TypeOf ctrl Is TextBox Then
                If Me.ActiveControl.Handle = ctrl.Handle Then
                    Continue For
                End If
                ctrl.Text = ""
            End If
        Next
    End Sub
    Sub Clear_left()
        For Each ctrl As Control In pnl_left.Controls
            If TypeOf ctrl Is TextBox Then
                If Me.ActiveControl.Handle = ctrl.Handle Then
                    Continue For
                End If
                ctrl.Text = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the selected job in a new frm_job window. The window is shown first, and Find_Document
    ''' then loads the document by doc_ref and branch_code. With no current row, reading the cells
    ''' throws, and the Catch shows the error message instead.
    ''' </summary>
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Try

            Dim sel_doc_ref = DataGridView1.CurrentRow.Cells("doc_ref").Value
            Dim sel_branch_code = DataGridView1.CurrentRow.Cells("branch_code").Value
            Dim f As New frm_job
            f.Show()
            f.Find_Document(sel_doc_ref, sel_branch_code)

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
