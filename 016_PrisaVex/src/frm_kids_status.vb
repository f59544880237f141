''' <summary>
''' A form that lists children's play-session rows from pos_kids_tran, joined to customer and bill
''' data, for a sales-date range, optionally filtered by status. From the list the user can check a
''' child out, print a barcode, open a report, or return a customer code. Load_Childrens builds the
''' query from GetSQLString, either a fixed column list or one from ColumnsSettings read from an XML
''' file, and fills dst_kids. The grid and the report both read dst_kids. Radio buttons and date
''' pickers reload the grid only after the Load handler sets Loaded. Actions that change data call
''' SetOutStatus and then reload.
''' </summary>
Public Class frm_kids_status
    Public Property Children_Code As String = Nothing
    Dim cn_ As SqlClient.SqlConnection
    Public Property Sales_Date As Date
    Public Property Connect As SqlClient.SqlConnection
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
        Get
            ' A missing or non-open connection is replaced by a new one from Code.GetConnection,
            ' so callers always get the object this getter returns.
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            ' Every read of Connect also clears all SqlClient connection pools.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
    End Property
    Public Property ColumnsSettings As DataSet = Nothing

    Function GetSQLString() As String
        Dim sql As String
        ' RemainingTime is the booked minutes (qty) minus the minutes elapsed since in_time, up to
        ' out_time or, while still inside, now. For example, in at 10:00 with qty 60: at 10:45
        ' DATEDIFF gives -45, so 15 remain; at 11:10 it gives -70, so -10, which the cell painter
        ' marks.
        If IsNothing(ColumnsSettings) Then
            sql = " pos_kids_tran.bill_no,pos_kids_tran.cust_code,pos_kids_tran.tranid," &
                  " pos_kids_tran.net_price, isnull(pos_kids_tran.kids_name,'') as name, cust_master.country, cust_master.MOBILE, pos_kids_tran.age, pos_kids_tran.qty AS TotalTime,  " &
                  "                      pos_kids_tran.in_time, pos_kids_tran.out_time, ISNULL(pos_kids_tran.status, 'Inside') AS status, DATEDIFF(minute, (case when  pos_kids_tran.out_time is null then  GETDATE() else pos_kids_tran.out_time end), pos_kids_tran.in_time)" &
                  "                        + pos_kids_tran.qty AS RemainingTime"
        Else

            Dim dr_() As DataRow
            ' The empty filter selects every row, ordered by SortID. Each row's "value" column is
            ' one select expression.
            dr_ = ColumnsSettings.Tables(0).Select("", "SortID asc")
            For Each r As DataRow In dr_
                ' sql starts as Nothing, and concatenation treats it as empty, so the first item
                ' gets no leading comma. With no rows, the function returns Nothing.
                If IsNothing(sql) Then
                    sql = sql & r("value")
                Else
                    sql = sql & "," & r("value")
                End If
            Next

        End If
        Return sql
    End Function
    Sub Load_Childrens()
        Try


            Dim sql As String
            ' Bill_Mast is joined on both bill_no and branch_code to supply sales_date for the
            ' date filter.
            sql = sql & "SELECT   " & GetSQLString() & " FROM         pos_kids_tran INNER JOIN                       cust_master ON pos_kids_tran.cust_code = cust_master.CODE " &
                "INNER JOIN                       Bill_Mast ON pos_kids_tran.bill_no = Bill_Mast.bill_no AND pos_kids_tran.branch_code = Bill_Mast.branch_code   "
            ' The dates are sent as strings formatted with Code.GlobalDatedFromat and converted by
            ' the server.
            sql = sql & " where Bill_Mast.sales_date between convert(datetime,@fromdate) and convert(datetime,@todate) "

            If rd_any.Checked = False Then
                ' A null status counts as Inside here, the same as in the selected status column.
                ' The filter is left out when Any is checked.
                sql = sql & " and  isnull(pos_kids_tran.status,'Inside') = @status "
            End If

            ' The second statement returns the company rows. Fill names its result table "kids1",
            ' and the report reads it by index 1.
            sql = sql & ";select * from COMPANY_MASTER;"

            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@status", Selected_Status)
            cmd.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, Code.GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(dt_to.Value, Code.GlobalDatedFromat))
            Dim da_0 As New SqlClient.SqlDataAdapter(cmd)
            ' A fresh DataSet on each load means the report always prints the most recently loaded
            ' rows.
            dst_kids = New DataSet
            da_0.Fill(dst_kids, "kids")
            DataGridView1.DataSource = dst_kids
            DataGridView1.DataMember = "kids"

            If Not IsNothing(ColumnsSettings) Then
                ' Each settings row gives a column's name, visibility, width (50 if null) and
                ' display position from SortID (0 if null). Names not present in the grid are
                ' skipped.
                For Each dr_ As DataRow In ColumnsSettings.Tables(0).Rows
                    Dim col_name As String
                    col_name = dr_("name").ToString
                    If DataGridView1.Columns.Contains(dr_("name").ToString) Then
                        DataGridView1.Columns(dr_("name").ToString).Visible = dr_("Visible")
                        DataGridView1.Columns(dr_("name").ToString).Width = mycon.IsNull(dr_("Width"), 50)
                        DataGridView1.Columns(dr_("name").ToString).DisplayIndex = mycon.IsNull(dr_("SortID"), 0)
                    End If
                Next
            Else
                ' With the default columns, cust_code is hidden but still read by the barcode and
                ' extend actions.
                DataGridView1.Columns("cust_code").Visible = False
            End If

            ' If custom settings leave out net_price, RemainingTime or in_time, the column lookup
            ' returns Nothing. The resulting exception is caught below and shown.
            DataGridView1.Columns("net_price").DefaultCellStyle.Format = Code.Currency_Format
            DataGridView1.Columns("RemainingTime").DefaultCellStyle.Format = "0"


            ' The newest check-ins are listed first.
            DataGridView1.Sort(DataGridView1.Columns("in_time"), System.ComponentModel.ListSortDirection.Descending)


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Close()
    End Sub
    Sub SetOutStatus(ByVal tranid As Integer)
        Try
            Dim sql As String
            ' Only rows not already Outside are changed, including rows with a null status. A
            ' second checkout leaves the first out_time in place.
            sql = "update pos_kids_tran set status='Outside',out_time=(getdate()) where tranid=@tranid and isnull(status,'') <> 'Outside';"
            Dim sqlcmd As New SqlClient.SqlCommand(sql, Connect)
            sqlcmd.Parameters.AddWithValue("@tranid", tranid)
            sqlcmd.ExecuteNonQuery()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Property Loaded As Boolean = False
    ''' <summary>
    ''' The column layout is kept in an XML file beside the executable.
    ''' </summary>
    Public Property ColumnSettingFilePath As String = Application.StartupPath & "\KidsColumnsSettings.xml"
    Private Sub frm_kids_status_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With no file, ColumnsSettings stays Nothing and the fixed column list is used.
        If IO.File.Exists(ColumnSettingFilePath) Then
            ColumnsSettings = New DataSet
            ColumnsSettings.ReadXml(ColumnSettingFilePath)
        End If
        ' This raises ValueChanged, but Loaded is still False, so the grid loads once, through the
        ' next call.
        dt_from.Value = Sales_Date

        Load_Childrens()
        ' Loaded is set only after the first load so that events raised during setup do not
        ' trigger reloads.
        Loaded = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_out_trn.Click
        Dim x As New frm_kids_out
        If x.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The typed transaction id must be numeric. It is converted implicitly to
            ' SetOutStatus's Integer parameter.
            If IsNumeric(mycon.IsNull(x.TextBox1.Text, "")) Then
                SetOutStatus(x.TextBox1.Text)
                Load_Childrens()
            End If
        End If
    End Sub
    Public Property Selected_Status As String
        Get
            ' Returns Nothing when no option is checked. "Any" is still bound as @status, but
            ' Load_Childrens then adds no status filter.
            Selected_Status = Nothing
            If rd_any.Checked Then
                Selected_Status = "Any"
            ElseIf rd_inside.Checked Then
                Selected_Status = "Inside"
            ElseIf rd_outside.Checked Then
                Selected_Status = "Outside"
            ElseIf rd_canceled.Checked Then
                Selected_Status = "Canceled"
            Else
            End If
        End Get
        Set(ByVal value As String)
            ' Checking a button raises its CheckedChanged handler, which reloads once Loaded is
            ' True. Unknown values change nothing.
            Select Case value
                Case "Any"
                    rd_any.Checked = True
                Case "Inside"
                    rd_inside.Checked = True
                Case "Outside"
                    rd_outside.Checked = True
                Case "Canceled"
                    rd_canceled.Checked = True
                Case Else

            End Select
        End Set
    End Property
    Private Sub rd_any_CheckedChanged(sender As Object, e As EventArgs) Handles rd_any.CheckedChanged
        ' A switch between options raises CheckedChanged on both the old and the new button, so
        ' each of these handlers reloads the grid.
        If Loaded = False Then Return
        Load_Childrens()
    End Sub

    Private Sub rd_inside_CheckedChanged(sender As Object, e As EventArgs) Handles rd_inside.CheckedChanged
        If Loaded = False Then Return
        Load_Childrens()
    End Sub

    Private Sub rd_outside_CheckedChanged(sender As Object, e As EventArgs) Handles rd_outside.CheckedChanged
        If Loaded = False Then Return
        Load_Childrens()
    End Sub

    Private Sub btn_design_Click(sender As Object, e As EventArgs) Handles btn_design.Click
        Dim x As New frm_kids_screen_settings
        ' The settings dialog receives the current DataSet, and its result replaces it even when
        ' the dialog is closed without saving.
        x.ColumnsSettings = ColumnsSettings
        x.ShowDialog()
        ColumnsSettings = x.ColumnsSettings
        Load_Childrens()
        ' The schema is written with the data so that ReadXml restores the column types on the
        ' next load.
        If Not IsNothing(ColumnsSettings) Then ColumnsSettings.WriteXml(ColumnSettingFilePath, XmlWriteMode.WriteSchema)
    End Sub
    Dim dst_kids As New DataSet
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If IsNothing(DataGridView1.CurrentRow) Then Return

        Dim start_time As String = ""
        Dim end_time As String = ""
        If IsDate(DataGridView1.CurrentRow.Cells("in_time").Value) Then
            start_time = Format(CDate(DataGridView1.CurrentRow.Cells("in_time").Value), "HH:mm")
            end_time = Format(DateAdd(DateInterval.Minute, DataGridView1.CurrentRow.Cells("TotalTime").Value, DataGridView1.CurrentRow.Cells("in_time").Value), "HH:mm")
        End If

        ' The end time passed is in_time plus TotalTime minutes, converted with ToString. For
        ' example, 14:30 plus 90 gives 16:00.
        mdl_kids.Print_Barcode(DataGridView1.CurrentRow.Cells("tranid").Value, DataGridView1.CurrentRow.Cells("cust_code").Value, DataGridView1.CurrentRow.Cells("name").Value, DataGridView1.CurrentRow.Cells("in_time").Value, DateAdd(DateInterval.Minute, DataGridView1.CurrentRow.Cells("TotalTime").Value, DataGridView1.CurrentRow.Cells("in_time").Value).ToString, 1)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_out.Click
        If IsNothing(DataGridView1.CurrentRow) Then Return
        ' The chosen row is checked out only after the user confirms.
        If Code.MsgBox("Are you sure want to out selected children?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            SetOutStatus(DataGridView1.CurrentRow.Cells("tranid").Value)
            Load_Childrens()
        End If
        'Update Grid
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            If Loaded = False Then Return

            ' All three actions are enabled by default and disabled for rows whose status is
            ' Outside or Canceled.
            btn_out.Enabled = True
            btn_out_trn.Enabled = True
            btn_extend.Enabled = True
            If Not IsNothing(DataGridView1.CurrentRow) Then
                Dim v As Object = mycon.IsNull(DataGridView1.CurrentRow.Cells("status").Value, "")
                If v = "Outside" OrElse v = "Canceled" Then
                    btn_out.Enabled = False
                    btn_out_trn.Enabled = False
                    btn_extend.Enabled = False
                Else

                End If

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Both date pickers share this handler, so changing either bound reloads the grid.
    ''' </summary>
    Private Sub dt_from_ValueChanged(sender As Object, e As EventArgs) Handles dt_from.ValueChanged, dt_to.ValueChanged
        If Loaded = False Then Return
        Load_Childrens()
    End Sub

    Private Sub txt_extend_Click(sender As Object, e As EventArgs) Handles btn_extend.Click
        If IsNothing(DataGridView1.CurrentRow) Then Return
        ' cust_code is handed back through Children_Code. Setting DialogResult to OK signals the
        ' caller.
        Children_Code = DataGridView1.CurrentRow.Cells("cust_code").Value
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub rd_canceled_CheckedChanged(sender As Object, e As EventArgs) Handles rd_canceled.CheckedChanged
        If Loaded = False Then Return
        Load_Childrens()
    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm_ As New frmReports_Viewer
        Dim rpt As New rpt_kids_status_screen
        ' The report tables are filled from the DataSet of the last load, so they match what the
        ' grid shows.
        rpt.Database.Tables("kids").SetDataSource(dst_kids.Tables("kids"))
        rpt.Database.Tables("COMPANY_MASTER").SetDataSource(dst_kids.Tables(1))
        ' The date parameters use the same format as the query parameters.
        rpt.SetParameterValue("fromdate", Format(dt_from.Value, Code.GlobalDatedFromat))
        rpt.SetParameterValue("todate", Format(dt_to.Value, Code.GlobalDatedFromat))
        rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
        frm_.CrystalReportViewer1.ReportSource = rpt
        frm_.Show()
    End Sub
    ''' <summary>
    ''' One StringFormat is reused for every painted cell instead of being created per paint.
    ''' </summary>
    Dim cell_string_format As New StringFormat(StringFormatFlags.FitBlackBox)
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Header cells have row index -1 and keep default painting.
        If e.RowIndex = -1 Then
            Return
        End If
        If DataGridView1.Columns.Contains("RemainingTime") Then

            If e.ColumnIndex = DataGridView1.Columns("RemainingTime").Index Then

                If IsNumeric(DataGridView1.Rows(e.RowIndex).Cells("RemainingTime").Value) Then
                    ' An overrun session, meaning negative remaining time, is filled orange with a
                    ' gray inset border and its value centred. Other cells are painted normally.
                    If DataGridView1.Rows(e.RowIndex).Cells("RemainingTime").Value < 0 Then

                        cell_string_format.Alignment = StringAlignment.Center
                        cell_string_format.LineAlignment = StringAlignment.Center
                        Dim r2 = New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 2, e.CellBounds.Height - 2)

                        Dim TranparantBrush As New SolidBrush(e.CellStyle.BackColor)
                        Dim TranparantBrush2 As New SolidBrush(Color.Orange)
                        Dim Pen As New Pen(TranparantBrush2)
                        Try

                            e.Graphics.FillRectangle(TranparantBrush2, e.CellBounds)
                            e.Graphics.DrawRectangle(Pens.Gray, r2)

                            If Not e.Value Is Nothing Then

                                ' The value is drawn as a whole number of minutes.
                                e.Graphics.DrawString(CInt(e.Value), e.CellStyle.Font, Brushes.Black, e.CellBounds, cell_string_format)

                            End If
                            ' Handled stops the grid from painting the cell again over the custom
                            ' drawing.
                            e.Handled = True


                        Finally
                            ' The brushes and pen created for this cell are disposed even if
                            ' drawing throws.
                            Pen.Dispose()
                            TranparantBrush2.Dispose()
                            TranparantBrush.Dispose()
                        End Try

                    End If

                End If

            End If


        End If
    End Sub

End Class
