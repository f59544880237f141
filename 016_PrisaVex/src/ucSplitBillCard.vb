' Shows one split bill as a user control: an editable bill name, a total, and a BillTranCardList
' docked into pnlTransactionsCard. The Bill is held only by the inner list. Setting it, adding an
' item or removing one each reruns UpdateBillInfo to refresh the name and total from the model.
' Typing in the name box writes back into Bill.RestaurantTableTran.billName, raises
' BillNameChanged and sets Changes. Selection changes in the list are raised again as
' SelectedItemChanged with this control as sender. Exceptions in each step are caught and shown in
' a message box instead of being thrown.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class ucSplitBillCard
    Public Event BillNameChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Only user edits of the bill name set this to True; nothing in this control resets it.
    ''' </summary>
    Public Property Changes As Boolean = False
    Private _loadingBillName As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Defensive: ensure BillTranCardList1 not created in Designer to avoid double-add
        BillTranCardList1 = New BillTranCardList() With {
            .BackColor = Color.White,
            .Dock = DockStyle.Fill
        }

        ' The list must be added here, before anything reads Bill or SelectedItem, because both
        ' delegate straight to it.
        pnlTransactionsCard.Controls.Add(BillTranCardList1)
    End Sub

    ' -----------------------
    ' Card list (readonly)
    ' -----------------------
    Private WithEvents BillTranCardList1 As BillTranCardList

    ''' <summary>
    ''' Bill model for this split bill card (forwarded to internal BillTranCardList).
    ''' </summary>
    Public Property Bill As LanriDex.BillMasterModel
        Get
            ' No copy is kept here; the value always comes from the inner list.
            Return BillTranCardList1.Bill
        End Get
        Set(value As LanriDex.BillMasterModel)
            Try
                BillTranCardList1.Bill = value
                ' Refreshes the name and total for the new bill. If either step fails, a message
                ' is shown and the setter still returns normally.
                UpdateBillInfo()
            Catch ex As Exception
                Code.MsgBox("Setting Bill in ucSplitBillCard failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property

    Public Sub UpdateBillInfo()
        Try
            ' The total is shown with three decimals, e.g. NetPrice values 2.5 and 1.25 give
            ' "3.750".
            Dim tips = CalculateTotalFromDetails(Bill)
            Dim values = String.Empty
            ' With no bill or no RestaurantTableTran, the name box is cleared to an empty string.
            If Bill IsNot Nothing AndAlso Bill.RestaurantTableTran IsNot Nothing Then
                values = Bill.RestaurantTableTran.billName
            End If
            ' Setting Text here also runs txtBillName_TextChanged when the value differs. The flag
            ' makes that handler skip, so loading a name does not set Changes.
            _loadingBillName = True
            Me.txtBillName.Text = values
            _loadingBillName = False
            Me.lblTotalAmount.Text = tips.ToString("N3")
        Catch ex As Exception
            Code.MsgBox("UpdateBillInfo failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function CalculateTotalFromDetails(ByVal model As LanriDex.BillMasterModel) As Decimal
        Try
            ' A null model, a null list or an empty list all give 0.
            If model IsNot Nothing AndAlso model.TranList IsNot Nothing AndAlso model.TranList.Count > 0 Then
                Return model.TranList.Sum(Function(d) d.NetPrice)
            End If
            Return 0
        Catch ex As Exception
            Code.MsgBox("CalculateTotalFromDetails failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    Private Sub txtBillName_TextChanged(sender As Object, e As EventArgs) Handles txtBillName.TextChanged
        Try
            If _loadingBillName Then Return
            ' Without a bill to write into, the edit stays only in the text box, and neither the
            ' event nor Changes fires.
            If Bill Is Nothing OrElse Bill.RestaurantTableTran Is Nothing Then Return
            Bill.RestaurantTableTran.billName = txtBillName.Text
            ' The event is raised before Changes is set, so handlers still see the previous
            ' Changes value.
            RaiseEvent BillNameChanged(Me, EventArgs.Empty)
            Me.Changes = True
        Catch ex As Exception
            Code.MsgBox("txtBillName_TextChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' -----------------------
    ' Events (forwarding)
    ' -----------------------
    Public Event SelectedItemChanged(sender As Object, e As BillTranCardList.BillTranCardClickEventArgs)

    Private Sub BillTranCardList1_SelectionChanged(sender As Object, e As BillTranCardList.BillTranCardClickEventArgs) Handles BillTranCardList1.SelectionChanged
        Try
            ' The list's event args are passed through unchanged; only the sender becomes this
            ' control.
            RaiseEvent SelectedItemChanged(Me, e)
        Catch ex As Exception
            Code.MsgBox("BillTranCardList1_SelectionChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' -----------------------
    ' Delegation / Helpers
    ' -----------------------
    ''' <summary>
    ''' The currently-selected BillTransaction inside the card list.
    ''' </summary>
    Public ReadOnly Property SelectedItem As LanriDex.BillTransaction
        Get
            Return BillTranCardList1.SelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Add an item to the card list.
    ''' </summary>
    Public Sub AddItem(ByVal item As LanriDex.BillTransaction)
        Try
            ' A Nothing item is ignored and triggers no refresh.
            If item Is Nothing Then Return
            BillTranCardList1.AddItem(item)
            UpdateBillInfo()
        Catch ex As Exception
            Code.MsgBox("AddItem failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Remove an item from the card list.
    ''' </summary>
    Public Sub RemoveItem(ByVal item As LanriDex.BillTransaction)
        Try
            If item Is Nothing Then Return
            ' The total is recomputed from the bill's TranList after the list removes the item.
            BillTranCardList1.RemoveItem(item)
            UpdateBillInfo()
        Catch ex As Exception
            Code.MsgBox("RemoveItem failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
