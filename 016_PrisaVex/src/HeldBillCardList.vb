' Implements a custom-painted, scrollable list of held-bill cards, one per data row, in
' fixed-height rows. SetData builds the cards, resets selection and scroll, selects the first card
' and raises SelectedCardChanged. UpdateScroll, VScroll_Scroll and OnMouseWheel keep
' _firstVisibleIndex and the scrollbar value in step. OnPaint draws the rows starting at
' _firstVisibleIndex and records each card's Bounds. Mouse handlers map the pointer's Y position
' back to a card index to select it, to raise DriverButtonClicked for delivery cards, or to track
' hover. Errors are reported through Code.MsgBox rather than rethrown.
Imports System.Drawing
Imports System.Windows.Forms

Public Class HeldBillCardList
    Inherits Control

    Private ReadOnly _cards As New List(Of HeldBillCard)()
    Private ReadOnly _vScroll As New VScrollBar()

    ''' <summary>
    ''' Pixel height of one row slot; each card is drawn 2 pixels shorter, so a gap is left between
    ''' rows.
    ''' </summary>
    Private _rowHeight As Integer = 112
    ''' <summary>
    ''' Index in _cards of the card drawn in the top row; it is kept between 0 and the count minus
    ''' the number of fully visible rows.
    ''' </summary>
    Private _firstVisibleIndex As Integer
    ''' <summary>
    ''' -1 means no selection; SetData resets it and then sets it to 0 when at least one card was
    ''' built.
    ''' </summary>
    Private _selectedIndex As Integer = -1

    Public Event SelectedCardChanged As EventHandler(Of HeldBillSelectedEventArgs)
    Private _hoverCard As HeldBillCard

    ''' <summary>
    ''' Returns Nothing for -1 or for any index past the current list, so callers need no range
    ''' check.
    ''' </summary>
    Public ReadOnly Property SelectedCard As HeldBillCard
        Get
            If _selectedIndex < 0 OrElse _selectedIndex >= _cards.Count Then Return Nothing
            Return _cards(_selectedIndex)
        End Get
    End Property

    Public ReadOnly Property SelectedBillNo As String
        Get
            Dim c = SelectedCard
            Return If(c Is Nothing, String.Empty, c.BillNo)
        End Get
    End Property

    ''' <summary>
    ''' Only raises the event when a card is selected, so an empty load raises nothing.
    ''' </summary>
    Private Sub RaiseSelectedChanged()
        Try
            Dim card = SelectedCard
            If card Is Nothing Then Return
            RaiseEvent SelectedCardChanged(Me, New HeldBillSelectedEventArgs(card))
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList RaiseSelectedChanged error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Raised from OnMouseDown when the click lands on a delivery card's driver button, after the
    ''' selection has been updated.
    ''' </summary>
    Public Event DriverButtonClicked As EventHandler(Of DeliveryCard)

    Private Sub CardList_MouseClick(sender As Object, e As MouseEventArgs) Handles MyClass.MouseClick
        Try

        Catch ex As Exception
            Code.MsgBox("CardList_MouseClick: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a client point to a card by integer row division, then rejects points over the
    ''' scrollbar or in the 2-pixel gap below a card. With 112-pixel rows and _firstVisibleIndex 5,
    ''' Y=230 gives row 2, card 7, but Y=335 falls in that row's gap and returns Nothing.
    ''' </summary>
    Private Function GetCardAt(pt As Point) As HeldBillCard
        Try
            If _cards Is Nothing OrElse _cards.Count = 0 Then Return Nothing
            Dim cardWidth = Me.ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            If cardWidth <= 0 Then Return Nothing
            Dim localIndex = pt.Y \ _rowHeight
            If localIndex < 0 Then Return Nothing
            Dim cardIndex = _firstVisibleIndex + localIndex
            If cardIndex < 0 OrElse cardIndex >= _cards.Count Then Return Nothing
            Dim rowRect = New Rectangle(0, localIndex * _rowHeight, cardWidth, _rowHeight - 2)
            If Not rowRect.Contains(pt) Then Return Nothing
            Return _cards(cardIndex)
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList GetCardAt error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Public Sub New()
        MyBase.New()
        Try
            Me.DoubleBuffered = True
            ' User painting with double buffering avoids flicker, because OnPaint clears and
            ' redraws every visible card.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            _vScroll.Dock = DockStyle.Right
            ' SmallChange 1 makes the scrollbar value count whole rows, matching
            ' _firstVisibleIndex.
            _vScroll.Width = 32
            _vScroll.SmallChange = 1
            AddHandler _vScroll.Scroll, AddressOf VScroll_Scroll
            Me.Controls.Add(_vScroll)
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList init error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all cards from the table; modeRequireID picks the card type used for every row.
    ''' </summary>
    Public Sub SetData(dt As DataTable, modeRequireID As Integer)
        Try
            ' Calls from another thread are re-posted to the UI thread and return at once, so the
            ' rebuild runs there later.
            If InvokeRequired Then BeginInvoke(New Action(Of DataTable, Integer)(AddressOf SetData), dt, modeRequireID) : Return
            Me.SuspendLayout()
            Try
                ' Selection and scroll are reset before rebuilding, so stale indexes never point
                ' into the new list.
                _cards.Clear() : _selectedIndex = -1 : _firstVisibleIndex = 0
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    For Each r As DataRow In dt.Rows
                        Dim card = CreateCardFromRow(r, modeRequireID)
                        ' Rows whose card creation failed return Nothing and are skipped, so one
                        ' bad row does not stop the load.
                        If card IsNot Nothing Then _cards.Add(card)
                    Next
                    If _cards.Count > 0 Then _selectedIndex = 0
                End If
                UpdateScroll()
            Finally
                Me.ResumeLayout(False)
            End Try
            ' Runs after layout resumes, so handlers see the rebuilt list and the first card
            ' already selected.
            Me.Invalidate() : RaiseSelectedChanged()
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList SetData error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the card type from modeRequireID: 0 builds a takeaway card, 1 a dine-in card and 2 a
    ''' delivery card; any other value falls back to takeaway. Any conversion error returns Nothing.
    ''' </summary>
    Private Function CreateCardFromRow(r As DataRow, modeRequireID As Integer) As HeldBillCard
        Try
            Dim billNo = SafeStr(r, "bill_no")
            Dim salesDate = SafeNullableDate(r, "sales_date")
            Dim netAmt = SafeDec(r, "net_amt")
            Dim modeName = SafeModeName(r)
            Dim posId = SafeStr(r, "pos_id")
            Dim locCode = SafeStr(r, "loc_code")

            Select Case modeRequireID
                Case 0
                    Dim outCard As New TakeawayCard()
                    outCard.BillNo = billNo
                    outCard.SalesDate = salesDate
                    outCard.NetAmt = netAmt
                    outCard.ModeName = modeName
                    outCard.PosId = posId
                    outCard.LocCode = locCode
                    Return outCard
                Case 1
                    Dim outCard As New DineInCard()
                    outCard.BillNo = billNo
                    outCard.SalesDate = salesDate
                    outCard.NetAmt = netAmt
                    outCard.ModeName = modeName
                    outCard.PosId = posId
                    outCard.LocCode = locCode
                    outCard.TableCode = SafeStr(r, "tableCode")
                    outCard.TableName = SafeLanguageText(r, "tableEnName", "tableArName")
                    outCard.Guests = SafeInt(r, "guestCount")
                    ' A guest count of zero or less, or a missing column, falls back to the
                    ' requested guest count.
                    If outCard.Guests <= 0 Then outCard.Guests = SafeInt(r, "requestGuestCount")
                    outCard.Seats = SafeInt(r, "seatsCount")
                    outCard.SectionName = SafeLanguageText(r, "sectionEnName", "sectionArName")
                    outCard.TableStatusName = SafeLanguageText(r, "tableStatusName", "tableStatusArName")
                    outCard.WaiterName = SafeStr(r, "User_Name")
                    outCard.PosName = SafeStr(r, "Pos_Name")
                    Return outCard
                Case 2
                    Dim outCard As New DeliveryCard()
                    outCard.BillNo = billNo
                    outCard.SalesDate = salesDate
                    outCard.NetAmt = netAmt
                    outCard.ModeName = modeName
                    outCard.PosId = posId
                    outCard.LocCode = locCode
                    outCard.CustomerName = SafeStr(r, "cust_name")
                    outCard.Mobile = SafeStr(r, "cust_mobile")
                    Dim fullAddr = SafeStr(r, "full_address")
                    Dim cityName = SafeLanguageText(r, "cityEnName", "cityArName")
                    Dim fullAddress = fullAddr
                    ' Joins the address and city with ", " when both are present, so an address
                    ' "A" and city "B" become "A, B"; with an empty address the city alone is
                    ' used.
                    If cityName <> "" Then
                        If fullAddress <> "" Then fullAddress &= ", " & cityName Else fullAddress = cityName
                    End If
                    outCard.Address = fullAddress
                    outCard.DriverId = SafeInt(r, "driver_id")
                    outCard.DriverName = SafeStr(r, "driver_name")
                    Return outCard
                Case Else
                    Dim outCard As New TakeawayCard()
                    outCard.BillNo = billNo
                    outCard.SalesDate = salesDate
                    outCard.NetAmt = netAmt
                    outCard.ModeName = modeName
                    outCard.PosId = posId
                    outCard.LocCode = locCode
                    Return outCard
            End Select
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList CreateCardFromRow error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sizes the scrollbar in rows. With a client height of 400, visibleCount is 3; for 10 cards
    ''' maxFirstIndex is 7 and Maximum is 9, so the highest value the bar can reach (Maximum -
    ''' LargeChange + 1) is 7, the last valid top row.
    ''' </summary>
    Private Sub UpdateScroll()
        ' At least one row counts as visible even when the control is shorter than a row, which
        ' keeps LargeChange positive.
        Dim visibleCount = Math.Max(1, Math.Max(1, Me.ClientSize.Height \ _rowHeight))
        Dim needScroll = _cards.Count > visibleCount
        Dim maxFirstIndex = Math.Max(0, _cards.Count - visibleCount)

        _vScroll.Visible = needScroll
        _vScroll.Enabled = needScroll
        _vScroll.Minimum = 0
        _vScroll.LargeChange = visibleCount
        _vScroll.Maximum = Math.Max(0, maxFirstIndex + visibleCount - 1)

        ' Shrinking the control or the list can push the top row past the new limit, so it is
        ' pulled back first.
        If _firstVisibleIndex > maxFirstIndex Then _firstVisibleIndex = maxFirstIndex
        If _vScroll.Visible Then
            _vScroll.Value = Math.Max(_vScroll.Minimum, Math.Min(_firstVisibleIndex, maxFirstIndex))
        Else
            ' With every card fitting, scrolling is reset so the first card is drawn at the top.
            _firstVisibleIndex = 0
            _vScroll.Value = 0
        End If
    End Sub

    Private Sub VScroll_Scroll(sender As Object, e As ScrollEventArgs)
        Dim visibleCount = Math.Max(1, Math.Max(1, Me.ClientSize.Height \ _rowHeight))
        Dim maxFirstIndex = Math.Max(0, _cards.Count - visibleCount)
        ' Clamps the new value to the last valid top row, so the list never scrolls into empty
        ' space below the last card.
        _firstVisibleIndex = Math.Max(_vScroll.Minimum, Math.Min(e.NewValue, maxFirstIndex))
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        ' Visible row count depends on height, so the scroll range is recomputed before
        ' repainting.
        MyBase.OnResize(e) : UpdateScroll() : Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        Try
            If _cards.Count = 0 OrElse Not _vScroll.Visible Then Return
            ' Each wheel event moves one row, up for a positive delta and down otherwise, whatever
            ' the delta's size.
            Dim delta = If(e.Delta > 0, -1, 1)
            Dim nextValue = _vScroll.Value + delta
            If nextValue < _vScroll.Minimum Then nextValue = _vScroll.Minimum
            ' Upper limit equals the highest value the scrollbar can reach, which is the same as
            ' maxFirstIndex in UpdateScroll.
            If nextValue > _vScroll.Maximum - _vScroll.LargeChange + 1 Then nextValue = _vScroll.Maximum - _vScroll.LargeChange + 1
            _vScroll.Value = nextValue
            _firstVisibleIndex = nextValue
            Me.Invalidate()
            Dim het = TryCast(e, HandledMouseEventArgs)
            ' Marking the event handled stops it from also reaching the parent.
            If het IsNot Nothing Then het.Handled = True
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList MouseWheel error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the card under the pointer by row division; clicks with X past the card width land
    ''' on the scrollbar and are ignored.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Try
            Dim cardWidth = Me.ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            If e.X > cardWidth Then Return
            Dim cardIndex = _firstVisibleIndex + (e.Y \ _rowHeight)
            If cardIndex < 0 OrElse cardIndex >= _cards.Count Then Return
            Dim card = _cards(cardIndex)
            If _selectedIndex <> cardIndex Then
                ' Only a real change repaints and raises SelectedCardChanged, so clicking the
                ' selected card again raises nothing.
                _selectedIndex = cardIndex : Me.Invalidate() : RaiseSelectedChanged()
            End If
            Dim dc = TryCast(card, DeliveryCard)
            ' Checked after selection, so a click on an unselected card's driver button both
            ' selects the card and raises DriverButtonClicked.
            If dc IsNot Nothing AndAlso dc.HitTestDriverButton(e.Location) Then
                RaiseEvent DriverButtonClicked(Me, dc)
                Return
            End If
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList.OnMouseDown: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            g.Clear(Color.FromArgb(246, 249, 252))
            If _cards.Count = 0 Then DrawEmptyState(g) : Return
            ' One extra row is drawn so a partly visible card at the bottom is shown; a height of
            ' 400 draws 4 rows, the last one clipped.
            Dim visibleRows As Integer = Math.Max(1, Me.ClientSize.Height \ _rowHeight + 1)
            Dim cardWidth = Me.ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            For i As Integer = 0 To visibleRows - 1
                Dim cardIndex = _firstVisibleIndex + i
                If cardIndex < 0 OrElse cardIndex >= _cards.Count Then Exit For
                Dim rowRect = New Rectangle(0, i * _rowHeight, cardWidth, _rowHeight - 2)
                Dim isSelected = (cardIndex = _selectedIndex)
                ' Striping follows the absolute card index, so a card keeps its shade as the list
                ' scrolls.
                Dim isAlternate = (cardIndex Mod 2 = 1)
                ' Records where the card was last drawn, in the same client coordinates that the
                ' mouse handlers pass to the cards.
                _cards(cardIndex).Bounds = rowRect
                _cards(cardIndex).Render(g, rowRect, isSelected, isAlternate)
            Next
        Catch ex As Exception
            Code.MsgBox("HeldBillCardList paint error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DrawEmptyState(g As Graphics)
        ' Keeps an 18-pixel side and 20-pixel top margin, but never makes the panel smaller than
        ' 80 by 80 pixels.
        Dim rect = New Rectangle(18, 20, Math.Max(80, Me.ClientSize.Width - 36), Math.Max(80, Me.ClientSize.Height - 40))
        Using b As New SolidBrush(Color.White)
            RoundedGraphics.FillRoundedRectangle(g, b, rect, 10)
        End Using
        Using p As New Pen(Color.FromArgb(216, 224, 232), 1.4F)
            RoundedGraphics.DrawRoundedRectangle(g, p, rect, 10)
        End Using
        Using f As New Font("Segoe UI Semibold", 12, FontStyle.Bold)
            Using f2 As New Font("Segoe UI", 9)
                TextRenderer.DrawText(g, "No held orders", f, New Rectangle(rect.X, rect.Y + 28, rect.Width, 30), Color.FromArgb(30, 41, 59), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                TextRenderer.DrawText(g, "Choose another order mode or refresh the POS shift.", f2, New Rectangle(rect.X + 20, rect.Y + 62, rect.Width - 40, 34), Color.FromArgb(100, 116, 139), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Missing column or DBNull yields an empty string; other values go through CStr.
    ''' </summary>
    Private Function SafeStr(r As DataRow, col As String) As String
        If r Is Nothing OrElse Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Return String.Empty
        Return CStr(r(col))
    End Function

    Private Function SafeModeName(r As DataRow) As String
        If IsArabicLanguage() Then
            Dim arName = SafeStr(r, "order_mode_ar_name")
            If Not String.IsNullOrWhiteSpace(arName) Then Return arName
        End If
        Return SafeStr(r, "order_mode_name")
    End Function

    ''' <summary>
    ''' In Arabic mode the Arabic column is used when it has non-blank text; otherwise the English
    ''' column is used.
    ''' </summary>
    Private Function SafeLanguageText(r As DataRow, enCol As String, arCol As String) As String
        If IsArabicLanguage() Then
            Dim arText = SafeStr(r, arCol)
            If Not String.IsNullOrWhiteSpace(arText) Then Return arText
        End If
        Return SafeStr(r, enCol)
    End Function

    ''' <summary>
    ''' Any non-zero Selected_language counts as Arabic; if reading it throws, English is assumed.
    ''' </summary>
    Private Function IsArabicLanguage() As Boolean
        Try
            Return Selected_language <> 0
        Catch
            Return False
        End Try
    End Function

    Private Function SafeInt(r As DataRow, col As String) As Integer
        If r Is Nothing OrElse Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Return 0
        ' A value that cannot be converted throws; CreateCardFromRow catches this and drops the
        ' row.
        Return Convert.ToInt32(r(col))
    End Function

    Private Function SafeDec(r As DataRow, col As String) As Decimal
        If r Is Nothing OrElse Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Return 0D
        Return Convert.ToDecimal(r(col))
    End Function

    Private Function SafeNullableDate(r As DataRow, col As String) As Date?
        If r Is Nothing OrElse Not r.Table.Columns.Contains(col) OrElse IsDBNull(r(col)) Then Return Nothing
        Return CDate(r(col))
    End Function

    ''' <summary>
    ''' Tracks the hovered card, tells the old one when the pointer leaves, and repaints only when
    ''' the hovered card or a delivery card's driver-button hover state changes.
    ''' </summary>
    Private Sub CardList_MouseMove(sender As Object, e As MouseEventArgs) Handles MyClass.MouseMove
        Dim newCard = GetCardAt(e.Location)
        Dim changed As Boolean = False

        If _hoverCard IsNot newCard Then
            If _hoverCard IsNot Nothing Then _hoverCard.OnMouseLeave()
            _hoverCard = newCard
            changed = True
        End If
        If _hoverCard IsNot Nothing Then
            Dim wasDriverHover = TypeOf _hoverCard Is DeliveryCard AndAlso DirectCast(_hoverCard, DeliveryCard).IsDriverHover
            _hoverCard.OnMouseMove(e.Location)
            If TypeOf _hoverCard Is DeliveryCard AndAlso wasDriverHover <> DirectCast(_hoverCard, DeliveryCard).IsDriverHover Then changed = True
            ' The hand cursor shows only while the pointer is over a delivery card's driver
            ' button.
            Me.Cursor = If(TypeOf _hoverCard Is DeliveryCard AndAlso DirectCast(_hoverCard, DeliveryCard).IsDriverHover, Cursors.Hand, Cursors.Default)
        Else
            Me.Cursor = Cursors.Default
        End If
        If changed Then Invalidate()
    End Sub


End Class

''' <summary>
''' Carries the selected card plus its bill number, captured when the event is raised; a Nothing
''' card gives an empty bill number.
''' </summary>
Public Class HeldBillSelectedEventArgs
    Inherits EventArgs
    Public ReadOnly Property BillNo As String
    Public ReadOnly Property Card As HeldBillCard
    Public Sub New(card As HeldBillCard)
        Me.Card = card
        Me.BillNo = If(card Is Nothing, String.Empty, card.BillNo)
    End Sub
End Class
