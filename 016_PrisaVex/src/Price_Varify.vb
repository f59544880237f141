' Shows every price-list entry for one barcode, with the price replaced by an active sales-price
' promotion wherever the unit matches. The caller sets barcode and shift_date before the form
' loads. Load sends both values as parameters in a two-statement batch and fills the results into
' dset. It then overwrites prices from the second result and binds the grid to the "barcode"
' table. btn_ok returns OK, btn_close returns Cancel, and Escape or Alt+C in the grid close the
' form.
Imports System.Data.SqlClient

Public Class Price_Varify
    ''' <summary>
    ''' Holds both result sets of the Load batch: the first is named "barcode" and the second gets
    ''' the adapter's default name "barcode1".
    ''' </summary>
    Dim dset As New DataSet
    Public barcode As String
    ''' <summary>
    ''' Sent as text and converted on the server with convert(datetime, ...), so it must be in a
    ''' format the server can parse.
    ''' </summary>
    Public shift_date As String
    Private Sub Price_Varify_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        btn_close.Focus()
    End Sub

    Private Sub Price_Varify_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim Con As SqlConnection = GetConnection(60)
            ' Because of the inner joins, a barcode missing from SC_BAR_CODE, SC_MAST or so_sales
            ' gives no rows; each row is one price list and unit.
            Dim Sel As String = "SELECT       SO_sALES_DETAIL.barcode, SC_MAST.NAME, SC_MAST.code, SO_sALES_DETAIL.CUR_PRICE as sales_price, SO_sALES_DETAIL.unit, so_sales.name AS price_list FROM            SC_MAST INNER JOIN                          SC_BAR_CODE ON SC_MAST.code = SC_BAR_CODE.item_code INNER JOIN                          SO_sALES_DETAIL ON SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode INNER JOIN                          so_sales ON SO_sALES_DETAIL.Price_Code = so_sales.PRICE_CODE where SO_sALES_DETAIL.barcode=@barcode ; "
            ' Matches promotions by item code, so any barcode of the same item counts, and only
            ' active 'Sales_Price' headers whose range contains shift_date are used.
            Sel &= "select promotion_price ,unit from sc_promotion_details where item_code in (select item_code from sc_bar_code where Bar_code =@barcode) and doc_ref in (select   doc_ref from sc_promotion_header where convert(datetime,@shift_date) between from_date and to_date and isnull(active,0)=1 and promotion_mode = 'Sales_Price' );"
            Dim cmd As New SqlCommand(Sel, Con)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.Parameters.AddWithValue("@shift_date", shift_date)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dset, "barcode")
            If dset.Tables.Count > 0 Then
                If Not IsNothing(dset.Tables(1)) Then
                    If dset.Tables(1).Rows.Count > 0 Then
                        For Each r As DataRow In dset.Tables(0).Rows
                            ' Matches on unit alone, and the first matching promotion row wins.
                            ' For example, a PCS row priced 10 shows 8 when a promotion row for
                            ' PCS has promotion_price 8.
                            Dim p_row As DataRow() = dset.Tables(1).Select("unit='" & r("unit") & "'")
                            If p_row.Length > 0 Then
                                r("sales_price") = p_row(0)("promotion_price")
                            End If
                        Next
                    End If
                End If
            End If
            ' This marks the overwritten prices as unchanged before binding.
            dset.AcceptChanges()
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "barcode"
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Dim B As Boolean = True
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
        If e.Alt = B Then
            Select Case e.KeyCode
                Case Keys.C
                    Me.Close()
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Tab jumps to btn_close through the again label, and every other key except Escape leaves at
    ''' Exit Sub.
    ''' </summary>
    Private Sub DataGridView1_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
                Exit Sub
            Case Keys.Tab
                GoTo again
        End Select
        Exit Sub
again:
        btn_close.Focus()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick

    End Sub
    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' This handler is wired to btn_ok despite its name.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
