' Dialog that lets the user pick a barcode and serial for an item and a start and end date,
' showing the day count between them. On load it fills the barcode list from past sales of the
' item, then preselects the caller-supplied barcode and serial. The two calendars are kept so the
' end date is never before the start date. OK and Cancel only set DialogResult, leaving the values
' in the controls.
Imports System.Data.SqlClient

Public Class frm_leasing_info
    Public Selected_Serial As String
    Public Selected_Barcode As String
    Public dst_order As DataSet
    Public selected_trn As Integer
    ''' <summary>
    ''' Reads txt_item_code.Text, so the item code must be set before the form loads.
    ''' </summary>
    Public Sub Load_Item_Barcodes()
        Try
            Dim cnn As SqlConnection
            cnn = GetConnection(60)
            Dim cmd As SqlCommand
            cmd = New SqlCommand("select distinct barcode from so_sales_detail where item_code=@item_code", cnn)
            cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            Dim ds As DataSet = New DataSet
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(ds, "so_sales_detail")
            ' The blank row lets the combo show no barcode, matching the empty default chosen on
            ' load.
            ds.Tables(0).Rows.Add("")
            Me.cmb_barcode.DataSource = ds.Tables("so_sales_detail")
            Me.cmb_barcode.DisplayMember = "barcode"
            Me.cmb_barcode.ValueMember = "barcode"
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_leasing_info_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Item_Barcodes()
        Me.cmb_barcode.SelectedValue = IsNull(Selected_Barcode, "")
        Me.txt_serial.Text = Selected_Serial
        Refresh_Counter()
    End Sub

    Private Sub MpK_Calendar1_SelectedDateChanged(sender As Object, e As MPKCalendar.SelectedDateChangedEventArgs) Handles MpK_Calendar1.SelectedDateChanged
        ' Moving the start past the end pulls the end forward to the start.
        If MpK_Calendar1.SelectedDate > MpK_Calendar2.SelectedDate Then
            MpK_Calendar2.SelectedDate = MpK_Calendar1.SelectedDate
            MpK_Calendar2.Refresh()
        End If
        Refresh_Counter()
    End Sub

    Private Sub MpK_Calendar2_SelectedDateChanged(sender As Object, e As MPKCalendar.SelectedDateChangedEventArgs) Handles MpK_Calendar2.SelectedDateChanged
        ' An end before the start is reset to the start.
        If MpK_Calendar2.SelectedDate < MpK_Calendar1.SelectedDate Then
            MpK_Calendar2.SelectedDate = MpK_Calendar1.SelectedDate
            MpK_Calendar2.Refresh()
        End If
        Refresh_Counter()
    End Sub

    Sub Refresh_Counter()
        ' DateDiff counts day boundaries, so a start on the 1st and an end on the 5th show 4.
        Me.lbl_counter.Text = DateDiff(DateInterval.Day, MpK_Calendar1.SelectedDate, MpK_Calendar2.SelectedDate) & " Day's"
    End Sub
End Class
