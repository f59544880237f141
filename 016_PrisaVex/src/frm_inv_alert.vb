' Lists stock items whose total quantity over all locations is at or below a non-zero reorder
' level, with one extra grid column per location. Load_Document reads the locations through
' Connect, then runs the main query on its own connection and binds the result to the grid. Load
' and Button3 both run it, and other buttons use the listed rows to fill a purchase order or open
' an item card.
Imports System.Data.SqlClient
Imports LanriDex
Imports PrisaVex.Code
Public Class frm_inv_alert

    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Reuses cn_ only while it is open, otherwise takes a new connection from GetConnection(60).
    ''' Every read also clears all connection pools in the process.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)

            If (Not (cn_.State = ConnectionState.Open)) Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Function  get_inv() As DataTable
        Try
            Dim Str As String = String.Empty
            Str = "select code,name from sc_loc ;"
            Dim cmd As New SqlCommand(Str, Connect)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            Return dt
        Catch ex As Exception
            ' On failure this returns Nothing, and Load_Document then stops without a second
            ' message.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Sub Load_Document()
        Try


            Dim loc As DataTable = get_inv()
            If loc Is Nothing Then Exit Sub
            ' Pasted as literal text into the stock_type IN list, so every name must stay
            ' single-quoted and comma separated.
            Const types As String = "'ExpiryItem','Stocking','Assembly','Weighed','Specific id','Weighed Assembly'"
     

            Dim Str As String = String.Empty
            Using Con As SqlConnection = GetConnection(60)
            Str = "Select code,name,on_hand,RE_ORD_LEVEL  from sc_mast where isnull(ON_HAND,0) <= isnull(RE_ORD_LEVEL,0) and isnull(RE_ORD_LEVEL,0) <> 0 and stock_type in (" & types & ");"
            Str = "SELECT  SC_MAST.code, SC_MAST.NAME, sum(qty) AS ON_HAND, SC_MAST.RE_ORD_LEVEL  "
            Dim locParams As New List(Of SqlParameter)
            ' Adds one subquery column per location. Parameter names run @loc0, @loc1 and so on
            ' from the list's count, so each stays unique and matches its parameter. The header is
            ' the location name with quotes doubled to keep the N'...' literal intact. With two
            ' locations, the columns are code, NAME, ON_HAND, RE_ORD_LEVEL and then one per
            ' location. Each subquery must find at most one sc_qty row, or SQL Server raises an
            ' error.
            For Each R As DataRow In loc.Rows
                Dim pName As String = "@loc" & locParams.Count
                Str &= " , (select qty from sc_qty sc_qty2 where sc_qty2.item_code=sc_mast.code and sc_qty2.locn=" & pName & ") as  N'" & R("name").ToString().Replace("'", "''") & "'"
                locParams.Add(New SqlParameter(pName, R("code")))
            Next
            Str &= " FROM            SC_MAST INNER JOIN SC_QTY ON SC_MAST.code = SC_QTY.item_code "
            Str &= " where  isnull(RE_ORD_LEVEL,0) <> 0 and stock_type in (" & types & ") "
            Str &= " group by SC_MAST.code, SC_MAST.NAME,SC_MAST.RE_ORD_LEVEL "
            ' Keeps items whose summed quantity is at or below the reorder level; rows of 3 and 2
            ' against a level of 10 give 5, so the item is listed. The inner join leaves out items
            ' with no sc_qty row.
            Str &= " having   isnull( sum(qty),0) <= isnull(RE_ORD_LEVEL,0) "
            Dim cmd As New SqlCommand(Str, Con)
            cmd.Parameters.AddRange(locParams.ToArray())
            Dim dt As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            ' The table name "doc" must match the DataMember set below.
            da.Fill(dt, "doc")
            DataGridView1.DataSource = dt
            DataGridView1.DataMember = "doc"
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Public Property AutoDisplay As Boolean = False
    Private Sub frm_hr_alert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Document()
        ' With AutoDisplay set, an empty result closes the form right after loading.
        If AutoDisplay Then
            If DataGridView1.Rows.Count = 0 Then
                Me.Close()
            End If
            Return
        End If

    End Sub

    ''' <summary>
    ''' For each listed row, Items_HelpBarcode looks up the code. When that lookup has rows, its
    ''' current row is added to the new order, and totals are updated once after the loop.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As New Purchase_Order
        frm.Show()
        frm.Button16_Click(sender, New System.EventArgs())
        For Each r As DataGridViewRow In Me.DataGridView1.Rows
            Dim f2 As New Items_HelpBarcode(True, Nothing, False)
            f2.Find_Item_Master = False
            f2.TXTFIND.Text = ""
            f2.TXTFIND.Text = IsNull(r.Cells("code").Value, "")
                     
                f2.DataGridView1.Focus()
                If f2.DataGridView1.Rows.Count > 0 Then


                    frm.UsrDocumentTransactions2.AddItem(1, f2.DataGridView1.CurrentRow.Cells("bar_code").Value, f2.DataGridView1.CurrentRow.Cells("code").Value, f2.DataGridView1.CurrentRow.Cells("name").Value, f2.DataGridView1.CurrentRow.Cells("Unit").Value, f2.DataGridView1.CurrentRow.Cells("Factor").Value, f2.DataGridView1.CurrentRow.Cells("Sell Price").Value, 0.0, f2.DataGridView1.CurrentRow.Cells("buy_price").Value, 0.0, f2.DataGridView1.CurrentRow.Cells("stock_type").Value, f2.DataGridView1.CurrentRow.Cells("taxHeaderID").Value, False, "S", Nothing, Nothing)
                    f2.DataGridView1.Rows(0).Selected = True
                End If
        Next
        frm.UsrDocumentTransactions2.Update_amt()

    End Sub
    Private Sub btn_item_card_Click(sender As Object, e As EventArgs) Handles btn_item_card.Click
        ' Without a selected row nothing opens; otherwise Business_type picks the item form, with
        ' Item_Master_prod for any other type.
        If IsNothing(DataGridView1.CurrentRow) Then Return
        Select Case Code.Business_type
            Case LanriDex.LanriDex.BusinessType.Pharmacy_Medical
                Dim frm As New Item_Master_Pharmacy()
                frm.Show()
                frm.txt_item_code.Text = IsNull(DataGridView1.CurrentRow.Cells("code").Value, "")
                frm.find_item_by_item_code(IsNull(DataGridView1.CurrentRow.Cells("code").Value, ""), True)
            Case LanriDex.LanriDex.BusinessType.Stationary
                Dim frm As New item_master_stationary
                frm.Show()
                frm.txt_item_code.Text = IsNull(DataGridView1.CurrentRow.Cells("code").Value, "")
                frm.find_item_by_item_code(IsNull(DataGridView1.CurrentRow.Cells("code").Value, ""), True)
            Case Else
                Dim frm As New Item_Master_prod()
                frm.Show()
                frm.txt_item_code.Text = IsNull(DataGridView1.CurrentRow.Cells("code").Value, "")
                frm.find_item_by_item_code(IsNull(DataGridView1.CurrentRow.Cells("code").Value, ""), True)
        End Select
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Load_Document()
    End Sub
End Class
